<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial NotInheritable Class ChartForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.btnChartUnzoomAxisY = New System.Windows.Forms.Button()
        Me.btnChartUnzoomAxisX = New System.Windows.Forms.Button()
        Me.btnChartUnzoomed = New System.Windows.Forms.Button()
        Me.btnShowGridLinesToggle = New System.Windows.Forms.Button()
        Me.btnPrintChart = New System.Windows.Forms.Button()
        Me.lblFile1 = New System.Windows.Forms.Label()
        Me.txtFilePath1 = New System.Windows.Forms.TextBox()
        Me.lblFilePaths = New System.Windows.Forms.Label()
        Me.txtSampleName1 = New System.Windows.Forms.TextBox()
        Me.btnClearFile1 = New System.Windows.Forms.Button()
        Me.chkViewFile1 = New System.Windows.Forms.CheckBox()
        Me.btnSelectFile1 = New System.Windows.Forms.Button()
        Me.btnSelectFile2 = New System.Windows.Forms.Button()
        Me.btnClearFile2 = New System.Windows.Forms.Button()
        Me.txtSampleName2 = New System.Windows.Forms.TextBox()
        Me.lblSampleNames = New System.Windows.Forms.Label()
        Me.txtFilePath2 = New System.Windows.Forms.TextBox()
        Me.lblFile2 = New System.Windows.Forms.Label()
        Me.chkViewFile2 = New System.Windows.Forms.CheckBox()
        Me.chkViewFile3 = New System.Windows.Forms.CheckBox()
        Me.btnSelectFile3 = New System.Windows.Forms.Button()
        Me.btnClearFile3 = New System.Windows.Forms.Button()
        Me.txtSampleName3 = New System.Windows.Forms.TextBox()
        Me.txtFilePath3 = New System.Windows.Forms.TextBox()
        Me.lblFile3 = New System.Windows.Forms.Label()
        Me.chkViewFile4 = New System.Windows.Forms.CheckBox()
        Me.btnSelectFile4 = New System.Windows.Forms.Button()
        Me.btnClearFile4 = New System.Windows.Forms.Button()
        Me.txtSampleName4 = New System.Windows.Forms.TextBox()
        Me.txtFilePath4 = New System.Windows.Forms.TextBox()
        Me.lblFile4 = New System.Windows.Forms.Label()
        Me.chkViewFile5 = New System.Windows.Forms.CheckBox()
        Me.btnSelectFile5 = New System.Windows.Forms.Button()
        Me.btnClearFile5 = New System.Windows.Forms.Button()
        Me.txtSampleName5 = New System.Windows.Forms.TextBox()
        Me.txtFilePath5 = New System.Windows.Forms.TextBox()
        Me.lblFile5 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnShowChartLegend = New System.Windows.Forms.Button()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Chart1
        '
        Me.Chart1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chart1.BackImageTransparentColor = System.Drawing.Color.Transparent
        Me.Chart1.BackSecondaryColor = System.Drawing.Color.White
        Me.Chart1.BorderlineColor = System.Drawing.Color.Black
        Me.Chart1.BorderlineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        Me.Chart1.BorderlineWidth = 5
        Me.Chart1.BorderSkin.BackColor = System.Drawing.Color.White
        Me.Chart1.BorderSkin.BackSecondaryColor = System.Drawing.Color.White
        Me.Chart1.BorderSkin.BorderWidth = 5
        Me.Chart1.BorderSkin.PageColor = System.Drawing.Color.Transparent
        ChartArea1.BackColor = System.Drawing.Color.Transparent
        ChartArea1.BorderColor = System.Drawing.Color.Transparent
        ChartArea1.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        ChartArea1.BorderWidth = 3
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.BackColor = System.Drawing.Color.Transparent
        Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend1.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend1.IsTextAutoFit = False
        Legend1.LegendStyle = System.Windows.Forms.DataVisualization.Charting.LegendStyle.Table
        Legend1.Name = "Default"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(263, 9)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Size = New System.Drawing.Size(982, 592)
        Me.Chart1.TabIndex = 43
        Me.Chart1.TabStop = False
        Me.Chart1.Text = "Chart1"
        Me.Chart1.Visible = False
        '
        'btnChartUnzoomAxisY
        '
        Me.btnChartUnzoomAxisY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnChartUnzoomAxisY.BackColor = System.Drawing.Color.LightGray
        Me.btnChartUnzoomAxisY.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChartUnzoomAxisY.Image = Global.Calibration.ImageResources.AutosizeStretch_16x___Copy
        Me.btnChartUnzoomAxisY.Location = New System.Drawing.Point(15, 190)
        Me.btnChartUnzoomAxisY.Name = "btnChartUnzoomAxisY"
        Me.btnChartUnzoomAxisY.Size = New System.Drawing.Size(40, 40)
        Me.btnChartUnzoomAxisY.TabIndex = 131
        Me.ToolTip1.SetToolTip(Me.btnChartUnzoomAxisY, "Unzoom Chart Y-Axis")
        Me.btnChartUnzoomAxisY.UseVisualStyleBackColor = False
        '
        'btnChartUnzoomAxisX
        '
        Me.btnChartUnzoomAxisX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnChartUnzoomAxisX.BackColor = System.Drawing.Color.LightGray
        Me.btnChartUnzoomAxisX.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChartUnzoomAxisX.Image = Global.Calibration.ImageResources.AutosizeStretch_16x
        Me.btnChartUnzoomAxisX.Location = New System.Drawing.Point(15, 236)
        Me.btnChartUnzoomAxisX.Name = "btnChartUnzoomAxisX"
        Me.btnChartUnzoomAxisX.Size = New System.Drawing.Size(40, 40)
        Me.btnChartUnzoomAxisX.TabIndex = 130
        Me.ToolTip1.SetToolTip(Me.btnChartUnzoomAxisX, "Unzoom Chart X-Axis")
        Me.btnChartUnzoomAxisX.UseVisualStyleBackColor = False
        '
        'btnChartUnzoomed
        '
        Me.btnChartUnzoomed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnChartUnzoomed.BackColor = System.Drawing.Color.LightGray
        Me.btnChartUnzoomed.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChartUnzoomed.Image = Global.Calibration.ImageResources.AutosizeOptimize_16x
        Me.btnChartUnzoomed.Location = New System.Drawing.Point(15, 282)
        Me.btnChartUnzoomed.Name = "btnChartUnzoomed"
        Me.btnChartUnzoomed.Size = New System.Drawing.Size(40, 40)
        Me.btnChartUnzoomed.TabIndex = 129
        Me.ToolTip1.SetToolTip(Me.btnChartUnzoomed, "Unzoom Chart X and Y Axis")
        Me.btnChartUnzoomed.UseVisualStyleBackColor = False
        '
        'btnShowGridLinesToggle
        '
        Me.btnShowGridLinesToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnShowGridLinesToggle.BackColor = System.Drawing.Color.White
        Me.btnShowGridLinesToggle.Font = New System.Drawing.Font("Segoe UI Symbol", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowGridLinesToggle.ForeColor = System.Drawing.Color.DarkGreen
        Me.btnShowGridLinesToggle.Image = Global.Calibration.ImageResources.PrintPreviewMaxPages_16x_32
        Me.btnShowGridLinesToggle.Location = New System.Drawing.Point(15, 103)
        Me.btnShowGridLinesToggle.Name = "btnShowGridLinesToggle"
        Me.btnShowGridLinesToggle.Size = New System.Drawing.Size(40, 40)
        Me.btnShowGridLinesToggle.TabIndex = 127
        Me.ToolTip1.SetToolTip(Me.btnShowGridLinesToggle, "Toggle Chart Grid Lines")
        Me.btnShowGridLinesToggle.UseVisualStyleBackColor = False
        '
        'btnPrintChart
        '
        Me.btnPrintChart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnPrintChart.BackColor = System.Drawing.Color.LightGray
        Me.btnPrintChart.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintChart.Image = Global.Calibration.ImageResources.PrintDocument_16x_32
        Me.btnPrintChart.Location = New System.Drawing.Point(15, 64)
        Me.btnPrintChart.Name = "btnPrintChart"
        Me.btnPrintChart.Size = New System.Drawing.Size(40, 40)
        Me.btnPrintChart.TabIndex = 126
        Me.ToolTip1.SetToolTip(Me.btnPrintChart, "Print Current Chart")
        Me.btnPrintChart.UseVisualStyleBackColor = False
        '
        'lblFile1
        '
        Me.lblFile1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lblFile1.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile1.Location = New System.Drawing.Point(58, 11)
        Me.lblFile1.Name = "lblFile1"
        Me.lblFile1.Size = New System.Drawing.Size(49, 26)
        Me.lblFile1.TabIndex = 114
        Me.lblFile1.Text = "File1:"
        Me.lblFile1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFilePath1
        '
        Me.txtFilePath1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath1.BackColor = System.Drawing.Color.LightYellow
        Me.txtFilePath1.Location = New System.Drawing.Point(5, 11)
        Me.txtFilePath1.Name = "txtFilePath1"
        Me.txtFilePath1.ReadOnly = True
        Me.txtFilePath1.Size = New System.Drawing.Size(200, 26)
        Me.txtFilePath1.TabIndex = 113
        Me.txtFilePath1.TabStop = False
        '
        'lblFilePaths
        '
        Me.lblFilePaths.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lblFilePaths.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilePaths.Location = New System.Drawing.Point(30, 332)
        Me.lblFilePaths.Name = "lblFilePaths"
        Me.lblFilePaths.Size = New System.Drawing.Size(77, 26)
        Me.lblFilePaths.TabIndex = 119
        Me.lblFilePaths.Text = "File Paths"
        Me.lblFilePaths.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSampleName1
        '
        Me.txtSampleName1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSampleName1.BackColor = System.Drawing.Color.LightYellow
        Me.txtSampleName1.Location = New System.Drawing.Point(110, 11)
        Me.txtSampleName1.Name = "txtSampleName1"
        Me.txtSampleName1.ReadOnly = True
        Me.txtSampleName1.Size = New System.Drawing.Size(148, 26)
        Me.txtSampleName1.TabIndex = 123
        Me.txtSampleName1.TabStop = False
        '
        'btnClearFile1
        '
        Me.btnClearFile1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearFile1.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearFile1.Location = New System.Drawing.Point(341, 11)
        Me.btnClearFile1.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnClearFile1.Name = "btnClearFile1"
        Me.btnClearFile1.Size = New System.Drawing.Size(41, 25)
        Me.btnClearFile1.TabIndex = 121
        Me.btnClearFile1.Text = "none"
        Me.btnClearFile1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClearFile1.UseVisualStyleBackColor = False
        '
        'chkViewFile1
        '
        Me.chkViewFile1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chkViewFile1.AutoSize = True
        Me.chkViewFile1.ForeColor = System.Drawing.Color.Black
        Me.chkViewFile1.Location = New System.Drawing.Point(710, 14)
        Me.chkViewFile1.Name = "chkViewFile1"
        Me.chkViewFile1.Size = New System.Drawing.Size(15, 14)
        Me.chkViewFile1.TabIndex = 115
        Me.ToolTip1.SetToolTip(Me.chkViewFile1, "Individually Clear")
        Me.chkViewFile1.UseVisualStyleBackColor = True
        '
        'btnSelectFile1
        '
        Me.btnSelectFile1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectFile1.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectFile1.Location = New System.Drawing.Point(264, 11)
        Me.btnSelectFile1.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnSelectFile1.Name = "btnSelectFile1"
        Me.btnSelectFile1.Size = New System.Drawing.Size(41, 25)
        Me.btnSelectFile1.TabIndex = 122
        Me.btnSelectFile1.Text = "..."
        Me.btnSelectFile1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSelectFile1.UseVisualStyleBackColor = False
        '
        'btnSelectFile2
        '
        Me.btnSelectFile2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectFile2.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectFile2.Location = New System.Drawing.Point(264, 41)
        Me.btnSelectFile2.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnSelectFile2.Name = "btnSelectFile2"
        Me.btnSelectFile2.Size = New System.Drawing.Size(41, 25)
        Me.btnSelectFile2.TabIndex = 128
        Me.btnSelectFile2.Text = "..."
        Me.btnSelectFile2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSelectFile2.UseVisualStyleBackColor = False
        '
        'btnClearFile2
        '
        Me.btnClearFile2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearFile2.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearFile2.Location = New System.Drawing.Point(341, 41)
        Me.btnClearFile2.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnClearFile2.Name = "btnClearFile2"
        Me.btnClearFile2.Size = New System.Drawing.Size(41, 25)
        Me.btnClearFile2.TabIndex = 129
        Me.btnClearFile2.Text = "none"
        Me.btnClearFile2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClearFile2.UseVisualStyleBackColor = False
        '
        'txtSampleName2
        '
        Me.txtSampleName2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSampleName2.BackColor = System.Drawing.Color.LightYellow
        Me.txtSampleName2.Location = New System.Drawing.Point(110, 41)
        Me.txtSampleName2.Name = "txtSampleName2"
        Me.txtSampleName2.ReadOnly = True
        Me.txtSampleName2.Size = New System.Drawing.Size(148, 26)
        Me.txtSampleName2.TabIndex = 130
        Me.txtSampleName2.TabStop = False
        '
        'lblSampleNames
        '
        Me.lblSampleNames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lblSampleNames.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSampleNames.Location = New System.Drawing.Point(111, 332)
        Me.lblSampleNames.Name = "lblSampleNames"
        Me.lblSampleNames.Size = New System.Drawing.Size(146, 26)
        Me.lblSampleNames.TabIndex = 131
        Me.lblSampleNames.Text = "Sample Names"
        Me.lblSampleNames.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFilePath2
        '
        Me.txtFilePath2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath2.BackColor = System.Drawing.Color.LightYellow
        Me.txtFilePath2.Location = New System.Drawing.Point(5, 41)
        Me.txtFilePath2.Name = "txtFilePath2"
        Me.txtFilePath2.ReadOnly = True
        Me.txtFilePath2.Size = New System.Drawing.Size(200, 26)
        Me.txtFilePath2.TabIndex = 132
        Me.txtFilePath2.TabStop = False
        '
        'lblFile2
        '
        Me.lblFile2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lblFile2.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile2.Location = New System.Drawing.Point(58, 41)
        Me.lblFile2.Name = "lblFile2"
        Me.lblFile2.Size = New System.Drawing.Size(49, 26)
        Me.lblFile2.TabIndex = 133
        Me.lblFile2.Text = "File2:"
        Me.lblFile2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkViewFile2
        '
        Me.chkViewFile2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chkViewFile2.AutoSize = True
        Me.chkViewFile2.ForeColor = System.Drawing.Color.Black
        Me.chkViewFile2.Location = New System.Drawing.Point(710, 44)
        Me.chkViewFile2.Name = "chkViewFile2"
        Me.chkViewFile2.Size = New System.Drawing.Size(15, 14)
        Me.chkViewFile2.TabIndex = 134
        Me.ToolTip1.SetToolTip(Me.chkViewFile2, "Individually Clear")
        Me.chkViewFile2.UseVisualStyleBackColor = True
        '
        'chkViewFile3
        '
        Me.chkViewFile3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chkViewFile3.AutoSize = True
        Me.chkViewFile3.ForeColor = System.Drawing.Color.Black
        Me.chkViewFile3.Location = New System.Drawing.Point(710, 74)
        Me.chkViewFile3.Name = "chkViewFile3"
        Me.chkViewFile3.Size = New System.Drawing.Size(15, 14)
        Me.chkViewFile3.TabIndex = 138
        Me.ToolTip1.SetToolTip(Me.chkViewFile3, "Individually Clear")
        Me.chkViewFile3.UseVisualStyleBackColor = True
        '
        'btnSelectFile3
        '
        Me.btnSelectFile3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectFile3.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectFile3.Location = New System.Drawing.Point(264, 71)
        Me.btnSelectFile3.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnSelectFile3.Name = "btnSelectFile3"
        Me.btnSelectFile3.Size = New System.Drawing.Size(41, 25)
        Me.btnSelectFile3.TabIndex = 135
        Me.btnSelectFile3.Text = "..."
        Me.btnSelectFile3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSelectFile3.UseVisualStyleBackColor = False
        '
        'btnClearFile3
        '
        Me.btnClearFile3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearFile3.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearFile3.Location = New System.Drawing.Point(341, 71)
        Me.btnClearFile3.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnClearFile3.Name = "btnClearFile3"
        Me.btnClearFile3.Size = New System.Drawing.Size(41, 25)
        Me.btnClearFile3.TabIndex = 131
        Me.btnClearFile3.Text = "none"
        Me.btnClearFile3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClearFile3.UseVisualStyleBackColor = False
        '
        'txtSampleName3
        '
        Me.txtSampleName3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSampleName3.BackColor = System.Drawing.Color.LightYellow
        Me.txtSampleName3.Location = New System.Drawing.Point(110, 71)
        Me.txtSampleName3.Name = "txtSampleName3"
        Me.txtSampleName3.ReadOnly = True
        Me.txtSampleName3.Size = New System.Drawing.Size(148, 26)
        Me.txtSampleName3.TabIndex = 137
        Me.txtSampleName3.TabStop = False
        '
        'txtFilePath3
        '
        Me.txtFilePath3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath3.BackColor = System.Drawing.Color.LightYellow
        Me.txtFilePath3.Location = New System.Drawing.Point(5, 71)
        Me.txtFilePath3.Name = "txtFilePath3"
        Me.txtFilePath3.ReadOnly = True
        Me.txtFilePath3.Size = New System.Drawing.Size(200, 26)
        Me.txtFilePath3.TabIndex = 136
        Me.txtFilePath3.TabStop = False
        '
        'lblFile3
        '
        Me.lblFile3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lblFile3.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile3.Location = New System.Drawing.Point(58, 71)
        Me.lblFile3.Name = "lblFile3"
        Me.lblFile3.Size = New System.Drawing.Size(49, 26)
        Me.lblFile3.TabIndex = 139
        Me.lblFile3.Text = "File3:"
        Me.lblFile3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkViewFile4
        '
        Me.chkViewFile4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chkViewFile4.AutoSize = True
        Me.chkViewFile4.ForeColor = System.Drawing.Color.Black
        Me.chkViewFile4.Location = New System.Drawing.Point(710, 104)
        Me.chkViewFile4.Name = "chkViewFile4"
        Me.chkViewFile4.Size = New System.Drawing.Size(15, 14)
        Me.chkViewFile4.TabIndex = 140
        Me.ToolTip1.SetToolTip(Me.chkViewFile4, "Individually Clear")
        Me.chkViewFile4.UseVisualStyleBackColor = True
        '
        'btnSelectFile4
        '
        Me.btnSelectFile4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectFile4.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectFile4.Location = New System.Drawing.Point(264, 101)
        Me.btnSelectFile4.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnSelectFile4.Name = "btnSelectFile4"
        Me.btnSelectFile4.Size = New System.Drawing.Size(41, 25)
        Me.btnSelectFile4.TabIndex = 141
        Me.btnSelectFile4.Text = "..."
        Me.btnSelectFile4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSelectFile4.UseVisualStyleBackColor = False
        '
        'btnClearFile4
        '
        Me.btnClearFile4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearFile4.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearFile4.Location = New System.Drawing.Point(341, 101)
        Me.btnClearFile4.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnClearFile4.Name = "btnClearFile4"
        Me.btnClearFile4.Size = New System.Drawing.Size(41, 25)
        Me.btnClearFile4.TabIndex = 135
        Me.btnClearFile4.Text = "none"
        Me.btnClearFile4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClearFile4.UseVisualStyleBackColor = False
        '
        'txtSampleName4
        '
        Me.txtSampleName4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSampleName4.BackColor = System.Drawing.Color.LightYellow
        Me.txtSampleName4.Location = New System.Drawing.Point(110, 101)
        Me.txtSampleName4.Name = "txtSampleName4"
        Me.txtSampleName4.ReadOnly = True
        Me.txtSampleName4.Size = New System.Drawing.Size(148, 26)
        Me.txtSampleName4.TabIndex = 144
        Me.txtSampleName4.TabStop = False
        '
        'txtFilePath4
        '
        Me.txtFilePath4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath4.BackColor = System.Drawing.Color.LightYellow
        Me.txtFilePath4.Location = New System.Drawing.Point(5, 101)
        Me.txtFilePath4.Name = "txtFilePath4"
        Me.txtFilePath4.ReadOnly = True
        Me.txtFilePath4.Size = New System.Drawing.Size(200, 26)
        Me.txtFilePath4.TabIndex = 143
        Me.txtFilePath4.TabStop = False
        '
        'lblFile4
        '
        Me.lblFile4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lblFile4.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile4.Location = New System.Drawing.Point(58, 101)
        Me.lblFile4.Name = "lblFile4"
        Me.lblFile4.Size = New System.Drawing.Size(49, 26)
        Me.lblFile4.TabIndex = 145
        Me.lblFile4.Text = "File4:"
        Me.lblFile4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkViewFile5
        '
        Me.chkViewFile5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chkViewFile5.AutoSize = True
        Me.chkViewFile5.ForeColor = System.Drawing.Color.Black
        Me.chkViewFile5.Location = New System.Drawing.Point(710, 134)
        Me.chkViewFile5.Name = "chkViewFile5"
        Me.chkViewFile5.Size = New System.Drawing.Size(15, 14)
        Me.chkViewFile5.TabIndex = 146
        Me.ToolTip1.SetToolTip(Me.chkViewFile5, "Individually Clear")
        Me.chkViewFile5.UseVisualStyleBackColor = True
        '
        'btnSelectFile5
        '
        Me.btnSelectFile5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectFile5.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectFile5.Location = New System.Drawing.Point(264, 131)
        Me.btnSelectFile5.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnSelectFile5.Name = "btnSelectFile5"
        Me.btnSelectFile5.Size = New System.Drawing.Size(41, 25)
        Me.btnSelectFile5.TabIndex = 147
        Me.btnSelectFile5.Text = "..."
        Me.btnSelectFile5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSelectFile5.UseVisualStyleBackColor = False
        '
        'btnClearFile5
        '
        Me.btnClearFile5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearFile5.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearFile5.Location = New System.Drawing.Point(341, 131)
        Me.btnClearFile5.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnClearFile5.Name = "btnClearFile5"
        Me.btnClearFile5.Size = New System.Drawing.Size(41, 25)
        Me.btnClearFile5.TabIndex = 139
        Me.btnClearFile5.Text = "none"
        Me.btnClearFile5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClearFile5.UseVisualStyleBackColor = False
        '
        'txtSampleName5
        '
        Me.txtSampleName5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSampleName5.BackColor = System.Drawing.Color.LightYellow
        Me.txtSampleName5.Location = New System.Drawing.Point(110, 131)
        Me.txtSampleName5.Name = "txtSampleName5"
        Me.txtSampleName5.ReadOnly = True
        Me.txtSampleName5.Size = New System.Drawing.Size(148, 26)
        Me.txtSampleName5.TabIndex = 151
        Me.txtSampleName5.TabStop = False
        '
        'txtFilePath5
        '
        Me.txtFilePath5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath5.BackColor = System.Drawing.Color.LightYellow
        Me.txtFilePath5.Location = New System.Drawing.Point(5, 131)
        Me.txtFilePath5.Name = "txtFilePath5"
        Me.txtFilePath5.ReadOnly = True
        Me.txtFilePath5.Size = New System.Drawing.Size(200, 26)
        Me.txtFilePath5.TabIndex = 150
        Me.txtFilePath5.TabStop = False
        '
        'lblFile5
        '
        Me.lblFile5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.lblFile5.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile5.Location = New System.Drawing.Point(58, 131)
        Me.lblFile5.Name = "lblFile5"
        Me.lblFile5.Size = New System.Drawing.Size(49, 26)
        Me.lblFile5.TabIndex = 152
        Me.lblFile5.Text = "File5:"
        Me.lblFile5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(341, 357)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(41, 25)
        Me.btnClose.TabIndex = 150
        Me.btnClose.Text = "close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnShowChartLegend
        '
        Me.btnShowChartLegend.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnShowChartLegend.BackColor = System.Drawing.Color.LightGray
        Me.btnShowChartLegend.Font = New System.Drawing.Font("Arial Narrow", 7.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowChartLegend.Image = Global.Calibration.ImageResources.Legend_16x_32
        Me.btnShowChartLegend.Location = New System.Drawing.Point(15, 25)
        Me.btnShowChartLegend.Name = "btnShowChartLegend"
        Me.btnShowChartLegend.Size = New System.Drawing.Size(40, 40)
        Me.btnShowChartLegend.TabIndex = 153
        Me.ToolTip1.SetToolTip(Me.btnShowChartLegend, "Show | Hide Chart Legend")
        Me.btnShowChartLegend.UseVisualStyleBackColor = False
        '
        'DialogQuad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightYellow
        Me.ClientSize = New System.Drawing.Size(736, 612)
        Me.Controls.Add(Me.btnShowChartLegend)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.chkViewFile5)
        Me.Controls.Add(Me.btnSelectFile5)
        Me.Controls.Add(Me.btnClearFile5)
        Me.Controls.Add(Me.txtSampleName5)
        Me.Controls.Add(Me.txtFilePath5)
        Me.Controls.Add(Me.lblFile5)
        Me.Controls.Add(Me.chkViewFile4)
        Me.Controls.Add(Me.btnSelectFile4)
        Me.Controls.Add(Me.btnClearFile4)
        Me.Controls.Add(Me.txtSampleName4)
        Me.Controls.Add(Me.txtFilePath4)
        Me.Controls.Add(Me.lblFile4)
        Me.Controls.Add(Me.chkViewFile3)
        Me.Controls.Add(Me.btnSelectFile3)
        Me.Controls.Add(Me.btnClearFile3)
        Me.Controls.Add(Me.txtSampleName3)
        Me.Controls.Add(Me.txtFilePath3)
        Me.Controls.Add(Me.lblFile3)
        Me.Controls.Add(Me.chkViewFile2)
        Me.Controls.Add(Me.btnSelectFile2)
        Me.Controls.Add(Me.btnClearFile2)
        Me.Controls.Add(Me.txtSampleName2)
        Me.Controls.Add(Me.lblSampleNames)
        Me.Controls.Add(Me.txtFilePath2)
        Me.Controls.Add(Me.lblFile2)
        Me.Controls.Add(Me.btnSelectFile1)
        Me.Controls.Add(Me.chkViewFile1)
        Me.Controls.Add(Me.btnClearFile1)
        Me.Controls.Add(Me.txtSampleName1)
        Me.Controls.Add(Me.lblFilePaths)
        Me.Controls.Add(Me.txtFilePath1)
        Me.Controls.Add(Me.lblFile1)
        Me.Controls.Add(Me.btnChartUnzoomAxisY)
        Me.Controls.Add(Me.btnChartUnzoomAxisX)
        Me.Controls.Add(Me.btnChartUnzoomed)
        Me.Controls.Add(Me.btnShowGridLinesToggle)
        Me.Controls.Add(Me.btnPrintChart)
        Me.Controls.Add(Me.Chart1)
        Me.Font = New System.Drawing.Font("Arial Narrow", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "DialogQuad"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Analysis Suite"
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents btnChartUnzoomAxisY As System.Windows.Forms.Button
    Friend WithEvents btnChartUnzoomAxisX As System.Windows.Forms.Button
    Friend WithEvents btnChartUnzoomed As System.Windows.Forms.Button
    Friend WithEvents btnShowGridLinesToggle As System.Windows.Forms.Button
    Friend WithEvents btnPrintChart As System.Windows.Forms.Button
    Friend WithEvents lblFile1 As System.Windows.Forms.Label
    Friend WithEvents txtFilePath1 As System.Windows.Forms.TextBox
    Friend WithEvents lblFilePaths As System.Windows.Forms.Label
    Friend WithEvents txtSampleName1 As System.Windows.Forms.TextBox
    Friend WithEvents btnClearFile1 As System.Windows.Forms.Button
    Friend WithEvents chkViewFile1 As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelectFile1 As System.Windows.Forms.Button
    Friend WithEvents btnSelectFile2 As System.Windows.Forms.Button
    Friend WithEvents btnClearFile2 As System.Windows.Forms.Button
    Friend WithEvents txtSampleName2 As System.Windows.Forms.TextBox
    Friend WithEvents lblSampleNames As System.Windows.Forms.Label
    Friend WithEvents txtFilePath2 As System.Windows.Forms.TextBox
    Friend WithEvents lblFile2 As System.Windows.Forms.Label
    Friend WithEvents chkViewFile2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkViewFile3 As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelectFile3 As System.Windows.Forms.Button
    Friend WithEvents btnClearFile3 As System.Windows.Forms.Button
    Friend WithEvents txtSampleName3 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilePath3 As System.Windows.Forms.TextBox
    Friend WithEvents lblFile3 As System.Windows.Forms.Label
    Friend WithEvents chkViewFile4 As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelectFile4 As System.Windows.Forms.Button
    Friend WithEvents btnClearFile4 As System.Windows.Forms.Button
    Friend WithEvents txtSampleName4 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilePath4 As System.Windows.Forms.TextBox
    Friend WithEvents lblFile4 As System.Windows.Forms.Label
    Friend WithEvents chkViewFile5 As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelectFile5 As System.Windows.Forms.Button
    Friend WithEvents btnClearFile5 As System.Windows.Forms.Button
    Friend WithEvents txtSampleName5 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilePath5 As System.Windows.Forms.TextBox
    Friend WithEvents lblFile5 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnShowChartLegend As System.Windows.Forms.Button
End Class
