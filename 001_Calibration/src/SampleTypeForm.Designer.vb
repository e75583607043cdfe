<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SampleTypeForm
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOpenSampleType = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCloseSampleType = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSaveSampleType = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSaveSampleTypeAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNewSampleType = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDeleteSampleType = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCreateSampleTypesReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.txtSampleTypeName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSampleTypeSampleNames = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtExpectedIBPTemperature = New System.Windows.Forms.TextBox()
        Me.grpTemperatureUnits = New System.Windows.Forms.GroupBox()
        Me.rdoDegC = New System.Windows.Forms.RadioButton()
        Me.rdoDegF = New System.Windows.Forms.RadioButton()
        Me.txtExpectedIBPWindow = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnOpenSampleType = New System.Windows.Forms.Button()
        Me.btnCloseSampleType = New System.Windows.Forms.Button()
        Me.btnSaveSampleType = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.grpExpectedIBP = New System.Windows.Forms.GroupBox()
        Me.grpExpectedFBP = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtExpectedFBPTemperature = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtExpectedFBPWindow = New System.Windows.Forms.TextBox()
        Me.lblFeedback = New System.Windows.Forms.Label()
        Me.MenuSampleTypesReportTXT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSampleTypesReportCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTemperatureUnits.SuspendLayout()
        Me.grpExpectedIBP.SuspendLayout()
        Me.grpExpectedFBP.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(346, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOpenSampleType, Me.MenuCloseSampleType, Me.MenuSaveSampleType, Me.MenuSaveSampleTypeAs, Me.MenuNewSampleType, Me.MenuDeleteSampleType, Me.MenuCreateSampleTypesReport})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(37, 20)
        Me.FileMenu.Text = "File"
        '
        'MenuOpenSampleType
        '
        Me.MenuOpenSampleType.Name = "MenuOpenSampleType"
        Me.MenuOpenSampleType.Size = New System.Drawing.Size(205, 22)
        Me.MenuOpenSampleType.Text = "Open sample type..."
        '
        'MenuCloseSampleType
        '
        Me.MenuCloseSampleType.Name = "MenuCloseSampleType"
        Me.MenuCloseSampleType.Size = New System.Drawing.Size(205, 22)
        Me.MenuCloseSampleType.Text = "Close sample type"
        '
        'MenuSaveSampleType
        '
        Me.MenuSaveSampleType.Name = "MenuSaveSampleType"
        Me.MenuSaveSampleType.Size = New System.Drawing.Size(205, 22)
        Me.MenuSaveSampleType.Text = "Save sample type"
        '
        'MenuSaveSampleTypeAs
        '
        Me.MenuSaveSampleTypeAs.Name = "MenuSaveSampleTypeAs"
        Me.MenuSaveSampleTypeAs.Size = New System.Drawing.Size(205, 22)
        Me.MenuSaveSampleTypeAs.Text = "Save sample type as..."
        '
        'MenuNewSampleType
        '
        Me.MenuNewSampleType.Name = "MenuNewSampleType"
        Me.MenuNewSampleType.Size = New System.Drawing.Size(205, 22)
        Me.MenuNewSampleType.Text = "New sample type"
        '
        'MenuDeleteSampleType
        '
        Me.MenuDeleteSampleType.Name = "MenuDeleteSampleType"
        Me.MenuDeleteSampleType.Size = New System.Drawing.Size(205, 22)
        Me.MenuDeleteSampleType.Text = "Delete sample type"
        '
        'MenuCreateSampleTypesReport
        '
        Me.MenuCreateSampleTypesReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSampleTypesReportTXT, Me.MenuSampleTypesReportCSV})
        Me.MenuCreateSampleTypesReport.Name = "MenuCreateSampleTypesReport"
        Me.MenuCreateSampleTypesReport.Size = New System.Drawing.Size(205, 22)
        Me.MenuCreateSampleTypesReport.Text = "Create sample types report..."
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtSampleTypeName
        '
        Me.txtSampleTypeName.Location = New System.Drawing.Point(158, 25)
        Me.txtSampleTypeName.Name = "txtSampleTypeName"
        Me.txtSampleTypeName.ReadOnly = True
        Me.txtSampleTypeName.Size = New System.Drawing.Size(176, 20)
        Me.txtSampleTypeName.TabIndex = 3
        Me.txtSampleTypeName.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 18)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Sample Type Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSampleTypeSampleNames
        '
        Me.txtSampleTypeSampleNames.Location = New System.Drawing.Point(158, 51)
        Me.txtSampleTypeSampleNames.Name = "txtSampleTypeSampleNames"
        Me.txtSampleTypeSampleNames.Size = New System.Drawing.Size(176, 20)
        Me.txtSampleTypeSampleNames.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 18)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Sample Type Gas Names"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 161)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 18)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Expected IBP"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 18)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Temperature:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExpectedIBPTemperature
        '
        Me.txtExpectedIBPTemperature.Location = New System.Drawing.Point(159, 19)
        Me.txtExpectedIBPTemperature.Name = "txtExpectedIBPTemperature"
        Me.txtExpectedIBPTemperature.Size = New System.Drawing.Size(100, 20)
        Me.txtExpectedIBPTemperature.TabIndex = 40
        '
        'grpTemperatureUnits
        '
        Me.grpTemperatureUnits.Controls.Add(Me.rdoDegC)
        Me.grpTemperatureUnits.Controls.Add(Me.rdoDegF)
        Me.grpTemperatureUnits.Location = New System.Drawing.Point(158, 84)
        Me.grpTemperatureUnits.Name = "grpTemperatureUnits"
        Me.grpTemperatureUnits.Size = New System.Drawing.Size(151, 68)
        Me.grpTemperatureUnits.TabIndex = 42
        Me.grpTemperatureUnits.TabStop = False
        Me.grpTemperatureUnits.Text = "Temperature Units"
        '
        'rdoDegC
        '
        Me.rdoDegC.AutoSize = True
        Me.rdoDegC.Location = New System.Drawing.Point(18, 46)
        Me.rdoDegC.Name = "rdoDegC"
        Me.rdoDegC.Size = New System.Drawing.Size(120, 17)
        Me.rdoDegC.TabIndex = 1
        Me.rdoDegC.TabStop = True
        Me.rdoDegC.Text = "Degrees Celsius (C)"
        Me.rdoDegC.UseVisualStyleBackColor = True
        '
        'rdoDegF
        '
        Me.rdoDegF.AutoSize = True
        Me.rdoDegF.Location = New System.Drawing.Point(18, 22)
        Me.rdoDegF.Name = "rdoDegF"
        Me.rdoDegF.Size = New System.Drawing.Size(123, 17)
        Me.rdoDegF.TabIndex = 0
        Me.rdoDegF.TabStop = True
        Me.rdoDegF.Text = "Degrees Fahrenheit (F)"
        Me.rdoDegF.UseVisualStyleBackColor = True
        '
        'txtExpectedIBPWindow
        '
        Me.txtExpectedIBPWindow.Location = New System.Drawing.Point(158, 47)
        Me.txtExpectedIBPWindow.Name = "txtExpectedIBPWindow"
        Me.txtExpectedIBPWindow.Size = New System.Drawing.Size(100, 20)
        Me.txtExpectedIBPWindow.TabIndex = 45
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(127, 18)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Window:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOpenSampleType
        '
        Me.btnOpenSampleType.BackColor = System.Drawing.Color.LightGray
        Me.btnOpenSampleType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenSampleType.Image = Global.Calibration.ImageResources.FileToTable_16x
        Me.btnOpenSampleType.Location = New System.Drawing.Point(158, 318)
        Me.btnOpenSampleType.Name = "btnOpenSampleType"
        Me.btnOpenSampleType.Size = New System.Drawing.Size(151, 33)
        Me.btnOpenSampleType.TabIndex = 12
        Me.btnOpenSampleType.Text = "Open sample type"
        Me.btnOpenSampleType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpenSampleType.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOpenSampleType.UseVisualStyleBackColor = False
        '
        'btnCloseSampleType
        '
        Me.btnCloseSampleType.BackColor = System.Drawing.Color.LightGray
        Me.btnCloseSampleType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseSampleType.Image = Global.Calibration.ImageResources.CloseDocument_16x
        Me.btnCloseSampleType.Location = New System.Drawing.Point(12, 318)
        Me.btnCloseSampleType.Name = "btnCloseSampleType"
        Me.btnCloseSampleType.Size = New System.Drawing.Size(139, 33)
        Me.btnCloseSampleType.TabIndex = 11
        Me.btnCloseSampleType.Text = "Close sample type"
        Me.btnCloseSampleType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCloseSampleType.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCloseSampleType.UseVisualStyleBackColor = False
        '
        'btnSaveSampleType
        '
        Me.btnSaveSampleType.BackColor = System.Drawing.Color.LightGray
        Me.btnSaveSampleType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveSampleType.Image = Global.Calibration.ImageResources.ExportTableToFile_16x
        Me.btnSaveSampleType.Location = New System.Drawing.Point(12, 348)
        Me.btnSaveSampleType.Name = "btnSaveSampleType"
        Me.btnSaveSampleType.Size = New System.Drawing.Size(139, 33)
        Me.btnSaveSampleType.TabIndex = 13
        Me.btnSaveSampleType.Text = "Save sample type"
        Me.btnSaveSampleType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveSampleType.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSaveSampleType.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(181, 388)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(128, 29)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(2, 388)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(128, 29)
        Me.btnClose.TabIndex = 17
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'grpExpectedIBP
        '
        Me.grpExpectedIBP.Controls.Add(Me.Label5)
        Me.grpExpectedIBP.Controls.Add(Me.txtExpectedIBPTemperature)
        Me.grpExpectedIBP.Controls.Add(Me.Label6)
        Me.grpExpectedIBP.Controls.Add(Me.txtExpectedIBPWindow)
        Me.grpExpectedIBP.Location = New System.Drawing.Point(2, 150)
        Me.grpExpectedIBP.Name = "grpExpectedIBP"
        Me.grpExpectedIBP.Size = New System.Drawing.Size(307, 85)
        Me.grpExpectedIBP.TabIndex = 47
        Me.grpExpectedIBP.TabStop = False
        Me.grpExpectedIBP.Text = "Expected Initial Boiling Point (IBP)"
        '
        'grpExpectedFBP
        '
        Me.grpExpectedFBP.Controls.Add(Me.Label7)
        Me.grpExpectedFBP.Controls.Add(Me.txtExpectedFBPTemperature)
        Me.grpExpectedFBP.Controls.Add(Me.Label8)
        Me.grpExpectedFBP.Controls.Add(Me.txtExpectedFBPWindow)
        Me.grpExpectedFBP.Location = New System.Drawing.Point(2, 239)
        Me.grpExpectedFBP.Name = "grpExpectedFBP"
        Me.grpExpectedFBP.Size = New System.Drawing.Size(307, 85)
        Me.grpExpectedFBP.TabIndex = 48
        Me.grpExpectedFBP.TabStop = False
        Me.grpExpectedFBP.Text = "Expected Final Boiling Point (FBP)"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(127, 18)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "Temperature:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExpectedFBPTemperature
        '
        Me.txtExpectedFBPTemperature.Location = New System.Drawing.Point(157, 19)
        Me.txtExpectedFBPTemperature.Name = "txtExpectedFBPTemperature"
        Me.txtExpectedFBPTemperature.Size = New System.Drawing.Size(100, 20)
        Me.txtExpectedFBPTemperature.TabIndex = 44
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(127, 18)
        Me.Label8.TabIndex = 49
        Me.Label8.Text = "Window:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExpectedFBPWindow
        '
        Me.txtExpectedFBPWindow.Location = New System.Drawing.Point(157, 47)
        Me.txtExpectedFBPWindow.Name = "txtExpectedFBPWindow"
        Me.txtExpectedFBPWindow.Size = New System.Drawing.Size(100, 20)
        Me.txtExpectedFBPWindow.TabIndex = 50
        '
        'lblFeedback
        '
        Me.lblFeedback.BackColor = System.Drawing.Color.Aqua
        Me.lblFeedback.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFeedback.Location = New System.Drawing.Point(3, 104)
        Me.lblFeedback.Name = "lblFeedback"
        Me.lblFeedback.Size = New System.Drawing.Size(152, 39)
        Me.lblFeedback.TabIndex = 51
        Me.lblFeedback.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MenuSampleTypesReportTXT
        '
        Me.MenuSampleTypesReportTXT.Name = "MenuSampleTypesReportTXT"
        Me.MenuSampleTypesReportTXT.Size = New System.Drawing.Size(119, 22)
        Me.MenuSampleTypesReportTXT.Text = "*.txt"
        '
        'MenuSampleTypesReportCSV
        '
        Me.MenuSampleTypesReportCSV.Name = "MenuSampleTypesReportCSV"
        Me.MenuSampleTypesReportCSV.Size = New System.Drawing.Size(119, 22)
        Me.MenuSampleTypesReportCSV.Text = "*.csv"
        '
        'SampleTypeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightYellow
        Me.ClientSize = New System.Drawing.Size(346, 425)
        Me.Controls.Add(Me.lblFeedback)
        Me.Controls.Add(Me.grpExpectedFBP)
        Me.Controls.Add(Me.grpExpectedIBP)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSaveSampleType)
        Me.Controls.Add(Me.btnCloseSampleType)
        Me.Controls.Add(Me.btnOpenSampleType)
        Me.Controls.Add(Me.grpTemperatureUnits)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSampleTypeSampleNames)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSampleTypeName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "SampleTypeForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sample Type"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTemperatureUnits.ResumeLayout(False)
        Me.grpTemperatureUnits.PerformLayout()
        Me.grpExpectedIBP.ResumeLayout(False)
        Me.grpExpectedIBP.PerformLayout()
        Me.grpExpectedFBP.ResumeLayout(False)
        Me.grpExpectedFBP.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuOpenSampleType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCloseSampleType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSaveSampleType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSaveSampleTypeAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuNewSampleType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtSampleTypeSampleNames As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSampleTypeName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSaveSampleType As System.Windows.Forms.Button
    Friend WithEvents btnCloseSampleType As System.Windows.Forms.Button
    Friend WithEvents btnOpenSampleType As System.Windows.Forms.Button
    Friend WithEvents txtExpectedIBPWindow As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents grpTemperatureUnits As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDegC As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDegF As System.Windows.Forms.RadioButton
    Friend WithEvents txtExpectedIBPTemperature As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpExpectedIBP As System.Windows.Forms.GroupBox
    Friend WithEvents grpExpectedFBP As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtExpectedFBPTemperature As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtExpectedFBPWindow As System.Windows.Forms.TextBox
    Friend WithEvents lblFeedback As System.Windows.Forms.Label
    Friend WithEvents MenuDeleteSampleType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCreateSampleTypesReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSampleTypesReportTXT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSampleTypesReportCSV As System.Windows.Forms.ToolStripMenuItem
End Class
