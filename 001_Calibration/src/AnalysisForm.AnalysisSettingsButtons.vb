' Drives the analysis-settings panel of the form: it validates a percentage text box, applies or
' reloads settings, flips the sample-type baseline, and resets text box styling. ApplyViewState is
' the central path: each mode loads or reuses settings in AppSettings, then, with _suppressEvents2
' raised, clears errors and colors, builds a snapshot, loads the procedure into the controls,
' captures values and tags, and finally sets _hasPendingChanges and the Apply button state. The
' Apply handler validates first and only then collects settings, verifies, recalculates and
' refreshes results. The styling helpers visit text boxes named with a "TXT" prefix, either
' directly in Panel1 or one level inside Panel2's group boxes.
Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    'Public Variables

    'Private Variables:

    Private Sub ValidateInputValue(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnalysisFBPDefinition.Leave
        ' ApplyViewState raises this flag while it fills controls from code, so programmatic value
        ' changes are not flagged as errors or marked modified.
        If _suppressEvents2 Then Exit Sub

        'Data Preprocessor: performs some basic sanity checks on the user defined text fields to make sure they are numeric and within range.

        If sender.Text.Length = 0 Then
            ' Empty input is filled with "0.00", which is outside the range allowed below, so it
            ' is flagged with the same range error.
            sender.Text = "0.00"
            ErrorProvider1.SetError(sender, "Analysis Component:  Value must be between 0% and 100%")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
            MarkControlModified(sender)
        ElseIf Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, "Analysis Component:  Value must be numeric.")
            MarkControlModified(sender)
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
        Else
            ' The value is rounded to two places before the range test, so 0.004 becomes 0 and is
            ' rejected, while 100.004 becomes 100 and passes; the accepted range is above 0 and up
            ' to 100.
            Dim dblThisControl As Double = Math.Round(CDbl(sender.Text), 2)
            If dblThisControl <= 0 Or dblThisControl > 100 Then
                ErrorProvider1.SetError(sender, "Analysis Component:  Value must be between 0% and 100%")
                MarkControlModified(sender)
                sender.BackColor = ErrorBackColor
                sender.ForeColor = ErrorForeColor
            Else
                ErrorProvider1.SetError(sender, "")
                ' The unrounded text is reformatted here: 100.004 shows as "100.00". Because
                ' IncludeLeadingDigit is False, 0.5 shows as ".50", and because grouping is off,
                ' no thousands separator appears.
                sender.Text = FormatNumber(CDbl(sender.Text), 2, TriState.False, TriState.False, TriState.False) 'Default display must have two values after the decimal.
                sender.BackColor = ValidBackColor
                sender.ForeColor = ValidForeColor
                ' Every branch marks the control modified, so any edit counts as a pending change
                ' whether or not it is valid.
                MarkControlModified(sender)
            End If
        End If
    End Sub
    Private Sub OnRunAnalysisClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalysisApplyChanges.Click
        'Perform some basic checks on the data before updating the analysis method.
        Dim strAnalysisName As String = ""
        ' strAnalysisName carries the validation message. Any non-empty text stops the run and is
        ' shown in the Else branch below.
        ValidateAnalysisSettings(strAnalysisName)
        If strAnalysisName = "" Then 'Empty string means no errors detected
            CollectAnalysisSettings()

            Dim strMsg As String = Nothing
            Dim SaveResultsToDoc As Boolean = True
            ' VerifyDataEntry may fill strMsg and clear the flag. The message is shown further
            ' down only if the flag is still True.
            VerifyDataEntry(strMsg, SaveResultsToDoc)

            ' These calculation steps run only after validation passes and the new settings have
            ' been collected.
            RunRgoComparison()
            ToggleTempUnits()
            RefreshCutPoints()

            'Prepare the results to display. Only bother with tabs if a sample is loaded
            If HasSampleFile() Then
                ReportWriter.RefreshResultsView()
                ' And evaluates both operands. The Warnings tab opens only when visible cut points
                ' exist and the NoB matrix is in use. Otherwise the Results tab opens.
                If ReportWriter.HasVisibleCutPoints() And AppSettings.Definition.MatrixTypeToUse = MatrixTypes.NoB Then
                    tabResultsAndWarnings.SelectTab("TabWarnings")
                Else
                    tabResultsAndWarnings.SelectTab("TabResults")
                End If
            End If

            ' Once the run succeeds, the inputs return to default colors and the Apply button
            ' loses its highlight.
            ApplyDefaultColors() : Me.btnAnalysisApplyChanges.BackColor = ButtonBackColor
            UpdateFeedback()
            _hasPendingChanges = False
            UpdateButtonStates(btnSaveProcedure)

            ' Apply stays disabled until a later edit enables it again.
            Me.btnAnalysisApplyChanges.Enabled = False

            'Display errors encountered when saving
            If SaveResultsToDoc Then ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ShowMessage(strAnalysisName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
    Private Sub OnResetAnalysisClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalysisReloadSavedSettings.Click
        ' ReloadSaved reloads from the active options' source name, so no method name is needed.
        ApplyViewState(AnalysisViewMode.ReloadSaved, Nothing)

        'Display errors encountered when saving
        Dim strMsg As String = Nothing
        Dim SaveResultsToDoc As Boolean = True
        VerifyDataEntry(strMsg, SaveResultsToDoc)
        If SaveResultsToDoc Then ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Private Sub OnSampleTypeToggleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalysisSampleTypeTemperaturesToggle.Click
        ' The button text must have at least three characters. Each click swaps it to name the
        ' other state: "SOM" loads the baseline fields and shows "FBP =>", and "FBP" loads the
        ' sample-type baseline and shows "SOM =>". Any other prefix changes nothing, but
        ' RunCalculation still runs.
        Select Case Me.btnAnalysisSampleTypeTemperaturesToggle.Text.Substring(0, 3).ToUpper 'Get the first 3 letters, forcing them to uppercase.
            Case "SOM"
                RefreshBaselineFields()
                Me.btnAnalysisSampleTypeTemperaturesToggle.Text = "FBP =>"

            Case "FBP"
                LoadSampleTypeBaseline()
                Me.btnAnalysisSampleTypeTemperaturesToggle.Text = "SOM =>"
        End Select

        RunCalculation()
    End Sub
    Private Sub OnAnalysisMethodChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalysisLoadRecommendedSettings.Click
        ' The combo box's current text is passed on as the method name whose recommended settings
        ' are loaded.
        ApplyViewState(AnalysisViewMode.LoadRecommended, Me.cboAnalysisMethods.Text)
    End Sub

    'Loads the requested settings and brings the controls up to date
    Private Sub ApplyViewState(ByVal mode As AnalysisViewMode, Optional ByVal methodName As String = Nothing)
        ' Tracing is written only at debug level 1.
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("AnalysisForm.ApplyViewState", False)
            LogWriter.WriteDebugLog("Mode: " & mode.ToString(), False)
        End If

        ' The sample-type label and toggle are hidden at the start of every mode.
        lblAnalysisSampleType.Visible = False
        btnAnalysisSampleTypeTemperaturesToggle.Visible = False

        Select Case mode
            ' Unlike the other loading modes, ReloadSaved does not call ResetInputColors, so the
            ' boxes keep their text until LoadProcedureIntoControls overwrites it.
            Case AnalysisViewMode.ReloadSaved
                AppSettings.LoadSettings(AppSettings.ActiveOptions.SourceName)
                _suppressEvents2 = True
                ClearInputErrors()
                ApplyDefaultColors()
                AppSettings.ApplySettings()
                BuildAnalysisSnapshot()
                LoadProcedureIntoControls()
                CaptureControlValues()
                InitializeControlTags()
                _suppressEvents2 = False
                _hasPendingChanges = False
                SetApplyButtonState(ViewMode.analysisSettings, False)

            ' Recommended settings are loaded without AppSettings.ApplySettings and are left
            ' pending. Apply and Reload are enabled so the user can confirm or discard them.
            Case AnalysisViewMode.LoadRecommended
                AppSettings.LoadRecommendedSettings(methodName)
                _suppressEvents2 = True
                ResetInputColors()
                ClearInputErrors()
                ApplyDefaultColors()
                BuildAnalysisSnapshot()
                LoadProcedureIntoControls()
                CaptureControlValues()
                InitializeControlTags()
                _suppressEvents2 = False
                _hasPendingChanges = True
                SetApplyButtonState(ViewMode.analysisSettings, True)
                LoadSampleTypeBaseline()
                btnAnalysisApplyChanges.Enabled = True
                btnAnalysisReloadSavedSettings.Enabled = True

            ' The combo box text is set while events are suppressed, so its change does not count
            ' as a user edit.
            Case AnalysisViewMode.LoadProcedure
                AppSettings.LoadSettings(methodName)
                _suppressEvents2 = True
                cboAnalysisMethods.Text = methodName
                ResetInputColors()
                ClearInputErrors()
                ApplyDefaultColors()
                AppSettings.ApplySettings()
                BuildAnalysisSnapshot()
                LoadProcedureIntoControls()
                CaptureControlValues()
                InitializeControlTags()
                _suppressEvents2 = False
                _hasPendingChanges = False
                SetApplyButtonState(ViewMode.analysisSettings, False)

            ' Refresh re-applies the current settings without loading any, and then reloads the
            ' sample-type baseline.
            Case AnalysisViewMode.Refresh
                _suppressEvents2 = True
                ResetInputColors()
                ClearInputErrors()
                ApplyDefaultColors()
                AppSettings.ApplySettings()
                BuildAnalysisSnapshot()
                LoadProcedureIntoControls()
                CaptureControlValues()
                InitializeControlTags()
                _suppressEvents2 = False
                _hasPendingChanges = False
                SetApplyButtonState(ViewMode.analysisSettings, False)
                LoadSampleTypeBaseline()

            ' Update matches Refresh, except that it also disables Apply before the baseline is
            ' reloaded.
            Case AnalysisViewMode.Update
                _suppressEvents2 = True
                ResetInputColors()
                ClearInputErrors()
                ApplyDefaultColors()
                AppSettings.ApplySettings()
                BuildAnalysisSnapshot()
                LoadProcedureIntoControls()
                CaptureControlValues()
                InitializeControlTags()
                _suppressEvents2 = False
                _hasPendingChanges = False
                SetApplyButtonState(ViewMode.analysisSettings, False)
                btnAnalysisApplyChanges.Enabled = False
                LoadSampleTypeBaseline()

            ' Clear blanks and restyles the inputs, then drops the active options; it loads
            ' nothing into the controls.
            Case AnalysisViewMode.Clear
                _suppressEvents2 = True
                ResetInputColors()
                ClearInputErrors()
                ApplyDefaultColors()
                _suppressEvents2 = False
                AppSettings.ActiveOptions = Nothing
        End Select
    End Sub
    ''' <summary>
    ''' Only direct children of Panel1 and controls one level inside Panel2's group boxes are
    ''' visited. Text boxes nested any deeper are skipped.
    ''' </summary>
    Private Sub ResetInputColors()
        'Blank the text boxes and return them to the default styling for forecolor and backcolor.
        Dim ctrlGroupBox As Control
        Dim ctrlWorkingControl As Control
        ' defaultColor is never assigned, so the fallback below is an empty Color.
        Dim defaultColor As Color

        For Each ctrlGroupBox In splitAnalysisSettings.Panel1.Controls
            ' The name test is case-insensitive because the name is upper-cased first, so "Txt"
            ' and "txt" prefixes both match.
            If TypeOf ctrlGroupBox Is TextBox And (ctrlGroupBox.Name.ToUpper.StartsWith("TXT")) Then
                ctrlGroupBox.Text = ""
                ErrorProvider1.SetError(ctrlGroupBox, "")
                ctrlGroupBox.ForeColor = If(Me.DefaultForeColor Is Nothing, defaultColor, CType(Me.DefaultForeColor, Color))
                ctrlGroupBox.BackColor = If(Me.DefaultBackColor Is Nothing, defaultColor, CType(Me.DefaultBackColor, Color))
            End If
        Next


        'Refer to each groupbox ... dealing with this level of control
        For Each ctrlGroupBox In splitAnalysisSettings.Panel2.Controls
            If TypeOf ctrlGroupBox Is GroupBox Then
                'Loop through all of the controls on this control: Textboxes, GroupBoxes
                For Each ctrlWorkingControl In ctrlGroupBox.Controls
                    If TypeOf ctrlWorkingControl Is TextBox And (ctrlWorkingControl.Name.ToUpper.StartsWith("TXT")) Then
                        ctrlWorkingControl.Text = ""
                        ErrorProvider1.SetError(ctrlWorkingControl, "")
                        ctrlWorkingControl.ForeColor = If(Me.DefaultForeColor Is Nothing, defaultColor, CType(Me.DefaultForeColor, Color))
                        ctrlWorkingControl.BackColor = If(Me.DefaultBackColor Is Nothing, defaultColor, CType(Me.DefaultBackColor, Color))
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Unlike ResetInputColors, this keeps the text and colors and only clears the error icons.
    ''' </summary>
    Private Sub ClearInputErrors()
        'Clear Error Text in the UI; Blank the error text when a new parameter is selected
        Dim ctrlGroupBox As Control
        Dim ctrlWorkingControl As Control

        For Each ctrlGroupBox In splitAnalysisSettings.Panel1.Controls
            If TypeOf ctrlGroupBox Is TextBox And (ctrlGroupBox.Name.ToUpper.StartsWith("TXT")) Then
                ErrorProvider1.SetError(ctrlGroupBox, "")
            End If
        Next


        'Refer to each groupbox ... dealing with this level of control
        For Each ctrlGroupBox In splitAnalysisSettings.Panel2.Controls
            If TypeOf ctrlGroupBox Is GroupBox Then
                'Loop through all of the controls on this control: Textboxes, GroupBoxes
                For Each ctrlWorkingControl In ctrlGroupBox.Controls
                    If TypeOf ctrlWorkingControl Is TextBox And (ctrlWorkingControl.Name.ToUpper.StartsWith("TXT")) Then
                        ErrorProvider1.SetError(ctrlWorkingControl, "")
                    End If
                Next
            End If
        Next

        ' This box is cleared by name as well as by the scans above.
        ErrorProvider1.SetError(TxtAnalysisMinValidSampleArea, "")
    End Sub
    ''' <summary>
    ''' This restores colors without blanking the text, so ValidateInputValue's error styling is
    ''' undone while the values are kept.
    ''' </summary>
    Private Sub ApplyDefaultColors()
        'Set the textboxes to use the default styling for forecolor and backcolor

        Dim ctrlGroupBox As Control

        For Each ctrlGroupBox In splitAnalysisSettings.Panel1.Controls
            If TypeOf ctrlGroupBox Is TextBox And (ctrlGroupBox.Name.ToUpper.StartsWith("TXT")) Then
                ' New Color is an empty Color, the fallback when no default is available.
                ctrlGroupBox.ForeColor = If(Me.DefaultForeColor Is Nothing, New Color, CType(Me.DefaultForeColor, Color))
                ctrlGroupBox.BackColor = If(Me.DefaultBackColor Is Nothing, New Color, CType(Me.DefaultBackColor, Color))
            End If
        Next


        Dim cWC As Control

        For Each ctrlGroupBox In splitAnalysisSettings.Panel2.Controls
            If TypeOf ctrlGroupBox Is GroupBox Then
                'Loop through all of the controls on this control: Textboxes, GroupBoxes
                For Each cWC In ctrlGroupBox.Controls
                    If TypeOf cWC Is TextBox And (cWC.Name.ToUpper.StartsWith("TXT")) Then
                        cWC.ForeColor = If(Me.DefaultForeColor Is Nothing, New Color, CType(Me.DefaultForeColor, Color))
                        cWC.BackColor = If(Me.DefaultBackColor Is Nothing, New Color, CType(Me.DefaultBackColor, Color))
                    End If
                Next
            End If
        Next

        ' The minimum valid sample area box is restyled by name as well as by the scans above.
        TxtAnalysisMinValidSampleArea.ForeColor = If(Me.DefaultForeColor Is Nothing, New Color, CType(Me.DefaultForeColor, Color))
        TxtAnalysisMinValidSampleArea.BackColor = If(Me.DefaultBackColor Is Nothing, New Color, CType(Me.DefaultBackColor, Color))
    End Sub

    Private Sub InitializeDefaults()
    End Sub

    Private Sub PopulateAnalysisMethods()
        'Initialize the Analysis method CBO
        Dim thisAnalyMth As SDProcLib.AnalysisTypes

        ' Items are added in the order Enum.GetValues returns them.
        For Each thisAnalyMth In CType([Enum].GetValues(GetType(SDProcLib.AnalysisTypes)), Array)
            ' Names starting with "CV" are left out of the list.
            If thisAnalyMth.ToString.StartsWith("CV") Then
            Else
                ' Each listed name drops its first three characters; a value named XYZSample would
                ' appear as "Sample".
                Me.cboAnalysisMethods.Items.Add(Strings.Right(thisAnalyMth.ToString, (thisAnalyMth.ToString.Length - 3)))
            End If
        Next
    End Sub
End Class
