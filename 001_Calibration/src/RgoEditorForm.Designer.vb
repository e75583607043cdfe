<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RgoEditorForm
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.gridRGO = New System.Windows.Forms.DataGridView()
        Me.colPercentOff = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTemperature = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValidWindow = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lstRGOs = New System.Windows.Forms.ListBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.grpEditRGOs = New System.Windows.Forms.GroupBox()
        Me.btnRenameRGO = New System.Windows.Forms.Button()
        Me.txtRGOName = New System.Windows.Forms.TextBox()
        Me.btnAddRGO = New System.Windows.Forms.Button()
        Me.btnRemoveRGO = New System.Windows.Forms.Button()
        Me.btnSaveChanges = New System.Windows.Forms.Button()
        Me.btnInsertRowAfter = New System.Windows.Forms.Button()
        Me.btnInsertRowBefore = New System.Windows.Forms.Button()
        Me.btnDeleteRows = New System.Windows.Forms.Button()
        Me.btnAddRow = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grpTemperatureUnits = New System.Windows.Forms.GroupBox()
        Me.rdoDegC = New System.Windows.Forms.RadioButton()
        Me.rdoDegF = New System.Windows.Forms.RadioButton()
        Me.btnEditRGO = New System.Windows.Forms.Button()
        CType(Me.gridRGO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEditRGOs.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTemperatureUnits.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridRGO
        '
        Me.gridRGO.AllowUserToAddRows = False
        Me.gridRGO.AllowUserToDeleteRows = False
        Me.gridRGO.AllowUserToResizeRows = False
        Me.gridRGO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridRGO.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.gridRGO.ColumnHeadersHeight = 20
        Me.gridRGO.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPercentOff, Me.colTemperature, Me.colValidWindow})
        Me.gridRGO.Location = New System.Drawing.Point(6, 43)
        Me.gridRGO.Name = "gridRGO"
        Me.gridRGO.Size = New System.Drawing.Size(486, 479)
        Me.gridRGO.TabIndex = 0
        '
        'colPercentOff
        '
        Me.colPercentOff.HeaderText = "% Off"
        Me.colPercentOff.MaxInputLength = 6
        Me.colPercentOff.Name = "colPercentOff"
        Me.colPercentOff.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colTemperature
        '
        Me.colTemperature.HeaderText = "Temperature (°C)"
        Me.colTemperature.MaxInputLength = 7
        Me.colTemperature.Name = "colTemperature"
        Me.colTemperature.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colTemperature.Width = 130
        '
        'colValidWindow
        '
        Me.colValidWindow.HeaderText = "Valid Window"
        Me.colValidWindow.MaxInputLength = 11
        Me.colValidWindow.Name = "colValidWindow"
        Me.colValidWindow.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colValidWindow.Width = 150
        '
        'lstRGOs
        '
        Me.lstRGOs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstRGOs.BackColor = System.Drawing.SystemColors.Control
        Me.lstRGOs.FormattingEnabled = True
        Me.lstRGOs.HorizontalScrollbar = True
        Me.lstRGOs.Location = New System.Drawing.Point(525, 43)
        Me.lstRGOs.Name = "lstRGOs"
        Me.lstRGOs.Size = New System.Drawing.Size(223, 355)
        Me.lstRGOs.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(525, 14)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(25, 26)
        Me.Label22.TabIndex = 209
        Me.Label22.Text = "RGO"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpEditRGOs
        '
        Me.grpEditRGOs.Controls.Add(Me.btnRenameRGO)
        Me.grpEditRGOs.Controls.Add(Me.txtRGOName)
        Me.grpEditRGOs.Controls.Add(Me.btnAddRGO)
        Me.grpEditRGOs.Controls.Add(Me.btnRemoveRGO)
        Me.grpEditRGOs.Location = New System.Drawing.Point(525, 394)
        Me.grpEditRGOs.Name = "grpEditRGOs"
        Me.grpEditRGOs.Size = New System.Drawing.Size(153, 128)
        Me.grpEditRGOs.TabIndex = 3
        Me.grpEditRGOs.TabStop = False
        Me.grpEditRGOs.Text = "Edit Mission RGOs"
        '
        'btnRenameRGO
        '
        Me.btnRenameRGO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRenameRGO.Location = New System.Drawing.Point(8, 79)
        Me.btnRenameRGO.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.btnRenameRGO.Name = "btnRenameRGO"
        Me.btnRenameRGO.Size = New System.Drawing.Size(139, 20)
        Me.btnRenameRGO.TabIndex = 4
        Me.btnRenameRGO.Text = "Rename RGO"
        Me.btnRenameRGO.UseVisualStyleBackColor = True
        '
        'txtRGOName
        '
        Me.txtRGOName.Location = New System.Drawing.Point(8, 21)
        Me.txtRGOName.Name = "txtRGOName"
        Me.txtRGOName.Size = New System.Drawing.Size(139, 20)
        Me.txtRGOName.TabIndex = 1
        '
        'btnAddRGO
        '
        Me.btnAddRGO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddRGO.Location = New System.Drawing.Point(8, 47)
        Me.btnAddRGO.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.btnAddRGO.Name = "btnAddRGO"
        Me.btnAddRGO.Size = New System.Drawing.Size(139, 20)
        Me.btnAddRGO.TabIndex = 2
        Me.btnAddRGO.Text = "Add RGO"
        Me.btnAddRGO.UseVisualStyleBackColor = True
        '
        'btnRemoveRGO
        '
        Me.btnRemoveRGO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveRGO.Location = New System.Drawing.Point(8, 103)
        Me.btnRemoveRGO.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.btnRemoveRGO.Name = "btnRemoveRGO"
        Me.btnRemoveRGO.Size = New System.Drawing.Size(139, 20)
        Me.btnRemoveRGO.TabIndex = 3
        Me.btnRemoveRGO.Text = "Remove RGO"
        Me.btnRemoveRGO.UseVisualStyleBackColor = True
        '
        'btnSaveChanges
        '
        Me.btnSaveChanges.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveChanges.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveChanges.Location = New System.Drawing.Point(497, 528)
        Me.btnSaveChanges.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.btnSaveChanges.Name = "btnSaveChanges"
        Me.btnSaveChanges.Size = New System.Drawing.Size(112, 25)
        Me.btnSaveChanges.TabIndex = 14
        Me.btnSaveChanges.Text = "Save Changes"
        Me.btnSaveChanges.UseVisualStyleBackColor = True
        '
        'btnInsertRowAfter
        '
        Me.btnInsertRowAfter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnInsertRowAfter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInsertRowAfter.Location = New System.Drawing.Point(317, 528)
        Me.btnInsertRowAfter.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.btnInsertRowAfter.Name = "btnInsertRowAfter"
        Me.btnInsertRowAfter.Size = New System.Drawing.Size(151, 25)
        Me.btnInsertRowAfter.TabIndex = 12
        Me.btnInsertRowAfter.Text = "Insert Row After"
        Me.btnInsertRowAfter.UseVisualStyleBackColor = True
        '
        'btnInsertRowBefore
        '
        Me.btnInsertRowBefore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnInsertRowBefore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInsertRowBefore.Location = New System.Drawing.Point(164, 528)
        Me.btnInsertRowBefore.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.btnInsertRowBefore.Name = "btnInsertRowBefore"
        Me.btnInsertRowBefore.Size = New System.Drawing.Size(151, 25)
        Me.btnInsertRowBefore.TabIndex = 11
        Me.btnInsertRowBefore.Text = "Insert Row Before"
        Me.btnInsertRowBefore.UseVisualStyleBackColor = True
        '
        'btnDeleteRows
        '
        Me.btnDeleteRows.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteRows.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteRows.Location = New System.Drawing.Point(317, 497)
        Me.btnDeleteRows.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.btnDeleteRows.Name = "btnDeleteRows"
        Me.btnDeleteRows.Size = New System.Drawing.Size(151, 25)
        Me.btnDeleteRows.TabIndex = 10
        Me.btnDeleteRows.Text = "Delete Row(s)"
        Me.btnDeleteRows.UseVisualStyleBackColor = True
        '
        'btnAddRow
        '
        Me.btnAddRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddRow.Location = New System.Drawing.Point(164, 497)
        Me.btnAddRow.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(151, 25)
        Me.btnAddRow.TabIndex = 9
        Me.btnAddRow.Text = "Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(693, 528)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 25)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(611, 528)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 25)
        Me.btnCancel.TabIndex = 217
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'grpTemperatureUnits
        '
        Me.grpTemperatureUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpTemperatureUnits.Controls.Add(Me.rdoDegC)
        Me.grpTemperatureUnits.Controls.Add(Me.rdoDegF)
        Me.grpTemperatureUnits.Location = New System.Drawing.Point(6, 497)
        Me.grpTemperatureUnits.Name = "grpTemperatureUnits"
        Me.grpTemperatureUnits.Size = New System.Drawing.Size(152, 56)
        Me.grpTemperatureUnits.TabIndex = 4
        Me.grpTemperatureUnits.TabStop = False
        Me.grpTemperatureUnits.Text = "Temperature Units"
        '
        'rdoDegC
        '
        Me.rdoDegC.AutoSize = True
        Me.rdoDegC.Location = New System.Drawing.Point(13, 33)
        Me.rdoDegC.Name = "rdoDegC"
        Me.rdoDegC.Size = New System.Drawing.Size(45, 17)
        Me.rdoDegC.TabIndex = 2
        Me.rdoDegC.TabStop = False
        Me.rdoDegC.Text = "Deg C"
        Me.rdoDegC.UseVisualStyleBackColor = True
        '
        'rdoDegF
        '
        Me.rdoDegF.AutoSize = True
        Me.rdoDegF.Location = New System.Drawing.Point(13, 16)
        Me.rdoDegF.Name = "rdoDegF"
        Me.rdoDegF.Size = New System.Drawing.Size(45, 17)
        Me.rdoDegF.TabIndex = 1
        Me.rdoDegF.TabStop = False
        Me.rdoDegF.Text = "Deg F"
        Me.rdoDegF.UseVisualStyleBackColor = True
        '
        'btnEditRGO
        '
        Me.btnEditRGO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditRGO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditRGO.Location = New System.Drawing.Point(569, 410)
        Me.btnEditRGO.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.btnEditRGO.Name = "btnEditRGO"
        Me.btnEditRGO.Size = New System.Drawing.Size(80, 25)
        Me.btnEditRGO.TabIndex = 0
        Me.btnEditRGO.Text = "Edit RGO"
        Me.btnEditRGO.UseVisualStyleBackColor = True
        '
        'RgoEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightYellow
        Me.ClientSize = New System.Drawing.Size(783, 559)
        Me.Controls.Add(Me.btnEditRGO)
        Me.Controls.Add(Me.grpTemperatureUnits)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSaveChanges)
        Me.Controls.Add(Me.btnInsertRowAfter)
        Me.Controls.Add(Me.btnInsertRowBefore)
        Me.Controls.Add(Me.btnDeleteRows)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.grpEditRGOs)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.lstRGOs)
        Me.Controls.Add(Me.gridRGO)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "RgoEditorForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RGO Editor"
        CType(Me.gridRGO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEditRGOs.ResumeLayout(False)
        Me.grpEditRGOs.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTemperatureUnits.ResumeLayout(False)
        Me.grpTemperatureUnits.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gridRGO As System.Windows.Forms.DataGridView
    Friend WithEvents lstRGOs As System.Windows.Forms.ListBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents grpEditRGOs As System.Windows.Forms.GroupBox
    Friend WithEvents btnRenameRGO As System.Windows.Forms.Button
    Friend WithEvents txtRGOName As System.Windows.Forms.TextBox
    Friend WithEvents btnAddRGO As System.Windows.Forms.Button
    Friend WithEvents btnRemoveRGO As System.Windows.Forms.Button
    Friend WithEvents btnInsertRowAfter As System.Windows.Forms.Button
    Friend WithEvents btnInsertRowBefore As System.Windows.Forms.Button
    Friend WithEvents btnDeleteRows As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSaveChanges As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents colPercentOff As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTemperature As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValidWindow As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grpTemperatureUnits As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDegC As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDegF As System.Windows.Forms.RadioButton
    Friend WithEvents btnEditRGO As System.Windows.Forms.Button
End Class
