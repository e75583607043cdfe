' Fills an options dialog's controls when it loads, handles two keyboard shortcuts, and closes the
' dialog through either of two buttons. OnFormLoad runs a fixed series of load, capture, tag and
' colour calls between two assignments of the shared _isLoading flag, then sets the icon and
' centres the form. Both button handlers follow one path: if the feedback label is long enough,
' the user is asked to confirm, and one answer cancels the close; if ReportSettingsCache reports
' saved settings, ApplyDefaultSettings runs before Me.Close. Thresholds, key codes, prompt texts,
' dialog buttons and icons all come from ResourceData and ResourceStrings lookups rather than
' literals.
Partial Public NotInheritable Class OptionsForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents rdoUserApplicationsParameter1CSVDetailedOutputFile As RadioButton
    Friend WithEvents rdoUserApplicationsParameter2CSVDetailedOutputFile As RadioButton
    Friend WithEvents rdoUserApplicationsParameter3CSVDetailedOutputFile As RadioButton
    Friend WithEvents rdoUserApplicationsParameter4CSVDetailedOutputFile As RadioButton
    Friend WithEvents chkUserApplicationsEnabled As CheckBox
    Friend WithEvents grpFoldersLogSettings As GroupBox
    Friend WithEvents chkFoldersErrorLogging As CheckBox
    Friend WithEvents chkFoldersTraceLogging As CheckBox
    Friend WithEvents chkFoldersMessageLogging As CheckBox
    Friend WithEvents chkReportingD3828FlashCalculation As CheckBox
    Friend WithEvents chkReportingD93FlashCalculation As CheckBox
    Friend WithEvents chkReportingD56FlashCalculation As CheckBox
    Friend WithEvents chkReportingMOVCalculation As CheckBox
    Friend WithEvents Label23 As Label
    Friend WithEvents grpAnalysisCodes As GroupBox
    Friend WithEvents lblAnalysisAutomationCodesInfo As Label
    Friend WithEvents lblAnalysisESTDCodes As Label
    Friend WithEvents txtAnalysisESTDCodes As TextBox
    Friend WithEvents lblAnalysisReferenceCodes As Label
    Friend WithEvents txtAnalysisReferenceCodes As TextBox
    Friend WithEvents lblAnalysisRTMixCodes As Label
    Friend WithEvents txtAnalysisRTMixCodes As TextBox
    Friend WithEvents lblAnalysisBlankCodes As Label
    Friend WithEvents txtAnalysisBlankCodes As TextBox
    Friend WithEvents chkAnalysisD7169SetEOMatFEt As CheckBox
    Friend WithEvents chkAnalysisShowWarningsByDefault As CheckBox
    Friend WithEvents grpFoldersAutomatedFileOptions As GroupBox
    Friend WithEvents chkFoldersCreateAutomatedSampleReportPDFs As CheckBox
    Friend WithEvents chkFoldersCreateAutomatedQCReportPDFs As CheckBox
    Friend WithEvents chkFoldersCreateSDFinAutomatedRunMode As CheckBox
    Friend WithEvents grpReportingAdditionalReports As GroupBox
    Friend WithEvents chkReportingDistillationCurvesReport As CheckBox
    Friend WithEvents grpReportingQC As GroupBox
    Friend WithEvents chkReportingQCPrintESTD As CheckBox
    Friend WithEvents chkReportingQCPrintRTMix As CheckBox
    Friend WithEvents chkReportingQCPrintRGO As CheckBox
    Friend WithEvents chkReportingQCPrintBlank As CheckBox
    Friend WithEvents chkReportingCalibrationCurve As CheckBox
    Friend WithEvents numChartsBPCurveMarkerIncrement As NumericUpDown
    Friend WithEvents lblChartsBPCurveMarkerIncrement As Label
    Friend WithEvents chkAnalysisD7169IncludeFBP As CheckBox
    Friend WithEvents chkReportingTempsFandC As CheckBox
    Friend WithEvents grpBPDistribution As GroupBox
    Friend WithEvents chkChartsSetBPDistributionYScaleToSample As CheckBox
    Friend WithEvents rdoFilesSampleName_GCFileName_mmddyyyy As RadioButton
    Friend WithEvents chkReportingCutPointsByCarbonNumber As CheckBox
    Friend WithEvents chkReportingOutputStripCommaFromDateTimeFields As CheckBox
    Friend WithEvents cboReportingLegacyOutputFormat As ComboBox
    Friend WithEvents lblReportingLegacyOutputFormat As Label
    Friend WithEvents btnReportingCarbonNumberCutPoints As Button
    Friend WithEvents rdoReportingDownloadTABtoLIMS As RadioButton
    Friend WithEvents rdoReportingDownloadCSVtoLIMS As RadioButton
    Friend WithEvents chkChartsPeakBoxEndsAtChartTop As CheckBox

#Region "Public Methods"

    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        ' _isLoading is assigned from a stored value here and again at the end of this method, so
        ' its value while the calls below run can differ from its value once loading completes.
        _isLoading = ResourceData.ReadInt32(52916) <> 0

        HelpLauncher.OpenHelp(Me)

        ' Three groups each start with a load call followed by capture, tag and colour calls, and
        ' a fourth capture, tag and colour group follows UpdateTabVisibility; each capture call
        ' comes after its load call, so whatever it records is taken once those controls were
        ' filled.
        LoadSettingsIntoControls()
        CaptureSavedValues()
        ResetControlTags()
        ApplyDefaultForeColors()
        ShowDefaultStatus()
        LoadChartSettingsToControls()
        CaptureControlBaseline()
        TagControlsWithDefaults()
        ApplyChartsForeColor()
        LoadOptionsIntoControls()
        CaptureOptionsSnapshot()
        TagOptionControls()
        ApplyLabelForeColor()
        UpdateTabVisibility()
        SnapshotControlValues2()
        ResetControlTags2()
        ColorizeDownloadLabels()
        ResetLevelSelection()
        ' The Boolean passed here comes from comparing a stored integer with zero, the same
        ' conversion used for _isLoading.
        SetTabEnabled(ResourceData.ReadInt32(52920) <> 0)

        FormHelper.SetFormIcon(Me)

        CenterToParent()

        ' This assignment follows CenterToParent, so the flag changes only after every load step
        ' and the form placement have finished.
        _isLoading = ResourceData.ReadInt32(52924) <> 0

    End Sub

    Private Sub OnKeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress

        ' AscW gives the typed character's UTF-16 code. On a match with the stored code, a stored
        ' key sequence is queued through SendKeys, and Handled is set from a stored value, which
        ' decides whether the original character is still processed.
        If AscW(e.KeyChar) = ResourceData.ReadInt32(52928) Then
            SendKeys.Send(ResourceStrings.GetString(16074))
            e.Handled = ResourceData.ReadInt32(52932) <> 0
        End If

    End Sub

    Private Sub OnKeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' KeyCode is cast to Integer to compare it with the stored code, and the form's Name is
        ' the key passed to ShowHelpForTab.
        If CInt(e.KeyCode) = ResourceData.ReadInt32(52936) Then HelpManager.ShowHelpForTab(Me.Name)
    End Sub

    Private Sub OnCloseButtonClick(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' Only feedback text longer than a stored length leads to a confirmation prompt; shorter
        ' text closes the dialog without asking.
        If lblFeedback.Text.Length > ResourceData.ReadInt32(52940) Then

            Dim userChoice As System.Windows.Forms.DialogResult
            userChoice = MessageBox.Show(ResourceStrings.GetString(105089), _messageCaption, CType(ResourceData.ReadInt32(52944), MessageBoxButtons), CType(ResourceData.ReadInt32(52948), MessageBoxIcon))
            ' A result equal to the stored value exits before ApplyDefaultSettings and Close run,
            ' so the dialog stays open.
            If CInt(userChoice) = ResourceData.ReadInt32(52952) Then Exit Sub
        End If
        ' ApplyDefaultSettings runs only when the cache reports saved settings; otherwise the form
        ' closes as it is.
        If ReportSettingsCache.HasSavedSettings Then ApplyDefaultSettings()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Handles btnClose with the same steps as the btnCancel handler above, differing only in its
    ''' prompt string and in the stored keys for threshold, buttons, icon and result, so a change to
    ''' one path has to be mirrored here.
    ''' </summary>
    Private Sub OnExitButtonClick(sender As Object, e As EventArgs) Handles btnClose.Click

        If lblFeedback.Text.Length > ResourceData.ReadInt32(52956) Then

            Dim userChoice As System.Windows.Forms.DialogResult
            userChoice = MessageBox.Show(ResourceStrings.GetString(105245), _messageCaption, CType(ResourceData.ReadInt32(52960), MessageBoxButtons), CType(ResourceData.ReadInt32(52964), MessageBoxIcon))
            If CInt(userChoice) = ResourceData.ReadInt32(52968) Then Exit Sub
        End If
        If ReportSettingsCache.HasSavedSettings Then ApplyDefaultSettings()
        Me.Close()

    End Sub

#End Region

End Class
