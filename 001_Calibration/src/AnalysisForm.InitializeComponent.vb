Partial Public NotInheritable Class AnalysisForm

    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ContextMenuCalibrationChart = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.SelectComponent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearSelectedPeakID = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearAllPeakIDsFromThisPeakToTheLastPeak = New System.Windows.Forms.ToolStripMenuItem()
        Me.IgnorePeakAreasLessThanThisPeak = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoIDPeaksForwardFromThisPeakToLastPeak = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUserApplications = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me._components)
        Me.tipSlopeEndPercent = New System.Windows.Forms.ToolTip(Me._components)
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.btnChartUnzoomed = New System.Windows.Forms.Button()
        Me.tabDashboard = New System.Windows.Forms.TabControl()
        Me.pgeBlankSettings = New System.Windows.Forms.TabPage()
        Me.pgeAnalysisSettings = New System.Windows.Forms.TabPage()
        Me.splitAnalysisSettings = New System.Windows.Forms.SplitContainer()
        Me.btnAnalysisLoadRecommendedSettings = New System.Windows.Forms.Button()
        Me.txtAnalysisProcedureLastModifiedDate = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtAnalysisProcedureCreationDate = New System.Windows.Forms.TextBox()
        Me.btnAnalysisReloadSavedSettings = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtAnalysisOperator = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtAnalysisProcedureDescription = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtAnalysisProcedureName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnAnalysisApplyChanges = New System.Windows.Forms.Button()
        Me.chkAnalysisSaveExpectedIBPandFBP = New System.Windows.Forms.CheckBox()
        Me.grpBaselineEndSlopeModel = New System.Windows.Forms.GroupBox()
        Me.btnAnalysisBaselineEndClear = New System.Windows.Forms.Button()
        Me.txtAnalysisBaselineFBPWindow = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtAnalysisBaselineExpectedFBP = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtAnalysisSlopeEndPercent = New System.Windows.Forms.TextBox()
        Me.rdoAnalysisBaselineUserDefinedSlopeEnd = New System.Windows.Forms.RadioButton()
        Me.rdoAnalysisBaselineASTMSlopeEnd = New System.Windows.Forms.RadioButton()
        Me.grpBaselineStartSlopeModel = New System.Windows.Forms.GroupBox()
        Me.btnAnalysisBaselineStartClear = New System.Windows.Forms.Button()
        Me.txtAnalysisBaselineIBPWindow = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtAnalysisBaselineExpectedIBP = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtAnalysisSlopeStartPercent = New System.Windows.Forms.TextBox()
        Me.rdoAnalysisBaselineUserDefinedSlopeStart = New System.Windows.Forms.RadioButton()
        Me.rdoAnalysisBaselineASTMSlopeStart = New System.Windows.Forms.RadioButton()
        Me.grpMaterialEnd = New System.Windows.Forms.GroupBox()
        Me.cboAnalysisEOMForceUnits = New System.Windows.Forms.ComboBox()
        Me.txtAnalysisEOMForceValue = New System.Windows.Forms.TextBox()
        Me.cboAnalysisEOMRestrictUnits = New System.Windows.Forms.ComboBox()
        Me.txtAnalysisEOMRestrictValue = New System.Windows.Forms.TextBox()
        Me.grpMaterialStart = New System.Windows.Forms.GroupBox()
        Me.cboAnalysisSOMForceUnits = New System.Windows.Forms.ComboBox()
        Me.txtAnalysisSOMForceValue = New System.Windows.Forms.TextBox()
        Me.cboAnalysisSOMRestrictUnits = New System.Windows.Forms.ComboBox()
        Me.txtAnalysisSOMRestrictValue = New System.Windows.Forms.TextBox()
        Me.grpMaterialSearchOptions = New System.Windows.Forms.GroupBox()
        Me.rdoAnalysisUseSlopeModels = New System.Windows.Forms.RadioButton()
        Me.rdoAnalysisUsePeakAreas = New System.Windows.Forms.RadioButton()
        Me.grpSampleOffset = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtAnalysisMaxPercentDiffFromBlank = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtAnalysisCompareLastNumberOfSlices = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chkAnalysisCalculateBaslineZeroAndSubtract = New System.Windows.Forms.CheckBox()
        Me.cboAnalysisMethods = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.pgeCalibrationSettings = New System.Windows.Forms.TabPage()
        Me.pgeRGOInfo = New System.Windows.Forms.TabPage()
        Me.pgeExclusions = New System.Windows.Forms.TabPage()
        Me.pgeCutPoints = New System.Windows.Forms.TabPage()
        Me.pgeESTDSettings = New System.Windows.Forms.TabPage()
        Me.pgeQuenchRanges = New System.Windows.Forms.TabPage()
        Me.pgeBoilingPointDistribution = New System.Windows.Forms.TabPage()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.grpTemperatureSettings = New System.Windows.Forms.GroupBox()
        Me.rdoAnalysisFahrenheit = New System.Windows.Forms.RadioButton()
        Me.rdoAnalysisCelcius = New System.Windows.Forms.RadioButton()
        Me.splitCalibrationSettings = New System.Windows.Forms.SplitContainer()
        Me.grpCalibrationTable = New System.Windows.Forms.GroupBox()
        Me.gridCalibrationTable = New System.Windows.Forms.DataGridView()
        Me.pgeFileInfo = New System.Windows.Forms.TabPage()
        Me.grpFileInfoProcedure = New System.Windows.Forms.GroupBox()
        Me.txtFileInfoProcFilePath = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.txtFileInfoProcFileCreated = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.grpFileInfoSample = New System.Windows.Forms.GroupBox()
        Me.txtFileInfoSampleFileCreated = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtFileInfoSampleFilePath = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.grpFileInfoCalibrant = New System.Windows.Forms.GroupBox()
        Me.txtFileInfoCalibrantFileCreated = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFileInfoCalibrantFilePath = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpFileInfoBlank = New System.Windows.Forms.GroupBox()
        Me.txtFileInfoBlankFileCreated = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtFileInfoBlankFilePath = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.MenuNewProcedureFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOpenProcedureFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCloseCurrentProcedure = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSaveCurrentProcedure = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSaveCurrentProcedureAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRecentProcedureFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuProcedureSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuCloseCurrentSample = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRecentSampleFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSampleSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuSaveResultsToSDFFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOpenSDFFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSDFSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuPrintAnalysisReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuShowAnalysisReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSaveAnalysisReportToPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuReportSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOpenSampleFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtCalibrationAreaReject = New System.Windows.Forms.TextBox()
        Me.btnCalibrationViewCurve = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cboCalibrationChartSelection = New System.Windows.Forms.ComboBox()
        Me.btnCalibrationSaveAsActiveRTMix = New System.Windows.Forms.Button()
        Me.btnPrintChart = New System.Windows.Forms.Button()
        Me.tipShared = New System.Windows.Forms.ToolTip(Me._components)
        Me.chkCalibrationOverlaySecondaryRTMix = New System.Windows.Forms.CheckBox()
        Me.chkCalibrationOverlayNewRTMix = New System.Windows.Forms.CheckBox()
        Me.chkCalibrationOverlayActiveRTMix = New System.Windows.Forms.CheckBox()
        Me.MenuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblFeedback = New System.Windows.Forms.Label()
        Me.btnShowChartLegend = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btnShowBlankToggle = New System.Windows.Forms.Button()
        Me.btnShowUncorrectedSampleToggle = New System.Windows.Forms.Button()
        Me.btnShowMaterialLinesToggle = New System.Windows.Forms.Button()
        Me.btnCloseSample = New System.Windows.Forms.Button()
        Me.btnOpenSample = New System.Windows.Forms.Button()
        Me.SplitBlankSettings = New System.Windows.Forms.SplitContainer()
        Me.btnBlankReloadSavedSettings = New System.Windows.Forms.Button()
        Me.btnBlankApplyChanges = New System.Windows.Forms.Button()
        Me.txtBlankFileName = New System.Windows.Forms.TextBox()
        Me.btnBlankClearFile = New System.Windows.Forms.Button()
        Me.btnBlankSelectFile = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.chkBlankAutoReplaceBlankFile = New System.Windows.Forms.CheckBox()
        Me.chkBlankAutoCorrectBlankForBleedAtSampleEnd = New System.Windows.Forms.CheckBox()
        Me.grpFoldersEditLocations = New System.Windows.Forms.GroupBox()
        Me.txtBlankMaximumNumberOfPeaks = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.chkBlankPrintQCReport = New System.Windows.Forms.CheckBox()
        Me.chkBlankAbortAutoReplaceBlank = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtQCBlankTotalPeakAreaPassed = New System.Windows.Forms.TextBox()
        Me.txtQCBlankTotalNumberOfPeaksPassed = New System.Windows.Forms.TextBox()
        Me.txtQCBlankActualPeakArea = New System.Windows.Forms.TextBox()
        Me.txtQCBlankActualNumberOfPeaks = New System.Windows.Forms.TextBox()
        Me.btnBlankSetMaxFromActuals = New System.Windows.Forms.Button()
        Me.txtBlankMaximumAllowedPeakArea = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.chkBlankSubtractBlankFromSample = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.btnShowGridLinesToggle = New System.Windows.Forms.Button()
        Me.btnChartUnzoomAxisX = New System.Windows.Forms.Button()
        Me.btnChartUnzoomAxisY = New System.Windows.Forms.Button()
        Me.splitExclusions = New System.Windows.Forms.SplitContainer()
        Me.btnExclusionsReloadSavedSettings = New System.Windows.Forms.Button()
        Me.btnExclusionsApplyChanges = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkExclusionAddRangeWithMouse = New System.Windows.Forms.CheckBox()
        Me.btnExclusionsClearAll = New System.Windows.Forms.Button()
        Me.btnExclusionsRemoveSelected = New System.Windows.Forms.Button()
        Me.btnExclusionsAddToList = New System.Windows.Forms.Button()
        Me.txtExclusionsEndTime = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtExclusionsStartTime = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.splitCutPoints = New System.Windows.Forms.SplitContainer()
        Me.btnCutPointsReloadSavedSettings = New System.Windows.Forms.Button()
        Me.btnCutPointsApplyChanges = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblCutPointsTotalPercent = New System.Windows.Forms.Label()
        Me.txtCutPointsTotalPercent = New System.Windows.Forms.TextBox()
        Me.btnCutPointsInsertRowAfter = New System.Windows.Forms.Button()
        Me.btnCutPointsInsertRowBefore = New System.Windows.Forms.Button()
        Me.btnCutPointsDeleteRows = New System.Windows.Forms.Button()
        Me.btnCutPointsAddRow = New System.Windows.Forms.Button()
        Me.txtCutPointsSize = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.chkCutPointsStartAtDegZero = New System.Windows.Forms.CheckBox()
        Me.btnCutPointsGenerateCuts = New System.Windows.Forms.Button()
        Me.txtCutPointsEndTemp = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCutPointsStartTemp = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.btnCloseProcedure = New System.Windows.Forms.Button()
        Me.btnOpenProcedure = New System.Windows.Forms.Button()
        Me.btnMakeDefaultProcedure = New System.Windows.Forms.Button()
        Me.lstExclusionsList = New System.Windows.Forms.ListView()
        Me.IdColumn = New System.Windows.Forms.ColumnHeader()
        Me.StartTime = New System.Windows.Forms.ColumnHeader()
        Me.EndTime = New System.Windows.Forms.ColumnHeader()
        Me.btnSaveProcedure = New System.Windows.Forms.Button()
        Me.btnOpenSettings = New System.Windows.Forms.Button()
        Me.btnCalculateSampleResults = New System.Windows.Forms.Button()
        Me.btnAnalysisResetEOM = New System.Windows.Forms.Button()
        Me.btnAnalysisResetSOM = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TxtAnalysisMinValidSampleArea = New System.Windows.Forms.TextBox()
        Me.chkAnalysisEOMForce = New System.Windows.Forms.CheckBox()
        Me.chkAnalysisEOMSearch = New System.Windows.Forms.CheckBox()
        Me.chkAnalysisSOMForce = New System.Windows.Forms.CheckBox()
        Me.chkAnalysisSOMSearch = New System.Windows.Forms.CheckBox()
        Me.txtBPResultsFBPTemp = New System.Windows.Forms.TextBox()
        Me.lblBPResultsFBP = New System.Windows.Forms.Label()
        Me.txtBPResultsIBPTemp = New System.Windows.Forms.TextBox()
        Me.lblBPResultsIBP = New System.Windows.Forms.Label()
        Me.txtBPResultsCorrectedArea = New System.Windows.Forms.TextBox()
        Me.txtBPResultsUncorrectedArea = New System.Windows.Forms.TextBox()
        Me.txtBPResultsBaselineZero = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.btnShowBPCurveToggle = New System.Windows.Forms.Button()
        Me.splitESTDSettings = New System.Windows.Forms.SplitContainer()
        Me.btnESTDReloadSavedSettings = New System.Windows.Forms.Button()
        Me.btnESTDApplyChanges = New System.Windows.Forms.Button()
        Me.grpESTDSettings = New System.Windows.Forms.GroupBox()
        Me.txtESTDStartSearchTime = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.btnESTDClearFile = New System.Windows.Forms.Button()
        Me.btnESTDSelectFile = New System.Windows.Forms.Button()
        Me.txtESTDFile = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtESTDSolventWeight = New System.Windows.Forms.TextBox()
        Me.txtESTDSampleWeight = New System.Windows.Forms.TextBox()
        Me.txtESTDResponseFactor = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.chkESTDAutoCalculateAndReplaceRF = New System.Windows.Forms.CheckBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtESTDCalculateBPDistributionToTemperature = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.grpESTDMaterialBalance = New System.Windows.Forms.GroupBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txtESTDForceMatBalGreaterThanPercent = New System.Windows.Forms.TextBox()
        Me.chkESTDForceTo100IfMatBalGreaterThan = New System.Windows.Forms.CheckBox()
        Me.rdoESTDForceMatBalTo100 = New System.Windows.Forms.RadioButton()
        Me.rdoESTDUseCalculatedMatBal = New System.Windows.Forms.RadioButton()
        Me.txtESTDEndOfMaterial = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txtESTDStartOfMaterial = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtESTDTotalArea = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.chkESTDLockEOM = New System.Windows.Forms.CheckBox()
        Me.chkESTDLockSOM = New System.Windows.Forms.CheckBox()
        Me.tabResultsAndWarnings = New System.Windows.Forms.TabControl()
        Me.TabResults = New System.Windows.Forms.TabPage()
        Me.chkBPReultsTempToggle = New System.Windows.Forms.CheckBox()
        Me.lstBPResultsList = New System.Windows.Forms.ListView()
        Me.PctOff = New System.Windows.Forms.ColumnHeader()
        Me.Temperature = New System.Windows.Forms.ColumnHeader()
        Me.TabWarnings = New System.Windows.Forms.TabPage()
        Me.lstResultsWarnings = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.txtBPResultsPctResidue = New System.Windows.Forms.TextBox()
        Me.txtBPResultsPctRecovery = New System.Windows.Forms.TextBox()
        Me.cboESTDCalibrants = New System.Windows.Forms.ComboBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txtESTDSetTempAtRT = New System.Windows.Forms.TextBox()
        Me.splitRGO = New System.Windows.Forms.SplitContainer()
        Me.btnRGOReloadSavedSettings = New System.Windows.Forms.Button()
        Me.btnRGOApplyChanges = New System.Windows.Forms.Button()
        Me.RgoCombo = New System.Windows.Forms.ComboBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.lstRGOResults = New System.Windows.Forms.ListView()
        Me.PercentOff = New System.Windows.Forms.ColumnHeader()
        Me.AverageTemp = New System.Windows.Forms.ColumnHeader()
        Me.ValidWindow = New System.Windows.Forms.ColumnHeader()
        Me.AnalysisTemp = New System.Windows.Forms.ColumnHeader()
        Me.Variance = New System.Windows.Forms.ColumnHeader()
        Me.PassFail = New System.Windows.Forms.ColumnHeader()
        Me.btnRGOQCReport = New System.Windows.Forms.Button()
        Me.txtRGOScore = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.txtRGOSampleFilePath = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.btnShowTrueZeroToggle = New System.Windows.Forms.Button()
        Me.splitQuenchRanges = New System.Windows.Forms.SplitContainer()
        Me.btnQuenchReloadSavedSettings = New System.Windows.Forms.Button()
        Me.btnQuenchApplyChanges = New System.Windows.Forms.Button()
        Me.chkQuenchAuto = New System.Windows.Forms.CheckBox()
        Me.grpQuenchAutomatic = New System.Windows.Forms.GroupBox()
        Me.btnQuenchAutoClearAll = New System.Windows.Forms.Button()
        Me.txtQuenchAutoThreshold = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.txtQuenchAutoFactor = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.txtQuenchAutoEndTime = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.txtQuenchAutoStartTime = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.grpQuenchRanges = New System.Windows.Forms.GroupBox()
        Me.txtQuenchFactor = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.lstQuenchList = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.chkQuenchAddRangeWithMouse = New System.Windows.Forms.CheckBox()
        Me.btnQuenchRangeClearAll = New System.Windows.Forms.Button()
        Me.btnQuenchRangeRemoveSelected = New System.Windows.Forms.Button()
        Me.btnQuenchRangeAddToList = New System.Windows.Forms.Button()
        Me.txtQuenchEndTime = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtQuenchStartTime = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.chkCalibrationAutoHighlightCalPeakOnMouseHover = New System.Windows.Forms.CheckBox()
        Me.btnESTDRecalcRF = New System.Windows.Forms.Button()
        Me.gridCutPointsTable = New System.Windows.Forms.DataGridView()
        Me.btnCutPointsClearAll = New System.Windows.Forms.Button()
        Me.lblCutPointsTableStatus = New System.Windows.Forms.Label()
        Me.chkCutPointsShowCutsInsideOtherCuts = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Number = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeAtStartTemp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeAtEndTemp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WeightPercent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtCutPointsTempUnits = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtBPResultsTotalRecovery = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.btnCutPointsImportFromFile = New System.Windows.Forms.Button()
        Me.btnCutPointsExportToFile = New System.Windows.Forms.Button()
        Me.btnCalibrationResetComponents = New System.Windows.Forms.Button()
        Me.btnCalibrationOpenSecondRTMix = New System.Windows.Forms.Button()
        Me.btnCalibrationRemoveComponents = New System.Windows.Forms.Button()
        Me.btnCalibrationAddComponents = New System.Windows.Forms.Button()
        Me.btnCalibrationSelectNewRTMixFile = New System.Windows.Forms.Button()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.lblCalibrationLastCalUpdate = New System.Windows.Forms.Label()
        Me.grpESTDFinalElutionTemperature = New System.Windows.Forms.GroupBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.txtFileInfoProcFileModified = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFileInfoBlankFileModified = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtFileInfoCalibrantFileModified = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtFileInfoSampleFileModified = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.btnShowReport = New System.Windows.Forms.Button()
        Me.txtBPResultsTempUnits = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.txtBPResultsExtrapolatedWarning = New System.Windows.Forms.Label()
        Me.btnCreateOutputFiles = New System.Windows.Forms.Button()
        Me.MenuUserApplicationsGlobalLevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUserApplicationsProcedureLevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrintReport = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnCalibrationAssignTheoretical7096 = New System.Windows.Forms.Button()
        Me.btnCalibrationAssignExperimental7096 = New System.Windows.Forms.Button()
        Me.MenuCorrelationsEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuReferenceGasOilEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuComponentLibraryEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSampleTypesEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblAnalysisSampleType = New System.Windows.Forms.Label()
        Me.btnAnalysisSampleTypeTemperaturesToggle = New System.Windows.Forms.Button()
        Me.lblAnalysisInfo = New System.Windows.Forms.Label()
        Me.MenuNOACKFactorCalculator = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuEditSampleAndSolventWeights = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuExtractBlankFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuExtractRTMixFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuExtractESTDFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuExtractSampleFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBlankQCReport = New System.Windows.Forms.Button()
        Me.chkCalibrationAutoReplaceRTMixFile = New System.Windows.Forms.CheckBox()
        Me.btnCalibrationShowReport = New System.Windows.Forms.Button()
        Me.MenuProcedureConfigFileEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuApplicationOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuFileViewer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSaveSDF = New System.Windows.Forms.Button()
        Me.MenuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuHelpUserManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCalibrationQC = New System.Windows.Forms.Button()
        Me.grpIBPandFBPDefinitions = New System.Windows.Forms.GroupBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtAnalysisIBPDefinition = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.txtAnalysisFBPDefinition = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.lblSDFOpened = New System.Windows.Forms.Label()
        Me.lblStartUpHint = New System.Windows.Forms.Label()
        Me.btnSetEOMatFET = New System.Windows.Forms.Button()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.txtBPResultsSolventWeight = New System.Windows.Forms.TextBox()
        Me.txtBPResultsSampleWeight = New System.Windows.Forms.TextBox()
        Me.btnOverlayRTMixToggle = New System.Windows.Forms.Button()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.MenuRecentSDFFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAppearance = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblCalibrationClearComponentShortCut = New System.Windows.Forms.Label()
        Me.lblCalibrationAssignComponentShortCut = New System.Windows.Forms.Label()
        Me.lblCalibrationAssignPeaksForwardShortCut = New System.Windows.Forms.Label()
        Me.lblCalibrationSetAreaShortCut = New System.Windows.Forms.Label()
        Me.lblCalibrationClearPeaksForwardShortCut = New System.Windows.Forms.Label()
        Me.lblCalibrationSelectNextCalPeakComponentShortCut = New System.Windows.Forms.Label()
        Me.lblCalibrationSelectPreviousCalPeakComponentShortCut = New System.Windows.Forms.Label()
        Me.txtBPResultsSampleHertz = New System.Windows.Forms.TextBox()
        Me.Peak_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Window = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Weight = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Volume = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Density = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Area = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Signal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Peak_Height = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Peak_Width = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RT_at_Max_Signal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsAssigned = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblBPResultsTempToggleInfo = New System.Windows.Forms.Label()
        Me.MenuHelpLogs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuErrorLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuMessageLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuTraceLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAutomationLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCutPointsByCarbonNumberEditor = New System.Windows.Forms.Button()
        Me.btnCalibrationImportCalFromProc = New System.Windows.Forms.Button()
        Me.MenuRecentPDFFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRecentPDFFilesSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuRecentOutputFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRecentOutputFilesSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuChangeLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnESTDViewReferenceReport = New System.Windows.Forms.Button()
        Me.grpCalibrationShortCutKeys = New System.Windows.Forms.GroupBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.BpFColumnProperty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BpCColumnProperty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RetentionTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RfValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RmrValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MolecularWeight = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SuspendLayout()
        Me.ContextMenuCalibrationChart.Name = "ContextMenuCalibrationChart"
        Me.ContextMenuCalibrationChart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectComponent, Me.ClearSelectedPeakID, Me.ClearAllPeakIDsFromThisPeakToTheLastPeak, Me.IgnorePeakAreasLessThanThisPeak, Me.AutoIDPeaksForwardFromThisPeakToLastPeak})
        Me.SelectComponent.Name = "SelectComponent"
        Me.ClearSelectedPeakID.Name = "ClearSelectedPeakID"
        Me.ClearAllPeakIDsFromThisPeakToTheLastPeak.Name = "ClearAllPeakIDsFromThisPeakToTheLastPeak"
        Me.IgnorePeakAreasLessThanThisPeak.Name = "IgnorePeakAreasLessThanThisPeak"
        Me.AutoIDPeaksForwardFromThisPeakToLastPeak.Name = "AutoIDPeaksForwardFromThisPeakToLastPeak"
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.ToolsMenu, Me.HelpMenu})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuNewProcedureFile, Me.MenuOpenProcedureFile, Me.MenuCloseCurrentProcedure, Me.MenuSaveCurrentProcedure, Me.MenuSaveCurrentProcedureAs, Me.MenuRecentProcedureFiles, Me.MenuProcedureSeparator, Me.MenuOpenSampleFile, Me.MenuCloseCurrentSample, Me.MenuRecentSampleFiles, Me.MenuSampleSeparator, Me.MenuSaveResultsToSDFFile, Me.MenuOpenSDFFile, Me.MenuRecentSDFFiles, Me.MenuSDFSeparator, Me.MenuPrintAnalysisReport, Me.MenuShowAnalysisReport, Me.MenuSaveAnalysisReportToPDF, Me.MenuRecentPDFFiles, Me.MenuRecentPDFFilesSeparator, Me.MenuRecentOutputFiles, Me.MenuRecentOutputFilesSeparator, Me.MenuReportSeparator, Me.MenuExit})
        Me.EditMenu.Name = "EditMenu"
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEditSampleAndSolventWeights, Me.ToolStripMenuItem4, Me.MenuExtractBlankFile, Me.MenuExtractRTMixFile, Me.MenuExtractESTDFile, Me.MenuExtractSampleFile})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuHelpUserManual, Me.MenuHelpLogs, Me.MenuChangeLog, Me.MenuHelpAbout})
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOptions, Me.MenuApplicationOptions, Me.MenuAppearance, Me.ToolStripSeparator1, Me.MenuUserApplications, Me.ToolStripMenuItem2, Me.MenuCorrelationsEditor, Me.MenuReferenceGasOilEditor, Me.MenuComponentLibraryEditor, Me.MenuSampleTypesEditor, Me.MenuNOACKFactorCalculator, Me.ToolStripMenuItem3, Me.MenuProcedureConfigFileEditor, Me.ToolStripSeparator2, Me.MenuFileViewer, Me.ToolStripMenuItem1})
        Me.MenuUserApplications.Name = "MenuUserApplications"
        Me.MenuUserApplications.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuUserApplicationsGlobalLevel, Me.MenuUserApplicationsProcedureLevel})
        Me.splitMain.Name = "splitMain"
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnChartUnzoomed.Name = "btnChartUnzoomed"
        Me.tabDashboard.Name = "tabDashboard"
        Me.tabDashboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgeBlankSettings.Name = "pgeBlankSettings"
        Me.pgeAnalysisSettings.Name = "pgeAnalysisSettings"
        Me.splitAnalysisSettings.Name = "splitAnalysisSettings"
        Me.splitAnalysisSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitAnalysisSettings.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.btnAnalysisLoadRecommendedSettings.Name = "btnAnalysisLoadRecommendedSettings"
        Me.txtAnalysisProcedureLastModifiedDate.Name = "txtAnalysisProcedureLastModifiedDate"
        Me.Label11.Name = "Label11"
        Me.txtAnalysisProcedureCreationDate.Name = "txtAnalysisProcedureCreationDate"
        Me.btnAnalysisReloadSavedSettings.Name = "btnAnalysisReloadSavedSettings"
        Me.Label10.Name = "Label10"
        Me.txtAnalysisOperator.Name = "txtAnalysisOperator"
        Me.Label9.Name = "Label9"
        Me.txtAnalysisProcedureDescription.Name = "txtAnalysisProcedureDescription"
        Me.Label7.Name = "Label7"
        Me.txtAnalysisProcedureName.Name = "txtAnalysisProcedureName"
        Me.Label4.Name = "Label4"
        Me.btnAnalysisApplyChanges.Name = "btnAnalysisApplyChanges"
        Me.chkAnalysisSaveExpectedIBPandFBP.Name = "chkAnalysisSaveExpectedIBPandFBP"
        Me.grpBaselineEndSlopeModel.Name = "grpBaselineEndSlopeModel"
        Me.btnAnalysisBaselineEndClear.Name = "btnAnalysisBaselineEndClear"
        Me.btnAnalysisBaselineEndClear.Location = New System.Drawing.Point(6, 6)
        Me.btnAnalysisBaselineEndClear.Size = New System.Drawing.Size(110, 23)
        Me.txtAnalysisBaselineFBPWindow.Name = "txtAnalysisBaselineFBPWindow"
        Me.txtAnalysisBaselineFBPWindow.Location = New System.Drawing.Point(6, 33)
        Me.txtAnalysisBaselineFBPWindow.Size = New System.Drawing.Size(120, 20)
        Me.Label21.Name = "Label21"
        Me.Label21.Location = New System.Drawing.Point(6, 57)
        Me.Label21.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisBaselineExpectedFBP.Name = "txtAnalysisBaselineExpectedFBP"
        Me.txtAnalysisBaselineExpectedFBP.Location = New System.Drawing.Point(6, 78)
        Me.txtAnalysisBaselineExpectedFBP.Size = New System.Drawing.Size(120, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Location = New System.Drawing.Point(6, 102)
        Me.Label22.Size = New System.Drawing.Size(150, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Location = New System.Drawing.Point(6, 123)
        Me.Label23.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisSlopeEndPercent.Name = "txtAnalysisSlopeEndPercent"
        Me.txtAnalysisSlopeEndPercent.Location = New System.Drawing.Point(6, 144)
        Me.txtAnalysisSlopeEndPercent.Size = New System.Drawing.Size(120, 20)
        Me.rdoAnalysisBaselineUserDefinedSlopeEnd.Name = "rdoAnalysisBaselineUserDefinedSlopeEnd"
        Me.rdoAnalysisBaselineUserDefinedSlopeEnd.Location = New System.Drawing.Point(6, 168)
        Me.rdoAnalysisBaselineUserDefinedSlopeEnd.Size = New System.Drawing.Size(220, 17)
        Me.rdoAnalysisBaselineASTMSlopeEnd.Name = "rdoAnalysisBaselineASTMSlopeEnd"
        Me.rdoAnalysisBaselineASTMSlopeEnd.Location = New System.Drawing.Point(6, 189)
        Me.rdoAnalysisBaselineASTMSlopeEnd.Size = New System.Drawing.Size(220, 17)
        Me.grpBaselineStartSlopeModel.Name = "grpBaselineStartSlopeModel"
        Me.btnAnalysisBaselineStartClear.Name = "btnAnalysisBaselineStartClear"
        Me.btnAnalysisBaselineStartClear.Location = New System.Drawing.Point(6, 6)
        Me.btnAnalysisBaselineStartClear.Size = New System.Drawing.Size(110, 23)
        Me.txtAnalysisBaselineIBPWindow.Name = "txtAnalysisBaselineIBPWindow"
        Me.txtAnalysisBaselineIBPWindow.Location = New System.Drawing.Point(6, 33)
        Me.txtAnalysisBaselineIBPWindow.Size = New System.Drawing.Size(120, 20)
        Me.Label18.Name = "Label18"
        Me.Label18.Location = New System.Drawing.Point(6, 57)
        Me.Label18.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisBaselineExpectedIBP.Name = "txtAnalysisBaselineExpectedIBP"
        Me.txtAnalysisBaselineExpectedIBP.Location = New System.Drawing.Point(6, 78)
        Me.txtAnalysisBaselineExpectedIBP.Size = New System.Drawing.Size(120, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.Location = New System.Drawing.Point(6, 102)
        Me.Label19.Size = New System.Drawing.Size(150, 17)
        Me.Label20.Name = "Label20"
        Me.Label20.Location = New System.Drawing.Point(6, 123)
        Me.Label20.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisSlopeStartPercent.Name = "txtAnalysisSlopeStartPercent"
        Me.txtAnalysisSlopeStartPercent.Location = New System.Drawing.Point(6, 144)
        Me.txtAnalysisSlopeStartPercent.Size = New System.Drawing.Size(120, 20)
        Me.rdoAnalysisBaselineUserDefinedSlopeStart.Name = "rdoAnalysisBaselineUserDefinedSlopeStart"
        Me.rdoAnalysisBaselineUserDefinedSlopeStart.Location = New System.Drawing.Point(6, 168)
        Me.rdoAnalysisBaselineUserDefinedSlopeStart.Size = New System.Drawing.Size(220, 17)
        Me.rdoAnalysisBaselineASTMSlopeStart.Name = "rdoAnalysisBaselineASTMSlopeStart"
        Me.rdoAnalysisBaselineASTMSlopeStart.Location = New System.Drawing.Point(6, 189)
        Me.rdoAnalysisBaselineASTMSlopeStart.Size = New System.Drawing.Size(220, 17)
        Me.grpMaterialEnd.Name = "grpMaterialEnd"
        Me.cboAnalysisEOMForceUnits.Name = "cboAnalysisEOMForceUnits"
        Me.cboAnalysisEOMForceUnits.Location = New System.Drawing.Point(6, 6)
        Me.cboAnalysisEOMForceUnits.Size = New System.Drawing.Size(150, 21)
        Me.txtAnalysisEOMForceValue.Name = "txtAnalysisEOMForceValue"
        Me.txtAnalysisEOMForceValue.Location = New System.Drawing.Point(6, 31)
        Me.txtAnalysisEOMForceValue.Size = New System.Drawing.Size(120, 20)
        Me.cboAnalysisEOMRestrictUnits.Name = "cboAnalysisEOMRestrictUnits"
        Me.cboAnalysisEOMRestrictUnits.Location = New System.Drawing.Point(6, 55)
        Me.cboAnalysisEOMRestrictUnits.Size = New System.Drawing.Size(150, 21)
        Me.txtAnalysisEOMRestrictValue.Name = "txtAnalysisEOMRestrictValue"
        Me.txtAnalysisEOMRestrictValue.Location = New System.Drawing.Point(6, 80)
        Me.txtAnalysisEOMRestrictValue.Size = New System.Drawing.Size(120, 20)
        Me.grpMaterialStart.Name = "grpMaterialStart"
        Me.cboAnalysisSOMForceUnits.Name = "cboAnalysisSOMForceUnits"
        Me.cboAnalysisSOMForceUnits.Location = New System.Drawing.Point(6, 6)
        Me.cboAnalysisSOMForceUnits.Size = New System.Drawing.Size(150, 21)
        Me.txtAnalysisSOMForceValue.Name = "txtAnalysisSOMForceValue"
        Me.txtAnalysisSOMForceValue.Location = New System.Drawing.Point(6, 31)
        Me.txtAnalysisSOMForceValue.Size = New System.Drawing.Size(120, 20)
        Me.cboAnalysisSOMRestrictUnits.Name = "cboAnalysisSOMRestrictUnits"
        Me.cboAnalysisSOMRestrictUnits.Location = New System.Drawing.Point(6, 55)
        Me.cboAnalysisSOMRestrictUnits.Size = New System.Drawing.Size(150, 21)
        Me.txtAnalysisSOMRestrictValue.Name = "txtAnalysisSOMRestrictValue"
        Me.txtAnalysisSOMRestrictValue.Location = New System.Drawing.Point(6, 80)
        Me.txtAnalysisSOMRestrictValue.Size = New System.Drawing.Size(120, 20)
        Me.grpMaterialSearchOptions.Name = "grpMaterialSearchOptions"
        Me.rdoAnalysisUseSlopeModels.Name = "rdoAnalysisUseSlopeModels"
        Me.rdoAnalysisUseSlopeModels.Location = New System.Drawing.Point(6, 6)
        Me.rdoAnalysisUseSlopeModels.Size = New System.Drawing.Size(220, 17)
        Me.rdoAnalysisUsePeakAreas.Name = "rdoAnalysisUsePeakAreas"
        Me.rdoAnalysisUsePeakAreas.Location = New System.Drawing.Point(6, 27)
        Me.rdoAnalysisUsePeakAreas.Size = New System.Drawing.Size(220, 17)
        Me.grpSampleOffset.Name = "grpSampleOffset"
        Me.Label13.Name = "Label13"
        Me.Label13.Location = New System.Drawing.Point(6, 6)
        Me.Label13.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisMaxPercentDiffFromBlank.Name = "txtAnalysisMaxPercentDiffFromBlank"
        Me.txtAnalysisMaxPercentDiffFromBlank.Location = New System.Drawing.Point(6, 27)
        Me.txtAnalysisMaxPercentDiffFromBlank.Size = New System.Drawing.Size(120, 20)
        Me.Label14.Name = "Label14"
        Me.Label14.Location = New System.Drawing.Point(6, 51)
        Me.Label14.Size = New System.Drawing.Size(150, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Location = New System.Drawing.Point(6, 72)
        Me.Label15.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisCompareLastNumberOfSlices.Name = "txtAnalysisCompareLastNumberOfSlices"
        Me.txtAnalysisCompareLastNumberOfSlices.Location = New System.Drawing.Point(6, 93)
        Me.txtAnalysisCompareLastNumberOfSlices.Size = New System.Drawing.Size(120, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Location = New System.Drawing.Point(6, 117)
        Me.Label16.Size = New System.Drawing.Size(150, 17)
        Me.chkAnalysisCalculateBaslineZeroAndSubtract.Name = "chkAnalysisCalculateBaslineZeroAndSubtract"
        Me.chkAnalysisCalculateBaslineZeroAndSubtract.Location = New System.Drawing.Point(6, 138)
        Me.chkAnalysisCalculateBaslineZeroAndSubtract.Size = New System.Drawing.Size(220, 17)
        Me.cboAnalysisMethods.Name = "cboAnalysisMethods"
        Me.cboAnalysisMethods.Location = New System.Drawing.Point(6, 159)
        Me.cboAnalysisMethods.Size = New System.Drawing.Size(150, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Location = New System.Drawing.Point(6, 184)
        Me.Label12.Size = New System.Drawing.Size(150, 17)
        Me.pgeCalibrationSettings.Name = "pgeCalibrationSettings"
        Me.pgeRGOInfo.Name = "pgeRGOInfo"
        Me.pgeExclusions.Name = "pgeExclusions"
        Me.pgeCutPoints.Name = "pgeCutPoints"
        Me.pgeESTDSettings.Name = "pgeESTDSettings"
        Me.pgeQuenchRanges.Name = "pgeQuenchRanges"
        Me.pgeBoilingPointDistribution.Name = "pgeBoilingPointDistribution"
        Me.Label8.Name = "Label8"
        Me.grpTemperatureSettings.Name = "grpTemperatureSettings"
        Me.rdoAnalysisFahrenheit.Name = "rdoAnalysisFahrenheit"
        Me.rdoAnalysisFahrenheit.Location = New System.Drawing.Point(6, 6)
        Me.rdoAnalysisFahrenheit.Size = New System.Drawing.Size(220, 17)
        Me.rdoAnalysisCelcius.Name = "rdoAnalysisCelcius"
        Me.rdoAnalysisCelcius.Location = New System.Drawing.Point(6, 27)
        Me.rdoAnalysisCelcius.Size = New System.Drawing.Size(220, 17)
        Me.splitCalibrationSettings.Name = "splitCalibrationSettings"
        Me.splitCalibrationSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitCalibrationSettings.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.grpCalibrationTable.Name = "grpCalibrationTable"
        Me.gridCalibrationTable.Name = "gridCalibrationTable"
        Me.gridCalibrationTable.Location = New System.Drawing.Point(6, 6)
        Me.gridCalibrationTable.Size = New System.Drawing.Size(480, 180)
        ' In ColumnKind's order (Name 0 to IsFixed 16), by which the code indexes the cells.
        Me.gridCalibrationTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Peak_Name, Me.BpFColumnProperty, Me.BpCColumnProperty, Me.RetentionTime, Me.Weight, Me.Volume, Me.RfValue, Me.RmrValue, Me.MolecularWeight, Me.Density, Me.Area, Me.Peak_Width, Me.Window, Me.Peak_Height, Me.Signal, Me.RT_at_Max_Signal, Me.IsAssigned})
        ' The cells ColumnKind names past IsFixed (B1 to Sigma_RT), then the five columns that
        ' ApplyViewState locks and unlocks by name.
        For kind As CalibrationCalculator.ColumnKind = CalibrationCalculator.ColumnKind.B1 To CalibrationCalculator.ColumnKind.Sigma_RT
            Me.gridCalibrationTable.Columns.Add(kind.ToString(), "")
        Next
        For Each columnName As String In New String() {"colCalibrationNewPositionLabel", "colCalibrationMaterial", "colCalibrationPeakALL", "colCalibrationAssignment", "colCalibrationCalStatus"}
            Me.gridCalibrationTable.Columns.Add(columnName, "")
        Next
        Me.pgeFileInfo.Name = "pgeFileInfo"
        Me.grpFileInfoProcedure.Name = "grpFileInfoProcedure"
        Me.grpFileInfoProcedure.Location = New System.Drawing.Point(6, 6)
        Me.grpFileInfoProcedure.Size = New System.Drawing.Size(166, 114)
        Me.txtFileInfoProcFilePath.Name = "txtFileInfoProcFilePath"
        Me.txtFileInfoProcFilePath.Location = New System.Drawing.Point(6, 6)
        Me.txtFileInfoProcFilePath.Size = New System.Drawing.Size(120, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(6, 30)
        Me.Label5.Size = New System.Drawing.Size(150, 17)
        Me.Chart1.Name = "Chart1"
        ' One chart area and two legends, as ChartStyles.ConfigureChartAreas indexes them.
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Default"
        Me.Chart1.Legends.Add(Legend1)
        Legend2.Name = "Legend2"
        Me.Chart1.Legends.Add(Legend2)
        Me.txtFileInfoProcFileCreated.Name = "txtFileInfoProcFileCreated"
        Me.txtFileInfoProcFileCreated.Location = New System.Drawing.Point(6, 51)
        Me.txtFileInfoProcFileCreated.Size = New System.Drawing.Size(120, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Location = New System.Drawing.Point(6, 75)
        Me.Label25.Size = New System.Drawing.Size(150, 17)
        Me.grpFileInfoSample.Name = "grpFileInfoSample"
        Me.grpFileInfoSample.Location = New System.Drawing.Point(6, 124)
        Me.grpFileInfoSample.Size = New System.Drawing.Size(166, 114)
        Me.txtFileInfoSampleFileCreated.Name = "txtFileInfoSampleFileCreated"
        Me.txtFileInfoSampleFileCreated.Location = New System.Drawing.Point(6, 6)
        Me.txtFileInfoSampleFileCreated.Size = New System.Drawing.Size(120, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Location = New System.Drawing.Point(6, 30)
        Me.Label26.Size = New System.Drawing.Size(150, 17)
        Me.txtFileInfoSampleFilePath.Name = "txtFileInfoSampleFilePath"
        Me.txtFileInfoSampleFilePath.Location = New System.Drawing.Point(6, 51)
        Me.txtFileInfoSampleFilePath.Size = New System.Drawing.Size(120, 20)
        Me.Label28.Name = "Label28"
        Me.Label28.Location = New System.Drawing.Point(6, 75)
        Me.Label28.Size = New System.Drawing.Size(150, 17)
        Me.grpFileInfoCalibrant.Name = "grpFileInfoCalibrant"
        Me.grpFileInfoCalibrant.Location = New System.Drawing.Point(6, 242)
        Me.grpFileInfoCalibrant.Size = New System.Drawing.Size(166, 114)
        Me.txtFileInfoCalibrantFileCreated.Name = "txtFileInfoCalibrantFileCreated"
        Me.txtFileInfoCalibrantFileCreated.Location = New System.Drawing.Point(6, 6)
        Me.txtFileInfoCalibrantFileCreated.Size = New System.Drawing.Size(120, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(6, 30)
        Me.Label1.Size = New System.Drawing.Size(150, 17)
        Me.txtFileInfoCalibrantFilePath.Name = "txtFileInfoCalibrantFilePath"
        Me.txtFileInfoCalibrantFilePath.Location = New System.Drawing.Point(6, 51)
        Me.txtFileInfoCalibrantFilePath.Size = New System.Drawing.Size(120, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(6, 75)
        Me.Label3.Size = New System.Drawing.Size(150, 17)
        Me.grpFileInfoBlank.Name = "grpFileInfoBlank"
        Me.grpFileInfoBlank.Location = New System.Drawing.Point(6, 360)
        Me.grpFileInfoBlank.Size = New System.Drawing.Size(166, 114)
        Me.txtFileInfoBlankFileCreated.Name = "txtFileInfoBlankFileCreated"
        Me.txtFileInfoBlankFileCreated.Location = New System.Drawing.Point(6, 6)
        Me.txtFileInfoBlankFileCreated.Size = New System.Drawing.Size(120, 20)
        Me.Label29.Name = "Label29"
        Me.Label29.Location = New System.Drawing.Point(6, 30)
        Me.Label29.Size = New System.Drawing.Size(150, 17)
        Me.txtFileInfoBlankFilePath.Name = "txtFileInfoBlankFilePath"
        Me.txtFileInfoBlankFilePath.Location = New System.Drawing.Point(6, 51)
        Me.txtFileInfoBlankFilePath.Size = New System.Drawing.Size(120, 20)
        Me.Label31.Name = "Label31"
        Me.Label31.Location = New System.Drawing.Point(6, 75)
        Me.Label31.Size = New System.Drawing.Size(150, 17)
        Me.MenuNewProcedureFile.Name = "MenuNewProcedureFile"
        Me.MenuOpenProcedureFile.Name = "MenuOpenProcedureFile"
        Me.MenuCloseCurrentProcedure.Name = "MenuCloseCurrentProcedure"
        Me.MenuSaveCurrentProcedure.Name = "MenuSaveCurrentProcedure"
        Me.MenuSaveCurrentProcedureAs.Name = "MenuSaveCurrentProcedureAs"
        Me.MenuRecentProcedureFiles.Name = "MenuRecentProcedureFiles"
        Me.MenuProcedureSeparator.Name = "MenuProcedureSeparator"
        Me.MenuCloseCurrentSample.Name = "MenuCloseCurrentSample"
        Me.MenuRecentSampleFiles.Name = "MenuRecentSampleFiles"
        Me.MenuSampleSeparator.Name = "MenuSampleSeparator"
        Me.MenuSaveResultsToSDFFile.Name = "MenuSaveResultsToSDFFile"
        Me.MenuOpenSDFFile.Name = "MenuOpenSDFFile"
        Me.MenuSDFSeparator.Name = "MenuSDFSeparator"
        Me.MenuPrintAnalysisReport.Name = "MenuPrintAnalysisReport"
        Me.MenuShowAnalysisReport.Name = "MenuShowAnalysisReport"
        Me.MenuSaveAnalysisReportToPDF.Name = "MenuSaveAnalysisReportToPDF"
        Me.MenuReportSeparator.Name = "MenuReportSeparator"
        Me.MenuExit.Name = "MenuExit"
        Me.MenuOpenSampleFile.Name = "MenuOpenSampleFile"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.Label32.Name = "Label32"
        Me.Label32.Location = New System.Drawing.Point(6, 190)
        Me.Label32.Size = New System.Drawing.Size(150, 17)
        Me.txtCalibrationAreaReject.Name = "txtCalibrationAreaReject"
        Me.txtCalibrationAreaReject.Location = New System.Drawing.Point(6, 211)
        Me.txtCalibrationAreaReject.Size = New System.Drawing.Size(120, 20)
        Me.btnCalibrationViewCurve.Name = "btnCalibrationViewCurve"
        Me.btnCalibrationViewCurve.Location = New System.Drawing.Point(6, 235)
        Me.btnCalibrationViewCurve.Size = New System.Drawing.Size(110, 23)
        Me.Label33.Name = "Label33"
        Me.Label33.Location = New System.Drawing.Point(6, 262)
        Me.Label33.Size = New System.Drawing.Size(150, 17)
        Me.cboCalibrationChartSelection.Name = "cboCalibrationChartSelection"
        Me.cboCalibrationChartSelection.Location = New System.Drawing.Point(6, 283)
        Me.cboCalibrationChartSelection.Size = New System.Drawing.Size(150, 21)
        Me.btnCalibrationSaveAsActiveRTMix.Name = "btnCalibrationSaveAsActiveRTMix"
        Me.btnCalibrationSaveAsActiveRTMix.Location = New System.Drawing.Point(6, 308)
        Me.btnCalibrationSaveAsActiveRTMix.Size = New System.Drawing.Size(110, 23)
        Me.btnPrintChart.Name = "btnPrintChart"
        Me.chkCalibrationOverlaySecondaryRTMix.Name = "chkCalibrationOverlaySecondaryRTMix"
        Me.chkCalibrationOverlayNewRTMix.Name = "chkCalibrationOverlayNewRTMix"
        Me.chkCalibrationOverlayActiveRTMix.Name = "chkCalibrationOverlayActiveRTMix"
        Me.MenuOptions.Name = "MenuOptions"
        Me.lblFeedback.Name = "lblFeedback"
        Me.btnShowChartLegend.Name = "btnShowChartLegend"
        Me.btnShowBlankToggle.Name = "btnShowBlankToggle"
        Me.btnShowUncorrectedSampleToggle.Name = "btnShowUncorrectedSampleToggle"
        Me.btnShowMaterialLinesToggle.Name = "btnShowMaterialLinesToggle"
        Me.btnCloseSample.Name = "btnCloseSample"
        Me.btnOpenSample.Name = "btnOpenSample"
        Me.SplitBlankSettings.Name = "SplitBlankSettings"
        Me.SplitBlankSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitBlankSettings.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.btnBlankReloadSavedSettings.Name = "btnBlankReloadSavedSettings"
        Me.btnBlankApplyChanges.Name = "btnBlankApplyChanges"
        Me.txtBlankFileName.Name = "txtBlankFileName"
        Me.btnBlankClearFile.Name = "btnBlankClearFile"
        Me.btnBlankSelectFile.Name = "btnBlankSelectFile"
        Me.Label34.Name = "Label34"
        Me.chkBlankAutoReplaceBlankFile.Name = "chkBlankAutoReplaceBlankFile"
        Me.chkBlankAutoCorrectBlankForBleedAtSampleEnd.Name = "chkBlankAutoCorrectBlankForBleedAtSampleEnd"
        Me.grpFoldersEditLocations.Name = "grpFoldersEditLocations"
        Me.txtBlankMaximumNumberOfPeaks.Name = "txtBlankMaximumNumberOfPeaks"
        Me.txtBlankMaximumNumberOfPeaks.Location = New System.Drawing.Point(6, 6)
        Me.txtBlankMaximumNumberOfPeaks.Size = New System.Drawing.Size(120, 20)
        Me.Label35.Name = "Label35"
        Me.Label35.Location = New System.Drawing.Point(6, 30)
        Me.Label35.Size = New System.Drawing.Size(150, 17)
        Me.chkBlankPrintQCReport.Name = "chkBlankPrintQCReport"
        Me.chkBlankPrintQCReport.Location = New System.Drawing.Point(6, 51)
        Me.chkBlankPrintQCReport.Size = New System.Drawing.Size(220, 17)
        Me.chkBlankAbortAutoReplaceBlank.Name = "chkBlankAbortAutoReplaceBlank"
        Me.chkBlankAbortAutoReplaceBlank.Location = New System.Drawing.Point(6, 72)
        Me.chkBlankAbortAutoReplaceBlank.Size = New System.Drawing.Size(220, 17)
        Me.Label37.Name = "Label37"
        Me.Label37.Location = New System.Drawing.Point(6, 93)
        Me.Label37.Size = New System.Drawing.Size(150, 17)
        Me.txtQCBlankTotalPeakAreaPassed.Name = "txtQCBlankTotalPeakAreaPassed"
        Me.txtQCBlankTotalPeakAreaPassed.Location = New System.Drawing.Point(6, 114)
        Me.txtQCBlankTotalPeakAreaPassed.Size = New System.Drawing.Size(120, 20)
        Me.txtQCBlankTotalNumberOfPeaksPassed.Name = "txtQCBlankTotalNumberOfPeaksPassed"
        Me.txtQCBlankTotalNumberOfPeaksPassed.Location = New System.Drawing.Point(6, 138)
        Me.txtQCBlankTotalNumberOfPeaksPassed.Size = New System.Drawing.Size(120, 20)
        Me.txtQCBlankActualPeakArea.Name = "txtQCBlankActualPeakArea"
        Me.txtQCBlankActualPeakArea.Location = New System.Drawing.Point(6, 162)
        Me.txtQCBlankActualPeakArea.Size = New System.Drawing.Size(120, 20)
        Me.txtQCBlankActualNumberOfPeaks.Name = "txtQCBlankActualNumberOfPeaks"
        Me.txtQCBlankActualNumberOfPeaks.Location = New System.Drawing.Point(6, 186)
        Me.txtQCBlankActualNumberOfPeaks.Size = New System.Drawing.Size(120, 20)
        Me.btnBlankSetMaxFromActuals.Name = "btnBlankSetMaxFromActuals"
        Me.btnBlankSetMaxFromActuals.Location = New System.Drawing.Point(6, 210)
        Me.btnBlankSetMaxFromActuals.Size = New System.Drawing.Size(110, 23)
        Me.txtBlankMaximumAllowedPeakArea.Name = "txtBlankMaximumAllowedPeakArea"
        Me.txtBlankMaximumAllowedPeakArea.Location = New System.Drawing.Point(6, 237)
        Me.txtBlankMaximumAllowedPeakArea.Size = New System.Drawing.Size(120, 20)
        Me.Label36.Name = "Label36"
        Me.Label36.Location = New System.Drawing.Point(6, 261)
        Me.Label36.Size = New System.Drawing.Size(150, 17)
        Me.chkBlankSubtractBlankFromSample.Name = "chkBlankSubtractBlankFromSample"
        Me.chkBlankSubtractBlankFromSample.Location = New System.Drawing.Point(6, 282)
        Me.chkBlankSubtractBlankFromSample.Size = New System.Drawing.Size(220, 17)
        Me.Label38.Name = "Label38"
        Me.Label38.Location = New System.Drawing.Point(6, 303)
        Me.Label38.Size = New System.Drawing.Size(150, 17)
        Me.btnShowGridLinesToggle.Name = "btnShowGridLinesToggle"
        Me.btnChartUnzoomAxisX.Name = "btnChartUnzoomAxisX"
        Me.btnChartUnzoomAxisY.Name = "btnChartUnzoomAxisY"
        Me.splitExclusions.Name = "splitExclusions"
        Me.splitExclusions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitExclusions.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.btnExclusionsReloadSavedSettings.Name = "btnExclusionsReloadSavedSettings"
        Me.btnExclusionsApplyChanges.Name = "btnExclusionsApplyChanges"
        Me.GroupBox1.Name = "GroupBox1"
        Me.chkExclusionAddRangeWithMouse.Name = "chkExclusionAddRangeWithMouse"
        Me.chkExclusionAddRangeWithMouse.Location = New System.Drawing.Point(6, 6)
        Me.chkExclusionAddRangeWithMouse.Size = New System.Drawing.Size(220, 17)
        Me.btnExclusionsClearAll.Name = "btnExclusionsClearAll"
        Me.btnExclusionsClearAll.Location = New System.Drawing.Point(6, 27)
        Me.btnExclusionsClearAll.Size = New System.Drawing.Size(110, 23)
        Me.btnExclusionsRemoveSelected.Name = "btnExclusionsRemoveSelected"
        Me.btnExclusionsRemoveSelected.Location = New System.Drawing.Point(6, 54)
        Me.btnExclusionsRemoveSelected.Size = New System.Drawing.Size(110, 23)
        Me.btnExclusionsAddToList.Name = "btnExclusionsAddToList"
        Me.btnExclusionsAddToList.Location = New System.Drawing.Point(6, 81)
        Me.btnExclusionsAddToList.Size = New System.Drawing.Size(110, 23)
        Me.txtExclusionsEndTime.Name = "txtExclusionsEndTime"
        Me.txtExclusionsEndTime.Location = New System.Drawing.Point(6, 108)
        Me.txtExclusionsEndTime.Size = New System.Drawing.Size(120, 20)
        Me.Label39.Name = "Label39"
        Me.Label39.Location = New System.Drawing.Point(6, 132)
        Me.Label39.Size = New System.Drawing.Size(150, 17)
        Me.txtExclusionsStartTime.Name = "txtExclusionsStartTime"
        Me.txtExclusionsStartTime.Location = New System.Drawing.Point(6, 153)
        Me.txtExclusionsStartTime.Size = New System.Drawing.Size(120, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Location = New System.Drawing.Point(6, 177)
        Me.Label17.Size = New System.Drawing.Size(150, 17)
        Me.splitCutPoints.Name = "splitCutPoints"
        Me.splitCutPoints.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitCutPoints.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.btnCutPointsReloadSavedSettings.Name = "btnCutPointsReloadSavedSettings"
        Me.btnCutPointsApplyChanges.Name = "btnCutPointsApplyChanges"
        Me.GroupBox2.Name = "GroupBox2"
        Me.lblCutPointsTotalPercent.Name = "lblCutPointsTotalPercent"
        Me.lblCutPointsTotalPercent.Location = New System.Drawing.Point(6, 6)
        Me.lblCutPointsTotalPercent.Size = New System.Drawing.Size(150, 17)
        Me.txtCutPointsTotalPercent.Name = "txtCutPointsTotalPercent"
        Me.txtCutPointsTotalPercent.Location = New System.Drawing.Point(6, 27)
        Me.txtCutPointsTotalPercent.Size = New System.Drawing.Size(120, 20)
        Me.btnCutPointsInsertRowAfter.Name = "btnCutPointsInsertRowAfter"
        Me.btnCutPointsInsertRowAfter.Location = New System.Drawing.Point(6, 51)
        Me.btnCutPointsInsertRowAfter.Size = New System.Drawing.Size(110, 23)
        Me.btnCutPointsInsertRowBefore.Name = "btnCutPointsInsertRowBefore"
        Me.btnCutPointsInsertRowBefore.Location = New System.Drawing.Point(6, 78)
        Me.btnCutPointsInsertRowBefore.Size = New System.Drawing.Size(110, 23)
        Me.btnCutPointsDeleteRows.Name = "btnCutPointsDeleteRows"
        Me.btnCutPointsDeleteRows.Location = New System.Drawing.Point(6, 105)
        Me.btnCutPointsDeleteRows.Size = New System.Drawing.Size(110, 23)
        Me.btnCutPointsAddRow.Name = "btnCutPointsAddRow"
        Me.btnCutPointsAddRow.Location = New System.Drawing.Point(6, 132)
        Me.btnCutPointsAddRow.Size = New System.Drawing.Size(110, 23)
        Me.txtCutPointsSize.Name = "txtCutPointsSize"
        Me.txtCutPointsSize.Location = New System.Drawing.Point(6, 159)
        Me.txtCutPointsSize.Size = New System.Drawing.Size(120, 20)
        Me.Label41.Name = "Label41"
        Me.Label41.Location = New System.Drawing.Point(6, 183)
        Me.Label41.Size = New System.Drawing.Size(150, 17)
        Me.chkCutPointsStartAtDegZero.Name = "chkCutPointsStartAtDegZero"
        Me.chkCutPointsStartAtDegZero.Location = New System.Drawing.Point(6, 204)
        Me.chkCutPointsStartAtDegZero.Size = New System.Drawing.Size(220, 17)
        Me.btnCutPointsGenerateCuts.Name = "btnCutPointsGenerateCuts"
        Me.btnCutPointsGenerateCuts.Location = New System.Drawing.Point(6, 225)
        Me.btnCutPointsGenerateCuts.Size = New System.Drawing.Size(110, 23)
        Me.txtCutPointsEndTemp.Name = "txtCutPointsEndTemp"
        Me.txtCutPointsEndTemp.Location = New System.Drawing.Point(6, 252)
        Me.txtCutPointsEndTemp.Size = New System.Drawing.Size(120, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(6, 276)
        Me.Label6.Size = New System.Drawing.Size(150, 17)
        Me.txtCutPointsStartTemp.Name = "txtCutPointsStartTemp"
        Me.txtCutPointsStartTemp.Location = New System.Drawing.Point(6, 297)
        Me.txtCutPointsStartTemp.Size = New System.Drawing.Size(120, 20)
        Me.Label40.Name = "Label40"
        Me.Label40.Location = New System.Drawing.Point(6, 321)
        Me.Label40.Size = New System.Drawing.Size(150, 17)
        Me.btnCloseProcedure.Name = "btnCloseProcedure"
        Me.btnOpenProcedure.Name = "btnOpenProcedure"
        Me.btnMakeDefaultProcedure.Name = "btnMakeDefaultProcedure"
        Me.lstExclusionsList.Name = "lstExclusionsList"
        Me.lstExclusionsList.View = System.Windows.Forms.View.Details
        Me.lstExclusionsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.IdColumn, Me.StartTime, Me.EndTime})
        Me.IdColumn.Name = "IdColumn"
        Me.StartTime.Name = "StartTime"
        Me.EndTime.Name = "EndTime"
        Me.btnSaveProcedure.Name = "btnSaveProcedure"
        Me.btnOpenSettings.Name = "btnOpenSettings"
        Me.btnCalculateSampleResults.Name = "btnCalculateSampleResults"
        Me.btnAnalysisResetEOM.Name = "btnAnalysisResetEOM"
        Me.btnAnalysisResetEOM.Location = New System.Drawing.Point(6, 48)
        Me.btnAnalysisResetEOM.Size = New System.Drawing.Size(110, 23)
        Me.btnAnalysisResetSOM.Name = "btnAnalysisResetSOM"
        Me.btnAnalysisResetSOM.Location = New System.Drawing.Point(6, 75)
        Me.btnAnalysisResetSOM.Size = New System.Drawing.Size(110, 23)
        Me.Label44.Name = "Label44"
        Me.Label44.Location = New System.Drawing.Point(6, 102)
        Me.Label44.Size = New System.Drawing.Size(150, 17)
        Me.TxtAnalysisMinValidSampleArea.Name = "TxtAnalysisMinValidSampleArea"
        Me.TxtAnalysisMinValidSampleArea.Location = New System.Drawing.Point(6, 123)
        Me.TxtAnalysisMinValidSampleArea.Size = New System.Drawing.Size(120, 20)
        Me.chkAnalysisEOMForce.Name = "chkAnalysisEOMForce"
        Me.chkAnalysisEOMForce.Location = New System.Drawing.Point(6, 147)
        Me.chkAnalysisEOMForce.Size = New System.Drawing.Size(220, 17)
        Me.chkAnalysisEOMSearch.Name = "chkAnalysisEOMSearch"
        Me.chkAnalysisEOMSearch.Location = New System.Drawing.Point(6, 168)
        Me.chkAnalysisEOMSearch.Size = New System.Drawing.Size(220, 17)
        Me.chkAnalysisSOMForce.Name = "chkAnalysisSOMForce"
        Me.chkAnalysisSOMForce.Location = New System.Drawing.Point(6, 189)
        Me.chkAnalysisSOMForce.Size = New System.Drawing.Size(220, 17)
        Me.chkAnalysisSOMSearch.Name = "chkAnalysisSOMSearch"
        Me.chkAnalysisSOMSearch.Location = New System.Drawing.Point(6, 210)
        Me.chkAnalysisSOMSearch.Size = New System.Drawing.Size(220, 17)
        Me.txtBPResultsFBPTemp.Name = "txtBPResultsFBPTemp"
        Me.txtBPResultsFBPTemp.Location = New System.Drawing.Point(6, 6)
        Me.txtBPResultsFBPTemp.Size = New System.Drawing.Size(120, 20)
        Me.lblBPResultsFBP.Name = "lblBPResultsFBP"
        Me.lblBPResultsFBP.Location = New System.Drawing.Point(6, 30)
        Me.lblBPResultsFBP.Size = New System.Drawing.Size(150, 17)
        Me.txtBPResultsIBPTemp.Name = "txtBPResultsIBPTemp"
        Me.txtBPResultsIBPTemp.Location = New System.Drawing.Point(6, 51)
        Me.txtBPResultsIBPTemp.Size = New System.Drawing.Size(120, 20)
        Me.lblBPResultsIBP.Name = "lblBPResultsIBP"
        Me.lblBPResultsIBP.Location = New System.Drawing.Point(6, 75)
        Me.lblBPResultsIBP.Size = New System.Drawing.Size(150, 17)
        Me.txtBPResultsCorrectedArea.Name = "txtBPResultsCorrectedArea"
        Me.txtBPResultsCorrectedArea.Location = New System.Drawing.Point(6, 96)
        Me.txtBPResultsCorrectedArea.Size = New System.Drawing.Size(120, 20)
        Me.txtBPResultsUncorrectedArea.Name = "txtBPResultsUncorrectedArea"
        Me.txtBPResultsUncorrectedArea.Location = New System.Drawing.Point(6, 120)
        Me.txtBPResultsUncorrectedArea.Size = New System.Drawing.Size(120, 20)
        Me.txtBPResultsBaselineZero.Name = "txtBPResultsBaselineZero"
        Me.txtBPResultsBaselineZero.Location = New System.Drawing.Point(6, 144)
        Me.txtBPResultsBaselineZero.Size = New System.Drawing.Size(120, 20)
        Me.Label48.Name = "Label48"
        Me.Label48.Location = New System.Drawing.Point(6, 168)
        Me.Label48.Size = New System.Drawing.Size(150, 17)
        Me.Label46.Name = "Label46"
        Me.Label46.Location = New System.Drawing.Point(6, 189)
        Me.Label46.Size = New System.Drawing.Size(150, 17)
        Me.Label45.Name = "Label45"
        Me.Label45.Location = New System.Drawing.Point(6, 210)
        Me.Label45.Size = New System.Drawing.Size(150, 17)
        Me.btnShowBPCurveToggle.Name = "btnShowBPCurveToggle"
        Me.splitESTDSettings.Name = "splitESTDSettings"
        Me.splitESTDSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitESTDSettings.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.btnESTDReloadSavedSettings.Name = "btnESTDReloadSavedSettings"
        Me.btnESTDApplyChanges.Name = "btnESTDApplyChanges"
        Me.grpESTDSettings.Name = "grpESTDSettings"
        Me.txtESTDStartSearchTime.Name = "txtESTDStartSearchTime"
        Me.txtESTDStartSearchTime.Location = New System.Drawing.Point(6, 6)
        Me.txtESTDStartSearchTime.Size = New System.Drawing.Size(120, 20)
        Me.Label55.Name = "Label55"
        Me.Label55.Location = New System.Drawing.Point(6, 30)
        Me.Label55.Size = New System.Drawing.Size(150, 17)
        Me.btnESTDClearFile.Name = "btnESTDClearFile"
        Me.btnESTDClearFile.Location = New System.Drawing.Point(6, 51)
        Me.btnESTDClearFile.Size = New System.Drawing.Size(110, 23)
        Me.btnESTDSelectFile.Name = "btnESTDSelectFile"
        Me.btnESTDSelectFile.Location = New System.Drawing.Point(6, 78)
        Me.btnESTDSelectFile.Size = New System.Drawing.Size(110, 23)
        Me.txtESTDFile.Name = "txtESTDFile"
        Me.txtESTDFile.Location = New System.Drawing.Point(6, 105)
        Me.txtESTDFile.Size = New System.Drawing.Size(120, 20)
        Me.Label53.Name = "Label53"
        Me.Label53.Location = New System.Drawing.Point(6, 129)
        Me.Label53.Size = New System.Drawing.Size(150, 17)
        Me.txtESTDSolventWeight.Name = "txtESTDSolventWeight"
        Me.txtESTDSolventWeight.Location = New System.Drawing.Point(6, 150)
        Me.txtESTDSolventWeight.Size = New System.Drawing.Size(120, 20)
        Me.txtESTDSampleWeight.Name = "txtESTDSampleWeight"
        Me.txtESTDSampleWeight.Location = New System.Drawing.Point(6, 174)
        Me.txtESTDSampleWeight.Size = New System.Drawing.Size(120, 20)
        Me.txtESTDResponseFactor.Name = "txtESTDResponseFactor"
        Me.txtESTDResponseFactor.Location = New System.Drawing.Point(6, 198)
        Me.txtESTDResponseFactor.Size = New System.Drawing.Size(120, 20)
        Me.Label51.Name = "Label51"
        Me.Label51.Location = New System.Drawing.Point(6, 222)
        Me.Label51.Size = New System.Drawing.Size(150, 17)
        Me.Label50.Name = "Label50"
        Me.Label50.Location = New System.Drawing.Point(6, 243)
        Me.Label50.Size = New System.Drawing.Size(150, 17)
        Me.Label49.Name = "Label49"
        Me.Label49.Location = New System.Drawing.Point(6, 264)
        Me.Label49.Size = New System.Drawing.Size(150, 17)
        Me.chkESTDAutoCalculateAndReplaceRF.Name = "chkESTDAutoCalculateAndReplaceRF"
        Me.chkESTDAutoCalculateAndReplaceRF.Location = New System.Drawing.Point(6, 285)
        Me.chkESTDAutoCalculateAndReplaceRF.Size = New System.Drawing.Size(220, 17)
        Me.Label58.Name = "Label58"
        Me.Label58.Location = New System.Drawing.Point(6, 306)
        Me.Label58.Size = New System.Drawing.Size(150, 17)
        Me.txtESTDCalculateBPDistributionToTemperature.Name = "txtESTDCalculateBPDistributionToTemperature"
        Me.txtESTDCalculateBPDistributionToTemperature.Location = New System.Drawing.Point(6, 327)
        Me.txtESTDCalculateBPDistributionToTemperature.Size = New System.Drawing.Size(120, 20)
        Me.Label57.Name = "Label57"
        Me.Label57.Location = New System.Drawing.Point(6, 351)
        Me.Label57.Size = New System.Drawing.Size(150, 17)
        Me.grpESTDMaterialBalance.Name = "grpESTDMaterialBalance"
        Me.Label56.Name = "Label56"
        Me.Label56.Location = New System.Drawing.Point(6, 6)
        Me.Label56.Size = New System.Drawing.Size(150, 17)
        Me.txtESTDForceMatBalGreaterThanPercent.Name = "txtESTDForceMatBalGreaterThanPercent"
        Me.txtESTDForceMatBalGreaterThanPercent.Location = New System.Drawing.Point(6, 27)
        Me.txtESTDForceMatBalGreaterThanPercent.Size = New System.Drawing.Size(120, 20)
        Me.chkESTDForceTo100IfMatBalGreaterThan.Name = "chkESTDForceTo100IfMatBalGreaterThan"
        Me.chkESTDForceTo100IfMatBalGreaterThan.Location = New System.Drawing.Point(6, 51)
        Me.chkESTDForceTo100IfMatBalGreaterThan.Size = New System.Drawing.Size(220, 17)
        Me.rdoESTDForceMatBalTo100.Name = "rdoESTDForceMatBalTo100"
        Me.rdoESTDForceMatBalTo100.Location = New System.Drawing.Point(6, 72)
        Me.rdoESTDForceMatBalTo100.Size = New System.Drawing.Size(220, 17)
        Me.rdoESTDUseCalculatedMatBal.Name = "rdoESTDUseCalculatedMatBal"
        Me.rdoESTDUseCalculatedMatBal.Location = New System.Drawing.Point(6, 93)
        Me.rdoESTDUseCalculatedMatBal.Size = New System.Drawing.Size(220, 17)
        Me.txtESTDEndOfMaterial.Name = "txtESTDEndOfMaterial"
        Me.txtESTDEndOfMaterial.Location = New System.Drawing.Point(6, 114)
        Me.txtESTDEndOfMaterial.Size = New System.Drawing.Size(120, 20)
        Me.Label61.Name = "Label61"
        Me.Label61.Location = New System.Drawing.Point(6, 138)
        Me.Label61.Size = New System.Drawing.Size(150, 17)
        Me.txtESTDStartOfMaterial.Name = "txtESTDStartOfMaterial"
        Me.txtESTDStartOfMaterial.Location = New System.Drawing.Point(6, 159)
        Me.txtESTDStartOfMaterial.Size = New System.Drawing.Size(120, 20)
        Me.Label60.Name = "Label60"
        Me.Label60.Location = New System.Drawing.Point(6, 183)
        Me.Label60.Size = New System.Drawing.Size(150, 17)
        Me.txtESTDTotalArea.Name = "txtESTDTotalArea"
        Me.txtESTDTotalArea.Location = New System.Drawing.Point(6, 204)
        Me.txtESTDTotalArea.Size = New System.Drawing.Size(120, 20)
        Me.Label59.Name = "Label59"
        Me.Label59.Location = New System.Drawing.Point(6, 228)
        Me.Label59.Size = New System.Drawing.Size(150, 17)
        Me.Label62.Name = "Label62"
        Me.Label62.Location = New System.Drawing.Point(6, 249)
        Me.Label62.Size = New System.Drawing.Size(150, 17)
        Me.chkESTDLockEOM.Name = "chkESTDLockEOM"
        Me.chkESTDLockEOM.Location = New System.Drawing.Point(6, 367)
        Me.chkESTDLockEOM.Size = New System.Drawing.Size(220, 17)
        Me.chkESTDLockSOM.Name = "chkESTDLockSOM"
        Me.chkESTDLockSOM.Location = New System.Drawing.Point(6, 388)
        Me.chkESTDLockSOM.Size = New System.Drawing.Size(220, 17)
        Me.tabResultsAndWarnings.Name = "tabResultsAndWarnings"
        Me.tabResultsAndWarnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabResults.Name = "TabResults"
        Me.chkBPReultsTempToggle.Name = "chkBPReultsTempToggle"
        Me.chkBPReultsTempToggle.Location = New System.Drawing.Point(6, 6)
        Me.chkBPReultsTempToggle.Size = New System.Drawing.Size(220, 17)
        Me.lstBPResultsList.Name = "lstBPResultsList"
        Me.lstBPResultsList.Location = New System.Drawing.Point(6, 27)
        Me.lstBPResultsList.Size = New System.Drawing.Size(360, 150)
        Me.lstBPResultsList.View = System.Windows.Forms.View.Details
        Me.lstBPResultsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PctOff, Me.Temperature})
        Me.PctOff.Name = "PctOff"
        Me.Temperature.Name = "Temperature"
        Me.TabWarnings.Name = "TabWarnings"
        Me.lstResultsWarnings.Name = "lstResultsWarnings"
        Me.lstResultsWarnings.Location = New System.Drawing.Point(6, 6)
        Me.lstResultsWarnings.Size = New System.Drawing.Size(360, 150)
        Me.lstResultsWarnings.View = System.Windows.Forms.View.Details
        Me.lstResultsWarnings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.ColumnHeader2.Name = "ColumnHeader2"
        Me.Label64.Name = "Label64"
        Me.Label64.Location = New System.Drawing.Point(6, 231)
        Me.Label64.Size = New System.Drawing.Size(150, 17)
        Me.Label63.Name = "Label63"
        Me.Label63.Location = New System.Drawing.Point(6, 252)
        Me.Label63.Size = New System.Drawing.Size(150, 17)
        Me.txtBPResultsPctResidue.Name = "txtBPResultsPctResidue"
        Me.txtBPResultsPctResidue.Location = New System.Drawing.Point(6, 273)
        Me.txtBPResultsPctResidue.Size = New System.Drawing.Size(120, 20)
        Me.txtBPResultsPctRecovery.Name = "txtBPResultsPctRecovery"
        Me.txtBPResultsPctRecovery.Location = New System.Drawing.Point(6, 297)
        Me.txtBPResultsPctRecovery.Size = New System.Drawing.Size(120, 20)
        Me.cboESTDCalibrants.Name = "cboESTDCalibrants"
        Me.cboESTDCalibrants.Location = New System.Drawing.Point(6, 270)
        Me.cboESTDCalibrants.Size = New System.Drawing.Size(150, 21)
        Me.Label65.Name = "Label65"
        Me.Label65.Location = New System.Drawing.Point(6, 295)
        Me.Label65.Size = New System.Drawing.Size(150, 17)
        Me.txtESTDSetTempAtRT.Name = "txtESTDSetTempAtRT"
        Me.txtESTDSetTempAtRT.Location = New System.Drawing.Point(6, 316)
        Me.txtESTDSetTempAtRT.Size = New System.Drawing.Size(120, 20)
        Me.splitRGO.Name = "splitRGO"
        Me.splitRGO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitRGO.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.btnRGOReloadSavedSettings.Name = "btnRGOReloadSavedSettings"
        Me.btnRGOApplyChanges.Name = "btnRGOApplyChanges"
        Me.RgoCombo.Name = "RgoCombo"
        Me.Label66.Name = "Label66"
        Me.lstRGOResults.Name = "lstRGOResults"
        Me.lstRGOResults.View = System.Windows.Forms.View.Details
        Me.lstRGOResults.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PercentOff, Me.AverageTemp, Me.ValidWindow, Me.AnalysisTemp, Me.Variance, Me.PassFail})
        Me.PercentOff.Name = "PercentOff"
        Me.AverageTemp.Name = "AverageTemp"
        Me.ValidWindow.Name = "ValidWindow"
        Me.AnalysisTemp.Name = "AnalysisTemp"
        Me.Variance.Name = "Variance"
        Me.PassFail.Name = "PassFail"
        Me.btnRGOQCReport.Name = "btnRGOQCReport"
        Me.txtRGOScore.Name = "txtRGOScore"
        Me.Label68.Name = "Label68"
        Me.txtRGOSampleFilePath.Name = "txtRGOSampleFilePath"
        Me.Label67.Name = "Label67"
        Me.btnShowTrueZeroToggle.Name = "btnShowTrueZeroToggle"
        Me.splitQuenchRanges.Name = "splitQuenchRanges"
        Me.splitQuenchRanges.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitQuenchRanges.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.btnQuenchReloadSavedSettings.Name = "btnQuenchReloadSavedSettings"
        Me.btnQuenchApplyChanges.Name = "btnQuenchApplyChanges"
        Me.chkQuenchAuto.Name = "chkQuenchAuto"
        Me.grpQuenchAutomatic.Name = "grpQuenchAutomatic"
        Me.btnQuenchAutoClearAll.Name = "btnQuenchAutoClearAll"
        Me.btnQuenchAutoClearAll.Location = New System.Drawing.Point(6, 6)
        Me.btnQuenchAutoClearAll.Size = New System.Drawing.Size(110, 23)
        Me.txtQuenchAutoThreshold.Name = "txtQuenchAutoThreshold"
        Me.txtQuenchAutoThreshold.Location = New System.Drawing.Point(6, 33)
        Me.txtQuenchAutoThreshold.Size = New System.Drawing.Size(120, 20)
        Me.Label74.Name = "Label74"
        Me.Label74.Location = New System.Drawing.Point(6, 57)
        Me.Label74.Size = New System.Drawing.Size(150, 17)
        Me.txtQuenchAutoFactor.Name = "txtQuenchAutoFactor"
        Me.txtQuenchAutoFactor.Location = New System.Drawing.Point(6, 78)
        Me.txtQuenchAutoFactor.Size = New System.Drawing.Size(120, 20)
        Me.Label71.Name = "Label71"
        Me.Label71.Location = New System.Drawing.Point(6, 102)
        Me.Label71.Size = New System.Drawing.Size(150, 17)
        Me.txtQuenchAutoEndTime.Name = "txtQuenchAutoEndTime"
        Me.txtQuenchAutoEndTime.Location = New System.Drawing.Point(6, 123)
        Me.txtQuenchAutoEndTime.Size = New System.Drawing.Size(120, 20)
        Me.Label72.Name = "Label72"
        Me.Label72.Location = New System.Drawing.Point(6, 147)
        Me.Label72.Size = New System.Drawing.Size(150, 17)
        Me.txtQuenchAutoStartTime.Name = "txtQuenchAutoStartTime"
        Me.txtQuenchAutoStartTime.Location = New System.Drawing.Point(6, 168)
        Me.txtQuenchAutoStartTime.Size = New System.Drawing.Size(120, 20)
        Me.Label73.Name = "Label73"
        Me.Label73.Location = New System.Drawing.Point(6, 192)
        Me.Label73.Size = New System.Drawing.Size(150, 17)
        Me.grpQuenchRanges.Name = "grpQuenchRanges"
        Me.txtQuenchFactor.Name = "txtQuenchFactor"
        Me.txtQuenchFactor.Location = New System.Drawing.Point(6, 6)
        Me.txtQuenchFactor.Size = New System.Drawing.Size(120, 20)
        Me.Label70.Name = "Label70"
        Me.Label70.Location = New System.Drawing.Point(6, 30)
        Me.Label70.Size = New System.Drawing.Size(150, 17)
        Me.lstQuenchList.Name = "lstQuenchList"
        Me.lstQuenchList.Location = New System.Drawing.Point(6, 51)
        Me.lstQuenchList.Size = New System.Drawing.Size(360, 150)
        Me.lstQuenchList.View = System.Windows.Forms.View.Details
        Me.lstQuenchList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.ColumnHeader3.Name = "ColumnHeader3"
        Me.ColumnHeader4.Name = "ColumnHeader4"
        Me.ColumnHeader5.Name = "ColumnHeader5"
        Me.ColumnHeader6.Name = "ColumnHeader6"
        Me.chkQuenchAddRangeWithMouse.Name = "chkQuenchAddRangeWithMouse"
        Me.chkQuenchAddRangeWithMouse.Location = New System.Drawing.Point(6, 205)
        Me.chkQuenchAddRangeWithMouse.Size = New System.Drawing.Size(220, 17)
        Me.btnQuenchRangeClearAll.Name = "btnQuenchRangeClearAll"
        Me.btnQuenchRangeClearAll.Location = New System.Drawing.Point(6, 226)
        Me.btnQuenchRangeClearAll.Size = New System.Drawing.Size(110, 23)
        Me.btnQuenchRangeRemoveSelected.Name = "btnQuenchRangeRemoveSelected"
        Me.btnQuenchRangeRemoveSelected.Location = New System.Drawing.Point(6, 253)
        Me.btnQuenchRangeRemoveSelected.Size = New System.Drawing.Size(110, 23)
        Me.btnQuenchRangeAddToList.Name = "btnQuenchRangeAddToList"
        Me.btnQuenchRangeAddToList.Location = New System.Drawing.Point(6, 280)
        Me.btnQuenchRangeAddToList.Size = New System.Drawing.Size(110, 23)
        Me.txtQuenchEndTime.Name = "txtQuenchEndTime"
        Me.txtQuenchEndTime.Location = New System.Drawing.Point(6, 307)
        Me.txtQuenchEndTime.Size = New System.Drawing.Size(120, 20)
        Me.Label54.Name = "Label54"
        Me.Label54.Location = New System.Drawing.Point(6, 331)
        Me.Label54.Size = New System.Drawing.Size(150, 17)
        Me.txtQuenchStartTime.Name = "txtQuenchStartTime"
        Me.txtQuenchStartTime.Location = New System.Drawing.Point(6, 352)
        Me.txtQuenchStartTime.Size = New System.Drawing.Size(120, 20)
        Me.Label69.Name = "Label69"
        Me.Label69.Location = New System.Drawing.Point(6, 376)
        Me.Label69.Size = New System.Drawing.Size(150, 17)
        Me.chkCalibrationAutoHighlightCalPeakOnMouseHover.Name = "chkCalibrationAutoHighlightCalPeakOnMouseHover"
        Me.btnESTDRecalcRF.Name = "btnESTDRecalcRF"
        Me.btnESTDRecalcRF.Location = New System.Drawing.Point(6, 340)
        Me.btnESTDRecalcRF.Size = New System.Drawing.Size(110, 23)
        Me.gridCutPointsTable.Name = "gridCutPointsTable"
        Me.gridCutPointsTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Number, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.TimeAtStartTemp, Me.TimeAtEndTemp, Me.WeightPercent})
        Me.btnCutPointsClearAll.Name = "btnCutPointsClearAll"
        Me.lblCutPointsTableStatus.Name = "lblCutPointsTableStatus"
        Me.chkCutPointsShowCutsInsideOtherCuts.Name = "chkCutPointsShowCutsInsideOtherCuts"
        Me.GroupBox3.Name = "GroupBox3"
        Me.Label79.Name = "Label79"
        Me.Label79.Location = New System.Drawing.Point(6, 6)
        Me.Label79.Size = New System.Drawing.Size(150, 17)
        Me.Label78.Name = "Label78"
        Me.Label78.Location = New System.Drawing.Point(6, 27)
        Me.Label78.Size = New System.Drawing.Size(150, 17)
        Me.Label77.Name = "Label77"
        Me.Label77.Location = New System.Drawing.Point(6, 48)
        Me.Label77.Size = New System.Drawing.Size(150, 17)
        Me.Label76.Name = "Label76"
        Me.Label76.Location = New System.Drawing.Point(6, 69)
        Me.Label76.Size = New System.Drawing.Size(150, 17)
        Me.Label75.Name = "Label75"
        Me.Label75.Location = New System.Drawing.Point(6, 90)
        Me.Label75.Size = New System.Drawing.Size(150, 17)
        Me.Number.Name = "Number"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.TimeAtStartTemp.Name = "TimeAtStartTemp"
        Me.TimeAtEndTemp.Name = "TimeAtEndTemp"
        Me.WeightPercent.Name = "WeightPercent"
        Me.txtCutPointsTempUnits.Name = "txtCutPointsTempUnits"
        Me.txtCutPointsTempUnits.Location = New System.Drawing.Point(6, 111)
        Me.txtCutPointsTempUnits.Size = New System.Drawing.Size(120, 20)
        Me.Label42.Name = "Label42"
        Me.Label42.Location = New System.Drawing.Point(6, 135)
        Me.Label42.Size = New System.Drawing.Size(150, 17)
        Me.txtBPResultsTotalRecovery.Name = "txtBPResultsTotalRecovery"
        Me.txtBPResultsTotalRecovery.Location = New System.Drawing.Point(6, 321)
        Me.txtBPResultsTotalRecovery.Size = New System.Drawing.Size(120, 20)
        Me.Label80.Name = "Label80"
        Me.Label80.Location = New System.Drawing.Point(6, 345)
        Me.Label80.Size = New System.Drawing.Size(150, 17)
        Me.btnCutPointsImportFromFile.Name = "btnCutPointsImportFromFile"
        Me.btnCutPointsExportToFile.Name = "btnCutPointsExportToFile"
        Me.btnCalibrationResetComponents.Name = "btnCalibrationResetComponents"
        Me.btnCalibrationOpenSecondRTMix.Name = "btnCalibrationOpenSecondRTMix"
        Me.btnCalibrationRemoveComponents.Name = "btnCalibrationRemoveComponents"
        Me.btnCalibrationAddComponents.Name = "btnCalibrationAddComponents"
        Me.btnCalibrationSelectNewRTMixFile.Name = "btnCalibrationSelectNewRTMixFile"
        Me.Label81.Name = "Label81"
        Me.lblCalibrationLastCalUpdate.Name = "lblCalibrationLastCalUpdate"
        Me.grpESTDFinalElutionTemperature.Name = "grpESTDFinalElutionTemperature"
        Me.Label82.Name = "Label82"
        Me.Label82.Location = New System.Drawing.Point(6, 6)
        Me.Label82.Size = New System.Drawing.Size(150, 17)
        Me.Label83.Name = "Label83"
        Me.Label83.Location = New System.Drawing.Point(6, 27)
        Me.Label83.Size = New System.Drawing.Size(150, 17)
        Me.txtFileInfoProcFileModified.Name = "txtFileInfoProcFileModified"
        Me.txtFileInfoProcFileModified.Location = New System.Drawing.Point(6, 478)
        Me.txtFileInfoProcFileModified.Size = New System.Drawing.Size(120, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(6, 502)
        Me.Label2.Size = New System.Drawing.Size(150, 17)
        Me.txtFileInfoBlankFileModified.Name = "txtFileInfoBlankFileModified"
        Me.txtFileInfoBlankFileModified.Location = New System.Drawing.Point(6, 523)
        Me.txtFileInfoBlankFileModified.Size = New System.Drawing.Size(120, 20)
        Me.Label24.Name = "Label24"
        Me.Label24.Location = New System.Drawing.Point(180, 6)
        Me.Label24.Size = New System.Drawing.Size(150, 17)
        Me.txtFileInfoCalibrantFileModified.Name = "txtFileInfoCalibrantFileModified"
        Me.txtFileInfoCalibrantFileModified.Location = New System.Drawing.Point(180, 27)
        Me.txtFileInfoCalibrantFileModified.Size = New System.Drawing.Size(120, 20)
        Me.Label27.Name = "Label27"
        Me.Label27.Location = New System.Drawing.Point(180, 51)
        Me.Label27.Size = New System.Drawing.Size(150, 17)
        Me.txtFileInfoSampleFileModified.Name = "txtFileInfoSampleFileModified"
        Me.txtFileInfoSampleFileModified.Location = New System.Drawing.Point(180, 72)
        Me.txtFileInfoSampleFileModified.Size = New System.Drawing.Size(120, 20)
        Me.Label30.Name = "Label30"
        Me.Label30.Location = New System.Drawing.Point(180, 96)
        Me.Label30.Size = New System.Drawing.Size(150, 17)
        Me.btnShowReport.Name = "btnShowReport"
        Me.txtBPResultsTempUnits.Name = "txtBPResultsTempUnits"
        Me.txtBPResultsTempUnits.Location = New System.Drawing.Point(6, 366)
        Me.txtBPResultsTempUnits.Size = New System.Drawing.Size(120, 20)
        Me.Label84.Name = "Label84"
        Me.Label84.Location = New System.Drawing.Point(6, 390)
        Me.Label84.Size = New System.Drawing.Size(150, 17)
        Me.txtBPResultsExtrapolatedWarning.Name = "txtBPResultsExtrapolatedWarning"
        Me.txtBPResultsExtrapolatedWarning.Location = New System.Drawing.Point(6, 411)
        Me.txtBPResultsExtrapolatedWarning.Size = New System.Drawing.Size(150, 17)
        Me.btnCreateOutputFiles.Name = "btnCreateOutputFiles"
        Me.MenuUserApplicationsGlobalLevel.Name = "MenuUserApplicationsGlobalLevel"
        Me.MenuUserApplicationsProcedureLevel.Name = "MenuUserApplicationsProcedureLevel"
        Me.btnPrintReport.Name = "btnPrintReport"
        Me.btnExit.Name = "btnExit"
        Me.btnCalibrationAssignTheoretical7096.Name = "btnCalibrationAssignTheoretical7096"
        Me.btnCalibrationAssignExperimental7096.Name = "btnCalibrationAssignExperimental7096"
        Me.MenuCorrelationsEditor.Name = "MenuCorrelationsEditor"
        Me.MenuReferenceGasOilEditor.Name = "MenuReferenceGasOilEditor"
        Me.MenuComponentLibraryEditor.Name = "MenuComponentLibraryEditor"
        Me.MenuSampleTypesEditor.Name = "MenuSampleTypesEditor"
        Me.lblAnalysisSampleType.Name = "lblAnalysisSampleType"
        Me.btnAnalysisSampleTypeTemperaturesToggle.Name = "btnAnalysisSampleTypeTemperaturesToggle"
        Me.lblAnalysisInfo.Name = "lblAnalysisInfo"
        Me.MenuNOACKFactorCalculator.Name = "MenuNOACKFactorCalculator"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.MenuEditSampleAndSolventWeights.Name = "MenuEditSampleAndSolventWeights"
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.MenuExtractBlankFile.Name = "MenuExtractBlankFile"
        Me.MenuExtractRTMixFile.Name = "MenuExtractRTMixFile"
        Me.MenuExtractESTDFile.Name = "MenuExtractESTDFile"
        Me.MenuExtractSampleFile.Name = "MenuExtractSampleFile"
        Me.btnBlankQCReport.Name = "btnBlankQCReport"
        Me.chkCalibrationAutoReplaceRTMixFile.Name = "chkCalibrationAutoReplaceRTMixFile"
        Me.btnCalibrationShowReport.Name = "btnCalibrationShowReport"
        Me.MenuProcedureConfigFileEditor.Name = "MenuProcedureConfigFileEditor"
        Me.MenuApplicationOptions.Name = "MenuApplicationOptions"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.MenuFileViewer.Name = "MenuFileViewer"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.btnSaveSDF.Name = "btnSaveSDF"
        Me.MenuHelpAbout.Name = "MenuHelpAbout"
        Me.MenuHelpUserManual.Name = "MenuHelpUserManual"
        Me.btnCalibrationQC.Name = "btnCalibrationQC"
        Me.grpIBPandFBPDefinitions.Name = "grpIBPandFBPDefinitions"
        Me.Label43.Name = "Label43"
        Me.Label43.Location = New System.Drawing.Point(6, 6)
        Me.Label43.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisIBPDefinition.Name = "txtAnalysisIBPDefinition"
        Me.txtAnalysisIBPDefinition.Location = New System.Drawing.Point(6, 27)
        Me.txtAnalysisIBPDefinition.Size = New System.Drawing.Size(120, 20)
        Me.Label52.Name = "Label52"
        Me.Label52.Location = New System.Drawing.Point(6, 51)
        Me.Label52.Size = New System.Drawing.Size(150, 17)
        Me.Label85.Name = "Label85"
        Me.Label85.Location = New System.Drawing.Point(6, 72)
        Me.Label85.Size = New System.Drawing.Size(150, 17)
        Me.txtAnalysisFBPDefinition.Name = "txtAnalysisFBPDefinition"
        Me.txtAnalysisFBPDefinition.Location = New System.Drawing.Point(6, 93)
        Me.txtAnalysisFBPDefinition.Size = New System.Drawing.Size(120, 20)
        Me.Label47.Name = "Label47"
        Me.Label47.Location = New System.Drawing.Point(6, 117)
        Me.Label47.Size = New System.Drawing.Size(150, 17)
        Me.lblSDFOpened.Name = "lblSDFOpened"
        Me.lblStartUpHint.Name = "lblStartUpHint"
        Me.btnSetEOMatFET.Name = "btnSetEOMatFET"
        Me.Label87.Name = "Label87"
        Me.Label86.Name = "Label86"
        Me.txtBPResultsSolventWeight.Name = "txtBPResultsSolventWeight"
        Me.txtBPResultsSolventWeight.Location = New System.Drawing.Point(6, 432)
        Me.txtBPResultsSolventWeight.Size = New System.Drawing.Size(120, 20)
        Me.txtBPResultsSampleWeight.Name = "txtBPResultsSampleWeight"
        Me.txtBPResultsSampleWeight.Location = New System.Drawing.Point(6, 456)
        Me.txtBPResultsSampleWeight.Size = New System.Drawing.Size(120, 20)
        Me.btnOverlayRTMixToggle.Name = "btnOverlayRTMixToggle"
        Me.Label88.Name = "Label88"
        Me.MenuRecentSDFFiles.Name = "MenuRecentSDFFiles"
        Me.MenuAppearance.Name = "MenuAppearance"
        Me.lblCalibrationClearComponentShortCut.Name = "lblCalibrationClearComponentShortCut"
        Me.lblCalibrationClearComponentShortCut.Location = New System.Drawing.Point(6, 6)
        Me.lblCalibrationClearComponentShortCut.Size = New System.Drawing.Size(150, 17)
        Me.lblCalibrationAssignComponentShortCut.Name = "lblCalibrationAssignComponentShortCut"
        Me.lblCalibrationAssignComponentShortCut.Location = New System.Drawing.Point(6, 27)
        Me.lblCalibrationAssignComponentShortCut.Size = New System.Drawing.Size(150, 17)
        Me.lblCalibrationAssignPeaksForwardShortCut.Name = "lblCalibrationAssignPeaksForwardShortCut"
        Me.lblCalibrationAssignPeaksForwardShortCut.Location = New System.Drawing.Point(6, 48)
        Me.lblCalibrationAssignPeaksForwardShortCut.Size = New System.Drawing.Size(150, 17)
        Me.lblCalibrationSetAreaShortCut.Name = "lblCalibrationSetAreaShortCut"
        Me.lblCalibrationSetAreaShortCut.Location = New System.Drawing.Point(6, 69)
        Me.lblCalibrationSetAreaShortCut.Size = New System.Drawing.Size(150, 17)
        Me.lblCalibrationClearPeaksForwardShortCut.Name = "lblCalibrationClearPeaksForwardShortCut"
        Me.lblCalibrationClearPeaksForwardShortCut.Location = New System.Drawing.Point(6, 90)
        Me.lblCalibrationClearPeaksForwardShortCut.Size = New System.Drawing.Size(150, 17)
        Me.lblCalibrationSelectNextCalPeakComponentShortCut.Name = "lblCalibrationSelectNextCalPeakComponentShortCut"
        Me.lblCalibrationSelectNextCalPeakComponentShortCut.Location = New System.Drawing.Point(6, 111)
        Me.lblCalibrationSelectNextCalPeakComponentShortCut.Size = New System.Drawing.Size(150, 17)
        Me.lblCalibrationSelectPreviousCalPeakComponentShortCut.Name = "lblCalibrationSelectPreviousCalPeakComponentShortCut"
        Me.lblCalibrationSelectPreviousCalPeakComponentShortCut.Location = New System.Drawing.Point(6, 132)
        Me.lblCalibrationSelectPreviousCalPeakComponentShortCut.Size = New System.Drawing.Size(150, 17)
        Me.txtBPResultsSampleHertz.Name = "txtBPResultsSampleHertz"
        Me.txtBPResultsSampleHertz.Location = New System.Drawing.Point(6, 480)
        Me.txtBPResultsSampleHertz.Size = New System.Drawing.Size(120, 20)
        Me.Peak_Name.Name = "Peak_Name"
        Me.Window.Name = "Window"
        Me.Weight.Name = "Weight"
        Me.Volume.Name = "Volume"
        Me.Density.Name = "Density"
        Me.Area.Name = "Area"
        Me.Signal.Name = "Signal"
        Me.Peak_Height.Name = "Peak_Height"
        Me.Peak_Width.Name = "Peak_Width"
        Me.RT_at_Max_Signal.Name = "RT_at_Max_Signal"
        Me.IsAssigned.Name = "IsAssigned"
        Me.lblBPResultsTempToggleInfo.Name = "lblBPResultsTempToggleInfo"
        Me.lblBPResultsTempToggleInfo.Location = New System.Drawing.Point(6, 181)
        Me.lblBPResultsTempToggleInfo.Size = New System.Drawing.Size(150, 17)
        Me.MenuHelpLogs.Name = "MenuHelpLogs"
        Me.MenuHelpLogs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuErrorLog, Me.MenuMessageLog, Me.MenuTraceLog, Me.MenuAutomationLog})
        Me.MenuErrorLog.Name = "MenuErrorLog"
        Me.MenuMessageLog.Name = "MenuMessageLog"
        Me.MenuTraceLog.Name = "MenuTraceLog"
        Me.MenuAutomationLog.Name = "MenuAutomationLog"
        Me.btnCutPointsByCarbonNumberEditor.Name = "btnCutPointsByCarbonNumberEditor"
        Me.btnCalibrationImportCalFromProc.Name = "btnCalibrationImportCalFromProc"
        Me.MenuRecentPDFFiles.Name = "MenuRecentPDFFiles"
        Me.MenuRecentPDFFilesSeparator.Name = "MenuRecentPDFFilesSeparator"
        Me.MenuRecentOutputFiles.Name = "MenuRecentOutputFiles"
        Me.MenuRecentOutputFilesSeparator.Name = "MenuRecentOutputFilesSeparator"
        Me.MenuChangeLog.Name = "MenuChangeLog"
        Me.btnESTDViewReferenceReport.Name = "btnESTDViewReferenceReport"
        Me.grpCalibrationShortCutKeys.Name = "grpCalibrationShortCutKeys"
        Me.Label95.Name = "Label95"
        Me.Label95.Location = New System.Drawing.Point(6, 279)
        Me.Label95.Size = New System.Drawing.Size(150, 17)
        Me.Label94.Name = "Label94"
        Me.Label94.Location = New System.Drawing.Point(6, 258)
        Me.Label94.Size = New System.Drawing.Size(150, 17)
        Me.Label93.Name = "Label93"
        Me.Label93.Location = New System.Drawing.Point(6, 237)
        Me.Label93.Size = New System.Drawing.Size(150, 17)
        Me.Label92.Name = "Label92"
        Me.Label92.Location = New System.Drawing.Point(6, 216)
        Me.Label92.Size = New System.Drawing.Size(150, 17)
        Me.Label91.Name = "Label91"
        Me.Label91.Location = New System.Drawing.Point(6, 195)
        Me.Label91.Size = New System.Drawing.Size(150, 17)
        Me.Label90.Name = "Label90"
        Me.Label90.Location = New System.Drawing.Point(6, 174)
        Me.Label90.Size = New System.Drawing.Size(150, 17)
        Me.Label89.Name = "Label89"
        Me.Label89.Location = New System.Drawing.Point(6, 153)
        Me.Label89.Size = New System.Drawing.Size(150, 17)
        Me.Label96.Name = "Label96"
        Me.Label96.Location = New System.Drawing.Point(6, 300)
        Me.Label96.Size = New System.Drawing.Size(150, 17)
        Me.BpFColumnProperty.Name = "BpFColumnProperty"
        Me.BpCColumnProperty.Name = "BpCColumnProperty"
        Me.RetentionTime.Name = "RetentionTime"
        Me.RfValue.Name = "RfValue"
        Me.RmrValue.Name = "RmrValue"
        Me.MolecularWeight.Name = "MolecularWeight"
        Me.MainMenuStrip = Me.MenuStrip1
        Me.tabDashboard.Controls.Add(Me.pgeBlankSettings)
        Me.tabDashboard.Controls.Add(Me.pgeAnalysisSettings)
        Me.tabDashboard.Controls.Add(Me.pgeCalibrationSettings)
        Me.tabDashboard.Controls.Add(Me.pgeRGOInfo)
        Me.tabDashboard.Controls.Add(Me.pgeExclusions)
        Me.tabDashboard.Controls.Add(Me.pgeCutPoints)
        Me.tabDashboard.Controls.Add(Me.pgeESTDSettings)
        Me.tabDashboard.Controls.Add(Me.pgeQuenchRanges)
        Me.tabDashboard.Controls.Add(Me.pgeBoilingPointDistribution)
        Me.tabDashboard.Controls.Add(Me.pgeFileInfo)
        ' The pages that ApplyViewState (AnalysisForm.MenuAndToolbarViewStates.vb) looks up by name through _tabPagesByName;
        ' ShowTabPage puts back only the pages that its cases name.
        For Each pageName As String In {"tabConvRecStats", "tabRdmsRecStats", "tabRdmsRecStatsEO", "tabBckgrdContam", "tabConvRecEstimate", "tabPrcsnVerInfFmla", "tabPrcsnVerMilkPowder", "tabPrcsnVerEO", "tabDetectionLimits", "tabChemPropIndex"}
            Me.tabDashboard.Controls.Add(New System.Windows.Forms.TabPage() With {.Name = pageName})
        Next
        Me.pgeBlankSettings.Controls.Add(Me.SplitBlankSettings)
        Me.pgeAnalysisSettings.Controls.Add(Me.splitAnalysisSettings)
        Me.grpBaselineEndSlopeModel.Controls.Add(Me.btnAnalysisBaselineEndClear)
        Me.grpBaselineEndSlopeModel.Controls.Add(Me.txtAnalysisBaselineFBPWindow)
        Me.grpBaselineEndSlopeModel.Controls.Add(Me.Label21)
        Me.grpBaselineEndSlopeModel.Controls.Add(Me.txtAnalysisBaselineExpectedFBP)
        Me.grpBaselineEndSlopeModel.Controls.Add(Me.Label22)
        Me.grpBaselineEndSlopeModel.Controls.Add(Me.Label23)
        Me.grpBaselineEndSlopeModel.Controls.Add(Me.txtAnalysisSlopeEndPercent)
        Me.grpBaselineEndSlopeModel.Controls.Add(Me.rdoAnalysisBaselineUserDefinedSlopeEnd)
        Me.grpBaselineEndSlopeModel.Controls.Add(Me.rdoAnalysisBaselineASTMSlopeEnd)
        Me.grpBaselineStartSlopeModel.Controls.Add(Me.btnAnalysisBaselineStartClear)
        Me.grpBaselineStartSlopeModel.Controls.Add(Me.txtAnalysisBaselineIBPWindow)
        Me.grpBaselineStartSlopeModel.Controls.Add(Me.Label18)
        Me.grpBaselineStartSlopeModel.Controls.Add(Me.txtAnalysisBaselineExpectedIBP)
        Me.grpBaselineStartSlopeModel.Controls.Add(Me.Label19)
        Me.grpBaselineStartSlopeModel.Controls.Add(Me.Label20)
        Me.grpBaselineStartSlopeModel.Controls.Add(Me.txtAnalysisSlopeStartPercent)
        Me.grpBaselineStartSlopeModel.Controls.Add(Me.rdoAnalysisBaselineUserDefinedSlopeStart)
        Me.grpBaselineStartSlopeModel.Controls.Add(Me.rdoAnalysisBaselineASTMSlopeStart)
        Me.grpMaterialEnd.Controls.Add(Me.cboAnalysisEOMForceUnits)
        Me.grpMaterialEnd.Controls.Add(Me.txtAnalysisEOMForceValue)
        Me.grpMaterialEnd.Controls.Add(Me.cboAnalysisEOMRestrictUnits)
        Me.grpMaterialEnd.Controls.Add(Me.txtAnalysisEOMRestrictValue)
        Me.grpMaterialStart.Controls.Add(Me.cboAnalysisSOMForceUnits)
        Me.grpMaterialStart.Controls.Add(Me.txtAnalysisSOMForceValue)
        Me.grpMaterialStart.Controls.Add(Me.cboAnalysisSOMRestrictUnits)
        Me.grpMaterialStart.Controls.Add(Me.txtAnalysisSOMRestrictValue)
        Me.grpMaterialSearchOptions.Controls.Add(Me.rdoAnalysisUseSlopeModels)
        Me.grpMaterialSearchOptions.Controls.Add(Me.rdoAnalysisUsePeakAreas)
        Me.grpSampleOffset.Controls.Add(Me.Label13)
        Me.grpSampleOffset.Controls.Add(Me.txtAnalysisMaxPercentDiffFromBlank)
        Me.grpSampleOffset.Controls.Add(Me.Label14)
        Me.grpSampleOffset.Controls.Add(Me.Label15)
        Me.grpSampleOffset.Controls.Add(Me.txtAnalysisCompareLastNumberOfSlices)
        Me.grpSampleOffset.Controls.Add(Me.Label16)
        Me.grpSampleOffset.Controls.Add(Me.chkAnalysisCalculateBaslineZeroAndSubtract)
        Me.grpSampleOffset.Controls.Add(Me.cboAnalysisMethods)
        Me.grpSampleOffset.Controls.Add(Me.Label12)
        Me.pgeCalibrationSettings.Controls.Add(Me.splitCalibrationSettings)
        Me.pgeRGOInfo.Controls.Add(Me.splitRGO)
        Me.pgeExclusions.Controls.Add(Me.splitExclusions)
        Me.pgeCutPoints.Controls.Add(Me.splitCutPoints)
        Me.pgeESTDSettings.Controls.Add(Me.splitESTDSettings)
        Me.pgeQuenchRanges.Controls.Add(Me.splitQuenchRanges)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsFBPTemp)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.lblBPResultsFBP)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsIBPTemp)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.lblBPResultsIBP)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsCorrectedArea)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsUncorrectedArea)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsBaselineZero)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.Label48)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.Label46)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.Label45)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.tabResultsAndWarnings)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.Label64)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.Label63)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsPctResidue)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsPctRecovery)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsTotalRecovery)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.Label80)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsTempUnits)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.Label84)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsExtrapolatedWarning)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsSolventWeight)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsSampleWeight)
        Me.pgeBoilingPointDistribution.Controls.Add(Me.txtBPResultsSampleHertz)
        Me.grpTemperatureSettings.Controls.Add(Me.rdoAnalysisFahrenheit)
        Me.grpTemperatureSettings.Controls.Add(Me.rdoAnalysisCelcius)
        Me.grpTemperatureSettings.Controls.Add(Me.btnAnalysisResetEOM)
        Me.grpTemperatureSettings.Controls.Add(Me.btnAnalysisResetSOM)
        Me.grpTemperatureSettings.Controls.Add(Me.Label44)
        Me.grpTemperatureSettings.Controls.Add(Me.TxtAnalysisMinValidSampleArea)
        Me.grpTemperatureSettings.Controls.Add(Me.chkAnalysisEOMForce)
        Me.grpTemperatureSettings.Controls.Add(Me.chkAnalysisEOMSearch)
        Me.grpTemperatureSettings.Controls.Add(Me.chkAnalysisSOMForce)
        Me.grpTemperatureSettings.Controls.Add(Me.chkAnalysisSOMSearch)
        Me.grpCalibrationTable.Controls.Add(Me.gridCalibrationTable)
        Me.grpCalibrationTable.Controls.Add(Me.Label32)
        Me.grpCalibrationTable.Controls.Add(Me.txtCalibrationAreaReject)
        Me.grpCalibrationTable.Controls.Add(Me.btnCalibrationViewCurve)
        Me.grpCalibrationTable.Controls.Add(Me.Label33)
        Me.grpCalibrationTable.Controls.Add(Me.cboCalibrationChartSelection)
        Me.grpCalibrationTable.Controls.Add(Me.btnCalibrationSaveAsActiveRTMix)
        Me.pgeFileInfo.Controls.Add(Me.grpFileInfoProcedure)
        Me.pgeFileInfo.Controls.Add(Me.grpFileInfoSample)
        Me.pgeFileInfo.Controls.Add(Me.grpFileInfoCalibrant)
        Me.pgeFileInfo.Controls.Add(Me.grpFileInfoBlank)
        Me.pgeFileInfo.Controls.Add(Me.txtFileInfoProcFileModified)
        Me.pgeFileInfo.Controls.Add(Me.Label2)
        Me.pgeFileInfo.Controls.Add(Me.txtFileInfoBlankFileModified)
        Me.pgeFileInfo.Controls.Add(Me.Label24)
        Me.pgeFileInfo.Controls.Add(Me.txtFileInfoCalibrantFileModified)
        Me.pgeFileInfo.Controls.Add(Me.Label27)
        Me.pgeFileInfo.Controls.Add(Me.txtFileInfoSampleFileModified)
        Me.pgeFileInfo.Controls.Add(Me.Label30)
        Me.grpFileInfoProcedure.Controls.Add(Me.txtFileInfoProcFilePath)
        Me.grpFileInfoProcedure.Controls.Add(Me.Label5)
        Me.grpFileInfoProcedure.Controls.Add(Me.txtFileInfoProcFileCreated)
        Me.grpFileInfoProcedure.Controls.Add(Me.Label25)
        Me.grpFileInfoSample.Controls.Add(Me.txtFileInfoSampleFileCreated)
        Me.grpFileInfoSample.Controls.Add(Me.Label26)
        Me.grpFileInfoSample.Controls.Add(Me.txtFileInfoSampleFilePath)
        Me.grpFileInfoSample.Controls.Add(Me.Label28)
        Me.grpFileInfoCalibrant.Controls.Add(Me.txtFileInfoCalibrantFileCreated)
        Me.grpFileInfoCalibrant.Controls.Add(Me.Label1)
        Me.grpFileInfoCalibrant.Controls.Add(Me.txtFileInfoCalibrantFilePath)
        Me.grpFileInfoCalibrant.Controls.Add(Me.Label3)
        Me.grpFileInfoBlank.Controls.Add(Me.txtFileInfoBlankFileCreated)
        Me.grpFileInfoBlank.Controls.Add(Me.Label29)
        Me.grpFileInfoBlank.Controls.Add(Me.txtFileInfoBlankFilePath)
        Me.grpFileInfoBlank.Controls.Add(Me.Label31)
        Me.grpFoldersEditLocations.Controls.Add(Me.txtBlankMaximumNumberOfPeaks)
        Me.grpFoldersEditLocations.Controls.Add(Me.Label35)
        Me.grpFoldersEditLocations.Controls.Add(Me.chkBlankPrintQCReport)
        Me.grpFoldersEditLocations.Controls.Add(Me.chkBlankAbortAutoReplaceBlank)
        Me.grpFoldersEditLocations.Controls.Add(Me.Label37)
        Me.grpFoldersEditLocations.Controls.Add(Me.txtQCBlankTotalPeakAreaPassed)
        Me.grpFoldersEditLocations.Controls.Add(Me.txtQCBlankTotalNumberOfPeaksPassed)
        Me.grpFoldersEditLocations.Controls.Add(Me.txtQCBlankActualPeakArea)
        Me.grpFoldersEditLocations.Controls.Add(Me.txtQCBlankActualNumberOfPeaks)
        Me.grpFoldersEditLocations.Controls.Add(Me.btnBlankSetMaxFromActuals)
        Me.grpFoldersEditLocations.Controls.Add(Me.txtBlankMaximumAllowedPeakArea)
        Me.grpFoldersEditLocations.Controls.Add(Me.Label36)
        Me.grpFoldersEditLocations.Controls.Add(Me.chkBlankSubtractBlankFromSample)
        Me.grpFoldersEditLocations.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.chkExclusionAddRangeWithMouse)
        Me.GroupBox1.Controls.Add(Me.btnExclusionsClearAll)
        Me.GroupBox1.Controls.Add(Me.btnExclusionsRemoveSelected)
        Me.GroupBox1.Controls.Add(Me.btnExclusionsAddToList)
        Me.GroupBox1.Controls.Add(Me.txtExclusionsEndTime)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.txtExclusionsStartTime)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.lblCutPointsTotalPercent)
        Me.GroupBox2.Controls.Add(Me.txtCutPointsTotalPercent)
        Me.GroupBox2.Controls.Add(Me.btnCutPointsInsertRowAfter)
        Me.GroupBox2.Controls.Add(Me.btnCutPointsInsertRowBefore)
        Me.GroupBox2.Controls.Add(Me.btnCutPointsDeleteRows)
        Me.GroupBox2.Controls.Add(Me.btnCutPointsAddRow)
        Me.GroupBox2.Controls.Add(Me.txtCutPointsSize)
        Me.GroupBox2.Controls.Add(Me.Label41)
        Me.GroupBox2.Controls.Add(Me.chkCutPointsStartAtDegZero)
        Me.GroupBox2.Controls.Add(Me.btnCutPointsGenerateCuts)
        Me.GroupBox2.Controls.Add(Me.txtCutPointsEndTemp)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtCutPointsStartTemp)
        Me.GroupBox2.Controls.Add(Me.Label40)
        Me.grpESTDSettings.Controls.Add(Me.txtESTDStartSearchTime)
        Me.grpESTDSettings.Controls.Add(Me.Label55)
        Me.grpESTDSettings.Controls.Add(Me.btnESTDClearFile)
        Me.grpESTDSettings.Controls.Add(Me.btnESTDSelectFile)
        Me.grpESTDSettings.Controls.Add(Me.txtESTDFile)
        Me.grpESTDSettings.Controls.Add(Me.Label53)
        Me.grpESTDSettings.Controls.Add(Me.txtESTDSolventWeight)
        Me.grpESTDSettings.Controls.Add(Me.txtESTDSampleWeight)
        Me.grpESTDSettings.Controls.Add(Me.txtESTDResponseFactor)
        Me.grpESTDSettings.Controls.Add(Me.Label51)
        Me.grpESTDSettings.Controls.Add(Me.Label50)
        Me.grpESTDSettings.Controls.Add(Me.Label49)
        Me.grpESTDSettings.Controls.Add(Me.chkESTDAutoCalculateAndReplaceRF)
        Me.grpESTDSettings.Controls.Add(Me.Label58)
        Me.grpESTDSettings.Controls.Add(Me.txtESTDCalculateBPDistributionToTemperature)
        Me.grpESTDSettings.Controls.Add(Me.Label57)
        Me.grpESTDMaterialBalance.Controls.Add(Me.Label56)
        Me.grpESTDMaterialBalance.Controls.Add(Me.txtESTDForceMatBalGreaterThanPercent)
        Me.grpESTDMaterialBalance.Controls.Add(Me.chkESTDForceTo100IfMatBalGreaterThan)
        Me.grpESTDMaterialBalance.Controls.Add(Me.rdoESTDForceMatBalTo100)
        Me.grpESTDMaterialBalance.Controls.Add(Me.rdoESTDUseCalculatedMatBal)
        Me.grpESTDMaterialBalance.Controls.Add(Me.txtESTDEndOfMaterial)
        Me.grpESTDMaterialBalance.Controls.Add(Me.Label61)
        Me.grpESTDMaterialBalance.Controls.Add(Me.txtESTDStartOfMaterial)
        Me.grpESTDMaterialBalance.Controls.Add(Me.Label60)
        Me.grpESTDMaterialBalance.Controls.Add(Me.txtESTDTotalArea)
        Me.grpESTDMaterialBalance.Controls.Add(Me.Label59)
        Me.grpESTDMaterialBalance.Controls.Add(Me.Label62)
        Me.grpESTDMaterialBalance.Controls.Add(Me.cboESTDCalibrants)
        Me.grpESTDMaterialBalance.Controls.Add(Me.Label65)
        Me.grpESTDMaterialBalance.Controls.Add(Me.txtESTDSetTempAtRT)
        Me.grpESTDMaterialBalance.Controls.Add(Me.btnESTDRecalcRF)
        Me.grpESTDMaterialBalance.Controls.Add(Me.chkESTDLockEOM)
        Me.grpESTDMaterialBalance.Controls.Add(Me.chkESTDLockSOM)
        Me.tabResultsAndWarnings.Controls.Add(Me.TabResults)
        Me.tabResultsAndWarnings.Controls.Add(Me.TabWarnings)
        Me.TabResults.Controls.Add(Me.chkBPReultsTempToggle)
        Me.TabResults.Controls.Add(Me.lstBPResultsList)
        Me.TabResults.Controls.Add(Me.lblBPResultsTempToggleInfo)
        Me.TabWarnings.Controls.Add(Me.lstResultsWarnings)
        Me.grpQuenchAutomatic.Controls.Add(Me.btnQuenchAutoClearAll)
        Me.grpQuenchAutomatic.Controls.Add(Me.txtQuenchAutoThreshold)
        Me.grpQuenchAutomatic.Controls.Add(Me.Label74)
        Me.grpQuenchAutomatic.Controls.Add(Me.txtQuenchAutoFactor)
        Me.grpQuenchAutomatic.Controls.Add(Me.Label71)
        Me.grpQuenchAutomatic.Controls.Add(Me.txtQuenchAutoEndTime)
        Me.grpQuenchAutomatic.Controls.Add(Me.Label72)
        Me.grpQuenchAutomatic.Controls.Add(Me.txtQuenchAutoStartTime)
        Me.grpQuenchAutomatic.Controls.Add(Me.Label73)
        Me.grpQuenchRanges.Controls.Add(Me.txtQuenchFactor)
        Me.grpQuenchRanges.Controls.Add(Me.Label70)
        Me.grpQuenchRanges.Controls.Add(Me.lstQuenchList)
        Me.grpQuenchRanges.Controls.Add(Me.chkQuenchAddRangeWithMouse)
        Me.grpQuenchRanges.Controls.Add(Me.btnQuenchRangeClearAll)
        Me.grpQuenchRanges.Controls.Add(Me.btnQuenchRangeRemoveSelected)
        Me.grpQuenchRanges.Controls.Add(Me.btnQuenchRangeAddToList)
        Me.grpQuenchRanges.Controls.Add(Me.txtQuenchEndTime)
        Me.grpQuenchRanges.Controls.Add(Me.Label54)
        Me.grpQuenchRanges.Controls.Add(Me.txtQuenchStartTime)
        Me.grpQuenchRanges.Controls.Add(Me.Label69)
        Me.GroupBox3.Controls.Add(Me.Label79)
        Me.GroupBox3.Controls.Add(Me.Label78)
        Me.GroupBox3.Controls.Add(Me.Label77)
        Me.GroupBox3.Controls.Add(Me.Label76)
        Me.GroupBox3.Controls.Add(Me.Label75)
        Me.GroupBox3.Controls.Add(Me.txtCutPointsTempUnits)
        Me.GroupBox3.Controls.Add(Me.Label42)
        Me.grpESTDFinalElutionTemperature.Controls.Add(Me.Label82)
        Me.grpESTDFinalElutionTemperature.Controls.Add(Me.Label83)
        Me.grpIBPandFBPDefinitions.Controls.Add(Me.Label43)
        Me.grpIBPandFBPDefinitions.Controls.Add(Me.txtAnalysisIBPDefinition)
        Me.grpIBPandFBPDefinitions.Controls.Add(Me.Label52)
        Me.grpIBPandFBPDefinitions.Controls.Add(Me.Label85)
        Me.grpIBPandFBPDefinitions.Controls.Add(Me.txtAnalysisFBPDefinition)
        Me.grpIBPandFBPDefinitions.Controls.Add(Me.Label47)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.lblCalibrationClearComponentShortCut)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.lblCalibrationAssignComponentShortCut)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.lblCalibrationAssignPeaksForwardShortCut)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.lblCalibrationSetAreaShortCut)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.lblCalibrationClearPeaksForwardShortCut)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.lblCalibrationSelectNextCalPeakComponentShortCut)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.lblCalibrationSelectPreviousCalPeakComponentShortCut)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.Label89)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.Label90)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.Label91)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.Label92)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.Label93)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.Label94)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.Label95)
        Me.grpCalibrationShortCutKeys.Controls.Add(Me.Label96)
        Me.splitMain.Panel1.Controls.Add(Me.btnChartUnzoomed)
        Me.splitMain.Panel1.Controls.Add(Me.Chart1)
        Me.splitMain.Panel1.Controls.Add(Me.btnPrintChart)
        Me.splitMain.Panel1.Controls.Add(Me.lblFeedback)
        Me.splitMain.Panel1.Controls.Add(Me.btnShowChartLegend)
        Me.splitMain.Panel1.Controls.Add(Me.btnShowBlankToggle)
        Me.splitMain.Panel1.Controls.Add(Me.btnShowUncorrectedSampleToggle)
        Me.splitMain.Panel1.Controls.Add(Me.btnShowMaterialLinesToggle)
        Me.splitMain.Panel1.Controls.Add(Me.btnCloseSample)
        Me.splitMain.Panel1.Controls.Add(Me.btnOpenSample)
        Me.splitMain.Panel1.Controls.Add(Me.btnShowGridLinesToggle)
        Me.splitMain.Panel1.Controls.Add(Me.btnChartUnzoomAxisX)
        Me.splitMain.Panel1.Controls.Add(Me.btnChartUnzoomAxisY)
        Me.splitMain.Panel1.Controls.Add(Me.btnCloseProcedure)
        Me.splitMain.Panel1.Controls.Add(Me.btnOpenProcedure)
        Me.splitMain.Panel1.Controls.Add(Me.btnMakeDefaultProcedure)
        Me.splitMain.Panel1.Controls.Add(Me.btnSaveProcedure)
        Me.splitMain.Panel1.Controls.Add(Me.btnOpenSettings)
        Me.splitMain.Panel1.Controls.Add(Me.btnCalculateSampleResults)
        Me.splitMain.Panel1.Controls.Add(Me.btnShowBPCurveToggle)
        Me.splitMain.Panel1.Controls.Add(Me.btnShowTrueZeroToggle)
        Me.splitMain.Panel1.Controls.Add(Me.btnShowReport)
        Me.splitMain.Panel1.Controls.Add(Me.btnCreateOutputFiles)
        Me.splitMain.Panel1.Controls.Add(Me.btnPrintReport)
        Me.splitMain.Panel1.Controls.Add(Me.btnExit)
        Me.splitMain.Panel1.Controls.Add(Me.btnSaveSDF)
        Me.splitMain.Panel1.Controls.Add(Me.lblSDFOpened)
        Me.splitMain.Panel1.Controls.Add(Me.lblStartUpHint)
        Me.splitMain.Panel1.Controls.Add(Me.btnOverlayRTMixToggle)
        Me.splitMain.Panel1.Controls.Add(Me.Label88)
        Me.splitMain.Panel2.Controls.Add(Me.tabDashboard)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.btnAnalysisLoadRecommendedSettings)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.txtAnalysisProcedureLastModifiedDate)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.Label11)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.txtAnalysisProcedureCreationDate)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.btnAnalysisReloadSavedSettings)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.Label10)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.txtAnalysisOperator)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.Label9)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.txtAnalysisProcedureDescription)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.Label7)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.txtAnalysisProcedureName)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.Label4)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.btnAnalysisApplyChanges)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.chkAnalysisSaveExpectedIBPandFBP)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.lblAnalysisSampleType)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.btnAnalysisSampleTypeTemperaturesToggle)
        Me.splitAnalysisSettings.Panel1.Controls.Add(Me.lblAnalysisInfo)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.grpBaselineEndSlopeModel)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.grpBaselineStartSlopeModel)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.grpMaterialEnd)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.grpMaterialStart)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.grpMaterialSearchOptions)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.grpSampleOffset)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.grpTemperatureSettings)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.grpIBPandFBPDefinitions)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.btnSetEOMatFET)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.Label87)
        Me.splitAnalysisSettings.Panel2.Controls.Add(Me.Label86)
        Me.splitQuenchRanges.Panel1.Controls.Add(Me.Label8)
        Me.splitQuenchRanges.Panel1.Controls.Add(Me.btnQuenchReloadSavedSettings)
        Me.splitQuenchRanges.Panel1.Controls.Add(Me.btnQuenchApplyChanges)
        Me.splitQuenchRanges.Panel1.Controls.Add(Me.chkQuenchAuto)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.grpCalibrationTable)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.chkCalibrationOverlaySecondaryRTMix)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.chkCalibrationOverlayNewRTMix)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.chkCalibrationOverlayActiveRTMix)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.chkCalibrationAutoHighlightCalPeakOnMouseHover)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.btnCalibrationResetComponents)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.btnCalibrationOpenSecondRTMix)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.btnCalibrationRemoveComponents)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.btnCalibrationAddComponents)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.btnCalibrationSelectNewRTMixFile)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.Label81)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.lblCalibrationLastCalUpdate)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.btnCalibrationAssignTheoretical7096)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.btnCalibrationAssignExperimental7096)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.chkCalibrationAutoReplaceRTMixFile)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.btnCalibrationShowReport)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.btnCalibrationQC)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.btnCalibrationImportCalFromProc)
        Me.splitCalibrationSettings.Panel2.Controls.Add(Me.grpCalibrationShortCutKeys)
        Me.SplitBlankSettings.Panel1.Controls.Add(Me.btnBlankReloadSavedSettings)
        Me.SplitBlankSettings.Panel1.Controls.Add(Me.btnBlankApplyChanges)
        Me.SplitBlankSettings.Panel2.Controls.Add(Me.txtBlankFileName)
        Me.SplitBlankSettings.Panel1.Controls.Add(Me.btnBlankClearFile)
        Me.SplitBlankSettings.Panel1.Controls.Add(Me.btnBlankSelectFile)
        Me.SplitBlankSettings.Panel1.Controls.Add(Me.Label34)
        Me.SplitBlankSettings.Panel2.Controls.Add(Me.chkBlankAutoReplaceBlankFile)
        Me.SplitBlankSettings.Panel2.Controls.Add(Me.chkBlankAutoCorrectBlankForBleedAtSampleEnd)
        Me.SplitBlankSettings.Panel2.Controls.Add(Me.grpFoldersEditLocations)
        Me.SplitBlankSettings.Panel2.Controls.Add(Me.btnBlankQCReport)
        Me.splitExclusions.Panel1.Controls.Add(Me.btnExclusionsReloadSavedSettings)
        Me.splitExclusions.Panel1.Controls.Add(Me.btnExclusionsApplyChanges)
        Me.splitExclusions.Panel2.Controls.Add(Me.GroupBox1)
        Me.splitExclusions.Panel2.Controls.Add(Me.lstExclusionsList)
        Me.splitCutPoints.Panel1.Controls.Add(Me.btnCutPointsReloadSavedSettings)
        Me.splitCutPoints.Panel1.Controls.Add(Me.btnCutPointsApplyChanges)
        Me.splitCutPoints.Panel2.Controls.Add(Me.GroupBox2)
        Me.splitCutPoints.Panel2.Controls.Add(Me.gridCutPointsTable)
        Me.splitCutPoints.Panel2.Controls.Add(Me.btnCutPointsClearAll)
        Me.splitCutPoints.Panel2.Controls.Add(Me.lblCutPointsTableStatus)
        Me.splitCutPoints.Panel2.Controls.Add(Me.chkCutPointsShowCutsInsideOtherCuts)
        Me.splitCutPoints.Panel2.Controls.Add(Me.GroupBox3)
        Me.splitCutPoints.Panel2.Controls.Add(Me.btnCutPointsImportFromFile)
        Me.splitCutPoints.Panel2.Controls.Add(Me.btnCutPointsExportToFile)
        Me.splitCutPoints.Panel2.Controls.Add(Me.btnCutPointsByCarbonNumberEditor)
        Me.splitESTDSettings.Panel1.Controls.Add(Me.btnESTDReloadSavedSettings)
        Me.splitESTDSettings.Panel1.Controls.Add(Me.btnESTDApplyChanges)
        Me.splitESTDSettings.Panel2.Controls.Add(Me.grpESTDSettings)
        Me.splitESTDSettings.Panel2.Controls.Add(Me.grpESTDMaterialBalance)
        Me.splitESTDSettings.Panel2.Controls.Add(Me.grpESTDFinalElutionTemperature)
        Me.splitESTDSettings.Panel2.Controls.Add(Me.btnESTDViewReferenceReport)
        Me.splitRGO.Panel1.Controls.Add(Me.btnRGOReloadSavedSettings)
        Me.splitRGO.Panel1.Controls.Add(Me.btnRGOApplyChanges)
        Me.splitRGO.Panel1.Controls.Add(Me.RgoCombo)
        Me.splitRGO.Panel1.Controls.Add(Me.Label66)
        Me.splitRGO.Panel1.Controls.Add(Me.btnRGOQCReport)
        Me.splitRGO.Panel1.Controls.Add(Me.txtRGOScore)
        Me.splitRGO.Panel1.Controls.Add(Me.Label68)
        Me.splitRGO.Panel1.Controls.Add(Me.txtRGOSampleFilePath)
        Me.splitRGO.Panel1.Controls.Add(Me.Label67)
        Me.splitRGO.Panel2.Controls.Add(Me.lstRGOResults)
        Me.splitQuenchRanges.Panel2.Controls.Add(Me.grpQuenchAutomatic)
        Me.splitQuenchRanges.Panel2.Controls.Add(Me.grpQuenchRanges)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me.MenuStrip1)
        Me.ClientSize = New System.Drawing.Size(1200, 800)
        Me.KeyPreview = True
        Me.Name = "AnalysisForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
