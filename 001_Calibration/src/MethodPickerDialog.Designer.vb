<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MethodPickerDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MethodPickerDialog))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblFeedback = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoD7169 = New System.Windows.Forms.RadioButton()
        Me.rdoD6352 = New System.Windows.Forms.RadioButton()
        Me.rdoD7213 = New System.Windows.Forms.RadioButton()
        Me.rdoD7500 = New System.Windows.Forms.RadioButton()
        Me.rdoD2887 = New System.Windows.Forms.RadioButton()
        Me.rdoD7096 = New System.Windows.Forms.RadioButton()
        Me.rdoD3710 = New System.Windows.Forms.RadioButton()
        Me.cboMethodDescriptionOptions = New System.Windows.Forms.ComboBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.rdoD7798 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.Location = New System.Drawing.Point(98, 302)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(102, 32)
        Me.btnOk.TabIndex = 16
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(461, 302)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(126, 32)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblFeedback
        '
        Me.lblFeedback.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFeedback.Location = New System.Drawing.Point(461, 128)
        Me.lblFeedback.Name = "lblFeedback"
        Me.lblFeedback.Size = New System.Drawing.Size(126, 46)
        Me.lblFeedback.TabIndex = 18
        Me.lblFeedback.Text = "                                        "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoD7798)
        Me.GroupBox1.Controls.Add(Me.rdoD7169)
        Me.GroupBox1.Controls.Add(Me.rdoD6352)
        Me.GroupBox1.Controls.Add(Me.rdoD7213)
        Me.GroupBox1.Controls.Add(Me.rdoD7500)
        Me.GroupBox1.Controls.Add(Me.rdoD2887)
        Me.GroupBox1.Controls.Add(Me.rdoD7096)
        Me.GroupBox1.Controls.Add(Me.rdoD3710)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(15, 105)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(427, 185)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Configurations that Include:"
        '
        'rdoD7169
        '
        Me.rdoD7169.AutoSize = True
        Me.rdoD7169.Location = New System.Drawing.Point(29, 124)
        Me.rdoD7169.Name = "rdoD7169"
        Me.rdoD7169.Size = New System.Drawing.Size(188, 17)
        Me.rdoD7169.TabIndex = 12
        Me.rdoD7169.TabStop = True
        Me.rdoD7169.Text = "DX(BLUE) + DX(FORE) + DX(AFT)"
        Me.rdoD7169.UseVisualStyleBackColor = True
        '
        'rdoD6352
        '
        Me.rdoD6352.AutoSize = True
        Me.rdoD6352.Location = New System.Drawing.Point(29, 152)
        Me.rdoD6352.Name = "rdoD6352"
        Me.rdoD6352.Size = New System.Drawing.Size(188, 17)
        Me.rdoD6352.TabIndex = 9
        Me.rdoD6352.TabStop = True
        Me.rdoD6352.Text = "DX(BLUE) +  DX(PORT) + DX(STBD)"
        Me.rdoD6352.UseVisualStyleBackColor = True
        '
        'rdoD7213
        '
        Me.rdoD7213.AutoSize = True
        Me.rdoD7213.Location = New System.Drawing.Point(207, 152)
        Me.rdoD7213.Name = "rdoD7213"
        Me.rdoD7213.Size = New System.Drawing.Size(185, 17)
        Me.rdoD7213.TabIndex = 8
        Me.rdoD7213.TabStop = True
        Me.rdoD7213.Text = "DX(RED) +  DX(PORT) + DX(STBD)"
        Me.rdoD7213.UseVisualStyleBackColor = True
        '
        'rdoD7500
        '
        Me.rdoD7500.AutoSize = True
        Me.rdoD7500.Location = New System.Drawing.Point(207, 124)
        Me.rdoD7500.Name = "rdoD7500"
        Me.rdoD7500.Size = New System.Drawing.Size(184, 17)
        Me.rdoD7500.TabIndex = 7
        Me.rdoD7500.TabStop = True
        Me.rdoD7500.Text = "DX(RED) + DX(FORE) + DX(AFT)"
        Me.rdoD7500.UseVisualStyleBackColor = True
        '
        'rdoD2887
        '
        Me.rdoD2887.AutoSize = True
        Me.rdoD2887.Location = New System.Drawing.Point(207, 96)
        Me.rdoD2887.Name = "rdoD2887"
        Me.rdoD2887.Size = New System.Drawing.Size(177, 17)
        Me.rdoD2887.TabIndex = 6
        Me.rdoD2887.TabStop = True
        Me.rdoD2887.Text = "DY(WHITE) + DY(FORE) + DY(AFT)"
        Me.rdoD2887.UseVisualStyleBackColor = True
        '
        'rdoD7096
        '
        Me.rdoD7096.AutoSize = True
        Me.rdoD7096.Location = New System.Drawing.Point(207, 68)
        Me.rdoD7096.Name = "rdoD7096"
        Me.rdoD7096.Size = New System.Drawing.Size(176, 17)
        Me.rdoD7096.TabIndex = 4
        Me.rdoD7096.TabStop = True
        Me.rdoD7096.Text = "DS(YELLOW) + DS(PGUN) +DS(SGUN)"
        Me.rdoD7096.UseVisualStyleBackColor = True
        '
        'rdoD3710
        '
        Me.rdoD3710.AutoSize = True
        Me.rdoD3710.Enabled = False
        Me.rdoD3710.Location = New System.Drawing.Point(29, 96)
        Me.rdoD3710.Name = "rdoD3710"
        Me.rdoD3710.Size = New System.Drawing.Size(173, 17)
        Me.rdoD3710.TabIndex = 3
        Me.rdoD3710.TabStop = True
        Me.rdoD3710.Text = "DT(BLACK)+DT(FIN)+DT(TIP)"
        Me.rdoD3710.UseVisualStyleBackColor = True
        Me.rdoD3710.Visible = False
        '
        'cboMethodDescriptionOptions
        '
        Me.cboMethodDescriptionOptions.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMethodDescriptionOptions.FormattingEnabled = True
        Me.cboMethodDescriptionOptions.Location = New System.Drawing.Point(28, 36)
        Me.cboMethodDescriptionOptions.Name = "cboMethodDescriptionOptions"
        Me.cboMethodDescriptionOptions.Size = New System.Drawing.Size(404, 23)
        Me.cboMethodDescriptionOptions.TabIndex = 20
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(15, 13)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(427, 16)
        Me.lblDescription.TabIndex = 21
        Me.lblDescription.Text = "Methodology descriptors can be different depending on the Experiment Objective."
        '
        'rdoD7798
        '
        Me.rdoD7798.AutoSize = True
        Me.rdoD7798.Location = New System.Drawing.Point(29, 68)
        Me.rdoD7798.Name = "rdoD7798"
        Me.rdoD7798.Size = New System.Drawing.Size(176, 17)
        Me.rdoD7798.TabIndex = 13
        Me.rdoD7798.TabStop = True
        Me.rdoD7798.Text = "DS(YELLOW) +  DS(PORT+STBD)"
        Me.rdoD7798.UseVisualStyleBackColor = True
        '
        'MethodPickerDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.LightYellow
        Me.ClientSize = New System.Drawing.Size(464, 347)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.cboMethodDescriptionOptions)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblFeedback)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(480, 386)
        Me.Name = "UserResults_formMethDescOptions"
        Me.ShowIcon = False
        Me.Text = "Data Types Configurations"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblFeedback As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoD7169 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoD6352 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoD7213 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoD7500 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoD2887 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoD7096 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoD3710 As System.Windows.Forms.RadioButton
    Friend WithEvents cboMethodDescriptionOptions As System.Windows.Forms.ComboBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents rdoD7798 As System.Windows.Forms.RadioButton

End Class
