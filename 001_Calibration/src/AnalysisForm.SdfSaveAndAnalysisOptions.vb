Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    'Saves the current *.SDF
    Private Function SaveReportToFolder() As String

        'Check to See if a Sample Has Been Analyzed, If Not Then Exit
        If HasProcedureFile() = False Then Exit Function
        ' Every Exit Function here returns Nothing, so callers get Nothing instead of a path when
        ' no procedure or sample is loaded or when the suffix check matches.
        If HasSampleFile() = False Then Exit Function
        If GeneralHelpers.HasMatchingProcFileSuffix() Then Exit Function

        'Write to Event Log
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("Writting SDF File.", True)

        'Save What Baseline and Restriciton Options are Active Now
        Dim SOMTimeBL As Boolean = AppSettings.ActiveOptions.SOMForceTime
        ' Each value read here has a matching restore line after the save. An option forced below
        ' needs both a snapshot and a restore.
        Dim SOMTempBL As Boolean = AppSettings.ActiveOptions.SOMForceTemp
        Dim BLSOMValue As Double = AppSettings.ActiveOptions.SOMForceValue
        Dim BLASTMSOM As Boolean = AppSettings.ActiveOptions.SOMRestrictTime
        Dim BLTempSOM As Boolean = AppSettings.ActiveOptions.SOMRestrictTemp
        Dim BLValueSOM As Double = AppSettings.ActiveOptions.SOMRestrictValue
        Dim EOMTimeBL As Boolean = AppSettings.ActiveOptions.EOMForceTime
        Dim EOMTempBL As Boolean = AppSettings.ActiveOptions.EOMForceTemp
        Dim BLEOMValue As Double = AppSettings.ActiveOptions.EOMForceValue
        Dim BLASTMEOM As Boolean = AppSettings.ActiveOptions.EOMRestrictTime
        Dim BLTempEOM As Boolean = AppSettings.ActiveOptions.EOMRestrictTemp
        Dim BLValueEOM As Double = AppSettings.ActiveOptions.EOMRestrictValue

        'Save Last FileName, as Will Switch to the *.SDF to Save Data
        Dim LastActivePath As String = Me.Host.CurrProc.FileName
        ' CurrFileNoExt is the name the saved file carries. CurrProc.FileName holds it only while
        ' SaveToSDF runs.
        Dim CurrFileNoExt As String = GeneralHelpers.BuildTimestampedPath(LastActivePath)


        'write to the debug log
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("FileName: " & LastActivePath, True)
            LogWriter.WriteDebugLog("FileNameNoExt: " & CurrFileNoExt, True)
        End If


        'Save Information needed for the SDF file Here, b/c to switch to 
        'another file, the processdata object in memory must be changed, it does not know
        'the *.sdf file data is selected
        Me.Host.SampObj = Me.ProcedureFile 'Sample Object
        Me.Host.Report.SampleWeight = CStr(Me.ProcedureFile.SampleWeight)
        Me.Host.Report.SolventWeight = CStr(Me.ProcedureFile.SolventWeight)

        'Create the Directory Placeholder
        Dim Dir As String = GetOutputFolder(LastActivePath)
        If LogWriter.DebugLogLevel = 1 Then
            If IsNothing(Dir) = False Then LogWriter.WriteDebugLog("Dir: " & Dir, True)
        End If
        Dim SdfFileName As String
        Dim dts As String
        ' In technician mode each save goes to its own subfolder named from the local time to the
        ' second (yyyyMMdd_HHmmss). Two saves within the same second share one folder.
        If ConfigStore.TechnicianAnalysisMode = 1 Then
            dts = Now.ToString("yyyyMMdd_HHmmss")
            Dir = Dir & "\" & dts
        End If

        'write to the debug log
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("Dir: " & Dir, True)

        'Check to see if Dir exists, if not create the directory for the \sdf file
        Dim ex As Exception
        If System.IO.Directory.Exists(Dir) = False Then
            Try
                System.IO.Directory.CreateDirectory(Dir)
            Catch ep As Exception
                ' An IOException or an access-denied error moves the output to the startup folder,
                ' which drops any timestamp subfolder. Any other exception is caught and Dir stays
                ' as it was, so SaveToSDF still targets the folder that could not be created.
                ex = ep

                If TypeOf ex Is System.IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException Then
                    'was unable to create a dir there, write to the application folder
                    Dir = System.Windows.Forms.Application.StartupPath
                End If

            End Try
        End If


        'Determine the SDF File Name
        SdfFileName = ReportWriter.BuildExportFileName()

        'Save SOM and EOM Search Modes to File During Save
        With Me.Host.CurrProc
            ' The saved file always gets restriction cleared and start and end forced by time,
            ' using the Limits2 force values, whatever the screen settings are. The snapshot above
            ' puts the live values back afterwards.
            .SOMRestrictTime = False
            .SOMRestrictTemp = False
            .SOMRestrictValue = 0

            .SOMForceTime = True
            .SOMForceTemp = False
            .SOMForceValue = CurveCalculations.Limits.SomValue

            .EOMRestrictTime = False
            .EOMRestrictTemp = False
            .EOMRestrictValue = 0

            .EOMForceTime = True
            .EOMForceTemp = False
            .EOMForceValue = CurveCalculations.Limits.EomValue

        End With

        'Save Data
        Me.Host.CurrProc.FileName = CurrFileNoExt
        ' The restore lines below run in Finally, so they also run if SaveToSDF throws.
        Try
            Me.Host.SaveToSDF(Dir & "\" & SdfFileName & ".sdf")
        Finally

            'Make Sure the Original Sdf File Remains the Selected Inside the Processing Object
            Me.Host.CurrProc.FileName = LastActivePath
            ' The snapshot was read from AppSettings.ActiveOptions but is written into CurrProc. After
            ' a save, CurrProc holds the active option values, whatever it held before this method
            ' ran.
            Me.Host.CurrProc.SOMRestrictTime = BLASTMSOM
            Me.Host.CurrProc.SOMRestrictTemp = BLTempSOM
            Me.Host.CurrProc.SOMRestrictValue = BLValueSOM
            Me.Host.CurrProc.SOMForceTime = SOMTimeBL
            Me.Host.CurrProc.SOMForceTemp = SOMTempBL
            Me.Host.CurrProc.SOMForceValue = BLSOMValue
            Me.Host.CurrProc.EOMRestrictTime = BLASTMEOM
            Me.Host.CurrProc.EOMRestrictTemp = BLTempEOM
            Me.Host.CurrProc.EOMRestrictValue = BLValueEOM
            Me.Host.CurrProc.EOMForceTime = EOMTimeBL
            Me.Host.CurrProc.EOMForceTemp = EOMTempBL
            Me.Host.CurrProc.EOMForceValue = BLEOMValue
        End Try


        'Log this event
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("Writting SDF File Complete.", True)

        'Return the File Name Directory
        Return Dir & "\" & SdfFileName & ".sdf"

    End Function
    ''' <summary>
    ''' Looks up the report folder configured for file name e, falling back to "Manual Reports"
    ''' under the startup folder.
    ''' </summary>
    Private Function GetOutputFolder(ByVal e As String) As String

        ''''''''''''''''''''''''''''''''''''''''''''''
        'e - file name to find base directory name
        ''''''''''''''''''''''''''''''''''''''''''''''

        Dim ManualDir As String = ConfigStore.GetValueByField(e, ConfigStore.EntryField.Path)

        ' Only Nothing triggers the default; an empty string from the lookup is returned as is.
        If IsNothing(ManualDir) Then
            ManualDir = Application.StartupPath & "\Manual Reports\"
        End If

        Return ManualDir

    End Function
    ''' <summary>
    ''' SelectionChangeCommitted fires only for user picks, not when code sets the selection. With
    ''' no sample loaded, it puts the active method back.
    ''' </summary>
    Private Sub HandleMissingSample(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAnalysisMethods.SelectionChangeCommitted

        If IsNothing(Me.ProcedureFile) = True Then
            ShowMessage("No Sample Loaded", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboAnalysisMethods.SelectedItem = AppSettings.ActiveOptions.SourceName

        End If
    End Sub

    Private Sub ChangeAnalysisMethod(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAnalysisMethods.SelectedIndexChanged

        'This Control is populated during the Main Load Event
        If _suppressEvents2 Then Exit Sub

        'Is the value assigned to the Combo Box is a default, then exit the Sub
        If Me.cboAnalysisMethods.SelectedIndex < 0 Then Exit Sub

        'Is this the first Control Being Populated, exit the combo box
        If IsNothing(Me.Host) Then Exit Sub

        'Evaluate is the current Combo Box Value is the active method, so no need to update
        If Me.cboAnalysisMethods.Text = AppSettings.ActiveOptions.SourceName Then Exit Sub

        'Alert user
        Dim res As DialogResult

        Dim msg As String
        ' The extra error warning is added only when CalibrationCalculator.BackupPoints is set.
        If IsNothing(CalibrationCalculator.BackupPoints) Then

            'Verify user to change value
            msg = "Are you sure to change the Sample Method tag to " & sender.Text & "?" & _
                    vbCrLf & vbCrLf & "Assigning a Method to the Sample will Subjectively Modify Data to the Method."

        Else
            'Verify user to change value
            msg = "Are you sure to change the Sample Method tag to " & sender.Text & "?" & _
                " ** Errors were Found Using the DSDF you Selected." & _
                vbCrLf & vbCrLf & "Assigning a Method to the Sample will Subjectively Modify Data to the Method."
        End If


        ' Button2 is the default, so pressing Enter answers No and keeps the current method.
        res = MessageBox.Show(msg, "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

        ' Setting Text on No raises SelectedIndexChanged again. The re-entered call exits at the
        ' SourceName check because the text now matches.
        If res = System.Windows.Forms.DialogResult.No Then
            'Cancel the Sample Method Changed
            Me.cboAnalysisMethods.Text = AppSettings.ActiveOptions.SourceName
        Else
            ' Updated before the reload, so any later SelectedIndexChanged carrying this text
            ' exits at the SourceName check above.
            AppSettings.ActiveOptions.SourceName = Me.cboAnalysisMethods.Text

            'Reload the Sample Parameters for the Method
            ResetAnalysisForm()

            'Update the Current Parameters used for Baseline
            MarkControlModified(sender)
        End If

    End Sub
    ''' <summary>
    ''' Handles Click only, so setting Checked from code does not refresh the two text boxes. The
    ''' Enabled state is set even while _suppressEvents2 is on; only MarkControlModified is skipped.
    ''' </summary>
    Private Sub BaselineZeroSubtractChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnalysisCalculateBaslineZeroAndSubtract.Click

        If chkAnalysisCalculateBaslineZeroAndSubtract.Checked Then
            txtAnalysisCompareLastNumberOfSlices.Enabled = False
            txtAnalysisMaxPercentDiffFromBlank.Enabled = False
        Else
            txtAnalysisCompareLastNumberOfSlices.Enabled = True
            txtAnalysisMaxPercentDiffFromBlank.Enabled = True
        End If

        If _suppressEvents2 = False Then MarkControlModified(sender)

    End Sub
    ''' <summary>
    ''' CheckedChanged fires on uncheck too, so this also runs when rdoAnalysisUseSlopeModels is
    ''' chosen. The groups end enabled only if BaselineModelChecked runs after it.
    ''' </summary>
    Private Sub NoBaselineChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAnalysisUsePeakAreas.CheckedChanged

        grpBaselineStartSlopeModel.Enabled = False
        grpBaselineEndSlopeModel.Enabled = False

        'Update Baseline
        If _suppressEvents2 = False Then MarkControlModified(sender)

    End Sub
    Private Sub BaselineModelChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAnalysisUseSlopeModels.CheckedChanged

        grpBaselineStartSlopeModel.Enabled = True
        grpBaselineEndSlopeModel.Enabled = True

        'Update Baseline
        If _suppressEvents2 = False Then MarkControlModified(sender)


    End Sub
    Private Sub SOMSearchCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnalysisSOMSearch.CheckedChanged

        'Force Search and Set To Entered Values are mutually exclusive
        If chkAnalysisSOMSearch.Checked And chkAnalysisSOMForce.Checked Then
            ' Unchecking the force box raises SOMForceCheckedChanged at once, which disables the
            ' force fields and calls MarkControlModified. Control then returns here, the block
            ' below re-enables all four fields, and MarkControlModified runs a second time.
            chkAnalysisSOMForce.Checked = False
        End If

        ' Search enables both the restrict and force fields. Unchecking disables only the restrict
        ' fields and leaves the force fields as they are.
        If chkAnalysisSOMSearch.Checked Then ' Enable all value fields

            txtAnalysisSOMRestrictValue.Enabled = True
            cboAnalysisSOMRestrictUnits.Enabled = True
            txtAnalysisSOMForceValue.Enabled = True
            cboAnalysisSOMForceUnits.Enabled = True

            txtAnalysisSOMRestrictValue.Select()

        Else ' Disable the restrict value fields

            txtAnalysisSOMRestrictValue.Enabled = False
            cboAnalysisSOMRestrictUnits.Enabled = False

        End If

        If _suppressEvents2 = False Then MarkControlModified(sender)

    End Sub
    Private Sub SOMForceCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnalysisSOMForce.CheckedChanged

        'Force Search and Set To Entered Values are mutually exclusive
        If chkAnalysisSOMForce.Checked And chkAnalysisSOMSearch.Checked Then
            chkAnalysisSOMSearch.Checked = False
        End If

        If chkAnalysisSOMForce.Checked Then ' Enable all value fields

            txtAnalysisSOMRestrictValue.Enabled = True
            cboAnalysisSOMRestrictUnits.Enabled = True
            txtAnalysisSOMForceValue.Enabled = True
            cboAnalysisSOMForceUnits.Enabled = True

            txtAnalysisSOMForceValue.Select()

        Else ' Disable the force value fields

            txtAnalysisSOMForceValue.Enabled = False
            cboAnalysisSOMForceUnits.Enabled = False

        End If

        If _suppressEvents2 = False Then MarkControlModified(sender)


    End Sub
    Private Sub EOMSearchCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnalysisEOMSearch.CheckedChanged

        'Force Search and Set To Entered Values are mutually exclusive
        If chkAnalysisEOMSearch.Checked And chkAnalysisEOMForce.Checked Then
            ' Same nested event as in SOMSearchCheckedChanged: EOMForceCheckedChanged runs inside
            ' this call before the fields below are set.
            chkAnalysisEOMForce.Checked = False
        End If

        If chkAnalysisEOMSearch.Checked Then ' Enable all value fields

            txtAnalysisEOMRestrictValue.Enabled = True
            cboAnalysisEOMRestrictUnits.Enabled = True
            txtAnalysisEOMForceValue.Enabled = True
            cboAnalysisEOMForceUnits.Enabled = True

            txtAnalysisEOMRestrictValue.Select()

        Else ' Disable the restrict value fields

            txtAnalysisEOMRestrictValue.Enabled = False
            cboAnalysisEOMRestrictUnits.Enabled = False

        End If

        If _suppressEvents2 = False Then MarkControlModified(sender)


    End Sub
    Private Sub EOMForceCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnalysisEOMForce.CheckedChanged

        'Force Search and Set To Entered Values are mutually exclusive
        If chkAnalysisEOMForce.Checked And chkAnalysisEOMSearch.Checked Then
            chkAnalysisEOMSearch.Checked = False
        End If

        If chkAnalysisEOMForce.Checked Then ' Enable all value fields

            txtAnalysisEOMRestrictValue.Enabled = True
            cboAnalysisEOMRestrictUnits.Enabled = True
            txtAnalysisEOMForceValue.Enabled = True
            cboAnalysisEOMForceUnits.Enabled = True

            txtAnalysisEOMForceValue.Select()

        Else ' Disable the force value fields

            txtAnalysisEOMForceValue.Enabled = False
            cboAnalysisEOMForceUnits.Enabled = False

        End If

        If _suppressEvents2 = False Then MarkControlModified(sender)

    End Sub
    ''' <summary>
    ''' Acts only when this radio becomes checked; the uncheck event of the pair is ignored. While
    ''' _suppressEvents2 is on, it returns before touching Enabled or Text, unlike the check box
    ''' handlers above.
    ''' </summary>
    Private Sub SlopeStartAstmChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAnalysisBaselineASTMSlopeStart.CheckedChanged

        'Exit Method if Initialing Form to Prevent Method from being Called Twice
        If _suppressEvents2 Then Exit Sub

        If rdoAnalysisBaselineASTMSlopeStart.Checked Then

            txtAnalysisSlopeStartPercent.Enabled = False
            ' Two decimals with group separators, so a setting of 1.5 shows as 1.50.
            txtAnalysisSlopeStartPercent.Text = FormatNumber(AppSettings.RestrictStartSlopePercent, 2)

            'Update Baseline
            MarkControlModified(sender)

        End If


    End Sub
    Private Sub SlopeStartUserChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAnalysisBaselineUserDefinedSlopeStart.CheckedChanged

        'Exit Method if Initialing Form to Prevent Method from being Called Twice
        If _suppressEvents2 Then Exit Sub

        If rdoAnalysisBaselineUserDefinedSlopeStart.Checked Then

            txtAnalysisSlopeStartPercent.Enabled = True
            txtAnalysisSlopeStartPercent.Select()

            'Update Baseline
            MarkControlModified(sender)


        End If

    End Sub
    Private Sub SlopeEndAstmChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAnalysisBaselineASTMSlopeEnd.CheckedChanged

        'Exit Method if Initialing Form to Prevent Method from being Called Twice
        If _suppressEvents2 Then Exit Sub

        If rdoAnalysisBaselineASTMSlopeEnd.Checked Then

            txtAnalysisSlopeEndPercent.Enabled = False
            txtAnalysisSlopeEndPercent.Text = FormatNumber(AppSettings.RestrictEndSlopePercent, 2)


            'Update Baseline
            MarkControlModified(sender)

        End If


    End Sub
    Private Sub SlopeEndUserChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAnalysisBaselineUserDefinedSlopeEnd.CheckedChanged

        'Exit Method if Initialing Form to Prevent Method from being Called Twice
        If _suppressEvents2 Then Exit Sub

        If rdoAnalysisBaselineUserDefinedSlopeEnd.Checked Then

            txtAnalysisSlopeEndPercent.Enabled = True
            txtAnalysisSlopeEndPercent.Select()

            'Update Baseline
            MarkControlModified(sender)


        End If


    End Sub
    Private Sub ClearIbpFields(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnalysisBaselineStartClear.Click

        txtAnalysisBaselineExpectedIBP.Text = ""
        txtAnalysisBaselineIBPWindow.Text = ""


        'Update Baseline
        If _suppressEvents2 = False Then MarkControlModified(sender)

    End Sub
    Private Sub ClearFbpFields(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnalysisBaselineEndClear.Click

        txtAnalysisBaselineExpectedFBP.Text = ""
        txtAnalysisBaselineFBPWindow.Text = ""


        'Update Baseline
        If _suppressEvents2 = False Then MarkControlModified(sender)

    End Sub
    ''' <summary>
    ''' Celsius and Fahrenheit each raise CheckedChanged when the unit switches, so one switch calls
    ''' MarkControlModified twice.
    ''' </summary>
    Private Sub ExpectedIbpChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAnalysisCelcius.CheckedChanged

        'Exit Method if Initialing Form to Prevent Method from being Called Twice
        If _suppressEvents2 Then Exit Sub

        'Update Baseline
        MarkControlModified(sender)

    End Sub
    Private Sub IbpWindowChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAnalysisFahrenheit.CheckedChanged

        'Exit Method if Initialing Form to Prevent Method from being Called Twice
        If _suppressEvents2 Then Exit Sub

        'Update Baseline
        MarkControlModified(sender)

    End Sub
    Private Sub ExpectedFbpChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnalysisSaveExpectedIBPandFBP.CheckStateChanged

        'Exit Method if Initialing Form to Prevent Method from being Called Twice
        If _suppressEvents2 Then Exit Sub

        'Update Baseline
        MarkControlModified(sender)

    End Sub
    Private Sub ValidateSlopeStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnalysisResetSOM.Click

        Dim msg As String = Nothing
        Dim errorflg As Boolean = False

        ' The call reports success in errorflg (its IsOK), so the message is shown when it stays False.
        TryCalculateResults(msg, errorflg)
        If errorflg = False Then
            'An Error Has Occurred, Write the Text Back to the User
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub
    Private Sub ValidateSlopeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnalysisResetEOM.Click

        Dim msg As String = Nothing
        Dim errorflg As Boolean = False

        TryRecalculateResults(msg, errorflg)
        If errorflg = False Then
            'An Error Has Occurred, Write the Text Back to the User
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub
    Private Sub ValidateIbpWindow(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnalysisProcedureName.TextChanged

        If _suppressEvents2 Then Exit Sub

        ' Only zero length counts as empty, so a name made of spaces passes. An empty value is
        ' still marked modified below.
        If sender.Text.Length = 0 Then
            ErrorProvider1.SetError(sender, "Please enter a Procedure Name.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
        Else
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
        End If

        'Auto Save
        MarkControlModified(sender)

    End Sub
    Private Sub ValidateFbpWindow(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnalysisProcedureDescription.TextChanged

        If _suppressEvents2 Then Exit Sub

        If sender.Text.Length = 0 Then
            ErrorProvider1.SetError(sender, "Please enter a Procedure Description.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
        Else
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
        End If

        'Auto Save
        MarkControlModified(sender)

    End Sub
    Private Sub ValidateIbpExpected(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnalysisOperator.TextChanged

        If _suppressEvents2 Then Exit Sub

        If sender.Text.Length = 0 Then
            ErrorProvider1.SetError(sender, "Please enter an Operator Name.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
        Else
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
        End If

        'Auto Save
        MarkControlModified(sender)

    End Sub
    Private Sub ValidateFbpExpected(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAnalysisMinValidSampleArea.TextChanged

        If _suppressEvents2 Then Exit Sub

        If sender.Text.Length = 0 Then
            ' Setting Text here raises TextChanged again. The handler re-enters with the default
            ' text, validates it and calls MarkControlModified before the message box appears. The
            ' field can never stay empty: deleting the last character puts the default straight
            ' back.
            sender.Text = FormatNumber(AppSettings.MinimumValidSampleArea, 2)
            ShowMessage("The Minimum Valid Sample Area was reset to its default value.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
            'Auto Save
            MarkControlModified(sender)
        Else
            If IsNumeric(sender.Text) = False Then
                ErrorProvider1.SetError(sender, "Please enter a numeric value.")
                'Auto Save
                MarkControlModified(sender)
                sender.BackColor = ErrorBackColor
                sender.ForeColor = ErrorForeColor
            Else
                ' 0.75 itself passes and 0.74 is flagged. Non-numeric and too-small values are
                ' still marked modified, as is the valid case.
                If IsNumeric(sender.Text) And CDbl(sender.Text) < 0.75 Then
                    ErrorProvider1.SetError(sender, "The Minimum Valid Sample Area is below the allowed minimum.")
                    'Auto Save
                    MarkControlModified(sender)
                    sender.BackColor = ErrorBackColor
                    sender.ForeColor = ErrorForeColor
                Else
                    ErrorProvider1.SetError(sender, "")
                    sender.BackColor = ValidBackColor
                    sender.ForeColor = ValidForeColor
                    'Auto Save
                    MarkControlModified(sender)
                End If
            End If
        End If

    End Sub


End Class
