<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PressureCurveForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.chartBPCurve = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkShowComponentLabels = New System.Windows.Forms.CheckBox()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.chkShowGridLines = New System.Windows.Forms.CheckBox()
        Me.chkShowComponentTemperatures = New System.Windows.Forms.CheckBox()
        CType(Me.chartBPCurve, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chartBPCurve
        '
        Me.chartBPCurve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ChartArea1.BackColor = System.Drawing.SystemColors.ActiveBorder
        ChartArea1.Name = "ChartArea1"
        Me.chartBPCurve.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.chartBPCurve.Legends.Add(Legend1)
        Me.chartBPCurve.Location = New System.Drawing.Point(2, 3)
        Me.chartBPCurve.Name = "chartBPCurve"
        Series1.BorderWidth = 2
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Color = System.Drawing.Color.Red
        Series1.Legend = "Legend1"
        Series1.MarkerColor = System.Drawing.Color.Red
        Series1.MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle.Circle
        Series1.Name = "Series1"
        Me.chartBPCurve.Series.Add(Series1)
        Me.chartBPCurve.Size = New System.Drawing.Size(677, 544)
        Me.chartBPCurve.TabIndex = 11
        Me.chartBPCurve.TabStop = False
        Me.chartBPCurve.Text = "Chart1"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(589, 573)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 22)
        Me.btnClose.TabIndex = 16
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'chkShowComponentLabels
        '
        Me.chkShowComponentLabels.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowComponentLabels.AutoSize = True
        Me.chkShowComponentLabels.Location = New System.Drawing.Point(48, 580)
        Me.chkShowComponentLabels.Name = "chkShowComponentLabels"
        Me.chkShowComponentLabels.Size = New System.Drawing.Size(146, 17)
        Me.chkShowComponentLabels.TabIndex = 17
        Me.chkShowComponentLabels.Text = "Show Component Labels"
        Me.chkShowComponentLabels.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(488, 573)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(90, 22)
        Me.btnPrint.TabIndex = 18
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'chkShowGridLines
        '
        Me.chkShowGridLines.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowGridLines.AutoSize = True
        Me.chkShowGridLines.Location = New System.Drawing.Point(48, 553)
        Me.chkShowGridLines.Name = "chkShowGridLines"
        Me.chkShowGridLines.Size = New System.Drawing.Size(98, 17)
        Me.chkShowGridLines.TabIndex = 19
        Me.chkShowGridLines.Text = "Show Grid Lines"
        Me.chkShowGridLines.UseVisualStyleBackColor = True
        '
        'chkShowComponentTemperatures
        '
        Me.chkShowComponentTemperatures.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowComponentTemperatures.AutoSize = True
        Me.chkShowComponentTemperatures.Location = New System.Drawing.Point(224, 580)
        Me.chkShowComponentTemperatures.Name = "chkShowComponentTemperatures"
        Me.chkShowComponentTemperatures.Size = New System.Drawing.Size(193, 17)
        Me.chkShowComponentTemperatures.TabIndex = 20
        Me.chkShowComponentTemperatures.Text = "Show Component Temperatures"
        Me.chkShowComponentTemperatures.UseVisualStyleBackColor = True
        '
        'BP_Curve
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(681, 601)
        Me.Controls.Add(Me.chkShowComponentTemperatures)
        Me.Controls.Add(Me.chkShowGridLines)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.chkShowComponentLabels)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.chartBPCurve)
        Me.MinimumSize = New System.Drawing.Size(689, 628)
        Me.Name = "BP_Curve"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bill of Material (B/M) History"
        CType(Me.chartBPCurve, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chartBPCurve As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents chkShowComponentLabels As System.Windows.Forms.CheckBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents chkShowGridLines As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowComponentTemperatures As System.Windows.Forms.CheckBox
End Class
