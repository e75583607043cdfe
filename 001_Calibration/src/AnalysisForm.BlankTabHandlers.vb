' Drives the blank-file tab of the analysis form: it validates and colours the blank file name and
' two numeric limit fields, enables or checks the two blank-related checkboxes, and handles the
' tab's buttons. Every handler first checks the shared _isEnabled flag and returns at once when it
' is True, and edits end in MarkControlChanged so the form can track changed controls. Loading a
' blank from the current procedure runs through TryLoadBlankFromProcedure and then
' CurveCalculations before the chart and results view are refreshed. ApplyViewState2 resets the
' tab for a given AnalysisViewMode and assigns _isEnabled and _isInitialized around the bulk
' control resets.
Imports System.IO

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

#Region "Blank Tab Object"
    ''' <summary>
    ''' Decides the state of the blank-file field and its two checkboxes from the field's value, a
    ''' property read by name through CallByName, compared with ReferenceFile and with whether that
    ''' path exists on disk.
    ''' </summary>
    Private Sub OnBlankValueChangedRefresh(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBlankFileName.TextChanged
        ' Each handler in this file stops here when _isEnabled is True; ApplyViewState2 assigns
        ' this flag before and after it repopulates the controls.
        If _isEnabled Then
            Return
        End If
        ' An empty value restores both checkboxes' Checked and Enabled states from stored flags,
        ' with no file checks and no change to the field's colours or error icon.
        If CallByName(sender, ResourceStrings.GetString(18835), CallType.Get) = "" Then
            'Set the initial values of the form
            chkBlankAutoCorrectBlankForBleedAtSampleEnd.Checked = ResourceData.ReadInt32(87496) <> 0
            chkBlankAutoCorrectBlankForBleedAtSampleEnd.Enabled = ResourceData.ReadInt32(87500) <> 0
            chkBlankSubtractBlankFromSample.Checked = ResourceData.ReadInt32(87504) <> 0
            chkBlankSubtractBlankFromSample.Enabled = ResourceData.ReadInt32(87508) <> 0
            MarkControlChanged(sender)
        Else
            ' With no ReferenceFile loaded, a path that exists re-enables the checkboxes from
            ' stored flags, sets the valid colours and clears the error icon; a missing path
            ' leaves the field as it was.
            If IsNothing(ReferenceFile) Then
                If File.Exists(CStr(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get))) Then
                    chkBlankAutoCorrectBlankForBleedAtSampleEnd.Enabled = ResourceData.ReadInt32(87516) <> 0
                    chkBlankSubtractBlankFromSample.Enabled = ResourceData.ReadInt32(87520) <> 0
                    CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ValidBackColor)
                    CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ValidForeColor)
                    ErrorProvider1.SetError(CType(sender, Control), "")
                End If
            End If

            ' IsNothing(ReferenceFile) is mapped to 1 or 0 and compared with a stored integer, so
            ' the stored value decides whether the two ReferenceFile comparisons below run.
            If If(IsNothing(ReferenceFile), 1, 0) = ResourceData.ReadInt32(87540) Then
                ' A value equal to the loaded reference file name counts as valid: colours are
                ' reset and the error icon is cleared.
                If CallByName(sender, ResourceStrings.GetString(18835), CallType.Get) <> "" And CallByName(sender, ResourceStrings.GetString(18835), CallType.Get) = ReferenceFile.FileName Then
                    chkBlankAutoCorrectBlankForBleedAtSampleEnd.Enabled = ResourceData.ReadInt32(87560) <> 0
                    chkBlankSubtractBlankFromSample.Enabled = ResourceData.ReadInt32(87564) <> 0
                    CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ValidBackColor)
                    CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ValidForeColor)
                    'Reset the error provider
                    ErrorProvider1.SetError(CType(sender, Control), "")
                End If
                ' A value that differs from the loaded reference name goes on to the
                ' file-existence test below.
                If CallByName(sender, ResourceStrings.GetString(18835), CallType.Get) <> "" And CallByName(sender, ResourceStrings.GetString(18835), CallType.Get) <> ReferenceFile.FileName Then
                    ' File.Exists is mapped to 1 or 0 and compared with a stored integer; on a
                    ' match the field gets the error message and error colours and both checkboxes
                    ' are both unchecked and disabled from stored flags, otherwise the field is
                    ' shown as valid.
                    If If(File.Exists(CStr(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get))), 1, 0) = ResourceData.ReadInt32(87604) Then
                        ErrorProvider1.SetError(CType(sender, Control), ResourceStrings.GetString(135225))
                        chkBlankAutoCorrectBlankForBleedAtSampleEnd.Checked = ResourceData.ReadInt32(87608) <> 0
                        chkBlankSubtractBlankFromSample.Checked = ResourceData.ReadInt32(87612) <> 0
                        chkBlankAutoCorrectBlankForBleedAtSampleEnd.Enabled = ResourceData.ReadInt32(87616) <> 0
                        chkBlankSubtractBlankFromSample.Enabled = ResourceData.ReadInt32(87620) <> 0
                        CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ErrorBackColor)
                        CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ErrorForeColor)
                    Else
                        chkBlankAutoCorrectBlankForBleedAtSampleEnd.Enabled = ResourceData.ReadInt32(87640) <> 0
                        chkBlankSubtractBlankFromSample.Enabled = ResourceData.ReadInt32(87644) <> 0
                        CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ValidBackColor)
                        CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ValidForeColor)
                        'Reset the error provider icon
                        ErrorProvider1.SetError(CType(sender, Control), "")
                    End If
                End If
            End If
            ' Both outer branches end by marking the sender changed, so every edit that gets past
            ' the guard is recorded whatever the validation result.
            MarkControlChanged(sender)
        End If
    End Sub

    ''' <summary>
    ''' Validates the maximum-peak-count text in four ordered cases: a named property of the value
    ''' matching a stored integer, non-numeric text, a number below a stored minimum, and otherwise
    ''' valid. Only the valid case calls ValidateResults.
    ''' </summary>
    Private Sub ValidatePeakCountField(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBlankMaximumNumberOfPeaks.TextChanged
        If _isEnabled Then
            Return
        End If
        ' The field's value is read by name, then a second named property is read from that value
        ' and compared with a stored integer; on a match a stored string is written back into the
        ' field, which raises this handler again, and the field is shown as valid.
        If CallByName(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get), ResourceStrings.GetString(105594), CallType.Get) = ResourceData.ReadInt32(87672) Then
            CallByName(sender, ResourceStrings.GetString(18835), CallType.Set, ResourceStrings.GetString(105840))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ValidBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ValidForeColor)
            MarkControlChanged(sender)
        ElseIf If(IsNumeric(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)), 1, 0) = ResourceData.ReadInt32(87708) Then
            'Check for numeric characters. This picks up the physical entry of some garbage text
            ErrorProvider1.SetError(CType(sender, Control), ResourceStrings.GetString(135304))
            MarkControlChanged(sender)
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ErrorForeColor)
        ElseIf IsNumeric(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) And CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) < ResourceData.ReadDouble(87736) Then
            ErrorProvider1.SetError(CType(sender, Control), ResourceStrings.GetString(135450))
            MarkControlChanged(sender)
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ErrorForeColor)
        Else
            'Reset the error provider
            ErrorProvider1.SetError(CType(sender, Control), "")
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ValidBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ValidForeColor)
            MarkControlChanged(sender)
            ' Results are revalidated only once the field holds an accepted number; the error
            ' branches leave earlier results as they are.
            ValidateResults()
        End If
    End Sub

    ''' <summary>
    ''' Checks the maximum-peak-area text with the same four-case order as ValidatePeakCountField;
    ''' only the stored comparison values and error messages differ, and ValidateResults again runs
    ''' only in the valid case.
    ''' </summary>
    Private Sub ValidatePeakAreaField(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBlankMaximumAllowedPeakArea.TextChanged
        If _isEnabled Then
            Return
        End If
        ' On a match with the stored integer, the stored replacement string written here re-raises
        ' TextChanged, so this handler runs again on the new text.
        If CallByName(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get), ResourceStrings.GetString(105594), CallType.Get) = ResourceData.ReadInt32(87784) Then
            CallByName(sender, ResourceStrings.GetString(18835), CallType.Set, ResourceStrings.GetString(105840))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ValidBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ValidForeColor)
            MarkControlChanged(sender)
        ElseIf If(IsNumeric(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)), 1, 0) = ResourceData.ReadInt32(87820) Then
            'Check for numeric characters. This picks up the physical entry of some garbage text
            ErrorProvider1.SetError(CType(sender, Control), ResourceStrings.GetString(135650))
            MarkControlChanged(sender)
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ErrorForeColor)
        ElseIf IsNumeric(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) And CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) < ResourceData.ReadDouble(87848) Then
            ErrorProvider1.SetError(CType(sender, Control), ResourceStrings.GetString(135784))
            MarkControlChanged(sender)
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ErrorForeColor)
        Else
            'Reset the error provider
            ErrorProvider1.SetError(CType(sender, Control), "")
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Set, ValidBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Set, ValidForeColor)
            MarkControlChanged(sender)
            ValidateResults()
        End If
    End Sub

    ''' <summary>
    ''' This and the next four checkbox handlers do no validation: past the _isEnabled guard they
    ''' only record the sender as changed.
    ''' </summary>
    Private Sub OnPeakCountChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBlankAutoCorrectBlankForBleedAtSampleEnd.CheckedChanged
        If _isEnabled Then
            Return
        End If
        MarkControlChanged(sender)
    End Sub

    ''' <summary>
    ''' Records a change to the auto-replace-blank checkbox.
    ''' </summary>
    Private Sub OnPeakAreaChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBlankAutoReplaceBlankFile.CheckedChanged
        If _isEnabled Then
            Return
        End If
        MarkControlChanged(sender)
    End Sub

    ''' <summary>
    ''' Records a change to the abort-auto-replace checkbox.
    ''' </summary>
    Private Sub OnSampleEndChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBlankAbortAutoReplaceBlank.CheckedChanged
        If _isEnabled Then
            Return
        End If
        MarkControlChanged(sender)
    End Sub

    ''' <summary>
    ''' Records a change to the QC-report print checkbox.
    ''' </summary>
    Private Sub OnMaximumPeakChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBlankPrintQCReport.CheckedChanged
        If _isEnabled Then
            Return
        End If
        MarkControlChanged(sender)
    End Sub

    ''' <summary>
    ''' Records a change to the subtract-blank checkbox, which the file-field and load handlers also
    ''' set in code.
    ''' </summary>
    Private Sub OnBleedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBlankSubtractBlankFromSample.CheckedChanged
        If _isEnabled Then
            Return
        End If
        MarkControlChanged(sender)
    End Sub
#End Region

#Region "Button Clicks"
    ''' <summary>
    ''' Runs the file picker, writes the chosen path into the blank file field, then loads it;
    ''' BrowseForDataFile and LoadDataFile return their results through the ByRef arguments,
    ''' starting from stored flag values.
    ''' </summary>
    Private Sub OnBrowseBlankFileClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBlankSelectFile.Click
        Dim selected As Boolean = ResourceData.ReadInt32(87888) <> 0
        Dim fileName As String = ""
        BrowseForDataFile(fileName, selected)
        ' The picker's selected flag, mapped to 1 or 0, is compared with a stored integer; on a
        ' match the handler returns before touching the field or loading anything.
        If If(selected, 1, 0) = ResourceData.ReadInt32(87892) Then
            Return
        End If
        ' Setting the text raises OnBlankValueChangedRefresh before the file is loaded.
        txtBlankFileName.Text = fileName

        Dim errormessage As String = Nothing
        Dim loaded As Boolean = ResourceData.ReadInt32(87896) <> 0
        LoadDataFile(fileName, errormessage, loaded)
        ' On a failed load, the error is shown, TargetFile is cleared, the field is emptied and
        ' the subtract checkbox is reset from stored flags.
        If If(loaded, 1, 0) = ResourceData.ReadInt32(87900) Then
            ShowMessage(errormessage, CType(ResourceData.ReadInt32(87904), MessageBoxButtons), CType(ResourceData.ReadInt32(87908), MessageBoxIcon))
            TargetFile = Nothing
            txtBlankFileName.Text = ""
            chkBlankSubtractBlankFromSample.Checked = ResourceData.ReadInt32(87912) <> 0
            chkBlankSubtractBlankFromSample.Enabled = ResourceData.ReadInt32(87916) <> 0
        End If
        ' This is a separate If rather than an Else, so it is tested on its own after the block
        ' above; when loaded is True it sets the subtract checkbox from a second pair of stored
        ' flags.
        If loaded Then
            chkBlankSubtractBlankFromSample.Checked = ResourceData.ReadInt32(87920) <> 0
            chkBlankSubtractBlankFromSample.Enabled = ResourceData.ReadInt32(87924) <> 0
        End If
        MarkControlChanged(sender)
    End Sub

    ''' <summary>
    ''' Clears the loaded data and the result fields, then shows ClearLoadedData's error message
    ''' when its cleared flag matches a stored integer.
    ''' </summary>
    Private Sub OnVerifyBlankResultsClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBlankClearFile.Click
        Dim errormessage As String = Nothing
        Dim cleared As Boolean = ResourceData.ReadInt32(87928) <> 0
        ClearLoadedData(errormessage, cleared)
        ' The result fields are cleared whether or not ClearLoadedData reported success.
        ClearResultFields()
        If If(cleared, 1, 0) = ResourceData.ReadInt32(87932) Then
            ShowMessage(errormessage, CType(ResourceData.ReadInt32(87936), MessageBoxButtons), CType(ResourceData.ReadInt32(87940), MessageBoxIcon))
        End If
    End Sub

    ''' <summary>
    ''' Copies the measured QC peak count and area into the two maximum fields; each assignment
    ''' raises that field's TextChanged validation before ValidateResults runs here.
    ''' </summary>
    Private Sub OnCopyQcPeakValues(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBlankSetMaxFromActuals.Click
        txtBlankMaximumNumberOfPeaks.Text = txtQCBlankActualNumberOfPeaks.Text
        txtBlankMaximumAllowedPeakArea.Text = txtQCBlankActualPeakArea.Text
        ValidateResults()
    End Sub

    ''' <summary>
    ''' Resets the tab through ApplyViewState2 with a stored view mode and no source name, then
    ''' reloads the blank held by the current procedure and reports any error message.
    ''' </summary>
    Private Sub OnLoadBlankClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBlankReloadSavedSettings.Click
        ApplyViewState2(CType(ResourceData.ReadInt32(87944), AnalysisViewMode), Nothing)
        Dim loaded As Boolean = ResourceData.ReadInt32(87948) <> 0
        Dim errormessage As String = Nothing
        TryLoadBlankFromProcedure(errormessage, loaded)
        If If(loaded, 1, 0) = ResourceData.ReadInt32(87952) Then
            ShowMessage(errormessage, CType(ResourceData.ReadInt32(87956), MessageBoxButtons), CType(ResourceData.ReadInt32(87960), MessageBoxIcon))
        End If
    End Sub

    ''' <summary>
    ''' Saves the tab's settings only when CollectErrorMessages2 leaves its string empty; otherwise
    ''' the collected text is shown and nothing is saved.
    ''' </summary>
    Private Sub OnApplyChangesClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBlankApplyChanges.Click
        Dim errors As String = ""
        CollectErrorMessages2(errors)
        If errors <> "" Then
            ShowMessage(errors, CType(ResourceData.ReadInt32(87972), MessageBoxButtons), CType(ResourceData.ReadInt32(87976), MessageBoxIcon))
        Else
            ' Saving comes before the colour, button and feedback resets and before the sample
            ' data is reloaded, so the reload sees the new settings.
            SaveSettingsFromForm()
            ResetTextBoxColors()
            btnBlankApplyChanges.BackColor = ButtonBackColor
            UpdateFeedback()

            Dim errormessage As String = Nothing
            Dim DataLoaded As Boolean = ResourceData.ReadInt32(87980) <> 0
            ' ReloadSampleData returns its result through errormessage and DataLoaded, which start
            ' from a stored flag.
            ReloadSampleData(errormessage, DataLoaded)

            ' The initialised flag, the Apply button's Enabled state and the selected tab page all
            ' come from stored values once the save has gone through.
            _isInitialized = ResourceData.ReadInt32(87984) <> 0

            UpdateButtonStates(btnSaveProcedure)

            btnBlankApplyChanges.Enabled = ResourceData.ReadInt32(87988) <> 0
            SelectTabPage(CType(ResourceData.ReadInt32(87992), ViewMode))

            If If(DataLoaded, 1, 0) = ResourceData.ReadInt32(87996) Then
                ShowMessage(errormessage, CType(ResourceData.ReadInt32(88000), MessageBoxButtons), CType(ResourceData.ReadInt32(88004), MessageBoxIcon))
            End If

            ' The procedure dialog runs for TargetFile only when the reload flag is True, the
            ' TargetFile and SavedSettings Nothing tests match their stored integers, and
            ' SavedSettings reports HasSavedSettings.
            If DataLoaded And If(IsNothing(TargetFile), 1, 0) = ResourceData.ReadInt32(88008) Then
                If If(IsNothing(ReportSettingsCache.SavedSettings), 1, 0) = ResourceData.ReadInt32(88012) Then
                    If ReportSettingsCache.SavedSettings.HasSavedSettings Then
                        RunProcedureWithDialog(CType(ResourceData.ReadInt32(88016), CalibrationAction), TargetFile.FileName)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refuses with a stored message when neither a reference nor a target file is loaded;
    ''' otherwise it opens the procedure dialog with a stored action and no file name.
    ''' </summary>
    Private Sub OnStartNewBlankClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBlankQCReport.Click
        If IsNothing(ReferenceFile) And IsNothing(TargetFile) Then
            ShowMessage(ResourceStrings.GetString(135972), CType(ResourceData.ReadInt32(88020), MessageBoxButtons), CType(ResourceData.ReadInt32(88024), MessageBoxIcon))
        Else
            RunProcedureWithDialog(CType(ResourceData.ReadInt32(88028), CalibrationAction), Nothing)
        End If
    End Sub
#End Region

#Region "Mouse Events"
    ''' <summary>
    ''' Shows the full blank file path as a tooltip on hover, since it may not fit in the box; an
    ''' empty field shows nothing.
    ''' </summary>
    Private Sub ShowBlankFileNameTooltip(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBlankFileName.MouseHover
        If txtBlankFileName.Text = "" Then
            Return
        Else
            tipShared.Show(txtBlankFileName.Text, txtBlankFileName)
        End If
    End Sub
#End Region

#Region "Blank Loading"
    ''' <summary>
    ''' Takes the current procedure's blank as ReferenceFile and, depending on its point count,
    ''' plots it and runs the curve commands; the error message and pathchecked flag go back to the
    ''' caller ByRef.
    ''' </summary>
    Private Sub TryLoadBlankFromProcedure(ByRef errormessage As String, ByRef pathchecked As Boolean)
        ReferenceFile = Nothing
        ReferenceFile = Host.CurrProc.BlankObj

        ' A point count equal to a stored value drops the reference again and sets pathchecked
        ' from a stored flag, so nothing is plotted.
        If ReferenceFile.PointCount = ResourceData.ReadInt32(88040) Then
            ReferenceFile = Nothing
            pathchecked = ResourceData.ReadInt32(88044) <> 0
        Else
            ' Only counts above a stored threshold are plotted; a count that neither equals the
            ' first stored value nor exceeds this one leaves ReferenceFile set with nothing drawn.
            If ReferenceFile.PointCount > ResourceData.ReadInt32(88048) Then
                LoadRawSeriesA()
                ApplyYAxisRange(CType(ResourceData.ReadInt32(88052), PlotMode))

                ' Which curve command runs depends on whether ProcedureFile is Nothing; the second
                ' test compares the same check with a stored integer, and only that branch
                ' refreshes the view.
                If IsNothing(ProcedureFile) Then
                    CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(88056), CurveCalculations.Command), errormessage, pathchecked)
                End If
                If If(IsNothing(ProcedureFile), 1, 0) = ResourceData.ReadInt32(88060) Then
                    CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(88064), CurveCalculations.Command), errormessage, pathchecked)

                    ' The markers, series, chart and results view are rebuilt only when the
                    ' command reports success through pathchecked.
                    If pathchecked Then
                        UpdateCursorMarkers()
                        RefreshMarkers()
                        BindSecondarySeries()
                        PlotFilteredSeries()
                        ReportWriter.RefreshResultsView()

                        btnCalculateSampleResults.BackColor = ButtonBackColor

                        ' The subtract-blank checkbox is set from a stored flag only when its
                        ' current state, mapped to 1 or 0, matches a stored integer.
                        If If(chkBlankSubtractBlankFromSample.Checked, 1, 0) = ResourceData.ReadInt32(88068) Then
                            chkBlankSubtractBlankFromSample.Checked = ResourceData.ReadInt32(88072) <> 0
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the blank tab for the given view mode; each case clears or reloads files, chart
    ''' series, text boxes and settings in its own order, then sets _isEnabled, _isInitialized and
    ''' the Apply button state.
    ''' </summary>
    Private Sub ApplyViewState2(ByVal viewState As AnalysisViewMode, Optional ByVal sourceName As String = Nothing)
        ' The two debug lines, the second naming the requested mode, are written only when the log
        ' level equals a stored value.
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(88076) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(136104), ResourceData.ReadInt32(88080) <> 0)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(117016) & viewState.ToString(), ResourceData.ReadInt32(88084) <> 0)
        End If

        Select Case viewState
            ' Loads settings from the given source name, then repopulates the controls, snapshots
            ' their values and tags them, keeping the loaded files and chart points.
            Case CType(ResourceData.ReadInt32(88100), AnalysisViewMode)
                AppSettings.LoadSettings(sourceName)

                _isEnabled = ResourceData.ReadInt32(88112) <> 0

                ResetTextBoxes()
                ClearErrors()
                ResetTextBoxColors()
                AppSettings.ResetLegends()
                LoadSettingsToForm()
                ' SnapshotControlValues runs after LoadSettingsToForm, so the snapshot holds the
                ' freshly loaded values.
                SnapshotControlValues()
                TagControls()

                chkBlankSubtractBlankFromSample.Enabled = ResourceData.ReadInt32(88116) <> 0
                chkBlankAutoCorrectBlankForBleedAtSampleEnd.Enabled = ResourceData.ReadInt32(88120) <> 0

                _isEnabled = ResourceData.ReadInt32(88124) <> 0
                _isInitialized = ResourceData.ReadInt32(88128) <> 0
                SetApplyButtonState(CType(ResourceData.ReadInt32(88132), ViewMode), ResourceData.ReadInt32(88136) <> 0)

            ' Drops both files, the accent and quaternary colours and the first series' points,
            ' blanks the file-info boxes, then repopulates the controls from the current settings
            ' without reloading them.
            Case CType(ResourceData.ReadInt32(88092), AnalysisViewMode)
                ReferenceFile = Nothing
                TargetFile = Nothing

                ChartStyles.AccentColors = Nothing
                ChartStyles.QuaternaryColors = Nothing

                Chart1.Series(ResourceStrings.GetString(82190)).Points.Clear()

                txtFileInfoBlankFilePath.Text = ""
                txtFileInfoBlankFileCreated.Text = ""

                _isEnabled = ResourceData.ReadInt32(88140) <> 0

                ResetTextBoxes()
                ClearErrors()
                ResetTextBoxColors()
                AppSettings.ResetLegends()
                LoadSettingsToForm()
                SnapshotControlValues()
                TagControls()

                SetApplyButtonState(CType(ResourceData.ReadInt32(88144), ViewMode), ResourceData.ReadInt32(88148) <> 0)

                _isEnabled = ResourceData.ReadInt32(88152) <> 0
                _isInitialized = ResourceData.ReadInt32(88156) <> 0

            ' Like the previous case, but first reloads settings from the active options' source
            ' name and also empties the blank file field before the checkbox states are set.
            Case CType(ResourceData.ReadInt32(88104), AnalysisViewMode)
                ReferenceFile = Nothing
                TargetFile = Nothing

                ChartStyles.AccentColors = Nothing
                ChartStyles.QuaternaryColors = Nothing

                Chart1.Series(ResourceStrings.GetString(82190)).Points.Clear()

                txtFileInfoBlankFilePath.Text = ""
                txtFileInfoBlankFileCreated.Text = ""

                AppSettings.LoadSettings(AppSettings.ActiveOptions.SourceName)

                _isEnabled = ResourceData.ReadInt32(88160) <> 0

                ResetTextBoxes()
                ClearErrors()
                ResetTextBoxColors()
                AppSettings.ResetLegends()
                LoadSettingsToForm()
                SnapshotControlValues()
                TagControls()

                ' Emptying the field raises OnBlankValueChangedRefresh, which returns at once when
                ' _isEnabled is True.
                txtBlankFileName.Text = ""
                chkBlankSubtractBlankFromSample.Enabled = ResourceData.ReadInt32(88164) <> 0
                chkBlankAutoCorrectBlankForBleedAtSampleEnd.Enabled = ResourceData.ReadInt32(88168) <> 0

                SetApplyButtonState(CType(ResourceData.ReadInt32(88172), ViewMode), ResourceData.ReadInt32(88176) <> 0)

                _isEnabled = ResourceData.ReadInt32(88180) <> 0
                _isInitialized = ResourceData.ReadInt32(88184) <> 0

            ' Clears files and the chart like the cases above, then refreshes the blank file info
            ' with Nothing and sets the Apply button's Enabled state from a stored flag after
            ' SetApplyButtonState has run.
            Case CType(ResourceData.ReadInt32(88108), AnalysisViewMode)
                ReferenceFile = Nothing
                TargetFile = Nothing

                ChartStyles.AccentColors = Nothing
                ChartStyles.QuaternaryColors = Nothing

                Chart1.Series(ResourceStrings.GetString(82190)).Points.Clear()

                txtFileInfoBlankFilePath.Text = ""
                txtFileInfoBlankFileCreated.Text = ""

                _isEnabled = ResourceData.ReadInt32(88188) <> 0

                ResetTextBoxes()
                ClearErrors()
                ResetTextBoxColors()
                AppSettings.ResetLegends()
                LoadSettingsToForm()
                SnapshotControlValues()
                TagControls()

                RefreshBlankFileInfo(Nothing)
                SetApplyButtonState(CType(ResourceData.ReadInt32(88192), ViewMode), ResourceData.ReadInt32(88196) <> 0)

                btnBlankApplyChanges.Enabled = ResourceData.ReadInt32(88200) <> 0

                _isEnabled = ResourceData.ReadInt32(88204) <> 0
                _isInitialized = ResourceData.ReadInt32(88208) <> 0

            ' Clears both chart series and calls the series-enabling routines, resets only the
            ' text boxes, errors and colours without loading settings, and ends by setting
            ' AppSettings.DisplayOptions to Nothing; _isInitialized is not assigned in this case.
            Case CType(ResourceData.ReadInt32(88096), AnalysisViewMode)
                ReferenceFile = Nothing
                TargetFile = Nothing

                ChartStyles.AccentColors = Nothing
                ChartStyles.QuaternaryColors = Nothing

                Chart1.Series(ResourceStrings.GetString(82190)).Points.Clear()
                EnableSeriesA()
                Chart1.Series(ResourceStrings.GetString(126340)).Points.Clear()
                EnableBoundarySeries()

                txtFileInfoBlankFilePath.Text = ""
                txtFileInfoBlankFileCreated.Text = ""

                _isEnabled = ResourceData.ReadInt32(88212) <> 0

                ResetTextBoxes()
                ClearErrors()
                ResetTextBoxColors()

                _isEnabled = ResourceData.ReadInt32(88216) <> 0
                AppSettings.DisplayOptions = Nothing
        End Select
    End Sub
#End Region

End Class
