Partial Public NotInheritable Class QcReportForm

    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.tabQC = New System.Windows.Forms.TabControl()
        Me.pgeResolution = New System.Windows.Forms.TabPage()
        Me.pgeSkew = New System.Windows.Forms.TabPage()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnShowQCReport = New System.Windows.Forms.Button()
        Me.lblMethodInfo = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboPeak2 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPeak1 = New System.Windows.Forms.ComboBox()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.grpPeak1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpPeak2 = New System.Windows.Forms.GroupBox()
        Me.txtWidth2 = New System.Windows.Forms.TextBox()
        Me.txtRTb2 = New System.Windows.Forms.TextBox()
        Me.txtRTa2 = New System.Windows.Forms.TextBox()
        Me.txtRTatMaxSignal2 = New System.Windows.Forms.TextBox()
        Me.txtMaxSignal2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtWidth1 = New System.Windows.Forms.TextBox()
        Me.txtRTb1 = New System.Windows.Forms.TextBox()
        Me.txtRTa1 = New System.Windows.Forms.TextBox()
        Me.txtRTatMaxSignal1 = New System.Windows.Forms.TextBox()
        Me.txtMaxSignal1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtResolutionValue = New System.Windows.Forms.TextBox()
        Me.txtResolutionLowLimit = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblResolution = New System.Windows.Forms.Label()
        Me.txtResolutionHighLimit = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblResolutionInfo = New System.Windows.Forms.Label()
        Me.lblASTMResolutionPeaks = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblSkewRTb = New System.Windows.Forms.Label()
        Me.lblSkewRTa = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblASTMSkew = New System.Windows.Forms.Label()
        Me.gridSkew = New System.Windows.Forms.DataGridView()
        Me.colComponent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSkew = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLowLimit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHighLimit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRTa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRTb = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtResolutionInCompliance = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtSkewInCompliance = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblPeakResolutionComplianceLegend = New System.Windows.Forms.Label()
        Me.lblPeakSkewComplianceLegend = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Tab7096 = New System.Windows.Forms.TabPage()
        Me.grpC3Retention = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.C3LowLimitTextBox = New System.Windows.Forms.TextBox()
        Me.txt7096C3RT = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.gridRVRF = New System.Windows.Forms.DataGridView()
        Me.Chart2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.lblD7096Info = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtLeastSquaresFit = New System.Windows.Forms.TextBox()
        Me.grpSummary = New System.Windows.Forms.GroupBox()
        Me.txt7096LeastSquaresFitInCompliance = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txt7096PercentDiffsInCompliance = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txt7096C3InCompliance = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtBaselineThreshold = New System.Windows.Forms.TextBox()
        Me._pageRelativeRF = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblRelativeResponseFactorInfo = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMW = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRMR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTheoreticalRVRF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colExperimenalRVRF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPctDiff = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grid2887RelativeRFValidation = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txt2887PercentDiffsInCompliance = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.tabQC.Name = "tabQC"
        Me.tabQC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabQC.Location = New System.Drawing.Point(0, 0)
        Me.tabQC.Size = New System.Drawing.Size(920, 600)
        Me.pgeResolution.Name = "pgeResolution"
        Me.pgeSkew.Name = "pgeSkew"
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Location = New System.Drawing.Point(156, 608)
        Me.btnClose.Size = New System.Drawing.Size(110, 23)
        Me.btnShowQCReport.Name = "btnShowQCReport"
        Me.btnShowQCReport.Location = New System.Drawing.Point(8, 608)
        Me.btnShowQCReport.Size = New System.Drawing.Size(140, 23)
        Me.lblMethodInfo.Name = "lblMethodInfo"
        Me.lblMethodInfo.Location = New System.Drawing.Point(280, 612)
        Me.lblMethodInfo.Size = New System.Drawing.Size(600, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(6, 6)
        Me.Label2.Size = New System.Drawing.Size(150, 17)
        Me.cboPeak2.Name = "cboPeak2"
        Me.cboPeak2.Location = New System.Drawing.Point(6, 6)
        Me.cboPeak2.Size = New System.Drawing.Size(150, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(6, 31)
        Me.Label1.Size = New System.Drawing.Size(150, 17)
        Me.cboPeak1.Name = "cboPeak1"
        Me.cboPeak1.Location = New System.Drawing.Point(6, 52)
        Me.cboPeak1.Size = New System.Drawing.Size(150, 21)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.ChartAreas.Add(New System.Windows.Forms.DataVisualization.Charting.ChartArea("ChartArea1"))
        Me.Chart1.Legends.Add(New System.Windows.Forms.DataVisualization.Charting.Legend("Legend1"))
        Me.Chart1.Location = New System.Drawing.Point(6, 77)
        Me.Chart1.Size = New System.Drawing.Size(620, 300)
        Me.grpPeak1.Name = "grpPeak1"
        Me.grpPeak1.Location = New System.Drawing.Point(634, 6)
        Me.grpPeak1.Size = New System.Drawing.Size(166, 249)
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(6, 6)
        Me.Label4.Size = New System.Drawing.Size(150, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(6, 27)
        Me.Label3.Size = New System.Drawing.Size(150, 17)
        Me.grpPeak2.Name = "grpPeak2"
        Me.grpPeak2.Location = New System.Drawing.Point(634, 259)
        Me.grpPeak2.Size = New System.Drawing.Size(166, 291)
        Me.txtWidth2.Name = "txtWidth2"
        Me.txtWidth2.Location = New System.Drawing.Point(6, 6)
        Me.txtWidth2.Size = New System.Drawing.Size(120, 20)
        Me.txtRTb2.Name = "txtRTb2"
        Me.txtRTb2.Location = New System.Drawing.Point(6, 30)
        Me.txtRTb2.Size = New System.Drawing.Size(120, 20)
        Me.txtRTa2.Name = "txtRTa2"
        Me.txtRTa2.Location = New System.Drawing.Point(6, 54)
        Me.txtRTa2.Size = New System.Drawing.Size(120, 20)
        Me.txtRTatMaxSignal2.Name = "txtRTatMaxSignal2"
        Me.txtRTatMaxSignal2.Location = New System.Drawing.Point(6, 78)
        Me.txtRTatMaxSignal2.Size = New System.Drawing.Size(120, 20)
        Me.txtMaxSignal2.Name = "txtMaxSignal2"
        Me.txtMaxSignal2.Location = New System.Drawing.Point(6, 102)
        Me.txtMaxSignal2.Size = New System.Drawing.Size(120, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Location = New System.Drawing.Point(6, 126)
        Me.Label10.Size = New System.Drawing.Size(150, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Location = New System.Drawing.Point(6, 147)
        Me.Label11.Size = New System.Drawing.Size(150, 17)
        Me.Label12.Name = "Label12"
        Me.Label12.Location = New System.Drawing.Point(6, 168)
        Me.Label12.Size = New System.Drawing.Size(150, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Location = New System.Drawing.Point(6, 189)
        Me.Label13.Size = New System.Drawing.Size(150, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Location = New System.Drawing.Point(6, 210)
        Me.Label14.Size = New System.Drawing.Size(150, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Location = New System.Drawing.Point(6, 231)
        Me.Label9.Size = New System.Drawing.Size(150, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(6, 252)
        Me.Label8.Size = New System.Drawing.Size(150, 17)
        Me.txtWidth1.Name = "txtWidth1"
        Me.txtWidth1.Location = New System.Drawing.Point(6, 48)
        Me.txtWidth1.Size = New System.Drawing.Size(120, 20)
        Me.txtRTb1.Name = "txtRTb1"
        Me.txtRTb1.Location = New System.Drawing.Point(6, 72)
        Me.txtRTb1.Size = New System.Drawing.Size(120, 20)
        Me.txtRTa1.Name = "txtRTa1"
        Me.txtRTa1.Location = New System.Drawing.Point(6, 96)
        Me.txtRTa1.Size = New System.Drawing.Size(120, 20)
        Me.txtRTatMaxSignal1.Name = "txtRTatMaxSignal1"
        Me.txtRTatMaxSignal1.Location = New System.Drawing.Point(6, 120)
        Me.txtRTatMaxSignal1.Size = New System.Drawing.Size(120, 20)
        Me.txtMaxSignal1.Name = "txtMaxSignal1"
        Me.txtMaxSignal1.Location = New System.Drawing.Point(6, 144)
        Me.txtMaxSignal1.Size = New System.Drawing.Size(120, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(6, 168)
        Me.Label7.Size = New System.Drawing.Size(150, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(6, 189)
        Me.Label6.Size = New System.Drawing.Size(150, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(6, 210)
        Me.Label5.Size = New System.Drawing.Size(150, 17)
        Me.txtResolutionValue.Name = "txtResolutionValue"
        Me.txtResolutionValue.Location = New System.Drawing.Point(808, 6)
        Me.txtResolutionValue.Size = New System.Drawing.Size(120, 20)
        Me.txtResolutionLowLimit.Name = "txtResolutionLowLimit"
        Me.txtResolutionLowLimit.Location = New System.Drawing.Point(808, 30)
        Me.txtResolutionLowLimit.Size = New System.Drawing.Size(120, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Location = New System.Drawing.Point(808, 54)
        Me.Label15.Size = New System.Drawing.Size(150, 17)
        Me.lblResolution.Name = "lblResolution"
        Me.lblResolution.Location = New System.Drawing.Point(808, 75)
        Me.lblResolution.Size = New System.Drawing.Size(150, 17)
        Me.txtResolutionHighLimit.Name = "txtResolutionHighLimit"
        Me.txtResolutionHighLimit.Location = New System.Drawing.Point(808, 96)
        Me.txtResolutionHighLimit.Size = New System.Drawing.Size(120, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Location = New System.Drawing.Point(808, 120)
        Me.Label16.Size = New System.Drawing.Size(150, 17)
        Me.lblResolutionInfo.Name = "lblResolutionInfo"
        Me.lblResolutionInfo.Location = New System.Drawing.Point(808, 141)
        Me.lblResolutionInfo.Size = New System.Drawing.Size(150, 17)
        Me.lblASTMResolutionPeaks.Name = "lblASTMResolutionPeaks"
        Me.lblASTMResolutionPeaks.Location = New System.Drawing.Point(808, 162)
        Me.lblASTMResolutionPeaks.Size = New System.Drawing.Size(150, 17)
        Me.Label21.Name = "Label21"
        Me.Label21.Location = New System.Drawing.Point(808, 183)
        Me.Label21.Size = New System.Drawing.Size(150, 17)
        Me.Label20.Name = "Label20"
        Me.Label20.Location = New System.Drawing.Point(808, 204)
        Me.Label20.Size = New System.Drawing.Size(150, 17)
        Me.Label19.Name = "Label19"
        Me.Label19.Location = New System.Drawing.Point(808, 225)
        Me.Label19.Size = New System.Drawing.Size(150, 17)
        Me.lblSkewRTb.Name = "lblSkewRTb"
        Me.lblSkewRTb.Location = New System.Drawing.Point(6, 6)
        Me.lblSkewRTb.Size = New System.Drawing.Size(150, 17)
        Me.lblSkewRTa.Name = "lblSkewRTa"
        Me.lblSkewRTa.Location = New System.Drawing.Point(6, 27)
        Me.lblSkewRTa.Size = New System.Drawing.Size(150, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Location = New System.Drawing.Point(6, 48)
        Me.Label22.Size = New System.Drawing.Size(150, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Location = New System.Drawing.Point(6, 69)
        Me.Label23.Size = New System.Drawing.Size(150, 17)
        Me.lblASTMSkew.Name = "lblASTMSkew"
        Me.lblASTMSkew.Location = New System.Drawing.Point(6, 90)
        Me.lblASTMSkew.Size = New System.Drawing.Size(150, 17)
        Me.gridSkew.Name = "gridSkew"
        Me.gridSkew.Location = New System.Drawing.Point(6, 111)
        Me.gridSkew.Size = New System.Drawing.Size(480, 180)
        Me.gridSkew.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colComponent, Me.colSkew, Me.colLowLimit, Me.colHighLimit, Me.colRT, Me.colRTa, Me.colA, Me.colRTb, Me.colB})
        Me.colComponent.Name = "colComponent"
        Me.colSkew.Name = "colSkew"
        Me.colLowLimit.Name = "colLowLimit"
        Me.colHighLimit.Name = "colHighLimit"
        Me.colRT.Name = "colRT"
        Me.colRTa.Name = "colRTa"
        Me.colA.Name = "colA"
        Me.colRTb.Name = "colRTb"
        Me.colB.Name = "colB"
        Me.txtResolutionInCompliance.Name = "txtResolutionInCompliance"
        Me.txtResolutionInCompliance.Location = New System.Drawing.Point(808, 246)
        Me.txtResolutionInCompliance.Size = New System.Drawing.Size(120, 20)
        Me.Label24.Name = "Label24"
        Me.Label24.Location = New System.Drawing.Point(808, 270)
        Me.Label24.Size = New System.Drawing.Size(150, 17)
        Me.txtSkewInCompliance.Name = "txtSkewInCompliance"
        Me.txtSkewInCompliance.Location = New System.Drawing.Point(6, 295)
        Me.txtSkewInCompliance.Size = New System.Drawing.Size(120, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Location = New System.Drawing.Point(6, 319)
        Me.Label25.Size = New System.Drawing.Size(150, 17)
        Me.lblPeakResolutionComplianceLegend.Name = "lblPeakResolutionComplianceLegend"
        Me.lblPeakResolutionComplianceLegend.Location = New System.Drawing.Point(808, 291)
        Me.lblPeakResolutionComplianceLegend.Size = New System.Drawing.Size(150, 17)
        Me.lblPeakSkewComplianceLegend.Name = "lblPeakSkewComplianceLegend"
        Me.lblPeakSkewComplianceLegend.Location = New System.Drawing.Point(6, 340)
        Me.lblPeakSkewComplianceLegend.Size = New System.Drawing.Size(150, 17)
        Me.Label28.Name = "Label28"
        Me.Label28.Location = New System.Drawing.Point(6, 361)
        Me.Label28.Size = New System.Drawing.Size(150, 17)
        Me.Tab7096.Name = "Tab7096"
        Me.grpC3Retention.Name = "grpC3Retention"
        Me.grpC3Retention.Location = New System.Drawing.Point(6, 6)
        Me.grpC3Retention.Size = New System.Drawing.Size(632, 484)
        Me.Label29.Name = "Label29"
        Me.Label29.Location = New System.Drawing.Point(6, 6)
        Me.Label29.Size = New System.Drawing.Size(150, 17)
        Me.C3LowLimitTextBox.Name = "C3LowLimitTextBox"
        Me.C3LowLimitTextBox.Location = New System.Drawing.Point(6, 27)
        Me.C3LowLimitTextBox.Size = New System.Drawing.Size(120, 20)
        Me.txt7096C3RT.Name = "txt7096C3RT"
        Me.txt7096C3RT.Location = New System.Drawing.Point(6, 51)
        Me.txt7096C3RT.Size = New System.Drawing.Size(120, 20)
        Me.Label27.Name = "Label27"
        Me.Label27.Location = New System.Drawing.Point(6, 75)
        Me.Label27.Size = New System.Drawing.Size(150, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Location = New System.Drawing.Point(646, 6)
        Me.GroupBox1.Size = New System.Drawing.Size(492, 208)
        Me.gridRVRF.Name = "gridRVRF"
        Me.gridRVRF.Location = New System.Drawing.Point(6, 6)
        Me.gridRVRF.Size = New System.Drawing.Size(480, 180)
        Me.gridRVRF.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9})
        Me.Chart2.Name = "Chart2"
        Me.Chart2.ChartAreas.Add(New System.Windows.Forms.DataVisualization.Charting.ChartArea("ChartArea1"))
        Me.Chart2.Legends.Add(New System.Windows.Forms.DataVisualization.Charting.Legend("Legend1"))
        Me.Chart2.Location = New System.Drawing.Point(6, 96)
        Me.Chart2.Size = New System.Drawing.Size(620, 300)
        Me.lblD7096Info.Name = "lblD7096Info"
        Me.lblD7096Info.Location = New System.Drawing.Point(6, 400)
        Me.lblD7096Info.Size = New System.Drawing.Size(150, 17)
        Me.Label17.Name = "Label17"
        Me.Label17.Location = New System.Drawing.Point(6, 421)
        Me.Label17.Size = New System.Drawing.Size(150, 17)
        Me.txtLeastSquaresFit.Name = "txtLeastSquaresFit"
        Me.txtLeastSquaresFit.Location = New System.Drawing.Point(6, 442)
        Me.txtLeastSquaresFit.Size = New System.Drawing.Size(120, 20)
        Me.grpSummary.Name = "grpSummary"
        Me.grpSummary.Location = New System.Drawing.Point(646, 218)
        Me.grpSummary.Size = New System.Drawing.Size(166, 222)
        Me.txt7096LeastSquaresFitInCompliance.Name = "txt7096LeastSquaresFitInCompliance"
        Me.txt7096LeastSquaresFitInCompliance.Location = New System.Drawing.Point(6, 6)
        Me.txt7096LeastSquaresFitInCompliance.Size = New System.Drawing.Size(120, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Location = New System.Drawing.Point(6, 30)
        Me.Label26.Size = New System.Drawing.Size(150, 17)
        Me.txt7096PercentDiffsInCompliance.Name = "txt7096PercentDiffsInCompliance"
        Me.txt7096PercentDiffsInCompliance.Location = New System.Drawing.Point(6, 51)
        Me.txt7096PercentDiffsInCompliance.Size = New System.Drawing.Size(120, 20)
        Me.Label18.Name = "Label18"
        Me.Label18.Location = New System.Drawing.Point(6, 75)
        Me.Label18.Size = New System.Drawing.Size(150, 17)
        Me.txt7096C3InCompliance.Name = "txt7096C3InCompliance"
        Me.txt7096C3InCompliance.Location = New System.Drawing.Point(6, 96)
        Me.txt7096C3InCompliance.Size = New System.Drawing.Size(120, 20)
        Me.Label30.Name = "Label30"
        Me.Label30.Location = New System.Drawing.Point(808, 312)
        Me.Label30.Size = New System.Drawing.Size(150, 17)
        Me.Label33.Name = "Label33"
        Me.Label33.Location = New System.Drawing.Point(6, 120)
        Me.Label33.Size = New System.Drawing.Size(150, 17)
        Me.Label32.Name = "Label32"
        Me.Label32.Location = New System.Drawing.Point(6, 141)
        Me.Label32.Size = New System.Drawing.Size(150, 17)
        Me.Label31.Name = "Label31"
        Me.Label31.Location = New System.Drawing.Point(6, 162)
        Me.Label31.Size = New System.Drawing.Size(150, 17)
        Me.Label34.Name = "Label34"
        Me.Label34.Location = New System.Drawing.Point(6, 183)
        Me.Label34.Size = New System.Drawing.Size(150, 17)
        Me.txtBaselineThreshold.Name = "txtBaselineThreshold"
        Me.txtBaselineThreshold.Location = New System.Drawing.Point(808, 333)
        Me.txtBaselineThreshold.Size = New System.Drawing.Size(120, 20)
        Me._pageRelativeRF.Name = "_pageRelativeRF"
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Size = New System.Drawing.Size(492, 229)
        Me.lblRelativeResponseFactorInfo.Name = "lblRelativeResponseFactorInfo"
        Me.lblRelativeResponseFactorInfo.Location = New System.Drawing.Point(6, 6)
        Me.lblRelativeResponseFactorInfo.Size = New System.Drawing.Size(150, 17)
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.colMW.Name = "colMW"
        Me.colRMR.Name = "colRMR"
        Me.colTheoreticalRVRF.Name = "colTheoreticalRVRF"
        Me.colExperimenalRVRF.Name = "colExperimenalRVRF"
        Me.colPctDiff.Name = "colPctDiff"
        Me.grid2887RelativeRFValidation.Name = "grid2887RelativeRFValidation"
        Me.grid2887RelativeRFValidation.Location = New System.Drawing.Point(6, 27)
        Me.grid2887RelativeRFValidation.Size = New System.Drawing.Size(480, 180)
        Me.grid2887RelativeRFValidation.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.colMW, Me.colRMR, Me.colTheoreticalRVRF, Me.colExperimenalRVRF, Me.colPctDiff})
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Location = New System.Drawing.Point(6, 239)
        Me.GroupBox3.Size = New System.Drawing.Size(166, 90)
        Me.Label37.Name = "Label37"
        Me.Label37.Location = New System.Drawing.Point(6, 6)
        Me.Label37.Size = New System.Drawing.Size(150, 17)
        Me.txt2887PercentDiffsInCompliance.Name = "txt2887PercentDiffsInCompliance"
        Me.txt2887PercentDiffsInCompliance.Location = New System.Drawing.Point(6, 27)
        Me.txt2887PercentDiffsInCompliance.Size = New System.Drawing.Size(120, 20)
        Me.Label40.Name = "Label40"
        Me.Label40.Location = New System.Drawing.Point(6, 51)
        Me.Label40.Size = New System.Drawing.Size(150, 17)
        Me.tabQC.Controls.Add(Me.pgeResolution)
        Me.tabQC.Controls.Add(Me.pgeSkew)
        Me.tabQC.Controls.Add(Me.Tab7096)
        Me.tabQC.Controls.Add(Me._pageRelativeRF)
        Me.pgeResolution.Controls.Add(Me.cboPeak2)
        Me.pgeResolution.Controls.Add(Me.Label1)
        Me.pgeResolution.Controls.Add(Me.cboPeak1)
        Me.pgeResolution.Controls.Add(Me.Chart1)
        Me.pgeResolution.Controls.Add(Me.grpPeak1)
        Me.pgeResolution.Controls.Add(Me.grpPeak2)
        Me.pgeResolution.Controls.Add(Me.txtResolutionValue)
        Me.pgeResolution.Controls.Add(Me.txtResolutionLowLimit)
        Me.pgeResolution.Controls.Add(Me.Label15)
        Me.pgeResolution.Controls.Add(Me.lblResolution)
        Me.pgeResolution.Controls.Add(Me.txtResolutionHighLimit)
        Me.pgeResolution.Controls.Add(Me.Label16)
        Me.pgeResolution.Controls.Add(Me.lblResolutionInfo)
        Me.pgeResolution.Controls.Add(Me.lblASTMResolutionPeaks)
        Me.pgeResolution.Controls.Add(Me.Label21)
        Me.pgeResolution.Controls.Add(Me.Label20)
        Me.pgeResolution.Controls.Add(Me.Label19)
        Me.pgeResolution.Controls.Add(Me.txtResolutionInCompliance)
        Me.pgeResolution.Controls.Add(Me.Label24)
        Me.pgeResolution.Controls.Add(Me.lblPeakResolutionComplianceLegend)
        Me.pgeResolution.Controls.Add(Me.Label30)
        Me.pgeResolution.Controls.Add(Me.txtBaselineThreshold)
        Me.pgeSkew.Controls.Add(Me.lblSkewRTb)
        Me.pgeSkew.Controls.Add(Me.lblSkewRTa)
        Me.pgeSkew.Controls.Add(Me.Label22)
        Me.pgeSkew.Controls.Add(Me.Label23)
        Me.pgeSkew.Controls.Add(Me.lblASTMSkew)
        Me.pgeSkew.Controls.Add(Me.gridSkew)
        Me.pgeSkew.Controls.Add(Me.txtSkewInCompliance)
        Me.pgeSkew.Controls.Add(Me.Label25)
        Me.pgeSkew.Controls.Add(Me.lblPeakSkewComplianceLegend)
        Me.pgeSkew.Controls.Add(Me.Label28)
        Me.grpPeak1.Controls.Add(Me.Label4)
        Me.grpPeak1.Controls.Add(Me.Label3)
        Me.grpPeak1.Controls.Add(Me.txtWidth1)
        Me.grpPeak1.Controls.Add(Me.txtRTb1)
        Me.grpPeak1.Controls.Add(Me.txtRTa1)
        Me.grpPeak1.Controls.Add(Me.txtRTatMaxSignal1)
        Me.grpPeak1.Controls.Add(Me.txtMaxSignal1)
        Me.grpPeak1.Controls.Add(Me.Label7)
        Me.grpPeak1.Controls.Add(Me.Label6)
        Me.grpPeak1.Controls.Add(Me.Label5)
        Me.grpPeak2.Controls.Add(Me.txtWidth2)
        Me.grpPeak2.Controls.Add(Me.txtRTb2)
        Me.grpPeak2.Controls.Add(Me.txtRTa2)
        Me.grpPeak2.Controls.Add(Me.txtRTatMaxSignal2)
        Me.grpPeak2.Controls.Add(Me.txtMaxSignal2)
        Me.grpPeak2.Controls.Add(Me.Label10)
        Me.grpPeak2.Controls.Add(Me.Label11)
        Me.grpPeak2.Controls.Add(Me.Label12)
        Me.grpPeak2.Controls.Add(Me.Label13)
        Me.grpPeak2.Controls.Add(Me.Label14)
        Me.grpPeak2.Controls.Add(Me.Label9)
        Me.grpPeak2.Controls.Add(Me.Label8)
        Me.Tab7096.Controls.Add(Me.grpC3Retention)
        Me.Tab7096.Controls.Add(Me.GroupBox1)
        Me.Tab7096.Controls.Add(Me.grpSummary)
        Me.grpC3Retention.Controls.Add(Me.Label29)
        Me.grpC3Retention.Controls.Add(Me.C3LowLimitTextBox)
        Me.grpC3Retention.Controls.Add(Me.txt7096C3RT)
        Me.grpC3Retention.Controls.Add(Me.Label27)
        Me.grpC3Retention.Controls.Add(Me.Chart2)
        Me.grpC3Retention.Controls.Add(Me.lblD7096Info)
        Me.grpC3Retention.Controls.Add(Me.Label17)
        Me.grpC3Retention.Controls.Add(Me.txtLeastSquaresFit)
        Me.GroupBox1.Controls.Add(Me.gridRVRF)
        Me.grpSummary.Controls.Add(Me.txt7096LeastSquaresFitInCompliance)
        Me.grpSummary.Controls.Add(Me.Label26)
        Me.grpSummary.Controls.Add(Me.txt7096PercentDiffsInCompliance)
        Me.grpSummary.Controls.Add(Me.Label18)
        Me.grpSummary.Controls.Add(Me.txt7096C3InCompliance)
        Me.grpSummary.Controls.Add(Me.Label33)
        Me.grpSummary.Controls.Add(Me.Label32)
        Me.grpSummary.Controls.Add(Me.Label31)
        Me.grpSummary.Controls.Add(Me.Label34)
        Me._pageRelativeRF.Controls.Add(Me.GroupBox2)
        Me._pageRelativeRF.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.lblRelativeResponseFactorInfo)
        Me.GroupBox2.Controls.Add(Me.grid2887RelativeRFValidation)
        Me.GroupBox3.Controls.Add(Me.Label37)
        Me.GroupBox3.Controls.Add(Me.txt2887PercentDiffsInCompliance)
        Me.GroupBox3.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.tabQC)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnShowQCReport)
        Me.Controls.Add(Me.lblMethodInfo)
        Me.Controls.Add(Me.Label2)
        Me.ClientSize = New System.Drawing.Size(920, 640)
        Me.KeyPreview = True
        Me.Name = "QcReportForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
