' Handles the reporting options on the options form. Text boxes are checked as focus leaves them.
' An accepted box gets the _chartColor3/_chartColor4 colors and a rejected one gets
' _chartColor5/_chartColor6, and each touched control is passed to MarkChangedControl. The
' validators return early while _isLoading is set, so filling controls in code does not trigger
' checks. ApplyReportChanges validates the reports section, reads the options and pushes them to
' the analysis form. It then reloads and re-snapshots the controls under _isLoading so those
' reloads do not re-enter the validators.
Partial Public NotInheritable Class OptionsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any new selection is recorded as a change; a combo choice needs no validation.
    ''' </summary>
    Private Sub RefreshControlState(sender As Object, e As System.EventArgs) Handles cboReportingOutputPercentOffResolution.SelectedIndexChanged
        MarkChangedControl(sender)
    End Sub

    Private Sub ValidateIntegerInput(sender As Object, e As EventArgs) Handles txtReportingPercentOffIncrement.Leave
        ' _isLoading is set while controls are filled in code, as in ApplyReportChanges, so loads
        ' never color or flag this box.
        If _isLoading Then Exit Sub
        ' A text length equal to the stored value does not raise an error; instead the box is
        ' reset to a stored default text with the accepted colors.
        If sender.Text.Length = ResourceData.ReadInt32(55700) Then
            sender.Text = ResourceStrings.GetString(110998)
            sender.BackColor = _chartColor3
            sender.ForeColor = _chartColor4
            MarkChangedControl(sender)
        ElseIf IsNumeric(sender.Text) = False Then
            ' Non-numeric text is left as typed so the user can correct it, and an error icon is
            ' shown beside the box.
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(18844))
            MarkChangedControl(sender)
            sender.BackColor = _chartColor5
            sender.ForeColor = _chartColor6
        Else
            If IsNumeric(sender.Text) Then
                ' The range is tested on the rounded value, and Math.Round rounds halves to even,
                ' so a typed 2.5 is compared as 2. Both bounds come from stored data.
                If Math.Round(CDbl(sender.Text)) < ResourceData.ReadInt32(55764) Or Math.Round(CDbl(sender.Text)) > ResourceData.ReadInt32(55772) Then
                    ErrorProvider1.SetError(sender, ResourceStrings.GetString(111001))
                    MarkChangedControl(sender)
                    sender.BackColor = _chartColor5
                    sender.ForeColor = _chartColor6
                    ' Leaving here keeps the rejected text unformatted and skips the accept steps
                    ' below.
                    Exit Sub
                End If
            End If
            ' Setting an empty message removes any error icon left from an earlier rejection.
            ErrorProvider1.SetError(sender, "")
            ' CInt rounds before formatting, so 3.6 is shown as "4.00". No digit grouping is
            ' applied, so 1234 becomes "1234.00".
            sender.Text = FormatNumber(CInt(sender.Text), 2, TriState.False, TriState.False, TriState.False)
            sender.BackColor = _chartColor3
            sender.ForeColor = _chartColor4
            MarkChangedControl(sender)
        End If
    End Sub

    Private Sub ValidateDecimalInput(sender As Object, e As EventArgs) Handles txtReportingReverseInitialPercent.Leave
        If _isLoading Then Exit Sub
        If sender.Text.Length = ResourceData.ReadInt32(55844) Then
            sender.Text = ResourceStrings.GetString(16817)
            sender.BackColor = _chartColor3
            sender.ForeColor = _chartColor4
            MarkChangedControl(sender)
        ElseIf IsNumeric(sender.Text) = False Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(18844))
            MarkChangedControl(sender)
            sender.BackColor = _chartColor5
            sender.ForeColor = _chartColor6
        Else
            If IsNumeric(sender.Text) Then
                ' Both ends are inclusive: 0.01 and 99 pass, while 0.005 and 99.5 are rejected.
                If CDbl(sender.Text) < 0.01 Or CDbl(sender.Text) > 99 Then
                    ErrorProvider1.SetError(sender, "This value must be a number between 0.01% and 99%, inclusive.")
                    MarkChangedControl(sender)
                    sender.BackColor = _chartColor5
                    sender.ForeColor = _chartColor6
                    Exit Sub
                End If
            End If
            ErrorProvider1.SetError(sender, "")
            ' The value keeps its decimals. Because the leading digit is turned off, 0.25 is shown
            ' as ".25".
            sender.Text = FormatNumber(CDbl(sender.Text), 2, TriState.False, TriState.False, TriState.False)
            sender.BackColor = _chartColor3
            sender.ForeColor = _chartColor4
            MarkChangedControl(sender)
        End If
    End Sub

    Private Sub ValidateDecimalRange(sender As Object, e As EventArgs) Handles txtReportingReverseFinalPercent.Leave
        If _isLoading Then Exit Sub
        If sender.Text.Length = ResourceData.ReadInt32(55996) Then
            sender.Text = ResourceStrings.GetString(111161)
            sender.BackColor = _chartColor3
            sender.ForeColor = _chartColor4
            MarkChangedControl(sender)
        ElseIf IsNumeric(sender.Text) = False Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(18844))
            MarkChangedControl(sender)
            sender.BackColor = _chartColor5
            sender.ForeColor = _chartColor6
        Else
            If IsNumeric(sender.Text) Then
                ' Same inclusive 0.01 to 99 range as the initial percentage; the two boxes are
                ' checked independently and never compared with each other.
                If CDbl(sender.Text) < 0.01 Or CDbl(sender.Text) > 99 Then
                    ErrorProvider1.SetError(sender, "This value must be a number between 0.01% and 99%, inclusive.")
                    MarkChangedControl(sender)
                    sender.BackColor = _chartColor5
                    sender.ForeColor = _chartColor6
                    Exit Sub
                End If
            End If
            ErrorProvider1.SetError(sender, "")
            sender.Text = FormatNumber(CDbl(sender.Text), 2, TriState.False, TriState.False, TriState.False)
            sender.BackColor = _chartColor3
            sender.ForeColor = _chartColor4
            MarkChangedControl(sender)
        End If
    End Sub

    Private Sub ValidateNonNegativeInput(sender As Object, e As EventArgs) Handles txtReportingReverseTempInterval.Leave
        If _isLoading Then Exit Sub
        If sender.Text.Length = ResourceData.ReadInt32(56148) Then
            sender.Text = ResourceStrings.GetString(111170)
            sender.BackColor = _chartColor3
            sender.ForeColor = _chartColor4
            MarkChangedControl(sender)
        ElseIf IsNumeric(sender.Text) = False Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(18844))
            MarkChangedControl(sender)
            sender.BackColor = _chartColor5
            sender.ForeColor = _chartColor6
        Else
            If IsNumeric(sender.Text) Then
                ' Only a lower bound applies, so 0.05 is rejected while any value of 0.1 or more
                ' is accepted.
                If CDbl(sender.Text) < 0.1 Then
                    ErrorProvider1.SetError(sender, "This value must be greater than or equal to 0.1 degrees.")
                    MarkChangedControl(sender)
                    sender.BackColor = _chartColor5
                    sender.ForeColor = _chartColor6
                    Exit Sub
                End If
            End If
            ErrorProvider1.SetError(sender, "")
            ' The text itself is formatted, so "2" becomes "2.00".
            sender.Text = FormatNumber(sender.Text, 2, TriState.False, TriState.False, TriState.False)
            sender.BackColor = _chartColor3
            sender.ForeColor = _chartColor4
            MarkChangedControl(sender)
        End If
    End Sub

    Private Sub HandlePlaceholder(sender As Object, e As EventArgs) Handles txtReportingLIMSDownloadFolder.Leave

    End Sub

    Private Sub ValidateDownloadFolder(sender As Object, e As EventArgs) Handles txtReportingLIMSDownloadFolder.TextChanged
        If _isLoading Then Exit Sub
        ' This runs on every keystroke, so a partly typed path is flagged until it names an
        ' existing folder; an empty box is accepted.
        If txtReportingLIMSDownloadFolder.TextLength > 0 Then
            If System.IO.Directory.Exists(sender.Text) = False Then
                ErrorProvider1.SetError(sender, "The folder you specified does not exist.")
                sender.BackColor = _chartColor5
                sender.ForeColor = _chartColor6
                ' Returning here skips MarkChangedControl, so a path that does not exist is not
                ' recorded as a change.
                Exit Sub
            End If
        End If
        ErrorProvider1.SetError(sender, "")
        sender.BackColor = _chartColor3
        sender.ForeColor = _chartColor4
        MarkChangedControl(sender)
    End Sub

    Private Sub ClearDownloadFolder(sender As Object, e As EventArgs) Handles btnReportingClearLIMSDownloadFolder.Click
        ' Clearing the text raises TextChanged, which accepts an empty box unless loading; the
        ' error is also cleared directly.
        txtReportingLIMSDownloadFolder.Text = ""
        ErrorProvider1.SetError(txtReportingLIMSDownloadFolder, "")
        MarkChangedControl(txtReportingLIMSDownloadFolder)
    End Sub

    Private Sub BrowseDownloadFolder(sender As Object, e As EventArgs) Handles btnReportingSelectLIMSDownloadFolder.Click
        ' The dialog opens at the current folder, or at the application's startup folder when the
        ' box is empty.
        If txtReportingLIMSDownloadFolder.Text.Length > 0 Then
            FolderBrowserDialog1.SelectedPath = txtReportingLIMSDownloadFolder.Text
        Else
            FolderBrowserDialog1.SelectedPath = Application.StartupPath
        End If
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtReportingLIMSDownloadFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
        ' These steps also run when the dialog is cancelled, so the box is marked changed either
        ' way; a chosen path passes through ValidateDownloadFolder via TextChanged.
        ErrorProvider1.SetError(txtReportingLIMSDownloadFolder, "")
        MarkChangedControl(txtReportingLIMSDownloadFolder)
    End Sub

    Private Sub ApplyReportChanges(sender As Object, e As EventArgs) Handles btnReportsApplyChanges.Click
        ' The user can cancel at the procedure-save prompt, before any validation or writing
        ' happens.
        If ConfirmProcedureSave() = False Then Exit Sub
        'Inform the user if there is a validation error
        Dim strError As String = ""
        ' strError collects the messages for the reports scope; any non-empty result blocks the
        ' whole apply.
        CollectValidationErrors(AnalysisScope.Reports, strError)
        If strError <> "" Then
            MessageBox.Show(strError, _messageCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf HasModifiedSection(AnalysisScope.Reports) = False Then
            ' When nothing in the section was modified, only the tab colors are refreshed and no
            ' settings are written.
            ApplyColorsToTab()
        Else
            ' The options are read before the cache flags are set and before the analysis form
            ' applies the new report settings.
            ReadReportingOptions()
            ReportSettingsCache.HasSavedSettings = ResourceData.ReadInt32(56364) <> 0
            ReportSettingsCache.HasPendingRestore = ResourceData.ReadInt32(56368) <> 0
            AppContext.AppContext.AnalysisForm.ApplyReportSettings()
            ' _isLoading stays set while check boxes reload and values are snapshotted, so the
            ' Leave and TextChanged handlers ignore the events this raises.
            _isLoading = True
            LoadReportingCheckBoxes()
            SnapshotControlValues2()
            ResetControlTags2()
            _isLoading = False
            ' The apply button returns to its normal color once the changes are saved.
            btnReportsApplyChanges.BackColor = _chartColor2
            ApplyColorsToTab()
            UpdateFeedbackLabel()
            ' The calculate button on the analysis form is recolored only when both a sample file
            ' and a procedure file are loaded.
            If AppContext.AppContext.AnalysisForm.HasSampleFile() And AppContext.AppContext.AnalysisForm.HasProcedureFile() Then AppContext.AppContext.AnalysisForm.btnCalculateSampleResults.BackColor = AppContext.AppContext.AnalysisForm.SeriesColorBlank
            ' The debug entry is written only when the log level equals the stored value.
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(56380) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(111389), ResourceData.ReadInt32(56384) <> 0)
        End If
    End Sub
End Class
