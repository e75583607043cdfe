' Runs the correlation form's startup, keyboard handling, Cancel and Close buttons, and switching
' between the D86 model and the custom D2887 X4 model. On load it picks the temperature unit,
' prepares the controls and selects the D86 model. IsInitializing stays raised during load, so
' both radio-button CheckedChanged handlers return at once while the form sets its own selection.
' The field _customFeedbackWasVisible carries the custom feedback label's visibility across
' switches away from the custom model and back. ApplyTabLayout rebuilds the tab control from tabs
' supplied by the analysis form.
Imports System.IO

Partial Public NotInheritable Class CorrelationModelForm
    Inherits System.Windows.Forms.Form

    Private Sub OnFormLoad(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Must stay True until the end of load so the radio selection made below does not run the
        ' change handlers.
        IsInitializing = True

        HelpLauncher.OpenHelp(Me)

        ' The two checks are exact opposites, so only one of them sets the unit. With a procedure
        ' file, the active options decide the unit.
        If AppContext.AppContext.AnalysisForm.HasProcedureFile() Then
            If AppSettings.ActiveOptions.DisplayDegC Then
                CelsiusOption.Checked = True
            Else
                FahrenheitOption.Checked = True
            End If
        End If

        If AppContext.AppContext.AnalysisForm.HasProcedureFile() = False Then
            Dim settingsFile As IniFile = New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            ' A stored unit of 0 selects Celsius. Any other value selects Fahrenheit.
            If AppSettings.TemperatureUnit(settingsFile) = 0 Then
                CelsiusOption.Checked = True
            Else
                FahrenheitOption.Checked = True
            End If
            settingsFile = Nothing
        End If

        ApplyModeControls(FormState.Viewing)

        ClearModel()

        LoadCutPoints()

        ' Starts with the label hidden, so the first switch to the custom model does not show it.
        _customFeedbackWasVisible = False

        lblCustomFeedback.Visible = False

        rdoD86ModelSelection.Checked = True
        ' Called directly because the D86 handler returns early while IsInitializing is True.
        SetFormState(FormState.D86Model)

        gridD2887X4.EnableHeadersVisualStyles = False
        gridCustomModel.EnableHeadersVisualStyles = False

        FormHelper.SetFormIcon(Me)
        ' The designed size becomes the smallest size the user can shrink the form to.
        Me.MinimumSize = Me.Size

        IsInitializing = False

    End Sub

    Private Sub OnKeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ControlChars.Cr Then 'Not needed - added to suppress ding when CR pressed in form - KeyPreview property must be set to True for form
            ' Chr(9) is Tab, so Enter moves focus to the next control.
            SendKeys.Send(Chr(9))
            e.Handled = True
        End If
    End Sub

    Private Sub OnKeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            HelpManager.ShowHelpForTab(Me.Name)
        End If
    End Sub

    ''' <summary>
    ''' Discards edits for whichever model is selected. D86 data is reloaded from its saved source,
    ''' and the unsaved and row-edit states are cleared.
    ''' </summary>
    Private Sub OnVisibleRefresh(sender As Object, e As System.EventArgs) Handles btnCancel.Click

        If rdoD86ModelSelection.Checked Then
            LoadModelData()

            SetUnsavedState(False)
            SetRowEditButtons(False)

            btnD2887X4SaveChanges.Enabled = False

        End If

        If rdoCustomModelSelection.Checked Then

            ErrorProvider1.Clear()
            ' Reloads only when a path is set and the file still exists.
            If IsNothing(_currentFilePath) = False Then
                If File.Exists(_currentFilePath) Then

                    LoadModelFile(_currentFilePath)

                    RestoreDataGridFromFileCustomModel(False)

                    ' Skips the fallback below, which reports that there are no correlations and
                    ' clears the model.
                    Exit Sub

                End If
            End If
            lblCustomFeedback.Text = "No D2887 X4 Correlations for this Sample"
            ClearModel()

        End If

    End Sub

    Private Sub OnCloseClicked(sender As Object, e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub OnD86SelectionChanged(sender As System.Object, e As System.EventArgs) Handles rdoD86ModelSelection.CheckedChanged

        If IsInitializing Then Exit Sub

        If rdoD86ModelSelection.Checked Then

            ' Remembers the label's visibility before hiding it, so returning to the custom model
            ' can restore it.
            If lblCustomFeedback.Visible Then
                _customFeedbackWasVisible = True
            Else
                _customFeedbackWasVisible = False
            End If

            lblCustomFeedback.Visible = False

        End If

        ' Asks only when there are pending changes. Whatever the answer, the unsaved state is then
        ' cleared, so answering No throws the edits away.
        If rdoD86ModelSelection.Checked = True And HasPendingChanges Then

            Dim strResponse As DialogResult = MessageBox.Show(ResourceStrings.GetString(57299), AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If strResponse = Windows.Forms.DialogResult.Yes Then

                SaveModelData(False)

            End If

            SetUnsavedState(False)

        End If

        If rdoD86ModelSelection.Checked Then
            SetFormState(FormState.D86Model)
        End If

    End Sub

    Private Sub OnCustomSelectionChanged(sender As System.Object, e As System.EventArgs) Handles rdoCustomModelSelection.CheckedChanged

        If IsInitializing Then Exit Sub

        If rdoCustomModelSelection.Checked Then

            If _customFeedbackWasVisible Then
                lblCustomFeedback.Visible = True
            Else
                lblCustomFeedback.Visible = False
            End If

        End If

        If rdoCustomModelSelection.Checked Then
            OnModelModeSelected(FormState.CustomModel)

            ' A Nothing path and an empty path show the same message.
            If IsNothing(_currentFilePath) Then
                lblCustomFeedback.Text = "No D2887 X4 Correlations for this Sample"
                lblCustomFeedback.Visible = True
            End If

            If IsNothing(_currentFilePath) = False Then
                If _currentFilePath.Length = 0 Then
                    lblCustomFeedback.Text = "No D2887 X4 Correlations for this Sample"
                    lblCustomFeedback.Visible = True
                End If
            End If

        End If

    End Sub

    Private Sub ApplyTabLayout(ByVal Mode As FormState)

        'Reload whole tabControl with items relevant for single model or multiple model D86 data

        If Me.IsHandleCreated = False Then Exit Sub

        Dim TabItem As TabPage

        Select Case Mode

            ' SingleModel shows two correlation tabs and MultiModel shows one. Any other mode
            ' leaves the current tabs unchanged.
            Case FormState.SingleModel

                For Each TabItem In tabCorrelations.TabPages
                    tabCorrelations.TabPages.Remove(TabItem)
                Next

                TabItem = AppContext.AppContext.AnalysisForm.CorrelationTabs(ResourceStrings.GetString(53370))
                tabCorrelations.TabPages.Add(TabItem)

                TabItem = AppContext.AppContext.AnalysisForm.CorrelationTabs(ResourceStrings.GetString(55917))
                tabCorrelations.TabPages.Add(TabItem)

            Case FormState.MultiModel

                For Each TabItem In tabCorrelations.TabPages
                    tabCorrelations.TabPages.Remove(TabItem)
                Next

                TabItem = AppContext.AppContext.AnalysisForm.CorrelationTabs(ResourceStrings.GetString(54519))
                tabCorrelations.TabPages.Add(TabItem)

        End Select

        TabItem = Nothing

    End Sub

End Class
