' Event handlers for the analysis tab of the options form keep its check boxes and text boxes
' consistent, mark bad input, and save the settings. Each handler updates the sender's colours and
' ErrorProvider1 text, then passes the sender to ValidateControlState. Handlers that check the
' shared _isLoading flag skip validation while ApplyAnalysisChanges reloads saved values into the
' controls. Apply stops if ConfirmProcedureSave or CollectValidationErrors rejects the change;
' otherwise it saves and refreshes both this form and the analysis form.
Option Compare Text

Partial Public NotInheritable Class OptionsForm
    Inherits Form

    'TEMPERATURES
    Private Sub OnCelsiusCheckedChanged(e As Object, o As EventArgs) Handles chkAnalysisDefaultTemperatureisCelcius.CheckedChanged
        ' The two temperature boxes behave like a radio pair: checking one unchecks the other, and
        ' unchecking one checks the other. Setting the partner raises its handler, which sets this
        ' box to the value it already has, so no further CheckedChanged event follows and the
        ' recursion stops.
        If (chkAnalysisDefaultTemperatureisCelcius.Checked) Then
            chkAnalysisDefaultTemperatureisFahrenheit.Checked = (Not CBool(True))
        Else
            chkAnalysisDefaultTemperatureisFahrenheit.Checked = (CBool(True))
        End If
        chkAnalysisDefaultTemperatureisCelcius.ForeColor = _chartColor7
        ValidateControlState(e)
    End Sub
    Private Sub OnFahrenheitCheckedChanged(e As Object, o As EventArgs) Handles chkAnalysisDefaultTemperatureisFahrenheit.CheckedChanged
        If (chkAnalysisDefaultTemperatureisFahrenheit.Checked) Then
            chkAnalysisDefaultTemperatureisCelcius.Checked = (Not CBool(True))
        Else
            chkAnalysisDefaultTemperatureisCelcius.Checked = (CBool(True))
        End If
        chkAnalysisDefaultTemperatureisFahrenheit.ForeColor = _chartColor7
        ValidateControlState(e)
    End Sub

    'MANUAL RESULT CALCULATION
    Private Sub OnManualSomEomToggled(e As Object, o As EventArgs) Handles chkAnalysisDoNotAllowManualSOMandEOMAdjustment.CheckedChanged
        ' Blocking manual SOM/EOM adjustment also clears and disables the recalculate option.
        ' Allowing adjustment again only re-enables that option and leaves it unchecked.
        If (chkAnalysisDoNotAllowManualSOMandEOMAdjustment.Checked) Then
            chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.Checked = CBool(False)
            chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.Enabled = CBool(False)
        Else
            chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.Enabled = CBool(True)
        End If
        ValidateControlState(e)
    End Sub

    'DEFAULT PROCEDURE FILE
    Private Sub ValidateAutoLoadProcedure(e As Object, o As EventArgs) Handles txtAnalysislnitialDefaultProcedureFilePath.TextChanged
        ' This runs before the _isLoading check, so an empty path always clears and disables
        ' auto-load, even during a reload.
        If (e.Text = "") Then
            chkAnalysisAutoLoadDefaultProcedure.CheckState = CheckState.Unchecked
            chkAnalysisAutoLoadDefaultProcedure.Enabled = CBool(False)
        End If
        If (_isLoading) Then Exit Sub
        If (e.Text <> "") Then
            ' A path naming no existing file gets error colours and returns early, without calling
            ' ValidateControlState and without changing whether auto-load is enabled.
            If (System.IO.File.Exists(e.Text) = CBool(False)) Then
                ErrorProvider1.SetError(e, "Selected File Not Found")
                e.ForeColor = _chartColor5
                e.BackColor = _chartColor6
                Exit Sub
            Else
                chkAnalysisAutoLoadDefaultProcedure.Enabled = CBool(True)
                ErrorProvider1.SetError(e, "")
            End If
        End If
        e.ForeColor = _chartColor3
        e.BackColor = _chartColor4
        ValidateControlState(e)
    End Sub
    Private Sub RefreshStateOnEdit(e As Object, o As EventArgs) Handles chkAnalysisAutoLoadDefaultProcedure.CheckedChanged
        ValidateControlState(e)
    End Sub
    Private Sub ResetAnalysisDefaults(e As Object, o As EventArgs) Handles btnAnalysisClearInitialDefaultProcedureFile.Click
        ' Clearing the text raises ValidateAutoLoadProcedure, which disables auto-load for the
        ' empty path.
        txtAnalysislnitialDefaultProcedureFilePath.Text = ""
        chkAnalysisAutoLoadDefaultProcedure.Checked = (CBool(False))
        UpdateControlChangeState(e)
    End Sub
    Private Sub BrowseDefaultProcedureFile(e As Object, o As EventArgs) Handles btnAnalysisSelectInitialDefaultProcedureFile.Click
        Dim OutOfDate As Boolean = CBool(False)
        Dim strATemp As String = ""
        Call BrowseForProcedureFile(strATemp, OutOfDate)
        ' If OutOfDate is True after the browse call, the path box is left untouched.
        If (OutOfDate = CBool(True)) Then Exit Sub
        ' Assigning the path raises ValidateAutoLoadProcedure, which checks that the file exists.
        txtAnalysislnitialDefaultProcedureFilePath.Text = strATemp
        ValidateControlState(e)
    End Sub

    'MINIMUM RUNTIME
    Private Sub ValidateOpeningValue(e As Object, o As EventArgs) Handles txtAnalysisMinimumRunTime.TextChanged
        If (_isLoading) Then Exit Sub
        ' An empty box is refilled with "0.0". That assignment raises this handler again, and
        ' "0.0" passes through the Else branch, which clears any error before the outer call goes
        ' on.
        If (e.Text = "") Then
            e.Text = "0.0"
            e.ForeColor = _chartColor3
            e.BackColor = _chartColor4
            ValidateControlState(e)
        ElseIf (Not IsNumeric(e.Text)) Then
            ErrorProvider1.SetError(e, "Value must be a number")
            ValidateControlState(e)
            e.ForeColor = _chartColor5
            e.BackColor = _chartColor6
        ElseIf (IsNumeric(e.Text) = CBool(True) And CDbl(e.Text) < CDbl(0)) Then
            ErrorProvider1.SetError(e, "Value must be positive")
            ValidateControlState(e)
            e.ForeColor = _chartColor5
            e.BackColor = _chartColor6
        Else
            ErrorProvider1.SetError(e, "")
            e.ForeColor = _chartColor3
            e.BackColor = _chartColor4
            ValidateControlState(e)
        End If
    End Sub
    Private Sub FormatDecimalValue(e As Object, o As EventArgs) Handles txtAnalysisMinimumRunTime.Leave
        ' Non-numeric text is left as typed so the TextChanged error stays visible.
        If (IsNumeric(e.Text) = CBool(False)) Then Exit Sub
        ' Rounds to one decimal place when focus leaves: "12" becomes "12.0" and "3.14" becomes
        ' "3.1". The new text raises ValidateOpeningValue again.
        e.Text = FormatNumber(CDbl(e.Text), CInt(1), TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        ValidateControlState(e)
    End Sub

    'BLANK/SAMPLE POINT COUNT DIFFERENCE MARGIN
    Private Sub ValidateEomValue(e As Object, o As EventArgs) Handles txtAnalysisBlankAndSamplePointCountDifference.TextChanged
        If (_isLoading) Then Exit Sub
        If (e.Text = "") Then
            ' This is the integer field, so the refill value is "0" rather than "0.0".
            e.Text = "0"
            e.ForeColor = _chartColor3
            e.BackColor = _chartColor4
            ValidateControlState(e)
        ElseIf (Not IsNumeric(e.Text)) Then
            ErrorProvider1.SetError(e, "Value must be a number")
            ValidateControlState(e)
            e.ForeColor = _chartColor5
            e.BackColor = _chartColor6
        ElseIf (IsNumeric(e.Text) = CBool(True) And CDbl(e.Text) < CDbl(0)) Then
            ErrorProvider1.SetError(e, "Value must be positive")
            ValidateControlState(e)
            e.ForeColor = _chartColor5
            e.BackColor = _chartColor6
        Else
            ErrorProvider1.SetError(e, "")
            e.ForeColor = _chartColor3
            e.BackColor = _chartColor4
            ValidateControlState(e)
        End If
    End Sub
    Private Sub FormatIntegerValue(e As Object, o As EventArgs) Handles txtAnalysisBlankAndSamplePointCountDifference.Leave
        If (IsNumeric(e.Text) = CBool(False)) Then Exit Sub
        ' Math.Round rounds half to even, so "3.7" becomes "4" and "2.5" becomes "2".
        e.Text = FormatNumber(Math.Round(CDbl(e.Text)), CInt(0), TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        ValidateControlState(e)
    End Sub

    'AUTO-RECALCULATE & SOM/EOM ADJUSTMENT
    Private Sub RefreshStateOnLeave(e As Object, o As EventArgs) Handles chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.CheckedChanged
        ValidateControlState(e)
    End Sub
    Private Sub RefreshStateOnEnter(e As Object, o As EventArgs)
        ValidateControlState(e)
    End Sub

    'CODES
    Private Sub ValidateTextValue(e As Object, o As EventArgs) Handles txtAnalysisBlankCodes.Leave
        If (_isLoading) Then Exit Sub
        ' A True result from ValidateCodeList is treated as a syntax error. These code boxes are
        ' checked only on Leave, not on each keystroke. The three handlers below repeat the same
        ' logic for the other code boxes.
        If (ValidateCodeList(e.Text) = CBool(True)) Then
            e.ForeColor = _chartColor5
            e.BackColor = _chartColor6
            ErrorProvider1.SetError(e, "Error in syntax")
        Else
            ErrorProvider1.SetError(e, "")
            e.ForeColor = _chartColor3
            e.BackColor = _chartColor4
        End If
        ValidateControlState(e)
    End Sub
    Private Sub ValidateCodeValue(e As Object, o As EventArgs) Handles txtAnalysisRTMixCodes.Leave
        If (_isLoading) Then Exit Sub
        If (ValidateCodeList(e.Text) = CBool(True)) Then
            e.ForeColor = _chartColor5
            e.BackColor = _chartColor6
            ErrorProvider1.SetError(e, "Error in syntax")
        Else
            ErrorProvider1.SetError(e, "")
            e.ForeColor = _chartColor3
            e.BackColor = _chartColor4
        End If
        ValidateControlState(e)
    End Sub
    Private Sub ValidateLabelValue(e As Object, o As EventArgs) Handles txtAnalysisReferenceCodes.Leave
        If (_isLoading) Then Exit Sub
        If (ValidateCodeList(e.Text) = CBool(True)) Then
            e.ForeColor = _chartColor5
            e.BackColor = _chartColor6
            ErrorProvider1.SetError(e, "Error in syntax")
        Else
            ErrorProvider1.SetError(e, "")
            e.ForeColor = _chartColor3
            e.BackColor = _chartColor4
        End If
        ValidateControlState(e)
    End Sub
    Private Sub ValidateIdentifierValue(e As Object, o As EventArgs) Handles txtAnalysisESTDCodes.Leave
        If (_isLoading) Then Exit Sub
        If (ValidateCodeList(e.Text) = CBool(True)) Then
            e.ForeColor = _chartColor5
            e.BackColor = _chartColor6
            ErrorProvider1.SetError(e, "Error in syntax")
        Else
            ErrorProvider1.SetError(e, "")
            e.ForeColor = _chartColor3
            e.BackColor = _chartColor4
        End If
        ValidateControlState(e)
    End Sub

    'D7169 CONFIGURATION
    Private Sub RefreshStateOnCheck(e As Object, o As EventArgs) Handles chkAnalysisD7169SetEOMatFEt.CheckedChanged
        ValidateControlState(e)
    End Sub
    Private Sub RefreshStateOnTextChanged(e As Object, o As EventArgs) Handles chkAnalysisD7169IncludeFBP.CheckedChanged
        ValidateControlState(e)
    End Sub

    'REPORT CONFIGURATION
    Private Sub RefreshStateOnSelect(e As Object, o As EventArgs) Handles chkAnalysisShowWarningsByDefault.CheckedChanged
        ValidateControlState(e)
    End Sub

    Private Sub LoadAnalysisSettings(e As Object, o As EventArgs)
        ' Runs the same load, capture and tag-reset sequence that ApplyAnalysisChanges uses after
        ' saving, but without setting _isLoading. It then calls UpdateApplyButton with False for
        ' the Analysis2 scope.
        Call LoadSettingsIntoControls()
        Call CaptureSavedValues()
        Call ResetControlTags()
        Call UpdateApplyButton(AnalysisScope.Analysis2, CBool(False))
    End Sub

    Private Sub ApplyAnalysisChanges(e As Object, o As EventArgs) Handles btnAnalysisApplyChanges.Click
        ' A False result from ConfirmProcedureSave (the change is not allowed) stops the apply
        ' before anything is validated or saved, as in the other sections' Apply.
        If (ConfirmProcedureSave() = CBool(False)) Then Exit Sub
        Dim tStr1 As String = ""
        ' CollectValidationErrors collects messages for the Analysis2 scope into tStr1. Any text
        ' at all shows the messages in a dialog and aborts before anything is saved.
        Call CollectValidationErrors(AnalysisScope.Analysis2, tStr1)
        If (tStr1 <> "") Then
            Dim tstrer1 As DialogResult = MessageBox.Show(tStr1, _messageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        ' The settings are saved before the analysis form reloads them, so that form picks up the
        ' new values.
        Call SaveAnalysisSettings()
        AppContext.AppContext.AnalysisForm.LoadSettingsToForm()
        ' With _isLoading set, handlers that check it skip validation while saved values are
        ' written back into the controls. Each handler's own empty-text branch that comes before
        ' its check still runs.
        _isLoading = CBool(True)

        Call LoadSettingsIntoControls()
        Call CaptureSavedValues()
        Call ResetControlTags()

        _isLoading = CBool(False)
        ' Resets the Apply button colour once the reload is complete.
        btnAnalysisApplyChanges.BackColor = _chartColor2
        Call ApplyColorSettings()
        Call UpdateFeedbackLabel()
        ' And does not short-circuit, so both HasSampleFile and HasProcedureFile are called. The
        ' Calculate button is recoloured only when both are True.
        If ((AppContext.AppContext.AnalysisForm.HasSampleFile() And AppContext.AppContext.AnalysisForm.HasProcedureFile()) = CBool(True)) Then AppContext.AppContext.AnalysisForm.btnCalculateSampleResults.BackColor = AppContext.AppContext.AnalysisForm.SeriesColorBlank
    End Sub

End Class
