Partial Public NotInheritable Class OptionsForm

    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblAnalysisMinimumRunTime = New System.Windows.Forms.Label()
        Me.txtAnalysisBlankAndSamplePointCountDifference = New System.Windows.Forms.TextBox()
        Me.lblAnalysisBlankAndSamplePointCountDifference = New System.Windows.Forms.Label()
        Me.txtAnalysisMinimumRunTime = New System.Windows.Forms.TextBox()
        Me.btnAnalysisSelectInitialDefaultProcedureFile = New System.Windows.Forms.Button()
        Me.txtAnalysislnitialDefaultProcedureFilePath = New System.Windows.Forms.TextBox()
        Me.btnAnalysisApplyChanges = New System.Windows.Forms.Button()
        Me.btnAnalysisClearInitialDefaultProcedureFile = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tabOptions = New System.Windows.Forms.TabControl()
        Me.pgeAnalysisSettings = New System.Windows.Forms.TabPage()
        Me.chkAnalysisAutoLoadDefaultProcedure = New System.Windows.Forms.CheckBox()
        Me.chkAnalysisDefaultTemperatureisCelcius = New System.Windows.Forms.CheckBox()
        Me.chkAnalysisDefaultTemperatureisFahrenheit = New System.Windows.Forms.CheckBox()
        Me.pgeChartSettings = New System.Windows.Forms.TabPage()
        Me.chkChartsBlankVisibleByDefault = New System.Windows.Forms.CheckBox()
        Me.lblChartsBlankLineColor = New System.Windows.Forms.Label()
        Me.lblChartsBlank = New System.Windows.Forms.Label()
        Me.lblChartsActiveRTMixLineColor = New System.Windows.Forms.Label()
        Me.lblChartsActiveRTMix = New System.Windows.Forms.Label()
        Me.lblChartsBoilingPointCurveLineColor = New System.Windows.Forms.Label()
        Me.lblChartsBoilingPointCurve = New System.Windows.Forms.Label()
        Me.lblChartsExternalStandardLineColor = New System.Windows.Forms.Label()
        Me.lblChartsExternalStandard = New System.Windows.Forms.Label()
        Me.chkChartsCorrectedSampleVisibleByDefault = New System.Windows.Forms.CheckBox()
        Me.lblChartsCorrectedSampleLineColor = New System.Windows.Forms.Label()
        Me.lblChartsCorrectedSample = New System.Windows.Forms.Label()
        Me.chkChartsUncorrectedSampleVisibleByDefault = New System.Windows.Forms.CheckBox()
        Me.lblChartsUncorrectedSampleLineColor = New System.Windows.Forms.Label()
        Me.lblChartsUncorrectedSample = New System.Windows.Forms.Label()
        Me.lblChartsNewSecondaryRTMixLineColor = New System.Windows.Forms.Label()
        Me.lblChartsNewSecondaryRTMix = New System.Windows.Forms.Label()
        Me.lblChartsNewPrimaryRTMixLineColor = New System.Windows.Forms.Label()
        Me.lblChartsNewPrimaryRTMix = New System.Windows.Forms.Label()
        Me.lblChartsExclusionAreaFillColor = New System.Windows.Forms.Label()
        Me.lblChartsExclusions = New System.Windows.Forms.Label()
        Me.lblChartsCutPointAreaFillColor = New System.Windows.Forms.Label()
        Me.lblChartsCutPoints = New System.Windows.Forms.Label()
        Me.lblChartsQuenchFactorAreaFillColor = New System.Windows.Forms.Label()
        Me.lblChartsQuench = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chkAnalysisDoNotAllowManualSOMandEOMAdjustment = New System.Windows.Forms.CheckBox()
        Me.chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment = New System.Windows.Forms.CheckBox()
        Me.grpAnalysisDefaultProcedureFile = New System.Windows.Forms.GroupBox()
        Me.pgeFolderAndFileSettings = New System.Windows.Forms.TabPage()
        Me.grpFoldersLocations = New System.Windows.Forms.GroupBox()
        Me.lstFoldersLocations = New System.Windows.Forms.ListBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.grpChartsTitleOptions = New System.Windows.Forms.GroupBox()
        Me.chkChartsShowCDFPathOnRTMix = New System.Windows.Forms.CheckBox()
        Me.grpChartLineColors = New System.Windows.Forms.GroupBox()
        Me.grpChartsAnnotationOptions = New System.Windows.Forms.GroupBox()
        Me.numChartsPeakTextSize = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblChartsPeakArea = New System.Windows.Forms.Label()
        Me.btnChartsApplyChanges = New System.Windows.Forms.Button()
        Me.pgeUserApplicationSettings = New System.Windows.Forms.TabPage()
        Me.pgeReportSettings = New System.Windows.Forms.TabPage()
        Me.grpAnalysisProcessingOptions = New System.Windows.Forms.GroupBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.chkChartsShowCDFPathOnBlank = New System.Windows.Forms.CheckBox()
        Me.chkChartsShowCDFPathOnSample = New System.Windows.Forms.CheckBox()
        Me.btnFoldersApplyChanges = New System.Windows.Forms.Button()
        Me.btnFoldersResultsLocation = New System.Windows.Forms.Button()
        Me.txtFoldersResultsLocation = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.btnFoldersReportsLocation = New System.Windows.Forms.Button()
        Me.txtFoldersReportsLocation = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.btnFoldersProceduresLocation = New System.Windows.Forms.Button()
        Me.txtFoldersProceduresLocation = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.grpFoldersFileNameOptions = New System.Windows.Forms.GroupBox()
        Me.rdoFilesyyyymmdd_hhmm_GCFileName = New System.Windows.Forms.RadioButton()
        Me.rdoFilesmmddyyyy_hhmm_GCFileName = New System.Windows.Forms.RadioButton()
        Me.rdoFilesmmddyyyy_GCFileName = New System.Windows.Forms.RadioButton()
        Me.rdoFilesGCFileName_mmddyyyy_hhmm = New System.Windows.Forms.RadioButton()
        Me.rdoFilesGCFileName_mmddyyyy = New System.Windows.Forms.RadioButton()
        Me.rdoFilesyyyymmdd_hhmm_SampleName = New System.Windows.Forms.RadioButton()
        Me.rdoFilesmmddyyyy_hhmm_SampleName = New System.Windows.Forms.RadioButton()
        Me.rdoFilesmmddyyyy_SampleName = New System.Windows.Forms.RadioButton()
        Me.rdoFilesSampleName_mmddyyyy_hhmm = New System.Windows.Forms.RadioButton()
        Me.rdoFilesSampleName_mmddyyyy = New System.Windows.Forms.RadioButton()
        Me.grpFoldersEditLocations = New System.Windows.Forms.GroupBox()
        Me.txtFoldersEditLocation = New System.Windows.Forms.TextBox()
        Me.btnFoldersAddLocation = New System.Windows.Forms.Button()
        Me.btnFoldersRemoveLocation = New System.Windows.Forms.Button()
        Me.lblFeedback = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me._components)
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.chkFoldersCreateResultandReportSubFolders = New System.Windows.Forms.CheckBox()
        Me.btnFoldersRenameLocation = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.grpUserApplicationSettings = New System.Windows.Forms.GroupBox()
        Me.tabUserApplicationsParameters = New System.Windows.Forms.TabControl()
        Me.pgeParameter1 = New System.Windows.Forms.TabPage()
        Me.pgeParameter2 = New System.Windows.Forms.TabPage()
        Me.pgeParameter3 = New System.Windows.Forms.TabPage()
        Me.pgeParameter4 = New System.Windows.Forms.TabPage()
        Me.txtUserApplicationsUniqueIDName = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtUserApplicationsMenuItemText = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.btnUserApplicationsFileName = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtUserApplicationsFileName = New System.Windows.Forms.TextBox()
        Me.txtUserApplicationsParameter1NewFileExtension = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.grpParameter1Format = New System.Windows.Forms.GroupBox()
        Me.txtUserApplicationsParameter1Other = New System.Windows.Forms.TextBox()
        Me.rdoUserApplicationsParameter1Other = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter1CSVStandardOutputFile = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter1SampleName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter1ResultFileName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter1SampleFileName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter1NoParameter = New System.Windows.Forms.RadioButton()
        Me.btnUserApplicationsApplyChanges = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtUserApplicationsCommandLinePreview = New System.Windows.Forms.TextBox()
        Me.chkUserApplicationsSaveSimdisPDFReport = New System.Windows.Forms.CheckBox()
        Me.btnUserApplications6 = New System.Windows.Forms.Button()
        Me.btnUserApplications5 = New System.Windows.Forms.Button()
        Me.btnUserApplications4 = New System.Windows.Forms.Button()
        Me.btnUserApplications3 = New System.Windows.Forms.Button()
        Me.btnUserApplications2 = New System.Windows.Forms.Button()
        Me.btnUserApplications1 = New System.Windows.Forms.Button()
        Me.btnUserApplicationsClearSettings = New System.Windows.Forms.Button()
        Me.grpReportingDefaults = New System.Windows.Forms.GroupBox()
        Me.btnReportingSetCustomPercentOff = New System.Windows.Forms.Button()
        Me.txtReportingReverseTempInterval = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.chkReportingShowTempValuesBelowFirstCompTemp = New System.Windows.Forms.CheckBox()
        Me.cboReportingD1160Models = New System.Windows.Forms.ComboBox()
        Me.cboReportingD86Models = New System.Windows.Forms.ComboBox()
        Me.chkReportingD1160CorrelationModel = New System.Windows.Forms.CheckBox()
        Me.chkReportingD86CorrelationModel = New System.Windows.Forms.CheckBox()
        Me.chkReportingFileNameFullPaths = New System.Windows.Forms.CheckBox()
        Me.chkReportingMaterialLines = New System.Windows.Forms.CheckBox()
        Me.chkReportingNOACKCalculation = New System.Windows.Forms.CheckBox()
        Me.chkReportingSimdisCurve = New System.Windows.Forms.CheckBox()
        Me.chkReportingChromatogram = New System.Windows.Forms.CheckBox()
        Me.chkReportingCutPoints = New System.Windows.Forms.CheckBox()
        Me.txtReportingReverseFinalPercent = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtReportingReverseInitialPercent = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.chkReportingBPvsPercentOff = New System.Windows.Forms.CheckBox()
        Me.chkReportingPercentOffvsBP = New System.Windows.Forms.CheckBox()
        Me.numReportingPrintCopies = New System.Windows.Forms.NumericUpDown()
        Me.grpReportingOutputFileSettings = New System.Windows.Forms.GroupBox()
        Me.chkReportingOutputStripDateTimeFromFileName = New System.Windows.Forms.CheckBox()
        Me.chkReportingOutputSaveForMergeAnalysis = New System.Windows.Forms.CheckBox()
        Me.chkReportingOutputSaveEvery1PercentOff = New System.Windows.Forms.CheckBox()
        Me.chkReportingOutputSaveDetectorSignalValuesToDetailedCSV = New System.Windows.Forms.CheckBox()
        Me.chkReportingOutputSaveResultsToDetailedCSV = New System.Windows.Forms.CheckBox()
        Me.chkReportingOutputSaveResultsToCSV = New System.Windows.Forms.CheckBox()
        Me.chkReportingOutputSaveResultsToASCII = New System.Windows.Forms.CheckBox()
        Me.btnReportingClearLIMSDownloadFolder = New System.Windows.Forms.Button()
        Me.btnReportingSelectLIMSDownloadFolder = New System.Windows.Forms.Button()
        Me.txtReportingLIMSDownloadFolder = New System.Windows.Forms.TextBox()
        Me.btnReportsApplyChanges = New System.Windows.Forms.Button()
        Me.lblChartsMaterialLinesColor = New System.Windows.Forms.Label()
        Me.lblChartsMaterial = New System.Windows.Forms.Label()
        Me.lblFoldersMRULimit = New System.Windows.Forms.Label()
        Me.numFoldersMRULimit = New System.Windows.Forms.NumericUpDown()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.lblChartsPeakAreaFillColor = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnFoldersCDFLocation = New System.Windows.Forms.Button()
        Me.txtFoldersCDFLocation = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtReportingPercentOffIncrement = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.lblReportingCustomPercentOffsApplied = New System.Windows.Forms.Label()
        Me.btnReportingClearCustomPercentOffs = New System.Windows.Forms.Button()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.cboReportingOutputPercentOffResolution = New System.Windows.Forms.ComboBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.chkReportingOutputSaveReversePercentOffsToDetailedCSV = New System.Windows.Forms.CheckBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.numReportingTempPrecision = New System.Windows.Forms.NumericUpDown()
        Me.numReportingReportPrecision = New System.Windows.Forms.NumericUpDown()
        Me.lblChartsIBPLineColor = New System.Windows.Forms.Label()
        Me.lblChartsIBP = New System.Windows.Forms.Label()
        Me.lblChartsFBPLineColor = New System.Windows.Forms.Label()
        Me.lblChartsFBP = New System.Windows.Forms.Label()
        Me.grpParameter1FileExtension = New System.Windows.Forms.GroupBox()
        Me.grpParameter2FileExtension = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtUserApplicationsParameter2NewFileExtension = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.grpParameter2Format = New System.Windows.Forms.GroupBox()
        Me.txtUserApplicationsParameter2Other = New System.Windows.Forms.TextBox()
        Me.rdoUserApplicationsParameter2Other = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter2CSVStandardOutputFile = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter2SampleName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter2ResultFileName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter2SampleFileName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter2NoParameter = New System.Windows.Forms.RadioButton()
        Me.grpParameter3FileExtension = New System.Windows.Forms.GroupBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.txtUserApplicationsParameter3NewFileExtension = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.grpParameter3Format = New System.Windows.Forms.GroupBox()
        Me.txtUserApplicationsParameter3Other = New System.Windows.Forms.TextBox()
        Me.rdoUserApplicationsParameter3Other = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter3CSVStandardOutputFile = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter3SampleName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter3ResultFileName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter3SampleFileName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter3NoParameter = New System.Windows.Forms.RadioButton()
        Me.grpParameter4FileExtension = New System.Windows.Forms.GroupBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txtUserApplicationsParameter4NewFileExtension = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.grpParameter4Format = New System.Windows.Forms.GroupBox()
        Me.txtUserApplicationsParameter4Other = New System.Windows.Forms.TextBox()
        Me.rdoUserApplicationsParameter4Other = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter4CSVStandardOutputFile = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter4SampleName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter4ResultFileName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter4SampleFileName = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter4NoParameter = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoProcedureLevel = New System.Windows.Forms.RadioButton()
        Me.rdoGlobalLevel = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsPrintSimdisReport = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsAutoRunAfterReportPrintOrShow = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter1CSVDetailedOutputFile = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter2CSVDetailedOutputFile = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter3CSVDetailedOutputFile = New System.Windows.Forms.RadioButton()
        Me.rdoUserApplicationsParameter4CSVDetailedOutputFile = New System.Windows.Forms.RadioButton()
        Me.chkUserApplicationsEnabled = New System.Windows.Forms.CheckBox()
        Me.grpFoldersLogSettings = New System.Windows.Forms.GroupBox()
        Me.chkFoldersErrorLogging = New System.Windows.Forms.CheckBox()
        Me.chkFoldersTraceLogging = New System.Windows.Forms.CheckBox()
        Me.chkFoldersMessageLogging = New System.Windows.Forms.CheckBox()
        Me.chkReportingD3828FlashCalculation = New System.Windows.Forms.CheckBox()
        Me.chkReportingD93FlashCalculation = New System.Windows.Forms.CheckBox()
        Me.chkReportingD56FlashCalculation = New System.Windows.Forms.CheckBox()
        Me.chkReportingMOVCalculation = New System.Windows.Forms.CheckBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.grpAnalysisCodes = New System.Windows.Forms.GroupBox()
        Me.lblAnalysisAutomationCodesInfo = New System.Windows.Forms.Label()
        Me.lblAnalysisESTDCodes = New System.Windows.Forms.Label()
        Me.txtAnalysisESTDCodes = New System.Windows.Forms.TextBox()
        Me.lblAnalysisReferenceCodes = New System.Windows.Forms.Label()
        Me.txtAnalysisReferenceCodes = New System.Windows.Forms.TextBox()
        Me.lblAnalysisRTMixCodes = New System.Windows.Forms.Label()
        Me.txtAnalysisRTMixCodes = New System.Windows.Forms.TextBox()
        Me.lblAnalysisBlankCodes = New System.Windows.Forms.Label()
        Me.txtAnalysisBlankCodes = New System.Windows.Forms.TextBox()
        Me.chkAnalysisD7169SetEOMatFEt = New System.Windows.Forms.CheckBox()
        Me.chkAnalysisShowWarningsByDefault = New System.Windows.Forms.CheckBox()
        Me.grpFoldersAutomatedFileOptions = New System.Windows.Forms.GroupBox()
        Me.chkFoldersCreateAutomatedSampleReportPDFs = New System.Windows.Forms.CheckBox()
        Me.chkFoldersCreateAutomatedQCReportPDFs = New System.Windows.Forms.CheckBox()
        Me.chkFoldersCreateSDFinAutomatedRunMode = New System.Windows.Forms.CheckBox()
        Me.grpReportingAdditionalReports = New System.Windows.Forms.GroupBox()
        Me.chkReportingDistillationCurvesReport = New System.Windows.Forms.CheckBox()
        Me.grpReportingQC = New System.Windows.Forms.GroupBox()
        Me.chkReportingQCPrintESTD = New System.Windows.Forms.CheckBox()
        Me.chkReportingQCPrintRTMix = New System.Windows.Forms.CheckBox()
        Me.chkReportingQCPrintRGO = New System.Windows.Forms.CheckBox()
        Me.chkReportingQCPrintBlank = New System.Windows.Forms.CheckBox()
        Me.chkReportingCalibrationCurve = New System.Windows.Forms.CheckBox()
        Me.numChartsBPCurveMarkerIncrement = New System.Windows.Forms.NumericUpDown()
        Me.lblChartsBPCurveMarkerIncrement = New System.Windows.Forms.Label()
        Me.chkAnalysisD7169IncludeFBP = New System.Windows.Forms.CheckBox()
        Me.chkReportingTempsFandC = New System.Windows.Forms.CheckBox()
        Me.grpBPDistribution = New System.Windows.Forms.GroupBox()
        Me.chkChartsSetBPDistributionYScaleToSample = New System.Windows.Forms.CheckBox()
        Me.rdoFilesSampleName_GCFileName_mmddyyyy = New System.Windows.Forms.RadioButton()
        Me.chkReportingCutPointsByCarbonNumber = New System.Windows.Forms.CheckBox()
        Me.chkReportingOutputStripCommaFromDateTimeFields = New System.Windows.Forms.CheckBox()
        Me.cboReportingLegacyOutputFormat = New System.Windows.Forms.ComboBox()
        Me.lblReportingLegacyOutputFormat = New System.Windows.Forms.Label()
        Me.btnReportingCarbonNumberCutPoints = New System.Windows.Forms.Button()
        Me.rdoReportingDownloadTABtoLIMS = New System.Windows.Forms.RadioButton()
        Me.rdoReportingDownloadCSVtoLIMS = New System.Windows.Forms.RadioButton()
        Me.chkChartsPeakBoxEndsAtChartTop = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        Me.lblAnalysisMinimumRunTime.Name = "lblAnalysisMinimumRunTime"
        Me.lblAnalysisMinimumRunTime.Location = New System.Drawing.Point(6, 19)
        Me.lblAnalysisMinimumRunTime.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisBlankAndSamplePointCountDifference.Name = "txtAnalysisBlankAndSamplePointCountDifference"
        Me.txtAnalysisBlankAndSamplePointCountDifference.Location = New System.Drawing.Point(6, 85)
        Me.txtAnalysisBlankAndSamplePointCountDifference.Size = New System.Drawing.Size(120, 20)
        Me.lblAnalysisBlankAndSamplePointCountDifference.Name = "lblAnalysisBlankAndSamplePointCountDifference"
        Me.lblAnalysisBlankAndSamplePointCountDifference.Location = New System.Drawing.Point(6, 64)
        Me.lblAnalysisBlankAndSamplePointCountDifference.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisMinimumRunTime.Name = "txtAnalysisMinimumRunTime"
        Me.txtAnalysisMinimumRunTime.Location = New System.Drawing.Point(6, 40)
        Me.txtAnalysisMinimumRunTime.Size = New System.Drawing.Size(120, 20)
        Me.btnAnalysisSelectInitialDefaultProcedureFile.Name = "btnAnalysisSelectInitialDefaultProcedureFile"
        Me.btnAnalysisSelectInitialDefaultProcedureFile.Location = New System.Drawing.Point(6, 6)
        Me.btnAnalysisSelectInitialDefaultProcedureFile.Size = New System.Drawing.Size(110, 23)
        Me.txtAnalysislnitialDefaultProcedureFilePath.Name = "txtAnalysislnitialDefaultProcedureFilePath"
        Me.txtAnalysislnitialDefaultProcedureFilePath.Location = New System.Drawing.Point(6, 33)
        Me.txtAnalysislnitialDefaultProcedureFilePath.Size = New System.Drawing.Size(120, 20)
        Me.btnAnalysisApplyChanges.Name = "btnAnalysisApplyChanges"
        Me.btnAnalysisApplyChanges.Location = New System.Drawing.Point(6, 96)
        Me.btnAnalysisApplyChanges.Size = New System.Drawing.Size(110, 23)
        Me.btnAnalysisClearInitialDefaultProcedureFile.Name = "btnAnalysisClearInitialDefaultProcedureFile"
        Me.btnAnalysisClearInitialDefaultProcedureFile.Location = New System.Drawing.Point(6, 57)
        Me.btnAnalysisClearInitialDefaultProcedureFile.Size = New System.Drawing.Size(110, 23)
        Me.btnCancel.Name = "btnCancel"
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgeAnalysisSettings.Name = "pgeAnalysisSettings"
        Me.chkAnalysisAutoLoadDefaultProcedure.Name = "chkAnalysisAutoLoadDefaultProcedure"
        Me.chkAnalysisAutoLoadDefaultProcedure.Location = New System.Drawing.Point(6, 84)
        Me.chkAnalysisAutoLoadDefaultProcedure.Size = New System.Drawing.Size(220, 17)
        Me.chkAnalysisDefaultTemperatureisCelcius.Name = "chkAnalysisDefaultTemperatureisCelcius"
        Me.chkAnalysisDefaultTemperatureisCelcius.Location = New System.Drawing.Point(6, 109)
        Me.chkAnalysisDefaultTemperatureisCelcius.Size = New System.Drawing.Size(220, 17)
        Me.chkAnalysisDefaultTemperatureisFahrenheit.Name = "chkAnalysisDefaultTemperatureisFahrenheit"
        Me.chkAnalysisDefaultTemperatureisFahrenheit.Location = New System.Drawing.Point(6, 130)
        Me.chkAnalysisDefaultTemperatureisFahrenheit.Size = New System.Drawing.Size(220, 17)
        Me.pgeChartSettings.Name = "pgeChartSettings"
        Me.chkChartsBlankVisibleByDefault.Name = "chkChartsBlankVisibleByDefault"
        Me.chkChartsBlankVisibleByDefault.Location = New System.Drawing.Point(6, 19)
        Me.chkChartsBlankVisibleByDefault.Size = New System.Drawing.Size(220, 17)
        Me.lblChartsBlankLineColor.Name = "lblChartsBlankLineColor"
        Me.lblChartsBlankLineColor.Location = New System.Drawing.Point(6, 40)
        Me.lblChartsBlankLineColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsBlank.Name = "lblChartsBlank"
        Me.lblChartsBlank.Location = New System.Drawing.Point(6, 61)
        Me.lblChartsBlank.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsActiveRTMixLineColor.Name = "lblChartsActiveRTMixLineColor"
        Me.lblChartsActiveRTMixLineColor.Location = New System.Drawing.Point(6, 82)
        Me.lblChartsActiveRTMixLineColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsActiveRTMix.Name = "lblChartsActiveRTMix"
        Me.lblChartsActiveRTMix.Location = New System.Drawing.Point(6, 103)
        Me.lblChartsActiveRTMix.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsBoilingPointCurveLineColor.Name = "lblChartsBoilingPointCurveLineColor"
        Me.lblChartsBoilingPointCurveLineColor.Location = New System.Drawing.Point(6, 124)
        Me.lblChartsBoilingPointCurveLineColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsBoilingPointCurve.Name = "lblChartsBoilingPointCurve"
        Me.lblChartsBoilingPointCurve.Location = New System.Drawing.Point(6, 145)
        Me.lblChartsBoilingPointCurve.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsExternalStandardLineColor.Name = "lblChartsExternalStandardLineColor"
        Me.lblChartsExternalStandardLineColor.Location = New System.Drawing.Point(6, 166)
        Me.lblChartsExternalStandardLineColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsExternalStandard.Name = "lblChartsExternalStandard"
        Me.lblChartsExternalStandard.Location = New System.Drawing.Point(6, 187)
        Me.lblChartsExternalStandard.Size = New System.Drawing.Size(150, 17)
        Me.chkChartsCorrectedSampleVisibleByDefault.Name = "chkChartsCorrectedSampleVisibleByDefault"
        Me.chkChartsCorrectedSampleVisibleByDefault.Location = New System.Drawing.Point(6, 208)
        Me.chkChartsCorrectedSampleVisibleByDefault.Size = New System.Drawing.Size(220, 17)
        Me.lblChartsCorrectedSampleLineColor.Name = "lblChartsCorrectedSampleLineColor"
        Me.lblChartsCorrectedSampleLineColor.Location = New System.Drawing.Point(6, 229)
        Me.lblChartsCorrectedSampleLineColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsCorrectedSample.Name = "lblChartsCorrectedSample"
        Me.lblChartsCorrectedSample.Location = New System.Drawing.Point(6, 250)
        Me.lblChartsCorrectedSample.Size = New System.Drawing.Size(150, 17)
        Me.chkChartsUncorrectedSampleVisibleByDefault.Name = "chkChartsUncorrectedSampleVisibleByDefault"
        Me.chkChartsUncorrectedSampleVisibleByDefault.Location = New System.Drawing.Point(6, 271)
        Me.chkChartsUncorrectedSampleVisibleByDefault.Size = New System.Drawing.Size(220, 17)
        Me.lblChartsUncorrectedSampleLineColor.Name = "lblChartsUncorrectedSampleLineColor"
        Me.lblChartsUncorrectedSampleLineColor.Location = New System.Drawing.Point(6, 292)
        Me.lblChartsUncorrectedSampleLineColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsUncorrectedSample.Name = "lblChartsUncorrectedSample"
        Me.lblChartsUncorrectedSample.Location = New System.Drawing.Point(6, 313)
        Me.lblChartsUncorrectedSample.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsNewSecondaryRTMixLineColor.Name = "lblChartsNewSecondaryRTMixLineColor"
        Me.lblChartsNewSecondaryRTMixLineColor.Location = New System.Drawing.Point(6, 334)
        Me.lblChartsNewSecondaryRTMixLineColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsNewSecondaryRTMix.Name = "lblChartsNewSecondaryRTMix"
        Me.lblChartsNewSecondaryRTMix.Location = New System.Drawing.Point(6, 355)
        Me.lblChartsNewSecondaryRTMix.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsNewPrimaryRTMixLineColor.Name = "lblChartsNewPrimaryRTMixLineColor"
        Me.lblChartsNewPrimaryRTMixLineColor.Location = New System.Drawing.Point(6, 376)
        Me.lblChartsNewPrimaryRTMixLineColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsNewPrimaryRTMix.Name = "lblChartsNewPrimaryRTMix"
        Me.lblChartsNewPrimaryRTMix.Location = New System.Drawing.Point(6, 397)
        Me.lblChartsNewPrimaryRTMix.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsExclusionAreaFillColor.Name = "lblChartsExclusionAreaFillColor"
        Me.lblChartsExclusionAreaFillColor.Location = New System.Drawing.Point(6, 418)
        Me.lblChartsExclusionAreaFillColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsExclusions.Name = "lblChartsExclusions"
        Me.lblChartsExclusions.Location = New System.Drawing.Point(6, 439)
        Me.lblChartsExclusions.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsCutPointAreaFillColor.Name = "lblChartsCutPointAreaFillColor"
        Me.lblChartsCutPointAreaFillColor.Location = New System.Drawing.Point(6, 460)
        Me.lblChartsCutPointAreaFillColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsCutPoints.Name = "lblChartsCutPoints"
        Me.lblChartsCutPoints.Location = New System.Drawing.Point(6, 481)
        Me.lblChartsCutPoints.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsQuenchFactorAreaFillColor.Name = "lblChartsQuenchFactorAreaFillColor"
        Me.lblChartsQuenchFactorAreaFillColor.Location = New System.Drawing.Point(6, 502)
        Me.lblChartsQuenchFactorAreaFillColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsQuench.Name = "lblChartsQuench"
        Me.lblChartsQuench.Location = New System.Drawing.Point(6, 523)
        Me.lblChartsQuench.Size = New System.Drawing.Size(150, 17)
        Me.Label17.Name = "Label17"
        Me.Label17.Location = New System.Drawing.Point(474, 362)
        Me.Label17.Size = New System.Drawing.Size(150, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(474, 56)
        Me.Label8.Size = New System.Drawing.Size(150, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.Location = New System.Drawing.Point(474, 77)
        Me.Label18.Size = New System.Drawing.Size(150, 17)
        Me.chkAnalysisDoNotAllowManualSOMandEOMAdjustment.Name = "chkAnalysisDoNotAllowManualSOMandEOMAdjustment"
        Me.chkAnalysisDoNotAllowManualSOMandEOMAdjustment.Location = New System.Drawing.Point(6, 151)
        Me.chkAnalysisDoNotAllowManualSOMandEOMAdjustment.Size = New System.Drawing.Size(220, 17)
        Me.chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.Name = "chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment"
        Me.chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.Location = New System.Drawing.Point(6, 172)
        Me.chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.Size = New System.Drawing.Size(220, 17)
        Me.grpAnalysisDefaultProcedureFile.Name = "grpAnalysisDefaultProcedureFile"
        Me.grpAnalysisDefaultProcedureFile.Location = New System.Drawing.Point(6, 207)
        Me.grpAnalysisDefaultProcedureFile.Size = New System.Drawing.Size(232, 123)
        Me.pgeFolderAndFileSettings.Name = "pgeFolderAndFileSettings"
        Me.grpFoldersLocations.Name = "grpFoldersLocations"
        Me.grpFoldersLocations.Location = New System.Drawing.Point(6, 6)
        Me.grpFoldersLocations.Size = New System.Drawing.Size(252, 149)
        Me.lstFoldersLocations.Name = "lstFoldersLocations"
        Me.lstFoldersLocations.Location = New System.Drawing.Point(6, 6)
        Me.lstFoldersLocations.Size = New System.Drawing.Size(240, 100)
        Me.Label22.Name = "Label22"
        Me.Label22.Location = New System.Drawing.Point(6, 110)
        Me.Label22.Size = New System.Drawing.Size(150, 17)
        Me.grpChartsTitleOptions.Name = "grpChartsTitleOptions"
        Me.grpChartsTitleOptions.Location = New System.Drawing.Point(474, 98)
        Me.grpChartsTitleOptions.Size = New System.Drawing.Size(232, 46)
        Me.chkChartsShowCDFPathOnRTMix.Name = "chkChartsShowCDFPathOnRTMix"
        Me.chkChartsShowCDFPathOnRTMix.Location = New System.Drawing.Point(6, 6)
        Me.chkChartsShowCDFPathOnRTMix.Size = New System.Drawing.Size(220, 17)
        Me.grpChartLineColors.Name = "grpChartLineColors"
        Me.grpChartLineColors.Location = New System.Drawing.Point(6, 6)
        Me.grpChartLineColors.Size = New System.Drawing.Size(462, 548)
        Me.grpChartsAnnotationOptions.Name = "grpChartsAnnotationOptions"
        Me.grpChartsAnnotationOptions.Location = New System.Drawing.Point(474, 148)
        Me.grpChartsAnnotationOptions.Size = New System.Drawing.Size(232, 165)
        Me.numChartsPeakTextSize.Name = "numChartsPeakTextSize"
        Me.numChartsPeakTextSize.Location = New System.Drawing.Point(6, 6)
        Me.numChartsPeakTextSize.Size = New System.Drawing.Size(80, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(6, 30)
        Me.Label6.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsPeakArea.Name = "lblChartsPeakArea"
        Me.lblChartsPeakArea.Location = New System.Drawing.Point(6, 51)
        Me.lblChartsPeakArea.Size = New System.Drawing.Size(150, 17)
        Me.btnChartsApplyChanges.Name = "btnChartsApplyChanges"
        Me.btnChartsApplyChanges.Location = New System.Drawing.Point(6, 72)
        Me.btnChartsApplyChanges.Size = New System.Drawing.Size(110, 23)
        Me.pgeUserApplicationSettings.Name = "pgeUserApplicationsSettings"
        Me.pgeReportSettings.Name = "pgeReportSettings"
        Me.grpAnalysisProcessingOptions.Name = "grpAnalysisProcessingOptions"
        Me.grpAnalysisProcessingOptions.Location = New System.Drawing.Point(6, 334)
        Me.grpAnalysisProcessingOptions.Size = New System.Drawing.Size(232, 197)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.chkChartsShowCDFPathOnBlank.Name = "chkChartsShowCDFPathOnBlank"
        Me.chkChartsShowCDFPathOnBlank.Location = New System.Drawing.Point(6, 99)
        Me.chkChartsShowCDFPathOnBlank.Size = New System.Drawing.Size(220, 17)
        Me.chkChartsShowCDFPathOnSample.Name = "chkChartsShowCDFPathOnSample"
        Me.chkChartsShowCDFPathOnSample.Location = New System.Drawing.Point(6, 120)
        Me.chkChartsShowCDFPathOnSample.Size = New System.Drawing.Size(220, 17)
        Me.btnFoldersApplyChanges.Name = "btnFoldersApplyChanges"
        Me.btnFoldersApplyChanges.Location = New System.Drawing.Point(6, 159)
        Me.btnFoldersApplyChanges.Size = New System.Drawing.Size(110, 23)
        Me.btnFoldersResultsLocation.Name = "btnFoldersResultsLocation"
        Me.btnFoldersResultsLocation.Location = New System.Drawing.Point(6, 186)
        Me.btnFoldersResultsLocation.Size = New System.Drawing.Size(110, 23)
        Me.txtFoldersResultsLocation.Name = "txtFoldersResultsLocation"
        Me.txtFoldersResultsLocation.Location = New System.Drawing.Point(6, 213)
        Me.txtFoldersResultsLocation.Size = New System.Drawing.Size(120, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Location = New System.Drawing.Point(6, 237)
        Me.Label26.Size = New System.Drawing.Size(150, 17)
        Me.btnFoldersReportsLocation.Name = "btnFoldersReportsLocation"
        Me.btnFoldersReportsLocation.Location = New System.Drawing.Point(6, 258)
        Me.btnFoldersReportsLocation.Size = New System.Drawing.Size(110, 23)
        Me.txtFoldersReportsLocation.Name = "txtFoldersReportsLocation"
        Me.txtFoldersReportsLocation.Location = New System.Drawing.Point(6, 285)
        Me.txtFoldersReportsLocation.Size = New System.Drawing.Size(120, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Location = New System.Drawing.Point(6, 309)
        Me.Label25.Size = New System.Drawing.Size(150, 17)
        Me.btnFoldersProceduresLocation.Name = "btnFoldersProceduresLocation"
        Me.btnFoldersProceduresLocation.Location = New System.Drawing.Point(6, 330)
        Me.btnFoldersProceduresLocation.Size = New System.Drawing.Size(110, 23)
        Me.txtFoldersProceduresLocation.Name = "txtFoldersProceduresLocation"
        Me.txtFoldersProceduresLocation.Location = New System.Drawing.Point(6, 357)
        Me.txtFoldersProceduresLocation.Size = New System.Drawing.Size(120, 20)
        Me.Label24.Name = "Label24"
        Me.Label24.Location = New System.Drawing.Point(6, 381)
        Me.Label24.Size = New System.Drawing.Size(150, 17)
        Me.grpFoldersFileNameOptions.Name = "grpFoldersFileNameOptions"
        Me.grpFoldersFileNameOptions.Location = New System.Drawing.Point(266, 6)
        Me.grpFoldersFileNameOptions.Size = New System.Drawing.Size(232, 240)
        Me.rdoFilesyyyymmdd_hhmm_GCFileName.Name = "rdoFilesyyyymmdd_hhmm_GCFileName"
        Me.rdoFilesyyyymmdd_hhmm_GCFileName.Text = "yyyymmdd_hhmm_GCFileName"
        Me.rdoFilesyyyymmdd_hhmm_GCFileName.Location = New System.Drawing.Point(6, 6)
        Me.rdoFilesyyyymmdd_hhmm_GCFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoFilesmmddyyyy_hhmm_GCFileName.Name = "rdoFilesmmddyyyy_hhmm_GCFileName"
        Me.rdoFilesmmddyyyy_hhmm_GCFileName.Text = "mmddyyyy_hhmm_GCFileName"
        Me.rdoFilesmmddyyyy_hhmm_GCFileName.Location = New System.Drawing.Point(6, 27)
        Me.rdoFilesmmddyyyy_hhmm_GCFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoFilesmmddyyyy_GCFileName.Name = "rdoFilesmmddyyyy_GCFileName"
        Me.rdoFilesmmddyyyy_GCFileName.Text = "mmddyyyy_GCFileName"
        Me.rdoFilesmmddyyyy_GCFileName.Location = New System.Drawing.Point(6, 48)
        Me.rdoFilesmmddyyyy_GCFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoFilesGCFileName_mmddyyyy_hhmm.Name = "rdoFilesGCFileName_mmddyyyy_hhmm"
        Me.rdoFilesGCFileName_mmddyyyy_hhmm.Text = "GCFileName_mmddyyyy_hhmm"
        Me.rdoFilesGCFileName_mmddyyyy_hhmm.Location = New System.Drawing.Point(6, 69)
        Me.rdoFilesGCFileName_mmddyyyy_hhmm.Size = New System.Drawing.Size(220, 17)
        Me.rdoFilesGCFileName_mmddyyyy.Name = "rdoFilesGCFileName_mmddyyyy"
        Me.rdoFilesGCFileName_mmddyyyy.Text = "GCFileName_mmddyyyy"
        Me.rdoFilesGCFileName_mmddyyyy.Location = New System.Drawing.Point(6, 90)
        Me.rdoFilesGCFileName_mmddyyyy.Size = New System.Drawing.Size(220, 17)
        Me.rdoFilesyyyymmdd_hhmm_SampleName.Name = "rdoFilesyyyymmdd_hhmm_SampleName"
        Me.rdoFilesyyyymmdd_hhmm_SampleName.Text = "yyyymmdd_hhmm_SampleName"
        Me.rdoFilesyyyymmdd_hhmm_SampleName.Location = New System.Drawing.Point(6, 111)
        Me.rdoFilesyyyymmdd_hhmm_SampleName.Size = New System.Drawing.Size(220, 17)
        Me.rdoFilesmmddyyyy_hhmm_SampleName.Name = "rdoFilesmmddyyyy_hhmm_SampleName"
        Me.rdoFilesmmddyyyy_hhmm_SampleName.Text = "mmddyyyy_hhmm_SampleName"
        Me.rdoFilesmmddyyyy_hhmm_SampleName.Location = New System.Drawing.Point(6, 132)
        Me.rdoFilesmmddyyyy_hhmm_SampleName.Size = New System.Drawing.Size(220, 17)
        Me.rdoFilesmmddyyyy_SampleName.Name = "rdoFilesmmddyyyy_SampleName"
        Me.rdoFilesmmddyyyy_SampleName.Text = "mmddyyyy_SampleName"
        Me.rdoFilesmmddyyyy_SampleName.Location = New System.Drawing.Point(6, 153)
        Me.rdoFilesmmddyyyy_SampleName.Size = New System.Drawing.Size(220, 17)
        Me.rdoFilesSampleName_mmddyyyy_hhmm.Name = "rdoFilesSampleName_mmddyyyy_hhmm"
        Me.rdoFilesSampleName_mmddyyyy_hhmm.Text = "SampleName_mmddyyyy_hhmm"
        Me.rdoFilesSampleName_mmddyyyy_hhmm.Location = New System.Drawing.Point(6, 174)
        Me.rdoFilesSampleName_mmddyyyy_hhmm.Size = New System.Drawing.Size(220, 17)
        Me.rdoFilesSampleName_mmddyyyy.Name = "rdoFilesSampleName_mmddyyyy"
        Me.rdoFilesSampleName_mmddyyyy.Text = "SampleName_mmddyyyy"
        Me.rdoFilesSampleName_mmddyyyy.Location = New System.Drawing.Point(6, 195)
        Me.rdoFilesSampleName_mmddyyyy.Size = New System.Drawing.Size(220, 17)
        Me.grpFoldersEditLocations.Name = "grpFoldersEditLocations"
        Me.grpFoldersEditLocations.Location = New System.Drawing.Point(266, 250)
        Me.grpFoldersEditLocations.Size = New System.Drawing.Size(166, 102)
        Me.txtFoldersEditLocation.Name = "txtFoldersEditLocation"
        Me.txtFoldersEditLocation.Location = New System.Drawing.Point(6, 6)
        Me.txtFoldersEditLocation.Size = New System.Drawing.Size(120, 20)
        Me.btnFoldersAddLocation.Name = "btnFoldersAddLocation"
        Me.btnFoldersAddLocation.Location = New System.Drawing.Point(6, 30)
        Me.btnFoldersAddLocation.Size = New System.Drawing.Size(110, 23)
        Me.btnFoldersRemoveLocation.Name = "btnFoldersRemoveLocation"
        Me.btnFoldersRemoveLocation.Location = New System.Drawing.Point(6, 57)
        Me.btnFoldersRemoveLocation.Size = New System.Drawing.Size(110, 23)
        Me.lblFeedback.Name = "lblFeedback"
        Me.Label28.Name = "Label28"
        Me.Label28.Location = New System.Drawing.Point(266, 350)
        Me.Label28.Size = New System.Drawing.Size(150, 17)
        Me.Label27.Name = "Label27"
        Me.chkFoldersCreateResultandReportSubFolders.Name = "chkFoldersCreateResultandReportSubFolders"
        Me.chkFoldersCreateResultandReportSubFolders.Location = New System.Drawing.Point(6, 69)
        Me.chkFoldersCreateResultandReportSubFolders.Size = New System.Drawing.Size(220, 17)
        Me.btnFoldersRenameLocation.Name = "btnFoldersRenameLocation"
        Me.btnFoldersRenameLocation.Location = New System.Drawing.Point(266, 392)
        Me.btnFoldersRenameLocation.Size = New System.Drawing.Size(110, 23)
        Me.btnClose.Name = "btnClose"
        Me.grpUserApplicationSettings.Name = "grpUserApplicationSettings"
        Me.grpUserApplicationSettings.Location = New System.Drawing.Point(6, 6)
        Me.grpUserApplicationSettings.Size = New System.Drawing.Size(232, 531)
        Me.tabUserApplicationsParameters.Name = "tabUserApplicationsParameters"
        Me.tabUserApplicationsParameters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgeParameter1.Name = "pgeParameter1"
        Me.pgeParameter2.Name = "pgeParameter2"
        Me.pgeParameter3.Name = "pgeParameter3"
        Me.pgeParameter4.Name = "pgeParameter4"
        Me.txtUserApplicationsUniqueIDName.Name = "txtUserApplicationsUniqueIDName"
        Me.txtUserApplicationsUniqueIDName.Location = New System.Drawing.Point(6, 6)
        Me.txtUserApplicationsUniqueIDName.Size = New System.Drawing.Size(120, 20)
        Me.Label31.Name = "Label31"
        Me.Label31.Location = New System.Drawing.Point(6, 30)
        Me.Label31.Size = New System.Drawing.Size(150, 17)
        Me.txtUserApplicationsMenuItemText.Name = "txtUserApplicationsMenuItemText"
        Me.txtUserApplicationsMenuItemText.Location = New System.Drawing.Point(6, 51)
        Me.txtUserApplicationsMenuItemText.Size = New System.Drawing.Size(120, 20)
        Me.Label30.Name = "Label30"
        Me.Label30.Location = New System.Drawing.Point(6, 75)
        Me.Label30.Size = New System.Drawing.Size(150, 17)
        Me.btnUserApplicationsFileName.Name = "btnUserApplicationsFileName"
        Me.btnUserApplicationsFileName.Location = New System.Drawing.Point(6, 96)
        Me.btnUserApplicationsFileName.Size = New System.Drawing.Size(110, 23)
        Me.Label29.Name = "Label29"
        Me.Label29.Location = New System.Drawing.Point(6, 123)
        Me.Label29.Size = New System.Drawing.Size(150, 17)
        Me.txtUserApplicationsFileName.Name = "txtUserApplicationsFileName"
        Me.txtUserApplicationsFileName.Location = New System.Drawing.Point(6, 144)
        Me.txtUserApplicationsFileName.Size = New System.Drawing.Size(120, 20)
        Me.txtUserApplicationsParameter1NewFileExtension.Name = "txtUserApplicationsParameter1NewFileExtension"
        Me.txtUserApplicationsParameter1NewFileExtension.Location = New System.Drawing.Point(6, 6)
        Me.txtUserApplicationsParameter1NewFileExtension.Size = New System.Drawing.Size(120, 20)
        Me.Label33.Name = "Label33"
        Me.Label33.Location = New System.Drawing.Point(6, 6)
        Me.Label33.Size = New System.Drawing.Size(150, 17)
        Me.Label32.Name = "Label32"
        Me.Label32.Location = New System.Drawing.Point(6, 27)
        Me.Label32.Size = New System.Drawing.Size(150, 17)
        Me.grpParameter1Format.Name = "grpParameter1Format"
        Me.grpParameter1Format.Location = New System.Drawing.Point(6, 48)
        Me.grpParameter1Format.Size = New System.Drawing.Size(232, 195)
        Me.txtUserApplicationsParameter1Other.Name = "txtUserApplicationsParameter1Other"
        Me.txtUserApplicationsParameter1Other.Location = New System.Drawing.Point(6, 6)
        Me.txtUserApplicationsParameter1Other.Size = New System.Drawing.Size(120, 20)
        Me.rdoUserApplicationsParameter1Other.Name = "rdoUserApplicationsParameter1Other"
        Me.rdoUserApplicationsParameter1Other.Location = New System.Drawing.Point(6, 30)
        Me.rdoUserApplicationsParameter1Other.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter1CSVStandardOutputFile.Name = "rdoUserApplicationsParameter1CSVStandardOutputFile"
        Me.rdoUserApplicationsParameter1CSVStandardOutputFile.Location = New System.Drawing.Point(6, 51)
        Me.rdoUserApplicationsParameter1CSVStandardOutputFile.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter1SampleName.Name = "rdoUserApplicationsParameter1SampleName"
        Me.rdoUserApplicationsParameter1SampleName.Location = New System.Drawing.Point(6, 72)
        Me.rdoUserApplicationsParameter1SampleName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter1ResultFileName.Name = "rdoUserApplicationsParameter1ResultFileName"
        Me.rdoUserApplicationsParameter1ResultFileName.Location = New System.Drawing.Point(6, 93)
        Me.rdoUserApplicationsParameter1ResultFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter1SampleFileName.Name = "rdoUserApplicationsParameter1SampleFileName"
        Me.rdoUserApplicationsParameter1SampleFileName.Location = New System.Drawing.Point(6, 114)
        Me.rdoUserApplicationsParameter1SampleFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter1NoParameter.Name = "rdoUserApplicationsParameter1NoParameter"
        Me.rdoUserApplicationsParameter1NoParameter.Location = New System.Drawing.Point(6, 135)
        Me.rdoUserApplicationsParameter1NoParameter.Size = New System.Drawing.Size(220, 17)
        Me.btnUserApplicationsApplyChanges.Name = "btnUserApplicationsApplyChanges"
        Me.btnUserApplicationsApplyChanges.Location = New System.Drawing.Point(6, 168)
        Me.btnUserApplicationsApplyChanges.Size = New System.Drawing.Size(110, 23)
        Me.Label34.Name = "Label34"
        Me.Label34.Location = New System.Drawing.Point(6, 195)
        Me.Label34.Size = New System.Drawing.Size(150, 17)
        Me.txtUserApplicationsCommandLinePreview.Name = "txtUserApplicationsCommandLinePreview"
        Me.txtUserApplicationsCommandLinePreview.Location = New System.Drawing.Point(6, 216)
        Me.txtUserApplicationsCommandLinePreview.Size = New System.Drawing.Size(120, 20)
        Me.chkUserApplicationsSaveSimdisPDFReport.Name = "chkUserApplicationsSaveSimdisPDFReport"
        Me.chkUserApplicationsSaveSimdisPDFReport.Location = New System.Drawing.Point(6, 240)
        Me.chkUserApplicationsSaveSimdisPDFReport.Size = New System.Drawing.Size(220, 17)
        Me.btnUserApplications6.Name = "btnUserApplications6"
        Me.btnUserApplications6.Location = New System.Drawing.Point(6, 261)
        Me.btnUserApplications6.Size = New System.Drawing.Size(110, 23)
        Me.btnUserApplications5.Name = "btnUserApplications5"
        Me.btnUserApplications5.Location = New System.Drawing.Point(6, 288)
        Me.btnUserApplications5.Size = New System.Drawing.Size(110, 23)
        Me.btnUserApplications4.Name = "btnUserApplications4"
        Me.btnUserApplications4.Location = New System.Drawing.Point(6, 315)
        Me.btnUserApplications4.Size = New System.Drawing.Size(110, 23)
        Me.btnUserApplications3.Name = "btnUserApplications3"
        Me.btnUserApplications3.Location = New System.Drawing.Point(6, 342)
        Me.btnUserApplications3.Size = New System.Drawing.Size(110, 23)
        Me.btnUserApplications2.Name = "btnUserApplications2"
        Me.btnUserApplications2.Location = New System.Drawing.Point(6, 369)
        Me.btnUserApplications2.Size = New System.Drawing.Size(110, 23)
        Me.btnUserApplications1.Name = "btnUserApplications1"
        Me.btnUserApplications1.Location = New System.Drawing.Point(6, 396)
        Me.btnUserApplications1.Size = New System.Drawing.Size(110, 23)
        Me.btnUserApplicationsClearSettings.Name = "btnUserApplicationsClearSettings"
        Me.btnUserApplicationsClearSettings.Location = New System.Drawing.Point(6, 423)
        Me.btnUserApplicationsClearSettings.Size = New System.Drawing.Size(110, 23)
        Me.grpReportingDefaults.Name = "grpReportingDefaults"
        Me.grpReportingDefaults.Location = New System.Drawing.Point(6, 6)
        Me.grpReportingDefaults.Size = New System.Drawing.Size(232, 603)
        Me.btnReportingSetCustomPercentOff.Name = "btnReportingSetCustomPercentOff"
        Me.btnReportingSetCustomPercentOff.Location = New System.Drawing.Point(6, 6)
        Me.btnReportingSetCustomPercentOff.Size = New System.Drawing.Size(110, 23)
        Me.txtReportingReverseTempInterval.Name = "txtReportingReverseTempInterval"
        Me.txtReportingReverseTempInterval.Location = New System.Drawing.Point(6, 33)
        Me.txtReportingReverseTempInterval.Size = New System.Drawing.Size(120, 20)
        Me.Label35.Name = "Label35"
        Me.Label35.Location = New System.Drawing.Point(6, 57)
        Me.Label35.Size = New System.Drawing.Size(150, 17)
        Me.chkReportingShowTempValuesBelowFirstCompTemp.Name = "chkReportingShowTempValuesBelowFirstCompTemp"
        Me.chkReportingShowTempValuesBelowFirstCompTemp.Location = New System.Drawing.Point(6, 78)
        Me.chkReportingShowTempValuesBelowFirstCompTemp.Size = New System.Drawing.Size(220, 17)
        Me.cboReportingD1160Models.Name = "cboReportingD1160Models"
        Me.cboReportingD1160Models.Location = New System.Drawing.Point(6, 99)
        Me.cboReportingD1160Models.Size = New System.Drawing.Size(150, 21)
        Me.cboReportingD86Models.Name = "cboReportingD86Models"
        Me.cboReportingD86Models.Location = New System.Drawing.Point(6, 124)
        Me.cboReportingD86Models.Size = New System.Drawing.Size(150, 21)
        Me.chkReportingD1160CorrelationModel.Name = "chkReportingD1160CorrelationModel"
        Me.chkReportingD1160CorrelationModel.Location = New System.Drawing.Point(6, 149)
        Me.chkReportingD1160CorrelationModel.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingD86CorrelationModel.Name = "chkReportingD86CorrelationModel"
        Me.chkReportingD86CorrelationModel.Location = New System.Drawing.Point(6, 170)
        Me.chkReportingD86CorrelationModel.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingFileNameFullPaths.Name = "chkReportingFileNameFullPaths"
        Me.chkReportingFileNameFullPaths.Location = New System.Drawing.Point(6, 191)
        Me.chkReportingFileNameFullPaths.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingMaterialLines.Name = "chkReportingMaterialLines"
        Me.chkReportingMaterialLines.Location = New System.Drawing.Point(6, 212)
        Me.chkReportingMaterialLines.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingNOACKCalculation.Name = "chkReportingNOACKCalculation"
        Me.chkReportingNOACKCalculation.Location = New System.Drawing.Point(6, 233)
        Me.chkReportingNOACKCalculation.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingSimdisCurve.Name = "chkReportingSimdisCurve"
        Me.chkReportingSimdisCurve.Location = New System.Drawing.Point(6, 254)
        Me.chkReportingSimdisCurve.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingChromatogram.Name = "chkReportingChromatogram"
        Me.chkReportingChromatogram.Location = New System.Drawing.Point(6, 275)
        Me.chkReportingChromatogram.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingCutPoints.Name = "chkReportingCutPoints"
        Me.chkReportingCutPoints.Location = New System.Drawing.Point(6, 296)
        Me.chkReportingCutPoints.Size = New System.Drawing.Size(220, 17)
        Me.txtReportingReverseFinalPercent.Name = "txtReportingReverseFinalPercent"
        Me.txtReportingReverseFinalPercent.Location = New System.Drawing.Point(6, 317)
        Me.txtReportingReverseFinalPercent.Size = New System.Drawing.Size(120, 20)
        Me.Label38.Name = "Label38"
        Me.Label38.Location = New System.Drawing.Point(6, 341)
        Me.Label38.Size = New System.Drawing.Size(150, 17)
        Me.txtReportingReverseInitialPercent.Name = "txtReportingReverseInitialPercent"
        Me.txtReportingReverseInitialPercent.Location = New System.Drawing.Point(6, 362)
        Me.txtReportingReverseInitialPercent.Size = New System.Drawing.Size(120, 20)
        Me.Label37.Name = "Label37"
        Me.Label37.Location = New System.Drawing.Point(6, 386)
        Me.Label37.Size = New System.Drawing.Size(150, 17)
        Me.chkReportingBPvsPercentOff.Name = "chkReportingBPvsPercentOff"
        Me.chkReportingBPvsPercentOff.Location = New System.Drawing.Point(6, 407)
        Me.chkReportingBPvsPercentOff.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingPercentOffvsBP.Name = "chkReportingPercentOffvsBP"
        Me.chkReportingPercentOffvsBP.Location = New System.Drawing.Point(6, 428)
        Me.chkReportingPercentOffvsBP.Size = New System.Drawing.Size(220, 17)
        Me.numReportingPrintCopies.Name = "numReportingPrintCopies"
        Me.numReportingPrintCopies.Location = New System.Drawing.Point(6, 449)
        Me.numReportingPrintCopies.Size = New System.Drawing.Size(80, 20)
        Me.grpReportingOutputFileSettings.Name = "grpReportingOutputFileSettings"
        Me.grpReportingOutputFileSettings.Location = New System.Drawing.Point(246, 6)
        Me.grpReportingOutputFileSettings.Size = New System.Drawing.Size(232, 394)
        Me.chkReportingOutputStripDateTimeFromFileName.Name = "chkReportingOutputStripDateTimeFromFileName"
        Me.chkReportingOutputStripDateTimeFromFileName.Location = New System.Drawing.Point(6, 6)
        Me.chkReportingOutputStripDateTimeFromFileName.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingOutputSaveForMergeAnalysis.Name = "chkReportingOutputSaveForMergeAnalysis"
        Me.chkReportingOutputSaveForMergeAnalysis.Location = New System.Drawing.Point(6, 27)
        Me.chkReportingOutputSaveForMergeAnalysis.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingOutputSaveEvery1PercentOff.Name = "chkReportingOutputSaveEvery1PercentOff"
        Me.chkReportingOutputSaveEvery1PercentOff.Location = New System.Drawing.Point(6, 48)
        Me.chkReportingOutputSaveEvery1PercentOff.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingOutputSaveDetectorSignalValuesToDetailedCSV.Name = "chkReportingOutputSaveDetectorSignalValuesToDetailedCSV"
        Me.chkReportingOutputSaveDetectorSignalValuesToDetailedCSV.Location = New System.Drawing.Point(6, 69)
        Me.chkReportingOutputSaveDetectorSignalValuesToDetailedCSV.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingOutputSaveResultsToDetailedCSV.Name = "chkReportingOutputSaveResultsToDetailedCSV"
        Me.chkReportingOutputSaveResultsToDetailedCSV.Location = New System.Drawing.Point(6, 90)
        Me.chkReportingOutputSaveResultsToDetailedCSV.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingOutputSaveResultsToCSV.Name = "chkReportingOutputSaveResultsToCSV"
        Me.chkReportingOutputSaveResultsToCSV.Location = New System.Drawing.Point(6, 111)
        Me.chkReportingOutputSaveResultsToCSV.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingOutputSaveResultsToASCII.Name = "chkReportingOutputSaveResultsToASCII"
        Me.chkReportingOutputSaveResultsToASCII.Location = New System.Drawing.Point(6, 132)
        Me.chkReportingOutputSaveResultsToASCII.Size = New System.Drawing.Size(220, 17)
        Me.btnReportingClearLIMSDownloadFolder.Name = "btnReportingClearLIMSDownloadFolder"
        Me.btnReportingClearLIMSDownloadFolder.Location = New System.Drawing.Point(6, 153)
        Me.btnReportingClearLIMSDownloadFolder.Size = New System.Drawing.Size(110, 23)
        Me.btnReportingSelectLIMSDownloadFolder.Name = "btnReportingSelectLIMSDownloadFolder"
        Me.btnReportingSelectLIMSDownloadFolder.Location = New System.Drawing.Point(6, 180)
        Me.btnReportingSelectLIMSDownloadFolder.Size = New System.Drawing.Size(110, 23)
        Me.txtReportingLIMSDownloadFolder.Name = "txtReportingLIMSDownloadFolder"
        Me.txtReportingLIMSDownloadFolder.Location = New System.Drawing.Point(6, 207)
        Me.txtReportingLIMSDownloadFolder.Size = New System.Drawing.Size(120, 20)
        Me.btnReportsApplyChanges.Name = "btnReportsApplyChanges"
        Me.btnReportsApplyChanges.Location = New System.Drawing.Point(6, 231)
        Me.btnReportsApplyChanges.Size = New System.Drawing.Size(110, 23)
        Me.lblChartsMaterialLinesColor.Name = "lblChartsMaterialLinesColor"
        Me.lblChartsMaterialLinesColor.Location = New System.Drawing.Point(234, 19)
        Me.lblChartsMaterialLinesColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsMaterial.Name = "lblChartsMaterial"
        Me.lblChartsMaterial.Location = New System.Drawing.Point(234, 40)
        Me.lblChartsMaterial.Size = New System.Drawing.Size(150, 17)
        Me.lblFoldersMRULimit.Name = "lblFoldersMRULimit"
        Me.lblFoldersMRULimit.Location = New System.Drawing.Point(92, 92)
        Me.lblFoldersMRULimit.Size = New System.Drawing.Size(150, 17)
        Me.numFoldersMRULimit.Name = "numFoldersMRULimit"
        Me.numFoldersMRULimit.Location = New System.Drawing.Point(6, 90)
        Me.numFoldersMRULimit.Size = New System.Drawing.Size(80, 20)
        Me.Label46.Name = "Label46"
        Me.Label46.Location = New System.Drawing.Point(266, 464)
        Me.Label46.Size = New System.Drawing.Size(150, 17)
        Me.Label48.Name = "Label48"
        Me.Label48.Location = New System.Drawing.Point(266, 485)
        Me.Label48.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsPeakAreaFillColor.Name = "lblChartsPeakAreaFillColor"
        Me.lblChartsPeakAreaFillColor.Location = New System.Drawing.Point(234, 61)
        Me.lblChartsPeakAreaFillColor.Size = New System.Drawing.Size(150, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(234, 82)
        Me.Label3.Size = New System.Drawing.Size(150, 17)
        Me.btnFoldersCDFLocation.Name = "btnFoldersCDFLocation"
        Me.btnFoldersCDFLocation.Location = New System.Drawing.Point(266, 506)
        Me.btnFoldersCDFLocation.Size = New System.Drawing.Size(110, 23)
        Me.txtFoldersCDFLocation.Name = "txtFoldersCDFLocation"
        Me.txtFoldersCDFLocation.Location = New System.Drawing.Point(266, 533)
        Me.txtFoldersCDFLocation.Size = New System.Drawing.Size(120, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(506, 6)
        Me.Label4.Size = New System.Drawing.Size(150, 17)
        Me.Label47.Name = "Label47"
        Me.Label47.Location = New System.Drawing.Point(506, 27)
        Me.Label47.Size = New System.Drawing.Size(150, 17)
        Me.Label36.Name = "Label36"
        Me.Label36.Location = New System.Drawing.Point(506, 48)
        Me.Label36.Size = New System.Drawing.Size(150, 17)
        Me.txtReportingPercentOffIncrement.Name = "txtReportingPercentOffIncrement"
        Me.txtReportingPercentOffIncrement.Location = New System.Drawing.Point(246, 404)
        Me.txtReportingPercentOffIncrement.Size = New System.Drawing.Size(120, 20)
        Me.Label49.Name = "Label49"
        Me.Label49.Location = New System.Drawing.Point(246, 428)
        Me.Label49.Size = New System.Drawing.Size(150, 17)
        Me.Label43.Name = "Label43"
        Me.Label43.Location = New System.Drawing.Point(246, 449)
        Me.Label43.Size = New System.Drawing.Size(150, 17)
        Me.Label42.Name = "Label42"
        Me.Label42.Location = New System.Drawing.Point(246, 470)
        Me.Label42.Size = New System.Drawing.Size(150, 17)
        Me.Label41.Name = "Label41"
        Me.Label41.Location = New System.Drawing.Point(246, 491)
        Me.Label41.Size = New System.Drawing.Size(150, 17)
        Me.lblReportingCustomPercentOffsApplied.Name = "lblReportingCustomPercentOffsApplied"
        Me.lblReportingCustomPercentOffsApplied.Location = New System.Drawing.Point(246, 512)
        Me.lblReportingCustomPercentOffsApplied.Size = New System.Drawing.Size(150, 17)
        Me.btnReportingClearCustomPercentOffs.Name = "btnReportingClearCustomPercentOffs"
        Me.btnReportingClearCustomPercentOffs.Location = New System.Drawing.Point(246, 533)
        Me.btnReportingClearCustomPercentOffs.Size = New System.Drawing.Size(110, 23)
        Me.Label55.Name = "Label55"
        Me.Label55.Location = New System.Drawing.Point(246, 560)
        Me.Label55.Size = New System.Drawing.Size(150, 17)
        Me.cboReportingOutputPercentOffResolution.Name = "cboReportingOutputPercentOffResolution"
        Me.cboReportingOutputPercentOffResolution.Location = New System.Drawing.Point(6, 300)
        Me.cboReportingOutputPercentOffResolution.Size = New System.Drawing.Size(150, 21)
        Me.Label57.Name = "Label57"
        Me.Label57.Location = New System.Drawing.Point(246, 606)
        Me.Label57.Size = New System.Drawing.Size(150, 17)
        Me.chkReportingOutputSaveReversePercentOffsToDetailedCSV.Name = "chkReportingOutputSaveReversePercentOffsToDetailedCSV"
        Me.chkReportingOutputSaveReversePercentOffsToDetailedCSV.Location = New System.Drawing.Point(6, 279)
        Me.chkReportingOutputSaveReversePercentOffsToDetailedCSV.Size = New System.Drawing.Size(220, 17)
        Me.Label56.Name = "Label56"
        Me.Label56.Location = New System.Drawing.Point(246, 648)
        Me.Label56.Size = New System.Drawing.Size(150, 17)
        Me.Label40.Name = "Label40"
        Me.Label40.Location = New System.Drawing.Point(486, 6)
        Me.Label40.Size = New System.Drawing.Size(150, 17)
        Me.Label58.Name = "Label58"
        Me.Label58.Location = New System.Drawing.Point(486, 27)
        Me.Label58.Size = New System.Drawing.Size(150, 17)
        Me.Label39.Name = "Label39"
        Me.Label39.Location = New System.Drawing.Point(486, 48)
        Me.Label39.Size = New System.Drawing.Size(150, 17)
        Me.Label59.Name = "Label59"
        Me.Label59.Location = New System.Drawing.Point(486, 69)
        Me.Label59.Size = New System.Drawing.Size(150, 17)
        Me.numReportingTempPrecision.Name = "numReportingTempPrecision"
        Me.numReportingTempPrecision.Location = New System.Drawing.Point(486, 90)
        Me.numReportingTempPrecision.Size = New System.Drawing.Size(80, 20)
        Me.numReportingReportPrecision.Name = "numReportingReportPrecision"
        Me.numReportingReportPrecision.Location = New System.Drawing.Point(486, 114)
        Me.numReportingReportPrecision.Size = New System.Drawing.Size(80, 20)
        Me.lblChartsIBPLineColor.Name = "lblChartsIBPLineColor"
        Me.lblChartsIBPLineColor.Location = New System.Drawing.Point(234, 103)
        Me.lblChartsIBPLineColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsIBP.Name = "lblChartsIBP"
        Me.lblChartsIBP.Location = New System.Drawing.Point(234, 124)
        Me.lblChartsIBP.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsFBPLineColor.Name = "lblChartsFBPLineColor"
        Me.lblChartsFBPLineColor.Location = New System.Drawing.Point(234, 145)
        Me.lblChartsFBPLineColor.Size = New System.Drawing.Size(150, 17)
        Me.lblChartsFBP.Name = "lblChartsFBP"
        Me.lblChartsFBP.Location = New System.Drawing.Point(234, 166)
        Me.lblChartsFBP.Size = New System.Drawing.Size(150, 17)
        Me.grpParameter1FileExtension.Name = "grpParameter1FileExtension"
        Me.grpParameter1FileExtension.Location = New System.Drawing.Point(6, 247)
        Me.grpParameter1FileExtension.Size = New System.Drawing.Size(166, 48)
        Me.grpParameter2FileExtension.Name = "grpParameter2FileExtension"
        Me.grpParameter2FileExtension.Location = New System.Drawing.Point(6, 6)
        Me.grpParameter2FileExtension.Size = New System.Drawing.Size(166, 90)
        Me.Label12.Name = "Label12"
        Me.Label12.Location = New System.Drawing.Point(6, 6)
        Me.Label12.Size = New System.Drawing.Size(150, 17)
        Me.txtUserApplicationsParameter2NewFileExtension.Name = "txtUserApplicationsParameter2NewFileExtension"
        Me.txtUserApplicationsParameter2NewFileExtension.Location = New System.Drawing.Point(6, 48)
        Me.txtUserApplicationsParameter2NewFileExtension.Size = New System.Drawing.Size(120, 20)
        Me.Label62.Name = "Label62"
        Me.Label62.Location = New System.Drawing.Point(6, 27)
        Me.Label62.Size = New System.Drawing.Size(150, 17)
        Me.grpParameter2Format.Name = "grpParameter2Format"
        Me.grpParameter2Format.Location = New System.Drawing.Point(6, 100)
        Me.grpParameter2Format.Size = New System.Drawing.Size(232, 195)
        Me.txtUserApplicationsParameter2Other.Name = "txtUserApplicationsParameter2Other"
        Me.txtUserApplicationsParameter2Other.Location = New System.Drawing.Point(6, 6)
        Me.txtUserApplicationsParameter2Other.Size = New System.Drawing.Size(120, 20)
        Me.rdoUserApplicationsParameter2Other.Name = "rdoUserApplicationsParameter2Other"
        Me.rdoUserApplicationsParameter2Other.Location = New System.Drawing.Point(6, 30)
        Me.rdoUserApplicationsParameter2Other.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter2CSVStandardOutputFile.Name = "rdoUserApplicationsParameter2CSVStandardOutputFile"
        Me.rdoUserApplicationsParameter2CSVStandardOutputFile.Location = New System.Drawing.Point(6, 51)
        Me.rdoUserApplicationsParameter2CSVStandardOutputFile.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter2SampleName.Name = "rdoUserApplicationsParameter2SampleName"
        Me.rdoUserApplicationsParameter2SampleName.Location = New System.Drawing.Point(6, 72)
        Me.rdoUserApplicationsParameter2SampleName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter2ResultFileName.Name = "rdoUserApplicationsParameter2ResultFileName"
        Me.rdoUserApplicationsParameter2ResultFileName.Location = New System.Drawing.Point(6, 93)
        Me.rdoUserApplicationsParameter2ResultFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter2SampleFileName.Name = "rdoUserApplicationsParameter2SampleFileName"
        Me.rdoUserApplicationsParameter2SampleFileName.Location = New System.Drawing.Point(6, 114)
        Me.rdoUserApplicationsParameter2SampleFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter2NoParameter.Name = "rdoUserApplicationsParameter2NoParameter"
        Me.rdoUserApplicationsParameter2NoParameter.Location = New System.Drawing.Point(6, 135)
        Me.rdoUserApplicationsParameter2NoParameter.Size = New System.Drawing.Size(220, 17)
        Me.grpParameter3FileExtension.Name = "grpParameter3FileExtension"
        Me.grpParameter3FileExtension.Location = New System.Drawing.Point(6, 6)
        Me.grpParameter3FileExtension.Size = New System.Drawing.Size(166, 90)
        Me.Label63.Name = "Label63"
        Me.Label63.Location = New System.Drawing.Point(6, 6)
        Me.Label63.Size = New System.Drawing.Size(150, 17)
        Me.txtUserApplicationsParameter3NewFileExtension.Name = "txtUserApplicationsParameter3NewFileExtension"
        Me.txtUserApplicationsParameter3NewFileExtension.Location = New System.Drawing.Point(6, 48)
        Me.txtUserApplicationsParameter3NewFileExtension.Size = New System.Drawing.Size(120, 20)
        Me.Label64.Name = "Label64"
        Me.Label64.Location = New System.Drawing.Point(6, 27)
        Me.Label64.Size = New System.Drawing.Size(150, 17)
        Me.grpParameter3Format.Name = "grpParameter3Format"
        Me.grpParameter3Format.Location = New System.Drawing.Point(6, 100)
        Me.grpParameter3Format.Size = New System.Drawing.Size(232, 195)
        Me.txtUserApplicationsParameter3Other.Name = "txtUserApplicationsParameter3Other"
        Me.txtUserApplicationsParameter3Other.Location = New System.Drawing.Point(6, 6)
        Me.txtUserApplicationsParameter3Other.Size = New System.Drawing.Size(120, 20)
        Me.rdoUserApplicationsParameter3Other.Name = "rdoUserApplicationsParameter3Other"
        Me.rdoUserApplicationsParameter3Other.Location = New System.Drawing.Point(6, 30)
        Me.rdoUserApplicationsParameter3Other.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter3CSVStandardOutputFile.Name = "rdoUserApplicationsParameter3CSVStandardOutputFile"
        Me.rdoUserApplicationsParameter3CSVStandardOutputFile.Location = New System.Drawing.Point(6, 51)
        Me.rdoUserApplicationsParameter3CSVStandardOutputFile.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter3SampleName.Name = "rdoUserApplicationsParameter3SampleName"
        Me.rdoUserApplicationsParameter3SampleName.Location = New System.Drawing.Point(6, 72)
        Me.rdoUserApplicationsParameter3SampleName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter3ResultFileName.Name = "rdoUserApplicationsParameter3ResultFileName"
        Me.rdoUserApplicationsParameter3ResultFileName.Location = New System.Drawing.Point(6, 93)
        Me.rdoUserApplicationsParameter3ResultFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter3SampleFileName.Name = "rdoUserApplicationsParameter3SampleFileName"
        Me.rdoUserApplicationsParameter3SampleFileName.Location = New System.Drawing.Point(6, 114)
        Me.rdoUserApplicationsParameter3SampleFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter3NoParameter.Name = "rdoUserApplicationsParameter3NoParameter"
        Me.rdoUserApplicationsParameter3NoParameter.Location = New System.Drawing.Point(6, 135)
        Me.rdoUserApplicationsParameter3NoParameter.Size = New System.Drawing.Size(220, 17)
        Me.grpParameter4FileExtension.Name = "grpParameter4FileExtension"
        Me.grpParameter4FileExtension.Location = New System.Drawing.Point(6, 6)
        Me.grpParameter4FileExtension.Size = New System.Drawing.Size(166, 90)
        Me.Label65.Name = "Label65"
        Me.Label65.Location = New System.Drawing.Point(6, 6)
        Me.Label65.Size = New System.Drawing.Size(150, 17)
        Me.txtUserApplicationsParameter4NewFileExtension.Name = "txtUserApplicationsParameter4NewFileExtension"
        Me.txtUserApplicationsParameter4NewFileExtension.Location = New System.Drawing.Point(6, 48)
        Me.txtUserApplicationsParameter4NewFileExtension.Size = New System.Drawing.Size(120, 20)
        Me.Label66.Name = "Label66"
        Me.Label66.Location = New System.Drawing.Point(6, 27)
        Me.Label66.Size = New System.Drawing.Size(150, 17)
        Me.grpParameter4Format.Name = "grpParameter4Format"
        Me.grpParameter4Format.Location = New System.Drawing.Point(6, 100)
        Me.grpParameter4Format.Size = New System.Drawing.Size(232, 195)
        Me.txtUserApplicationsParameter4Other.Name = "txtUserApplicationsParameter4Other"
        Me.txtUserApplicationsParameter4Other.Location = New System.Drawing.Point(6, 6)
        Me.txtUserApplicationsParameter4Other.Size = New System.Drawing.Size(120, 20)
        Me.rdoUserApplicationsParameter4Other.Name = "rdoUserApplicationsParameter4Other"
        Me.rdoUserApplicationsParameter4Other.Location = New System.Drawing.Point(6, 30)
        Me.rdoUserApplicationsParameter4Other.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter4CSVStandardOutputFile.Name = "rdoUserApplicationsParameter4CSVStandardOutputFile"
        Me.rdoUserApplicationsParameter4CSVStandardOutputFile.Location = New System.Drawing.Point(6, 51)
        Me.rdoUserApplicationsParameter4CSVStandardOutputFile.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter4SampleName.Name = "rdoUserApplicationsParameter4SampleName"
        Me.rdoUserApplicationsParameter4SampleName.Location = New System.Drawing.Point(6, 72)
        Me.rdoUserApplicationsParameter4SampleName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter4ResultFileName.Name = "rdoUserApplicationsParameter4ResultFileName"
        Me.rdoUserApplicationsParameter4ResultFileName.Location = New System.Drawing.Point(6, 93)
        Me.rdoUserApplicationsParameter4ResultFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter4SampleFileName.Name = "rdoUserApplicationsParameter4SampleFileName"
        Me.rdoUserApplicationsParameter4SampleFileName.Location = New System.Drawing.Point(6, 114)
        Me.rdoUserApplicationsParameter4SampleFileName.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter4NoParameter.Name = "rdoUserApplicationsParameter4NoParameter"
        Me.rdoUserApplicationsParameter4NoParameter.Location = New System.Drawing.Point(6, 135)
        Me.rdoUserApplicationsParameter4NoParameter.Size = New System.Drawing.Size(220, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Location = New System.Drawing.Point(246, 6)
        Me.GroupBox1.Size = New System.Drawing.Size(232, 66)
        Me.rdoProcedureLevel.Name = "rdoProcedureLevel"
        Me.rdoProcedureLevel.Location = New System.Drawing.Point(6, 6)
        Me.rdoProcedureLevel.Size = New System.Drawing.Size(220, 17)
        Me.rdoGlobalLevel.Name = "rdoGlobalLevel"
        Me.rdoGlobalLevel.Location = New System.Drawing.Point(6, 27)
        Me.rdoGlobalLevel.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsPrintSimdisReport.Name = "rdoUserApplicationsPrintSimdisReport"
        Me.rdoUserApplicationsPrintSimdisReport.Location = New System.Drawing.Point(6, 450)
        Me.rdoUserApplicationsPrintSimdisReport.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsAutoRunAfterReportPrintOrShow.Name = "rdoUserApplicationsAutoRunAfterReportPrintOrShow"
        Me.rdoUserApplicationsAutoRunAfterReportPrintOrShow.Location = New System.Drawing.Point(6, 471)
        Me.rdoUserApplicationsAutoRunAfterReportPrintOrShow.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter1CSVDetailedOutputFile.Name = "rdoUserApplicationsParameter1CSVDetailedOutputFile"
        Me.rdoUserApplicationsParameter1CSVDetailedOutputFile.Location = New System.Drawing.Point(6, 156)
        Me.rdoUserApplicationsParameter1CSVDetailedOutputFile.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter2CSVDetailedOutputFile.Name = "rdoUserApplicationsParameter2CSVDetailedOutputFile"
        Me.rdoUserApplicationsParameter2CSVDetailedOutputFile.Location = New System.Drawing.Point(6, 156)
        Me.rdoUserApplicationsParameter2CSVDetailedOutputFile.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter3CSVDetailedOutputFile.Name = "rdoUserApplicationsParameter3CSVDetailedOutputFile"
        Me.rdoUserApplicationsParameter3CSVDetailedOutputFile.Location = New System.Drawing.Point(6, 156)
        Me.rdoUserApplicationsParameter3CSVDetailedOutputFile.Size = New System.Drawing.Size(220, 17)
        Me.rdoUserApplicationsParameter4CSVDetailedOutputFile.Name = "rdoUserApplicationsParameter4CSVDetailedOutputFile"
        Me.rdoUserApplicationsParameter4CSVDetailedOutputFile.Location = New System.Drawing.Point(6, 156)
        Me.rdoUserApplicationsParameter4CSVDetailedOutputFile.Size = New System.Drawing.Size(220, 17)
        Me.chkUserApplicationsEnabled.Name = "chkUserApplicationsEnabled"
        Me.chkUserApplicationsEnabled.Location = New System.Drawing.Point(6, 492)
        Me.chkUserApplicationsEnabled.Size = New System.Drawing.Size(220, 17)
        Me.grpFoldersLogSettings.Name = "grpFoldersLogSettings"
        Me.grpFoldersLogSettings.Location = New System.Drawing.Point(506, 69)
        Me.grpFoldersLogSettings.Size = New System.Drawing.Size(232, 87)
        Me.chkFoldersErrorLogging.Name = "chkFoldersErrorLogging"
        Me.chkFoldersErrorLogging.Location = New System.Drawing.Point(6, 6)
        Me.chkFoldersErrorLogging.Size = New System.Drawing.Size(220, 17)
        Me.chkFoldersTraceLogging.Name = "chkFoldersTraceLogging"
        Me.chkFoldersTraceLogging.Location = New System.Drawing.Point(6, 27)
        Me.chkFoldersTraceLogging.Size = New System.Drawing.Size(220, 17)
        Me.chkFoldersMessageLogging.Name = "chkFoldersMessageLogging"
        Me.chkFoldersMessageLogging.Location = New System.Drawing.Point(6, 48)
        Me.chkFoldersMessageLogging.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingD3828FlashCalculation.Name = "chkReportingD3828FlashCalculation"
        Me.chkReportingD3828FlashCalculation.Location = New System.Drawing.Point(6, 473)
        Me.chkReportingD3828FlashCalculation.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingD93FlashCalculation.Name = "chkReportingD93FlashCalculation"
        Me.chkReportingD93FlashCalculation.Location = New System.Drawing.Point(6, 494)
        Me.chkReportingD93FlashCalculation.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingD56FlashCalculation.Name = "chkReportingD56FlashCalculation"
        Me.chkReportingD56FlashCalculation.Location = New System.Drawing.Point(6, 515)
        Me.chkReportingD56FlashCalculation.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingMOVCalculation.Name = "chkReportingMOVCalculation"
        Me.chkReportingMOVCalculation.Location = New System.Drawing.Point(6, 536)
        Me.chkReportingMOVCalculation.Size = New System.Drawing.Size(220, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Location = New System.Drawing.Point(486, 222)
        Me.Label23.Size = New System.Drawing.Size(150, 17)
        Me.grpAnalysisCodes.Name = "grpAnalysisCodes"
        Me.grpAnalysisCodes.Location = New System.Drawing.Point(246, 6)
        Me.grpAnalysisCodes.Size = New System.Drawing.Size(232, 273)
        Me.lblAnalysisAutomationCodesInfo.Name = "lblAnalysisAutomationCodesInfo"
        Me.lblAnalysisAutomationCodesInfo.Location = New System.Drawing.Point(6, 6)
        Me.lblAnalysisAutomationCodesInfo.Size = New System.Drawing.Size(150, 17)
        Me.lblAnalysisESTDCodes.Name = "lblAnalysisESTDCodes"
        Me.lblAnalysisESTDCodes.Location = New System.Drawing.Point(6, 27)
        Me.lblAnalysisESTDCodes.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisESTDCodes.Name = "txtAnalysisESTDCodes"
        Me.txtAnalysisESTDCodes.Location = New System.Drawing.Point(6, 48)
        Me.txtAnalysisESTDCodes.Size = New System.Drawing.Size(120, 20)
        Me.lblAnalysisReferenceCodes.Name = "lblAnalysisReferenceCodes"
        Me.lblAnalysisReferenceCodes.Location = New System.Drawing.Point(6, 72)
        Me.lblAnalysisReferenceCodes.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisReferenceCodes.Name = "txtAnalysisReferenceCodes"
        Me.txtAnalysisReferenceCodes.Location = New System.Drawing.Point(6, 93)
        Me.txtAnalysisReferenceCodes.Size = New System.Drawing.Size(120, 20)
        Me.lblAnalysisRTMixCodes.Name = "lblAnalysisRTMixCodes"
        Me.lblAnalysisRTMixCodes.Location = New System.Drawing.Point(6, 117)
        Me.lblAnalysisRTMixCodes.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisRTMixCodes.Name = "txtAnalysisRTMixCodes"
        Me.txtAnalysisRTMixCodes.Location = New System.Drawing.Point(6, 138)
        Me.txtAnalysisRTMixCodes.Size = New System.Drawing.Size(120, 20)
        Me.lblAnalysisBlankCodes.Name = "lblAnalysisBlankCodes"
        Me.lblAnalysisBlankCodes.Location = New System.Drawing.Point(6, 162)
        Me.lblAnalysisBlankCodes.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisBlankCodes.Name = "txtAnalysisBlankCodes"
        Me.txtAnalysisBlankCodes.Location = New System.Drawing.Point(6, 183)
        Me.txtAnalysisBlankCodes.Size = New System.Drawing.Size(120, 20)
        Me.chkAnalysisD7169SetEOMatFEt.Name = "chkAnalysisD7169SetEOMatFEt"
        Me.chkAnalysisD7169SetEOMatFEt.Location = New System.Drawing.Point(6, 207)
        Me.chkAnalysisD7169SetEOMatFEt.Size = New System.Drawing.Size(220, 17)
        Me.chkAnalysisShowWarningsByDefault.Name = "chkAnalysisShowWarningsByDefault"
        Me.chkAnalysisShowWarningsByDefault.Location = New System.Drawing.Point(6, 228)
        Me.chkAnalysisShowWarningsByDefault.Size = New System.Drawing.Size(220, 17)
        Me.grpFoldersAutomatedFileOptions.Name = "grpFoldersAutomatedFileOptions"
        Me.grpFoldersAutomatedFileOptions.Location = New System.Drawing.Point(506, 160)
        Me.grpFoldersAutomatedFileOptions.Size = New System.Drawing.Size(232, 116)
        Me.chkFoldersCreateAutomatedSampleReportPDFs.Name = "chkFoldersCreateAutomatedSampleReportPDFs"
        Me.chkFoldersCreateAutomatedSampleReportPDFs.Location = New System.Drawing.Point(6, 6)
        Me.chkFoldersCreateAutomatedSampleReportPDFs.Size = New System.Drawing.Size(220, 17)
        Me.chkFoldersCreateAutomatedQCReportPDFs.Name = "chkFoldersCreateAutomatedQCReportPDFs"
        Me.chkFoldersCreateAutomatedQCReportPDFs.Location = New System.Drawing.Point(6, 27)
        Me.chkFoldersCreateAutomatedQCReportPDFs.Size = New System.Drawing.Size(220, 17)
        Me.chkFoldersCreateSDFinAutomatedRunMode.Name = "chkFoldersCreateSDFinAutomatedRunMode"
        Me.chkFoldersCreateSDFinAutomatedRunMode.Location = New System.Drawing.Point(6, 48)
        Me.chkFoldersCreateSDFinAutomatedRunMode.Size = New System.Drawing.Size(220, 17)
        Me.grpReportingAdditionalReports.Name = "grpReportingAdditionalReports"
        Me.grpReportingAdditionalReports.Location = New System.Drawing.Point(486, 243)
        Me.grpReportingAdditionalReports.Size = New System.Drawing.Size(232, 46)
        Me.chkReportingDistillationCurvesReport.Name = "chkReportingDistillationCurvesReport"
        Me.chkReportingDistillationCurvesReport.Location = New System.Drawing.Point(6, 6)
        Me.chkReportingDistillationCurvesReport.Size = New System.Drawing.Size(220, 17)
        Me.grpReportingQC.Name = "grpReportingQC"
        Me.grpReportingQC.Location = New System.Drawing.Point(486, 293)
        Me.grpReportingQC.Size = New System.Drawing.Size(232, 129)
        Me.chkReportingQCPrintESTD.Name = "chkReportingQCPrintESTD"
        Me.chkReportingQCPrintESTD.Location = New System.Drawing.Point(6, 6)
        Me.chkReportingQCPrintESTD.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingQCPrintRTMix.Name = "chkReportingQCPrintRTMix"
        Me.chkReportingQCPrintRTMix.Location = New System.Drawing.Point(6, 27)
        Me.chkReportingQCPrintRTMix.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingQCPrintRGO.Name = "chkReportingQCPrintRGO"
        Me.chkReportingQCPrintRGO.Location = New System.Drawing.Point(6, 48)
        Me.chkReportingQCPrintRGO.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingQCPrintBlank.Name = "chkReportingQCPrintBlank"
        Me.chkReportingQCPrintBlank.Location = New System.Drawing.Point(6, 69)
        Me.chkReportingQCPrintBlank.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingCalibrationCurve.Name = "chkReportingCalibrationCurve"
        Me.chkReportingCalibrationCurve.Location = New System.Drawing.Point(6, 90)
        Me.chkReportingCalibrationCurve.Size = New System.Drawing.Size(220, 17)
        Me.numChartsBPCurveMarkerIncrement.Name = "numChartsBPCurveMarkerIncrement"
        Me.numChartsBPCurveMarkerIncrement.Location = New System.Drawing.Point(474, 317)
        Me.numChartsBPCurveMarkerIncrement.Size = New System.Drawing.Size(80, 20)
        Me.lblChartsBPCurveMarkerIncrement.Name = "lblChartsBPCurveMarkerIncrement"
        Me.lblChartsBPCurveMarkerIncrement.Location = New System.Drawing.Point(474, 341)
        Me.lblChartsBPCurveMarkerIncrement.Size = New System.Drawing.Size(150, 17)
        Me.chkAnalysisD7169IncludeFBP.Name = "chkAnalysisD7169IncludeFBP"
        Me.chkAnalysisD7169IncludeFBP.Location = New System.Drawing.Point(6, 249)
        Me.chkAnalysisD7169IncludeFBP.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingTempsFandC.Name = "chkReportingTempsFandC"
        Me.chkReportingTempsFandC.Location = New System.Drawing.Point(6, 557)
        Me.chkReportingTempsFandC.Size = New System.Drawing.Size(220, 17)
        Me.grpBPDistribution.Name = "grpBPDistribution"
        Me.grpBPDistribution.Location = New System.Drawing.Point(474, 6)
        Me.grpBPDistribution.Size = New System.Drawing.Size(232, 46)
        Me.chkChartsSetBPDistributionYScaleToSample.Name = "chkChartsSetBPDistributionYScaleToSample"
        Me.chkChartsSetBPDistributionYScaleToSample.Location = New System.Drawing.Point(6, 6)
        Me.chkChartsSetBPDistributionYScaleToSample.Size = New System.Drawing.Size(220, 17)
        Me.rdoFilesSampleName_GCFileName_mmddyyyy.Name = "rdoFilesSampleName_GCFileName_mmddyyyy"
        Me.rdoFilesSampleName_GCFileName_mmddyyyy.Text = "SampleName_GCFileName_mmddyyyy"
        Me.rdoFilesSampleName_GCFileName_mmddyyyy.Location = New System.Drawing.Point(6, 216)
        Me.rdoFilesSampleName_GCFileName_mmddyyyy.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingCutPointsByCarbonNumber.Name = "chkReportingCutPointsByCarbonNumber"
        Me.chkReportingCutPointsByCarbonNumber.Location = New System.Drawing.Point(6, 578)
        Me.chkReportingCutPointsByCarbonNumber.Size = New System.Drawing.Size(220, 17)
        Me.chkReportingOutputStripCommaFromDateTimeFields.Name = "chkReportingOutputStripCommaFromDateTimeFields"
        Me.chkReportingOutputStripCommaFromDateTimeFields.Location = New System.Drawing.Point(6, 258)
        Me.chkReportingOutputStripCommaFromDateTimeFields.Size = New System.Drawing.Size(220, 17)
        Me.cboReportingLegacyOutputFormat.Name = "cboReportingLegacyOutputFormat"
        Me.cboReportingLegacyOutputFormat.Location = New System.Drawing.Point(6, 325)
        Me.cboReportingLegacyOutputFormat.Size = New System.Drawing.Size(150, 21)
        Me.lblReportingLegacyOutputFormat.Name = "lblReportingLegacyOutputFormat"
        Me.lblReportingLegacyOutputFormat.Location = New System.Drawing.Point(486, 514)
        Me.lblReportingLegacyOutputFormat.Size = New System.Drawing.Size(150, 17)
        Me.btnReportingCarbonNumberCutPoints.Name = "btnReportingCarbonNumberCutPoints"
        Me.btnReportingCarbonNumberCutPoints.Location = New System.Drawing.Point(486, 535)
        Me.btnReportingCarbonNumberCutPoints.Size = New System.Drawing.Size(110, 23)
        Me.rdoReportingDownloadTABtoLIMS.Name = "rdoReportingDownloadTABtoLIMS"
        Me.rdoReportingDownloadTABtoLIMS.Location = New System.Drawing.Point(6, 350)
        Me.rdoReportingDownloadTABtoLIMS.Size = New System.Drawing.Size(220, 17)
        Me.rdoReportingDownloadCSVtoLIMS.Name = "rdoReportingDownloadCSVtoLIMS"
        Me.rdoReportingDownloadCSVtoLIMS.Location = New System.Drawing.Point(6, 371)
        Me.rdoReportingDownloadCSVtoLIMS.Size = New System.Drawing.Size(220, 17)
        Me.chkChartsPeakBoxEndsAtChartTop.Name = "chkChartsPeakBoxEndsAtChartTop"
        Me.chkChartsPeakBoxEndsAtChartTop.Location = New System.Drawing.Point(6, 141)
        Me.chkChartsPeakBoxEndsAtChartTop.Size = New System.Drawing.Size(220, 17)
        Me.tabOptions.Controls.Add(Me.pgeAnalysisSettings)
        Me.tabOptions.Controls.Add(Me.pgeChartSettings)
        Me.tabOptions.Controls.Add(Me.pgeFolderAndFileSettings)
        Me.tabOptions.Controls.Add(Me.pgeReportSettings)
        Me.tabOptions.Controls.Add(Me.pgeUserApplicationSettings)
        Me.grpAnalysisProcessingOptions.Controls.Add(Me.lblAnalysisMinimumRunTime)
        Me.grpAnalysisProcessingOptions.Controls.Add(Me.txtAnalysisBlankAndSamplePointCountDifference)
        Me.grpAnalysisProcessingOptions.Controls.Add(Me.lblAnalysisBlankAndSamplePointCountDifference)
        Me.grpAnalysisProcessingOptions.Controls.Add(Me.txtAnalysisMinimumRunTime)
        Me.pgeAnalysisSettings.Controls.Add(Me.btnAnalysisApplyChanges)
        Me.grpAnalysisProcessingOptions.Controls.Add(Me.chkAnalysisDefaultTemperatureisCelcius)
        Me.grpAnalysisProcessingOptions.Controls.Add(Me.chkAnalysisDefaultTemperatureisFahrenheit)
        Me.grpAnalysisProcessingOptions.Controls.Add(Me.chkAnalysisDoNotAllowManualSOMandEOMAdjustment)
        Me.grpAnalysisProcessingOptions.Controls.Add(Me.chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment)
        Me.pgeAnalysisSettings.Controls.Add(Me.grpAnalysisDefaultProcedureFile)
        Me.pgeAnalysisSettings.Controls.Add(Me.grpAnalysisProcessingOptions)
        Me.pgeAnalysisSettings.Controls.Add(Me.grpAnalysisCodes)
        Me.grpAnalysisCodes.Controls.Add(Me.chkAnalysisD7169IncludeFBP)
        Me.grpChartLineColors.Controls.Add(Me.chkChartsBlankVisibleByDefault)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsBlankLineColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsBlank)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsActiveRTMixLineColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsActiveRTMix)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsBoilingPointCurveLineColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsBoilingPointCurve)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsExternalStandardLineColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsExternalStandard)
        Me.grpChartLineColors.Controls.Add(Me.chkChartsCorrectedSampleVisibleByDefault)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsCorrectedSampleLineColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsCorrectedSample)
        Me.grpChartLineColors.Controls.Add(Me.chkChartsUncorrectedSampleVisibleByDefault)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsUncorrectedSampleLineColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsUncorrectedSample)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsNewSecondaryRTMixLineColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsNewSecondaryRTMix)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsNewPrimaryRTMixLineColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsNewPrimaryRTMix)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsExclusionAreaFillColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsExclusions)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsCutPointAreaFillColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsCutPoints)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsQuenchFactorAreaFillColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsQuench)
        Me.pgeChartSettings.Controls.Add(Me.Label17)
        Me.pgeChartSettings.Controls.Add(Me.Label8)
        Me.pgeChartSettings.Controls.Add(Me.Label18)
        Me.pgeChartSettings.Controls.Add(Me.grpChartsTitleOptions)
        Me.pgeChartSettings.Controls.Add(Me.grpChartLineColors)
        Me.pgeChartSettings.Controls.Add(Me.grpChartsAnnotationOptions)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsMaterialLinesColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsMaterial)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsPeakAreaFillColor)
        Me.grpChartLineColors.Controls.Add(Me.Label3)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsIBPLineColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsIBP)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsFBPLineColor)
        Me.grpChartLineColors.Controls.Add(Me.lblChartsFBP)
        Me.pgeChartSettings.Controls.Add(Me.numChartsBPCurveMarkerIncrement)
        Me.pgeChartSettings.Controls.Add(Me.lblChartsBPCurveMarkerIncrement)
        Me.pgeChartSettings.Controls.Add(Me.grpBPDistribution)
        Me.grpChartsAnnotationOptions.Controls.Add(Me.chkChartsPeakBoxEndsAtChartTop)
        Me.grpAnalysisDefaultProcedureFile.Controls.Add(Me.btnAnalysisSelectInitialDefaultProcedureFile)
        Me.grpAnalysisDefaultProcedureFile.Controls.Add(Me.txtAnalysislnitialDefaultProcedureFilePath)
        Me.grpAnalysisDefaultProcedureFile.Controls.Add(Me.btnAnalysisClearInitialDefaultProcedureFile)
        Me.grpAnalysisDefaultProcedureFile.Controls.Add(Me.chkAnalysisAutoLoadDefaultProcedure)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.grpFoldersLocations)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.btnFoldersApplyChanges)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.btnFoldersResultsLocation)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.txtFoldersResultsLocation)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.Label26)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.btnFoldersReportsLocation)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.txtFoldersReportsLocation)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.Label25)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.btnFoldersProceduresLocation)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.txtFoldersProceduresLocation)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.Label24)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.grpFoldersFileNameOptions)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.grpFoldersEditLocations)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.Label28)
        Me.grpFoldersAutomatedFileOptions.Controls.Add(Me.chkFoldersCreateResultandReportSubFolders)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.btnFoldersRenameLocation)
        Me.grpFoldersAutomatedFileOptions.Controls.Add(Me.lblFoldersMRULimit)
        Me.grpFoldersAutomatedFileOptions.Controls.Add(Me.numFoldersMRULimit)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.Label46)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.Label48)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.btnFoldersCDFLocation)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.txtFoldersCDFLocation)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.Label4)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.Label47)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.Label36)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.grpFoldersLogSettings)
        Me.pgeFolderAndFileSettings.Controls.Add(Me.grpFoldersAutomatedFileOptions)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesSampleName_GCFileName_mmddyyyy)
        Me.grpFoldersLocations.Controls.Add(Me.lstFoldersLocations)
        Me.grpFoldersLocations.Controls.Add(Me.Label22)
        Me.grpChartsTitleOptions.Controls.Add(Me.chkChartsShowCDFPathOnRTMix)
        Me.grpChartsAnnotationOptions.Controls.Add(Me.numChartsPeakTextSize)
        Me.grpChartsAnnotationOptions.Controls.Add(Me.Label6)
        Me.grpChartsAnnotationOptions.Controls.Add(Me.lblChartsPeakArea)
        Me.grpChartsAnnotationOptions.Controls.Add(Me.btnChartsApplyChanges)
        Me.grpChartsAnnotationOptions.Controls.Add(Me.chkChartsShowCDFPathOnBlank)
        Me.grpChartsAnnotationOptions.Controls.Add(Me.chkChartsShowCDFPathOnSample)
        Me.pgeUserApplicationSettings.Controls.Add(Me.grpUserApplicationSettings)
        Me.pgeUserApplicationSettings.Controls.Add(Me.GroupBox1)
        Me.pgeReportSettings.Controls.Add(Me.grpReportingDefaults)
        Me.pgeReportSettings.Controls.Add(Me.grpReportingOutputFileSettings)
        Me.pgeReportSettings.Controls.Add(Me.txtReportingPercentOffIncrement)
        Me.pgeReportSettings.Controls.Add(Me.Label49)
        Me.pgeReportSettings.Controls.Add(Me.Label43)
        Me.pgeReportSettings.Controls.Add(Me.Label42)
        Me.pgeReportSettings.Controls.Add(Me.Label41)
        Me.pgeReportSettings.Controls.Add(Me.lblReportingCustomPercentOffsApplied)
        Me.pgeReportSettings.Controls.Add(Me.btnReportingClearCustomPercentOffs)
        Me.pgeReportSettings.Controls.Add(Me.Label55)
        Me.pgeReportSettings.Controls.Add(Me.Label57)
        Me.pgeReportSettings.Controls.Add(Me.Label56)
        Me.pgeReportSettings.Controls.Add(Me.Label40)
        Me.pgeReportSettings.Controls.Add(Me.Label58)
        Me.pgeReportSettings.Controls.Add(Me.Label39)
        Me.pgeReportSettings.Controls.Add(Me.Label59)
        Me.pgeReportSettings.Controls.Add(Me.numReportingTempPrecision)
        Me.pgeReportSettings.Controls.Add(Me.numReportingReportPrecision)
        Me.pgeReportSettings.Controls.Add(Me.Label23)
        Me.pgeReportSettings.Controls.Add(Me.grpReportingAdditionalReports)
        Me.pgeReportSettings.Controls.Add(Me.grpReportingQC)
        Me.pgeReportSettings.Controls.Add(Me.lblReportingLegacyOutputFormat)
        Me.pgeReportSettings.Controls.Add(Me.btnReportingCarbonNumberCutPoints)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesyyyymmdd_hhmm_GCFileName)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesmmddyyyy_hhmm_GCFileName)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesmmddyyyy_GCFileName)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesGCFileName_mmddyyyy_hhmm)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesGCFileName_mmddyyyy)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesyyyymmdd_hhmm_SampleName)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesmmddyyyy_hhmm_SampleName)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesmmddyyyy_SampleName)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesSampleName_mmddyyyy_hhmm)
        Me.grpFoldersFileNameOptions.Controls.Add(Me.rdoFilesSampleName_mmddyyyy)
        Me.grpFoldersEditLocations.Controls.Add(Me.txtFoldersEditLocation)
        Me.grpFoldersEditLocations.Controls.Add(Me.btnFoldersAddLocation)
        Me.grpFoldersEditLocations.Controls.Add(Me.btnFoldersRemoveLocation)
        Me.grpUserApplicationSettings.Controls.Add(Me.tabUserApplicationsParameters)
        Me.grpUserApplicationSettings.Controls.Add(Me.txtUserApplicationsUniqueIDName)
        Me.grpUserApplicationSettings.Controls.Add(Me.Label31)
        Me.grpUserApplicationSettings.Controls.Add(Me.txtUserApplicationsMenuItemText)
        Me.grpUserApplicationSettings.Controls.Add(Me.Label30)
        Me.grpUserApplicationSettings.Controls.Add(Me.btnUserApplicationsFileName)
        Me.grpUserApplicationSettings.Controls.Add(Me.Label29)
        Me.grpUserApplicationSettings.Controls.Add(Me.txtUserApplicationsFileName)
        Me.grpUserApplicationSettings.Controls.Add(Me.btnUserApplicationsApplyChanges)
        Me.grpUserApplicationSettings.Controls.Add(Me.Label34)
        Me.grpUserApplicationSettings.Controls.Add(Me.txtUserApplicationsCommandLinePreview)
        Me.grpUserApplicationSettings.Controls.Add(Me.chkUserApplicationsSaveSimdisPDFReport)
        Me.grpUserApplicationSettings.Controls.Add(Me.btnUserApplications6)
        Me.grpUserApplicationSettings.Controls.Add(Me.btnUserApplications5)
        Me.grpUserApplicationSettings.Controls.Add(Me.btnUserApplications4)
        Me.grpUserApplicationSettings.Controls.Add(Me.btnUserApplications3)
        Me.grpUserApplicationSettings.Controls.Add(Me.btnUserApplications2)
        Me.grpUserApplicationSettings.Controls.Add(Me.btnUserApplications1)
        Me.grpUserApplicationSettings.Controls.Add(Me.btnUserApplicationsClearSettings)
        Me.grpUserApplicationSettings.Controls.Add(Me.rdoUserApplicationsPrintSimdisReport)
        Me.grpUserApplicationSettings.Controls.Add(Me.rdoUserApplicationsAutoRunAfterReportPrintOrShow)
        Me.grpUserApplicationSettings.Controls.Add(Me.chkUserApplicationsEnabled)
        Me.tabUserApplicationsParameters.Controls.Add(Me.pgeParameter1)
        Me.tabUserApplicationsParameters.Controls.Add(Me.pgeParameter2)
        Me.tabUserApplicationsParameters.Controls.Add(Me.pgeParameter3)
        Me.tabUserApplicationsParameters.Controls.Add(Me.pgeParameter4)
        Me.pgeParameter1.Controls.Add(Me.Label33)
        Me.pgeParameter1.Controls.Add(Me.Label32)
        Me.pgeParameter1.Controls.Add(Me.grpParameter1Format)
        Me.pgeParameter1.Controls.Add(Me.grpParameter1FileExtension)
        Me.pgeParameter2.Controls.Add(Me.grpParameter2FileExtension)
        Me.pgeParameter2.Controls.Add(Me.grpParameter2Format)
        Me.pgeParameter3.Controls.Add(Me.grpParameter3FileExtension)
        Me.pgeParameter3.Controls.Add(Me.grpParameter3Format)
        Me.pgeParameter4.Controls.Add(Me.grpParameter4FileExtension)
        Me.pgeParameter4.Controls.Add(Me.grpParameter4Format)
        Me.grpParameter1Format.Controls.Add(Me.txtUserApplicationsParameter1Other)
        Me.grpParameter1Format.Controls.Add(Me.rdoUserApplicationsParameter1Other)
        Me.grpParameter1Format.Controls.Add(Me.rdoUserApplicationsParameter1CSVStandardOutputFile)
        Me.grpParameter1Format.Controls.Add(Me.rdoUserApplicationsParameter1SampleName)
        Me.grpParameter1Format.Controls.Add(Me.rdoUserApplicationsParameter1ResultFileName)
        Me.grpParameter1Format.Controls.Add(Me.rdoUserApplicationsParameter1SampleFileName)
        Me.grpParameter1Format.Controls.Add(Me.rdoUserApplicationsParameter1NoParameter)
        Me.grpParameter1Format.Controls.Add(Me.rdoUserApplicationsParameter1CSVDetailedOutputFile)
        Me.grpReportingDefaults.Controls.Add(Me.btnReportingSetCustomPercentOff)
        Me.grpReportingDefaults.Controls.Add(Me.txtReportingReverseTempInterval)
        Me.grpReportingDefaults.Controls.Add(Me.Label35)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingShowTempValuesBelowFirstCompTemp)
        Me.grpReportingDefaults.Controls.Add(Me.cboReportingD1160Models)
        Me.grpReportingDefaults.Controls.Add(Me.cboReportingD86Models)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingD1160CorrelationModel)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingD86CorrelationModel)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingFileNameFullPaths)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingMaterialLines)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingNOACKCalculation)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingSimdisCurve)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingChromatogram)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingCutPoints)
        Me.grpReportingDefaults.Controls.Add(Me.txtReportingReverseFinalPercent)
        Me.grpReportingDefaults.Controls.Add(Me.Label38)
        Me.grpReportingDefaults.Controls.Add(Me.txtReportingReverseInitialPercent)
        Me.grpReportingDefaults.Controls.Add(Me.Label37)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingBPvsPercentOff)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingPercentOffvsBP)
        Me.grpReportingDefaults.Controls.Add(Me.numReportingPrintCopies)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingD3828FlashCalculation)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingD93FlashCalculation)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingD56FlashCalculation)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingMOVCalculation)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingTempsFandC)
        Me.grpReportingDefaults.Controls.Add(Me.chkReportingCutPointsByCarbonNumber)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.chkReportingOutputStripDateTimeFromFileName)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.chkReportingOutputSaveForMergeAnalysis)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.chkReportingOutputSaveEvery1PercentOff)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.chkReportingOutputSaveDetectorSignalValuesToDetailedCSV)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.chkReportingOutputSaveResultsToDetailedCSV)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.chkReportingOutputSaveResultsToCSV)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.chkReportingOutputSaveResultsToASCII)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.btnReportingClearLIMSDownloadFolder)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.btnReportingSelectLIMSDownloadFolder)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.txtReportingLIMSDownloadFolder)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.btnReportsApplyChanges)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.chkReportingOutputStripCommaFromDateTimeFields)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.chkReportingOutputSaveReversePercentOffsToDetailedCSV)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.cboReportingOutputPercentOffResolution)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.cboReportingLegacyOutputFormat)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.rdoReportingDownloadTABtoLIMS)
        Me.grpReportingOutputFileSettings.Controls.Add(Me.rdoReportingDownloadCSVtoLIMS)
        Me.grpParameter1FileExtension.Controls.Add(Me.txtUserApplicationsParameter1NewFileExtension)
        Me.grpParameter2FileExtension.Controls.Add(Me.Label12)
        Me.grpParameter2FileExtension.Controls.Add(Me.Label62)
        Me.grpParameter2FileExtension.Controls.Add(Me.txtUserApplicationsParameter2NewFileExtension)
        Me.grpParameter2Format.Controls.Add(Me.txtUserApplicationsParameter2Other)
        Me.grpParameter2Format.Controls.Add(Me.rdoUserApplicationsParameter2Other)
        Me.grpParameter2Format.Controls.Add(Me.rdoUserApplicationsParameter2CSVStandardOutputFile)
        Me.grpParameter2Format.Controls.Add(Me.rdoUserApplicationsParameter2SampleName)
        Me.grpParameter2Format.Controls.Add(Me.rdoUserApplicationsParameter2ResultFileName)
        Me.grpParameter2Format.Controls.Add(Me.rdoUserApplicationsParameter2SampleFileName)
        Me.grpParameter2Format.Controls.Add(Me.rdoUserApplicationsParameter2NoParameter)
        Me.grpParameter2Format.Controls.Add(Me.rdoUserApplicationsParameter2CSVDetailedOutputFile)
        Me.grpParameter3FileExtension.Controls.Add(Me.Label63)
        Me.grpParameter3FileExtension.Controls.Add(Me.Label64)
        Me.grpParameter3FileExtension.Controls.Add(Me.txtUserApplicationsParameter3NewFileExtension)
        Me.grpParameter3Format.Controls.Add(Me.txtUserApplicationsParameter3Other)
        Me.grpParameter3Format.Controls.Add(Me.rdoUserApplicationsParameter3Other)
        Me.grpParameter3Format.Controls.Add(Me.rdoUserApplicationsParameter3CSVStandardOutputFile)
        Me.grpParameter3Format.Controls.Add(Me.rdoUserApplicationsParameter3SampleName)
        Me.grpParameter3Format.Controls.Add(Me.rdoUserApplicationsParameter3ResultFileName)
        Me.grpParameter3Format.Controls.Add(Me.rdoUserApplicationsParameter3SampleFileName)
        Me.grpParameter3Format.Controls.Add(Me.rdoUserApplicationsParameter3NoParameter)
        Me.grpParameter3Format.Controls.Add(Me.rdoUserApplicationsParameter3CSVDetailedOutputFile)
        Me.grpParameter4FileExtension.Controls.Add(Me.Label65)
        Me.grpParameter4FileExtension.Controls.Add(Me.Label66)
        Me.grpParameter4FileExtension.Controls.Add(Me.txtUserApplicationsParameter4NewFileExtension)
        Me.grpParameter4Format.Controls.Add(Me.txtUserApplicationsParameter4Other)
        Me.grpParameter4Format.Controls.Add(Me.rdoUserApplicationsParameter4Other)
        Me.grpParameter4Format.Controls.Add(Me.rdoUserApplicationsParameter4CSVStandardOutputFile)
        Me.grpParameter4Format.Controls.Add(Me.rdoUserApplicationsParameter4SampleName)
        Me.grpParameter4Format.Controls.Add(Me.rdoUserApplicationsParameter4ResultFileName)
        Me.grpParameter4Format.Controls.Add(Me.rdoUserApplicationsParameter4SampleFileName)
        Me.grpParameter4Format.Controls.Add(Me.rdoUserApplicationsParameter4NoParameter)
        Me.grpParameter4Format.Controls.Add(Me.rdoUserApplicationsParameter4CSVDetailedOutputFile)
        Me.GroupBox1.Controls.Add(Me.rdoProcedureLevel)
        Me.GroupBox1.Controls.Add(Me.rdoGlobalLevel)
        Me.grpFoldersLogSettings.Controls.Add(Me.chkFoldersErrorLogging)
        Me.grpFoldersLogSettings.Controls.Add(Me.chkFoldersTraceLogging)
        Me.grpFoldersLogSettings.Controls.Add(Me.chkFoldersMessageLogging)
        Me.grpAnalysisCodes.Controls.Add(Me.lblAnalysisAutomationCodesInfo)
        Me.grpAnalysisCodes.Controls.Add(Me.lblAnalysisESTDCodes)
        Me.grpAnalysisCodes.Controls.Add(Me.txtAnalysisESTDCodes)
        Me.grpAnalysisCodes.Controls.Add(Me.lblAnalysisReferenceCodes)
        Me.grpAnalysisCodes.Controls.Add(Me.txtAnalysisReferenceCodes)
        Me.grpAnalysisCodes.Controls.Add(Me.lblAnalysisRTMixCodes)
        Me.grpAnalysisCodes.Controls.Add(Me.txtAnalysisRTMixCodes)
        Me.grpAnalysisCodes.Controls.Add(Me.lblAnalysisBlankCodes)
        Me.grpAnalysisCodes.Controls.Add(Me.txtAnalysisBlankCodes)
        Me.grpAnalysisCodes.Controls.Add(Me.chkAnalysisD7169SetEOMatFEt)
        Me.grpAnalysisCodes.Controls.Add(Me.chkAnalysisShowWarningsByDefault)
        Me.grpFoldersAutomatedFileOptions.Controls.Add(Me.chkFoldersCreateAutomatedSampleReportPDFs)
        Me.grpFoldersAutomatedFileOptions.Controls.Add(Me.chkFoldersCreateAutomatedQCReportPDFs)
        Me.grpFoldersAutomatedFileOptions.Controls.Add(Me.chkFoldersCreateSDFinAutomatedRunMode)
        Me.grpReportingAdditionalReports.Controls.Add(Me.chkReportingDistillationCurvesReport)
        Me.grpReportingQC.Controls.Add(Me.chkReportingQCPrintESTD)
        Me.grpReportingQC.Controls.Add(Me.chkReportingQCPrintRTMix)
        Me.grpReportingQC.Controls.Add(Me.chkReportingQCPrintRGO)
        Me.grpReportingQC.Controls.Add(Me.chkReportingQCPrintBlank)
        Me.grpReportingQC.Controls.Add(Me.chkReportingCalibrationCurve)
        Me.grpBPDistribution.Controls.Add(Me.chkChartsSetBPDistributionYScaleToSample)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnCancel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblFeedback)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label27)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnClose)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tabOptions)
        Me.Controls.Add(Me.SplitContainer1)
        Me.ClientSize = New System.Drawing.Size(900, 680)
        Me.KeyPreview = True
        Me.Name = "OptionsForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
