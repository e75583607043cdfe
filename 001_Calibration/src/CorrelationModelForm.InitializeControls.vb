' Builds the whole control tree of the correlation-model window in one pass: every control object
' is constructed first, layout and initialization of each container and grid are suspended,
' properties and child lists are then set container by container, and layout is resumed at the end
' in the matching order. The window holds a File menu, a row of model buttons above a three-page
' tab control, a model-selection group, and OK and Cancel buttons at the bottom. Each tab page
' pairs a data grid with row-editing buttons, and two pages also carry their own
' Celsius/Fahrenheit choice. Only appearance, positions, anchors, input limits and starting values
' are set here; no event handler is attached in this method. Every field used below is Nothing
' until this method assigns it, so the method has to run before any other code touches these
' controls.
Partial Public NotInheritable Class CorrelationModelForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over this method as a unit, so stepping into a
    ''' call to InitializeControls lands on the line after the call rather than inside this long
    ''' block of property assignments.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeControls()
        ' Components created with this container, here only ErrorProvider1, register themselves in
        ' it, so disposing the container disposes them too; plain controls are owned through the
        ' Controls collections instead.
        Me._components = New System.ComponentModel.Container()
        ' Three header styles are built up front and each one later becomes the column-header
        ' style of exactly one grid: style 1 for gridD2887X4, style 5 for gridCustomModel and
        ' style 2 for gridISO3924CutPointTemps. Because each grid gets its own object, changing
        ' one grid's header style at run time leaves the other two unchanged.
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        ' Every control is constructed in this first block before any property is set, and the
        ' order matters: the AddRange and Controls.Add calls further down receive these
        ' references, so a control whose New was moved below its first use would be passed in as
        ' Nothing.
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOpenModel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCloseModel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSaveModel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSaveModelAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNewModel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDeleteModel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCreateCustomModelsReport = New System.Windows.Forms.ToolStripMenuItem()
        ' The tab control and its three pages are created here; each page later receives its own
        ' grid, row buttons and labels, so the pages never share a child control.
        Me.tabCorrelations = New System.Windows.Forms.TabControl()
        Me.StandardModelPage = New System.Windows.Forms.TabPage()
        Me.lblModificationDateTime = New System.Windows.Forms.Label()
        Me.btnD2887X4Restore = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.btnD2887X4SaveChanges = New System.Windows.Forms.Button()
        Me.btnD2887X4InsertRowAfter = New System.Windows.Forms.Button()
        Me.btnD2887X4InsertRowBefore = New System.Windows.Forms.Button()
        Me.StandardDeleteRowsButton = New System.Windows.Forms.Button()
        Me.StandardAddRowButton = New System.Windows.Forms.Button()
        ' The first grid and its five text columns; the columns exist as objects now but only
        ' become part of the grid when Columns.AddRange runs further down.
        Me.gridD2887X4 = New System.Windows.Forms.DataGridView()
        Me.colPercentOff = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cola0Coefficient = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cola1Coefficient = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cola2Coefficient = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cola3Coefficient = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pgeCustomModelInformation = New System.Windows.Forms.TabPage()
        Me.lblIntercept = New System.Windows.Forms.Label()
        Me.lblSlope = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnCustomInsertRowAfter = New System.Windows.Forms.Button()
        Me.btnCustomInsertRowBefore = New System.Windows.Forms.Button()
        Me.btnCustomDeleteRows = New System.Windows.Forms.Button()
        Me.btnCustomAddRow = New System.Windows.Forms.Button()
        Me.grpTemperatureUnits = New System.Windows.Forms.GroupBox()
        Me.CelsiusOption = New System.Windows.Forms.RadioButton()
        Me.FahrenheitOption = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnCustomModelRunRegression = New System.Windows.Forms.Button()
        Me.grpCustomModelCorrelationType = New System.Windows.Forms.GroupBox()
        Me.rdoCustomModelCorrelationD1160 = New System.Windows.Forms.RadioButton()
        Me.rdoCustomModelCorrelationD86 = New System.Windows.Forms.RadioButton()
        Me.txtCustomModelSampleNames = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCustomModelName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        ' The custom-model grid gets eight columns, seven text columns and one check-box column,
        ' built here and attached later in a single AddRange call.
        Me.gridCustomModel = New System.Windows.Forms.DataGridView()
        Me.colPctOff = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSimdisBP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colD86BP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSlope = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colIntercept = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPredicted = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colResidual = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAddResidualToIntercept = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.pgeISO3924 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnISO3924CutTempSaveChanges = New System.Windows.Forms.Button()
        Me.btnISO3924CutTempInsertRowAfter = New System.Windows.Forms.Button()
        Me.btnISO3924CutTempInsertRowBefore = New System.Windows.Forms.Button()
        Me.btnISO3924CutTempDeleteRows = New System.Windows.Forms.Button()
        Me.btnISO3924CutTempAddRow = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdoISO3924DegC = New System.Windows.Forms.RadioButton()
        Me.rdoISO3924DegF = New System.Windows.Forms.RadioButton()
        Me.gridISO3924CutPointTemps = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpModelSelection = New System.Windows.Forms.GroupBox()
        Me.rdoCustomModelSelection = New System.Windows.Forms.RadioButton()
        Me.rdoD86ModelSelection = New System.Windows.Forms.RadioButton()
        ' Passing the container to the constructor is what registers the ErrorProvider for
        ' disposal with the other components, unlike the controls above, which are created without
        ' an owner.
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me._components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.lblCustomFeedback = New System.Windows.Forms.Label()
        Me.btnEditModel = New System.Windows.Forms.Button()
        Me.btnSaveModel = New System.Windows.Forms.Button()
        Me.btnCloseModel = New System.Windows.Forms.Button()
        Me.btnOpenModel = New System.Windows.Forms.Button()
        ' The two report submenu items are created last, yet still before the AddRange that nests
        ' them under MenuCreateCustomModelsReport, which keeps the create-before-use rule.
        Me.MenuCustomModelsReportTXT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCustomModelsReportCSV = New System.Windows.Forms.ToolStripMenuItem()
        ' Suspending layout on every container that will gain children or change size stops each
        ' of the many property sets below from triggering its own layout pass; each SuspendLayout
        ' here is matched by a ResumeLayout near the end of the method.
        Me.MenuStrip1.SuspendLayout()
        Me.tabCorrelations.SuspendLayout()
        Me.StandardModelPage.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        ' BeginInit tells the grid to hold back work that depends on several properties at once,
        ' so its columns and header style are applied as one batch; it pairs with the EndInit call
        ' for the same grid after layout is resumed.
        CType(Me.gridD2887X4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgeCustomModelInformation.SuspendLayout()
        Me.grpTemperatureUnits.SuspendLayout()
        Me.grpCustomModelCorrelationType.SuspendLayout()
        CType(Me.gridCustomModel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgeISO3924.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gridISO3924CutPointTemps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpModelSelection.SuspendLayout()
        ' The ErrorProvider is put into initialization mode as well, so setting its
        ' ContainerControl below is completed only when the matching EndInit runs.
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        ' The form's own layout is suspended last and resumed last, so the outermost layout pass
        ' runs only after all inner containers are settled.
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        ' The width 782 equals the client width set for the form below; a MenuStrip docks to the
        ' top by default, so it is stretched to the form's width in any case.
        Me.MenuStrip1.Size = New System.Drawing.Size(782, 24)
        Me.MenuStrip1.TabIndex = 15
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOpenModel, Me.MenuCloseModel, Me.MenuSaveModel, Me.MenuSaveModelAs, Me.MenuNewModel, Me.MenuDeleteModel, Me.MenuCreateCustomModelsReport})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(37, 20)
        Me.FileMenu.Text = "File"
        '
        'MenuOpenModel
        '
        Me.MenuOpenModel.Name = "MenuOpenModel"
        ' All seven drop-down entries share the size 162 by 22 so they line up as one column; the
        ' nested report entries use 179 because they sit in their own submenu.
        Me.MenuOpenModel.Size = New System.Drawing.Size(162, 22)
        Me.MenuOpenModel.Text = "Open Model..."
        '
        'MenuCloseModel
        '
        Me.MenuCloseModel.Name = "MenuCloseModel"
        Me.MenuCloseModel.Size = New System.Drawing.Size(162, 22)
        Me.MenuCloseModel.Text = "Close Model"
        '
        'MenuSaveModel
        '
        Me.MenuSaveModel.Name = "MenuSaveModel"
        Me.MenuSaveModel.Size = New System.Drawing.Size(162, 22)
        Me.MenuSaveModel.Text = "Save Model"
        '
        'MenuSaveModelAs
        '
        Me.MenuSaveModelAs.Name = "MenuSaveModelAs"
        Me.MenuSaveModelAs.Size = New System.Drawing.Size(162, 22)
        Me.MenuSaveModelAs.Text = "Save Model As..."
        '
        'MenuNewModel
        '
        Me.MenuNewModel.Name = "MenuNewModel"
        Me.MenuNewModel.Size = New System.Drawing.Size(162, 22)
        Me.MenuNewModel.Text = "New Model..."
        '
        'MenuDeleteModel
        '
        Me.MenuDeleteModel.Name = "MenuDeleteModel"
        Me.MenuDeleteModel.Size = New System.Drawing.Size(162, 22)
        Me.MenuDeleteModel.Text = "Delete Model..."
        '
        'MenuCreateCustomModelsReport
        '
        Me.MenuCreateCustomModelsReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCustomModelsReportTXT, Me.MenuCustomModelsReportCSV})
        Me.MenuCreateCustomModelsReport.Name = "MenuCreateCustomModelsReport"
        Me.MenuCreateCustomModelsReport.Size = New System.Drawing.Size(162, 22)
        Me.MenuCreateCustomModelsReport.Text = "Create Report As..."
        '
        'tabCorrelations
        '
        Me.tabCorrelations.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ' The tab headers appear in the order the pages are added, not by their TabIndex values,
        ' so index 0 is StandardModelPage, 1 is pgeCustomModelInformation and 2 is pgeISO3924.
        Me.tabCorrelations.Controls.Add(Me.StandardModelPage)
        Me.tabCorrelations.Controls.Add(Me.pgeCustomModelInformation)
        Me.tabCorrelations.Controls.Add(Me.pgeISO3924)
        ' The top edge at 68 leaves room above for the 24-pixel menu, the model buttons from y 5
        ' to 33 and the model-selection group starting at y 39; with height 507 the tab control
        ' ends at 575, just above the OK and Cancel buttons at 582.
        Me.tabCorrelations.Location = New System.Drawing.Point(8, 68)
        Me.tabCorrelations.Name = "tabCorrelations"
        ' SelectedIndex 0 opens the window on the first page added, StandardModelPage.
        Me.tabCorrelations.SelectedIndex = 0
        Me.tabCorrelations.Size = New System.Drawing.Size(766, 507)
        Me.tabCorrelations.TabIndex = 27
        '
        'StandardModelPage
        '
        Me.StandardModelPage.BackColor = System.Drawing.Color.LightYellow
        Me.StandardModelPage.Controls.Add(Me.lblModificationDateTime)
        Me.StandardModelPage.Controls.Add(Me.btnD2887X4Restore)
        Me.StandardModelPage.Controls.Add(Me.GroupBox1)
        Me.StandardModelPage.Controls.Add(Me.Label35)
        Me.StandardModelPage.Controls.Add(Me.btnD2887X4SaveChanges)
        Me.StandardModelPage.Controls.Add(Me.btnD2887X4InsertRowAfter)
        Me.StandardModelPage.Controls.Add(Me.btnD2887X4InsertRowBefore)
        Me.StandardModelPage.Controls.Add(Me.StandardDeleteRowsButton)
        Me.StandardModelPage.Controls.Add(Me.StandardAddRowButton)
        Me.StandardModelPage.Controls.Add(Me.gridD2887X4)
        ' Page position and size follow from the tab control: 4 + 758 + 4 = 766 wide and 24 + 479
        ' + 4 = 507 tall, so the tab header strip takes the top 24 pixels.
        Me.StandardModelPage.Location = New System.Drawing.Point(4, 24)
        ' The Name string is "pgeD2887X4" while the field is StandardModelPage, so any lookup by
        ' control name, such as Controls.Find, has to use "pgeD2887X4".
        Me.StandardModelPage.Name = "pgeD2887X4"
        Me.StandardModelPage.Padding = New System.Windows.Forms.Padding(3)
        Me.StandardModelPage.Size = New System.Drawing.Size(758, 479)
        Me.StandardModelPage.TabIndex = 2
        Me.StandardModelPage.Text = "ASTM D2887 X4 Information"
        '
        'lblModificationDateTime
        '
        Me.lblModificationDateTime.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblModificationDateTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModificationDateTime.Location = New System.Drawing.Point(8, 3)
        Me.lblModificationDateTime.Name = "lblModificationDateTime"
        Me.lblModificationDateTime.Size = New System.Drawing.Size(741, 13)
        Me.lblModificationDateTime.TabIndex = 54
        ' The label starts as the placeholder "---", and nothing in this method sets a real date
        ' or time on it.
        Me.lblModificationDateTime.Text = "---"
        Me.lblModificationDateTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnD2887X4Restore
        '
        Me.btnD2887X4Restore.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnD2887X4Restore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' The page buttons use the same Top-only anchor, so they all slide together by half of any
        ' change in page width and keep their vertical positions.
        Me.btnD2887X4Restore.Location = New System.Drawing.Point(743, 19)
        Me.btnD2887X4Restore.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnD2887X4Restore.Name = "btnD2887X4Restore"
        Me.btnD2887X4Restore.Size = New System.Drawing.Size(90, 24)
        Me.btnD2887X4Restore.TabIndex = 51
        Me.btnD2887X4Restore.Text = "Restore"
        Me.btnD2887X4Restore.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(638, 92)
        Me.GroupBox1.TabIndex = 50
        ' TabStop False means tabbing skips the group box itself; it is only a frame for labels
        ' and holds no focusable child.
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ASTM D2887, Figure X4.1 represented as a Linear equation"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(536, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(89, 13)
        Me.Label18.TabIndex = 13
        Me.Label18.Text = "Residual"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(449, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(89, 13)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "Predicted D86"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(361, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(89, 13)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "Intercept"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(19, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(333, 13)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "Simdis Boiling Point"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(535, 31)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(90, 39)
        Me.Label14.TabIndex = 9
        ' ChrW(13) and ChrW(10) are a carriage return and line feed, so the label shows its text
        ' on two lines; the 39-pixel height gives room for up to three 13-pixel lines.
        Me.Label14.Text = "Simdis - Predicted" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   D86 Boiling Point"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(448, 60)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(89, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "a3"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(360, 60)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(89, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "a2"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(272, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(89, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "a1"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(184, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(89, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "a0"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(18, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(165, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Simdis % Off"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(448, 46)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 10)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "* Slope"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(360, 46)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 10)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "* Slope"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(272, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 10)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "* Slope"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' Label5 starts higher (y 39) and is taller (20) than the a0 to a3 labels at y 60, which
        ' sets the "ºF =" text between the heading row and the coefficient names.
        Me.Label5.Location = New System.Drawing.Point(184, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(167, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "ºF ="
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(12, 19)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(641, 16)
        Me.Label35.TabIndex = 49
        ' Label35 is the page title line above GroupBox1 and uses the same centered alignment as
        ' the other caption labels.
        Me.Label35.Text = "F-Factors for D2887 X4"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnD2887X4SaveChanges
        '
        Me.btnD2887X4SaveChanges.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnD2887X4SaveChanges.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' The Save Changes and Restore buttons sit near the top of the same right-hand column as
        ' the row buttons, which start further down at y 179.
        Me.btnD2887X4SaveChanges.Location = New System.Drawing.Point(743, 51)
        Me.btnD2887X4SaveChanges.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnD2887X4SaveChanges.Name = "btnD2887X4SaveChanges"
        Me.btnD2887X4SaveChanges.Size = New System.Drawing.Size(90, 24)
        Me.btnD2887X4SaveChanges.TabIndex = 40
        Me.btnD2887X4SaveChanges.Text = "Save Changes"
        Me.btnD2887X4SaveChanges.UseVisualStyleBackColor = True
        '
        'btnD2887X4InsertRowAfter
        '
        Me.btnD2887X4InsertRowAfter.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnD2887X4InsertRowAfter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnD2887X4InsertRowAfter.Location = New System.Drawing.Point(743, 275)
        Me.btnD2887X4InsertRowAfter.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnD2887X4InsertRowAfter.Name = "btnD2887X4InsertRowAfter"
        Me.btnD2887X4InsertRowAfter.Size = New System.Drawing.Size(90, 24)
        Me.btnD2887X4InsertRowAfter.TabIndex = 39
        Me.btnD2887X4InsertRowAfter.Text = "Insert Row After"
        Me.btnD2887X4InsertRowAfter.UseVisualStyleBackColor = True
        '
        'btnD2887X4InsertRowBefore
        '
        Me.btnD2887X4InsertRowBefore.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnD2887X4InsertRowBefore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnD2887X4InsertRowBefore.Location = New System.Drawing.Point(743, 243)
        Me.btnD2887X4InsertRowBefore.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnD2887X4InsertRowBefore.Name = "btnD2887X4InsertRowBefore"
        Me.btnD2887X4InsertRowBefore.Size = New System.Drawing.Size(90, 24)
        Me.btnD2887X4InsertRowBefore.TabIndex = 38
        Me.btnD2887X4InsertRowBefore.Text = "Insert Row Before"
        Me.btnD2887X4InsertRowBefore.UseVisualStyleBackColor = True
        '
        'StandardDeleteRowsButton
        '
        Me.StandardDeleteRowsButton.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.StandardDeleteRowsButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' The row buttons are spaced 32 pixels apart (179, 211, 243, 275): each is 24 tall with an
        ' 8-pixel gap between them.
        Me.StandardDeleteRowsButton.Location = New System.Drawing.Point(743, 211)
        Me.StandardDeleteRowsButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        ' The Name string "btnD2887X4DeleteRows" differs from the field StandardDeleteRowsButton,
        ' so lookups by name must use the string form.
        Me.StandardDeleteRowsButton.Name = "btnD2887X4DeleteRows"
        Me.StandardDeleteRowsButton.Size = New System.Drawing.Size(90, 24)
        Me.StandardDeleteRowsButton.TabIndex = 37
        Me.StandardDeleteRowsButton.Text = "Delete Rows"
        Me.StandardDeleteRowsButton.UseVisualStyleBackColor = True
        '
        'StandardAddRowButton
        '
        Me.StandardAddRowButton.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.StandardAddRowButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StandardAddRowButton.Location = New System.Drawing.Point(743, 179)
        Me.StandardAddRowButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        ' The Add Row button is likewise named "btnD2887X4AddRow" despite the field
        ' StandardAddRowButton.
        Me.StandardAddRowButton.Name = "btnD2887X4AddRow"
        Me.StandardAddRowButton.Size = New System.Drawing.Size(90, 24)
        Me.StandardAddRowButton.TabIndex = 36
        Me.StandardAddRowButton.Text = "Add Row"
        Me.StandardAddRowButton.UseVisualStyleBackColor = True
        '
        'gridD2887X4
        '
        Me.gridD2887X4.AllowUserToAddRows = False
        Me.gridD2887X4.AllowUserToDeleteRows = False
        Me.gridD2887X4.AllowUserToResizeRows = False
        Me.gridD2887X4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ' The header style centers text and turns on wrapping, so a header wider than its column
        ' breaks onto a second line inside the 35-pixel header height.
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True
        Me.gridD2887X4.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        ' A 35-pixel header height fits two 13-pixel lines plus padding, enough for the wrapped
        ' coefficient headings.
        Me.gridD2887X4.ColumnHeadersHeight = 35
        ' Column indexes follow this array order: colPercentOff is 0 and cola0Coefficient to
        ' cola3Coefficient are 1 to 4; reordering the array changes every index-based cell access.
        Me.gridD2887X4.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPercentOff, Me.cola0Coefficient, Me.cola1Coefficient, Me.cola2Coefficient, Me.cola3Coefficient})
        Me.gridD2887X4.Location = New System.Drawing.Point(13, 135)
        Me.gridD2887X4.Name = "gridD2887X4"
        Me.gridD2887X4.Size = New System.Drawing.Size(723, 331)
        Me.gridD2887X4.TabIndex = 48
        ' TabStop False takes the grid out of the keyboard tab order; users can still click into
        ' it to edit cells.
        Me.gridD2887X4.TabStop = False
        '
        'colPercentOff
        '
        Me.colPercentOff.HeaderText = "Percent Off"
        ' MaxInputLength limits only what a user types into a cell: with 5 characters "100.0" fits
        ' but "100.00" does not. Values assigned to cells by code are not cut to this length.
        Me.colPercentOff.MaxInputLength = 5
        Me.colPercentOff.Name = "colPercentOff"
        ' NotSortable stops a header click from reordering the rows, so rows keep the order in
        ' which they were entered or inserted.
        Me.colPercentOff.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'cola0Coefficient
        '
        Me.cola0Coefficient.HeaderText = "A0 Coefficient"
        ' Nine characters allow a coefficient such as "-0.001234", exactly nine, to be typed in
        ' full.
        Me.cola0Coefficient.MaxInputLength = 9
        Me.cola0Coefficient.Name = "cola0Coefficient"
        Me.cola0Coefficient.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        ' The four coefficient columns are set to 110 pixels; colPercentOff has no Width set and
        ' keeps the default column width of 100.
        Me.cola0Coefficient.Width = 110
        '
        'cola1Coefficient
        '
        Me.cola1Coefficient.HeaderText = "A1 Coefficient"
        Me.cola1Coefficient.MaxInputLength = 9
        Me.cola1Coefficient.Name = "cola1Coefficient"
        Me.cola1Coefficient.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cola1Coefficient.Width = 110
        '
        'cola2Coefficient
        '
        Me.cola2Coefficient.HeaderText = "A2 Coefficient"
        Me.cola2Coefficient.MaxInputLength = 9
        Me.cola2Coefficient.Name = "cola2Coefficient"
        Me.cola2Coefficient.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cola2Coefficient.Width = 110
        '
        'cola3Coefficient
        '
        Me.cola3Coefficient.HeaderText = "A3 Coefficient"
        Me.cola3Coefficient.MaxInputLength = 9
        Me.cola3Coefficient.Name = "cola3Coefficient"
        Me.cola3Coefficient.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cola3Coefficient.Width = 110
        '
        'pgeCustomModelInformation
        '
        Me.pgeCustomModelInformation.BackColor = System.Drawing.Color.LightYellow
        Me.pgeCustomModelInformation.Controls.Add(Me.lblIntercept)
        Me.pgeCustomModelInformation.Controls.Add(Me.lblSlope)
        Me.pgeCustomModelInformation.Controls.Add(Me.Label20)
        Me.pgeCustomModelInformation.Controls.Add(Me.Label19)
        Me.pgeCustomModelInformation.Controls.Add(Me.btnCustomInsertRowAfter)
        Me.pgeCustomModelInformation.Controls.Add(Me.btnCustomInsertRowBefore)
        Me.pgeCustomModelInformation.Controls.Add(Me.btnCustomDeleteRows)
        Me.pgeCustomModelInformation.Controls.Add(Me.btnCustomAddRow)
        Me.pgeCustomModelInformation.Controls.Add(Me.grpTemperatureUnits)
        Me.pgeCustomModelInformation.Controls.Add(Me.Label4)
        Me.pgeCustomModelInformation.Controls.Add(Me.btnCustomModelRunRegression)
        Me.pgeCustomModelInformation.Controls.Add(Me.grpCustomModelCorrelationType)
        Me.pgeCustomModelInformation.Controls.Add(Me.txtCustomModelSampleNames)
        Me.pgeCustomModelInformation.Controls.Add(Me.Label2)
        Me.pgeCustomModelInformation.Controls.Add(Me.txtCustomModelName)
        Me.pgeCustomModelInformation.Controls.Add(Me.Label1)
        Me.pgeCustomModelInformation.Controls.Add(Me.gridCustomModel)
        Me.pgeCustomModelInformation.Location = New System.Drawing.Point(4, 24)
        Me.pgeCustomModelInformation.Name = "pgeCustomModelInformation"
        Me.pgeCustomModelInformation.Padding = New System.Windows.Forms.Padding(3)
        Me.pgeCustomModelInformation.Size = New System.Drawing.Size(758, 479)
        Me.pgeCustomModelInformation.TabIndex = 3
        Me.pgeCustomModelInformation.Text = "Create Custom Model"
        '
        'lblIntercept
        '
        Me.lblIntercept.Anchor = System.Windows.Forms.AnchorStyles.Top
        ' lblSlope and lblIntercept start as "---" and sit on the same row as the "Current
        ' Regression Information:" label at y 137.
        Me.lblIntercept.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntercept.Location = New System.Drawing.Point(292, 137)
        Me.lblIntercept.Name = "lblIntercept"
        Me.lblIntercept.Size = New System.Drawing.Size(51, 13)
        Me.lblIntercept.TabIndex = 55
        Me.lblIntercept.Text = "---"
        Me.lblIntercept.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSlope
        '
        Me.lblSlope.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblSlope.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSlope.Location = New System.Drawing.Point(229, 137)
        Me.lblSlope.Name = "lblSlope"
        Me.lblSlope.Size = New System.Drawing.Size(51, 13)
        Me.lblSlope.TabIndex = 54
        Me.lblSlope.Text = "---"
        Me.lblSlope.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(12, 152)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(212, 15)
        Me.Label20.TabIndex = 53
        Me.Label20.Text = "Slope:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(12, 137)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(212, 15)
        Me.Label19.TabIndex = 52
        Me.Label19.Text = "Current Regression Information:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCustomInsertRowAfter
        '
        Me.btnCustomInsertRowAfter.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCustomInsertRowAfter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' The custom page's row buttons are stacked 32 pixels apart from y 148 to 244, the same
        ' spacing as on the first page.
        Me.btnCustomInsertRowAfter.Location = New System.Drawing.Point(356, 244)
        Me.btnCustomInsertRowAfter.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCustomInsertRowAfter.Name = "btnCustomInsertRowAfter"
        Me.btnCustomInsertRowAfter.Size = New System.Drawing.Size(90, 24)
        Me.btnCustomInsertRowAfter.TabIndex = 51
        Me.btnCustomInsertRowAfter.Text = "Insert Row After"
        Me.btnCustomInsertRowAfter.UseVisualStyleBackColor = True
        '
        'btnCustomInsertRowBefore
        '
        Me.btnCustomInsertRowBefore.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCustomInsertRowBefore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCustomInsertRowBefore.Location = New System.Drawing.Point(356, 212)
        Me.btnCustomInsertRowBefore.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCustomInsertRowBefore.Name = "btnCustomInsertRowBefore"
        Me.btnCustomInsertRowBefore.Size = New System.Drawing.Size(90, 24)
        Me.btnCustomInsertRowBefore.TabIndex = 50
        Me.btnCustomInsertRowBefore.Text = "Insert Row Before"
        Me.btnCustomInsertRowBefore.UseVisualStyleBackColor = True
        '
        'btnCustomDeleteRows
        '
        Me.btnCustomDeleteRows.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCustomDeleteRows.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCustomDeleteRows.Location = New System.Drawing.Point(356, 180)
        Me.btnCustomDeleteRows.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCustomDeleteRows.Name = "btnCustomDeleteRows"
        Me.btnCustomDeleteRows.Size = New System.Drawing.Size(90, 24)
        Me.btnCustomDeleteRows.TabIndex = 49
        Me.btnCustomDeleteRows.Text = "Delete Rows"
        Me.btnCustomDeleteRows.UseVisualStyleBackColor = True
        '
        'btnCustomAddRow
        '
        Me.btnCustomAddRow.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCustomAddRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCustomAddRow.Location = New System.Drawing.Point(356, 148)
        Me.btnCustomAddRow.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCustomAddRow.Name = "btnCustomAddRow"
        Me.btnCustomAddRow.Size = New System.Drawing.Size(90, 24)
        Me.btnCustomAddRow.TabIndex = 48
        Me.btnCustomAddRow.Text = "Add Row"
        Me.btnCustomAddRow.UseVisualStyleBackColor = True
        '
        'grpTemperatureUnits
        '
        Me.grpTemperatureUnits.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.grpTemperatureUnits.Controls.Add(Me.CelsiusOption)
        Me.grpTemperatureUnits.Controls.Add(Me.FahrenheitOption)
        Me.grpTemperatureUnits.Location = New System.Drawing.Point(595, 22)
        Me.grpTemperatureUnits.Name = "grpTemperatureUnits"
        Me.grpTemperatureUnits.Size = New System.Drawing.Size(115, 42)
        Me.grpTemperatureUnits.TabIndex = 47
        Me.grpTemperatureUnits.TabStop = False
        Me.grpTemperatureUnits.Text = "Temperature"
        '
        'CelsiusOption
        '
        Me.CelsiusOption.AutoSize = True
        Me.CelsiusOption.Location = New System.Drawing.Point(8, 16)
        ' The Name strings are "rdoDegC" and "rdoDegF" while the fields are CelsiusOption and
        ' FahrenheitOption, so name-based lookups must use the strings.
        Me.CelsiusOption.Name = "rdoDegC"
        Me.CelsiusOption.Size = New System.Drawing.Size(62, 17)
        Me.CelsiusOption.TabIndex = 3
        Me.CelsiusOption.TabStop = True
        Me.CelsiusOption.Text = "Celsius"
        Me.CelsiusOption.UseVisualStyleBackColor = True
        '
        'FahrenheitOption
        '
        Me.FahrenheitOption.AutoSize = True
        Me.FahrenheitOption.Location = New System.Drawing.Point(8, 34)
        Me.FahrenheitOption.Name = "rdoDegF"
        Me.FahrenheitOption.Size = New System.Drawing.Size(74, 17)
        Me.FahrenheitOption.TabIndex = 2
        Me.FahrenheitOption.TabStop = True
        Me.FahrenheitOption.Text = "Fahrenheit"
        Me.FahrenheitOption.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(351, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 40)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Estimated R-Range:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCustomModelRunRegression
        '
        Me.btnCustomModelRunRegression.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCustomModelRunRegression.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' The regression button sits at x 663 on the right of the page's upper area, below the
        ' unit group, and its caption reads "Calculate R-Hat".
        Me.btnCustomModelRunRegression.Location = New System.Drawing.Point(663, 80)
        Me.btnCustomModelRunRegression.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCustomModelRunRegression.Name = "btnCustomModelRunRegression"
        Me.btnCustomModelRunRegression.Size = New System.Drawing.Size(90, 24)
        Me.btnCustomModelRunRegression.TabIndex = 45
        Me.btnCustomModelRunRegression.Text = "Calculate R-Hat"
        Me.btnCustomModelRunRegression.UseVisualStyleBackColor = True
        '
        'grpCustomModelCorrelationType
        '
        Me.grpCustomModelCorrelationType.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.grpCustomModelCorrelationType.Controls.Add(Me.rdoCustomModelCorrelationD1160)
        Me.grpCustomModelCorrelationType.Controls.Add(Me.rdoCustomModelCorrelationD86)
        Me.grpCustomModelCorrelationType.Location = New System.Drawing.Point(443, 22)
        Me.grpCustomModelCorrelationType.Name = "grpCustomModelCorrelationType"
        Me.grpCustomModelCorrelationType.Size = New System.Drawing.Size(145, 42)
        Me.grpCustomModelCorrelationType.TabIndex = 34
        Me.grpCustomModelCorrelationType.TabStop = False
        Me.grpCustomModelCorrelationType.Text = "Correlation Type"
        '
        'rdoCustomModelCorrelationD1160
        '
        Me.rdoCustomModelCorrelationD1160.AutoSize = True
        Me.rdoCustomModelCorrelationD1160.Location = New System.Drawing.Point(5, 34)
        Me.rdoCustomModelCorrelationD1160.Name = "rdoCustomModelCorrelationD1160"
        Me.rdoCustomModelCorrelationD1160.Size = New System.Drawing.Size(118, 17)
        Me.rdoCustomModelCorrelationD1160.TabIndex = 4
        Me.rdoCustomModelCorrelationD1160.TabStop = True
        ' The caption contains the "↔" character, so the source file has to stay in a Unicode
        ' encoding for this text to show as written.
        Me.rdoCustomModelCorrelationD1160.Text = "D1160 ↔ D2887 X4"
        Me.rdoCustomModelCorrelationD1160.UseVisualStyleBackColor = True
        '
        'rdoCustomModelCorrelationD86
        '
        Me.rdoCustomModelCorrelationD86.AutoSize = True
        Me.rdoCustomModelCorrelationD86.Location = New System.Drawing.Point(5, 15)
        Me.rdoCustomModelCorrelationD86.Name = "rdoCustomModelCorrelationD86"
        Me.rdoCustomModelCorrelationD86.Size = New System.Drawing.Size(124, 17)
        Me.rdoCustomModelCorrelationD86.TabIndex = 3
        Me.rdoCustomModelCorrelationD86.TabStop = True
        Me.rdoCustomModelCorrelationD86.Text = "D86 ↔ ASTM X4.1"
        Me.rdoCustomModelCorrelationD86.UseVisualStyleBackColor = True
        '
        'txtCustomModelSampleNames
        '
        Me.txtCustomModelSampleNames.Location = New System.Drawing.Point(108, 41)
        Me.txtCustomModelSampleNames.Name = "txtCustomModelSampleNames"
        Me.txtCustomModelSampleNames.Size = New System.Drawing.Size(228, 20)
        Me.txtCustomModelSampleNames.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 37)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Sample Names (may be blank):"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtCustomModelName
        '
        Me.txtCustomModelName.Location = New System.Drawing.Point(108, 16)
        Me.txtCustomModelName.Name = "txtCustomModelName"
        ' ReadOnly stops typing into the model name box, so its text changes only when code sets
        ' it; the box can still take focus and its text can be selected and copied.
        Me.txtCustomModelName.ReadOnly = True
        Me.txtCustomModelName.Size = New System.Drawing.Size(228, 20)
        Me.txtCustomModelName.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 25)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Model Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gridCustomModel
        '
        Me.gridCustomModel.AllowUserToAddRows = False
        Me.gridCustomModel.AllowUserToDeleteRows = False
        Me.gridCustomModel.AllowUserToResizeRows = False
        Me.gridCustomModel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ' Unlike the other two grids, this header style aligns text MiddleLeft, so its wrapped
        ' headings start at the left edge of each column.
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.True
        Me.gridCustomModel.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        ' The 50-pixel header height gives room for roughly three wrapped lines, mainly for the
        ' long check-box column heading in a 65-pixel column.
        Me.gridCustomModel.ColumnHeadersHeight = 50
        ' Column indexes run 0 to 7 in this array order: colPctOff 0, colSimdisBP 1, colD86BP 2,
        ' colSlope 3, colIntercept 4, colPredicted 5, colResidual 6, colAddResidualToIntercept 7.
        Me.gridCustomModel.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPctOff, Me.colSimdisBP, Me.colD86BP, Me.colSlope, Me.colIntercept, Me.colPredicted, Me.colResidual, Me.colAddResidualToIntercept})
        Me.gridCustomModel.Location = New System.Drawing.Point(10, 186)
        Me.gridCustomModel.Name = "gridCustomModel"
        Me.gridCustomModel.Size = New System.Drawing.Size(730, 277)
        Me.gridCustomModel.TabIndex = 0
        Me.gridCustomModel.TabStop = False
        '
        'colPctOff
        '
        Me.colPctOff.HeaderText = "Percent Off"
        ' Seven characters allow values such as "100.000" for percent off on this grid, two more
        ' than on the first grid's percent column.
        Me.colPctOff.MaxInputLength = 7
        Me.colPctOff.Name = "colPctOff"
        Me.colPctOff.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colPctOff.Width = 60
        '
        'colSimdisBP
        '
        Me.colSimdisBP.HeaderText = "Simdis B.P. (°C)"
        ' Sixteen characters give the Simdis boiling point the widest input limit of any column in
        ' the window.
        Me.colSimdisBP.MaxInputLength = 16
        Me.colSimdisBP.Name = "colSimdisBP"
        Me.colSimdisBP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colSimdisBP.Width = 60
        '
        'colD86BP
        '
        Me.colD86BP.HeaderText = "D86 B.P. (°C)"
        Me.colD86BP.MaxInputLength = 10
        Me.colD86BP.Name = "colD86BP"
        Me.colD86BP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colD86BP.Width = 50
        '
        'colSlope
        '
        Me.colSlope.HeaderText = "Slope"
        Me.colSlope.MaxInputLength = 10
        Me.colSlope.Name = "colSlope"
        Me.colSlope.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colSlope.Width = 50
        '
        'colIntercept
        '
        Me.colIntercept.HeaderText = "Intercept"
        ' The intercept column takes up to 12 typed characters, more than the 10 allowed for
        ' slope, predicted and residual.
        Me.colIntercept.MaxInputLength = 12
        Me.colIntercept.Name = "colIntercept"
        Me.colIntercept.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colIntercept.Width = 55
        '
        'colPredicted
        '
        Me.colPredicted.HeaderText = "Predicted D86"
        Me.colPredicted.MaxInputLength = 10
        Me.colPredicted.Name = "colPredicted"
        Me.colPredicted.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colPredicted.Width = 65
        '
        'colResidual
        '
        Me.colResidual.HeaderText = "Residual"
        Me.colResidual.MaxInputLength = 10
        Me.colResidual.Name = "colResidual"
        Me.colResidual.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colResidual.Width = 50
        '
        'colAddResidualToIntercept
        '
        Me.colAddResidualToIntercept.HeaderText = "Add Residual to Intercept when 'Calculate R-Hat' is Clicked"
        Me.colAddResidualToIntercept.Name = "colAddResidualToIntercept"
        Me.colAddResidualToIntercept.Width = 65
        '
        'pgeISO3924
        '
        Me.pgeISO3924.BackColor = System.Drawing.Color.LightYellow
        Me.pgeISO3924.Controls.Add(Me.Label3)
        Me.pgeISO3924.Controls.Add(Me.btnISO3924CutTempSaveChanges)
        Me.pgeISO3924.Controls.Add(Me.btnISO3924CutTempInsertRowAfter)
        Me.pgeISO3924.Controls.Add(Me.btnISO3924CutTempInsertRowBefore)
        Me.pgeISO3924.Controls.Add(Me.btnISO3924CutTempDeleteRows)
        Me.pgeISO3924.Controls.Add(Me.btnISO3924CutTempAddRow)
        Me.pgeISO3924.Controls.Add(Me.GroupBox2)
        Me.pgeISO3924.Controls.Add(Me.gridISO3924CutPointTemps)
        Me.pgeISO3924.Location = New System.Drawing.Point(4, 24)
        Me.pgeISO3924.Name = "pgeISO3924"
        Me.pgeISO3924.Size = New System.Drawing.Size(758, 479)
        Me.pgeISO3924.TabIndex = 4
        ' The tab caption reads "D1160 Cut-Points" while the field and Name use pgeISO3924, so
        ' code that finds the page by name must use "pgeISO3924".
        Me.pgeISO3924.Text = "D1160 Cut-Points"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(95, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(554, 34)
        Me.Label3.TabIndex = 51
        ' The two string pieces are joined with & into one label text; at 34 pixels tall the label
        ' fits the resulting text on about two lines across its 554-pixel width.
        Me.Label3.Text = "As defined by ASTM D1160, Procedure B, Paragraph 9.2.  Liquid measures are usual." &
    "  If 0% recovered, do not add to list."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnISO3924CutTempSaveChanges
        '
        Me.btnISO3924CutTempSaveChanges.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnISO3924CutTempSaveChanges.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' The Save Changes button and the four row buttons stack down the right side of this page
        ' at a 31-pixel pitch (60, 98, 129, 160, 191), with a larger gap after Save Changes.
        Me.btnISO3924CutTempSaveChanges.Location = New System.Drawing.Point(660, 60)
        Me.btnISO3924CutTempSaveChanges.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnISO3924CutTempSaveChanges.Name = "btnISO3924CutTempSaveChanges"
        Me.btnISO3924CutTempSaveChanges.Size = New System.Drawing.Size(90, 24)
        Me.btnISO3924CutTempSaveChanges.TabIndex = 50
        Me.btnISO3924CutTempSaveChanges.Text = "Save Changes"
        Me.btnISO3924CutTempSaveChanges.UseVisualStyleBackColor = True
        '
        'btnISO3924CutTempInsertRowAfter
        '
        Me.btnISO3924CutTempInsertRowAfter.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnISO3924CutTempInsertRowAfter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnISO3924CutTempInsertRowAfter.Location = New System.Drawing.Point(660, 191)
        Me.btnISO3924CutTempInsertRowAfter.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnISO3924CutTempInsertRowAfter.Name = "btnISO3924CutTempInsertRowAfter"
        Me.btnISO3924CutTempInsertRowAfter.Size = New System.Drawing.Size(90, 24)
        Me.btnISO3924CutTempInsertRowAfter.TabIndex = 49
        Me.btnISO3924CutTempInsertRowAfter.Text = "Insert Row After"
        Me.btnISO3924CutTempInsertRowAfter.UseVisualStyleBackColor = True
        '
        'btnISO3924CutTempInsertRowBefore
        '
        Me.btnISO3924CutTempInsertRowBefore.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnISO3924CutTempInsertRowBefore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnISO3924CutTempInsertRowBefore.Location = New System.Drawing.Point(660, 160)
        Me.btnISO3924CutTempInsertRowBefore.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnISO3924CutTempInsertRowBefore.Name = "btnISO3924CutTempInsertRowBefore"
        Me.btnISO3924CutTempInsertRowBefore.Size = New System.Drawing.Size(90, 24)
        Me.btnISO3924CutTempInsertRowBefore.TabIndex = 48
        Me.btnISO3924CutTempInsertRowBefore.Text = "Insert Row Before"
        Me.btnISO3924CutTempInsertRowBefore.UseVisualStyleBackColor = True
        '
        'btnISO3924CutTempDeleteRows
        '
        Me.btnISO3924CutTempDeleteRows.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnISO3924CutTempDeleteRows.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnISO3924CutTempDeleteRows.Location = New System.Drawing.Point(660, 129)
        Me.btnISO3924CutTempDeleteRows.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnISO3924CutTempDeleteRows.Name = "btnISO3924CutTempDeleteRows"
        Me.btnISO3924CutTempDeleteRows.Size = New System.Drawing.Size(90, 24)
        Me.btnISO3924CutTempDeleteRows.TabIndex = 47
        Me.btnISO3924CutTempDeleteRows.Text = "Delete Rows"
        Me.btnISO3924CutTempDeleteRows.UseVisualStyleBackColor = True
        '
        'btnISO3924CutTempAddRow
        '
        Me.btnISO3924CutTempAddRow.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnISO3924CutTempAddRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnISO3924CutTempAddRow.Location = New System.Drawing.Point(660, 98)
        Me.btnISO3924CutTempAddRow.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnISO3924CutTempAddRow.Name = "btnISO3924CutTempAddRow"
        Me.btnISO3924CutTempAddRow.Size = New System.Drawing.Size(90, 24)
        Me.btnISO3924CutTempAddRow.TabIndex = 46
        Me.btnISO3924CutTempAddRow.Text = "Add Row"
        Me.btnISO3924CutTempAddRow.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox2.Controls.Add(Me.rdoISO3924DegC)
        Me.GroupBox2.Controls.Add(Me.rdoISO3924DegF)
        Me.GroupBox2.Location = New System.Drawing.Point(337, 63)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(115, 42)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Temperature"
        '
        'rdoISO3924DegC
        '
        Me.rdoISO3924DegC.AutoSize = True
        Me.rdoISO3924DegC.Location = New System.Drawing.Point(8, 16)
        Me.rdoISO3924DegC.Name = "rdoISO3924DegC"
        Me.rdoISO3924DegC.Size = New System.Drawing.Size(62, 17)
        Me.rdoISO3924DegC.TabIndex = 3
        Me.rdoISO3924DegC.TabStop = True
        Me.rdoISO3924DegC.Text = "Celsius"
        Me.rdoISO3924DegC.UseVisualStyleBackColor = True
        '
        'rdoISO3924DegF
        '
        Me.rdoISO3924DegF.AutoSize = True
        Me.rdoISO3924DegF.Location = New System.Drawing.Point(8, 34)
        Me.rdoISO3924DegF.Name = "rdoISO3924DegF"
        Me.rdoISO3924DegF.Size = New System.Drawing.Size(74, 17)
        Me.rdoISO3924DegF.TabIndex = 2
        Me.rdoISO3924DegF.TabStop = True
        Me.rdoISO3924DegF.Text = "Fahrenheit"
        Me.rdoISO3924DegF.UseVisualStyleBackColor = True
        '
        'gridISO3924CutPointTemps
        '
        Me.gridISO3924CutPointTemps.AllowUserToAddRows = False
        Me.gridISO3924CutPointTemps.AllowUserToDeleteRows = False
        Me.gridISO3924CutPointTemps.AllowUserToResizeRows = False
        Me.gridISO3924CutPointTemps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True
        ' This grid gets its own centered, wrapping header style and the same 35-pixel header
        ' height as the first grid.
        Me.gridISO3924CutPointTemps.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gridISO3924CutPointTemps.ColumnHeadersHeight = 35
        ' The grid has a single column, so every cut-point value lives in column index 0.
        Me.gridISO3924CutPointTemps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        Me.gridISO3924CutPointTemps.Location = New System.Drawing.Point(14, 111)
        Me.gridISO3924CutPointTemps.Name = "gridISO3924CutPointTemps"
        Me.gridISO3924CutPointTemps.Size = New System.Drawing.Size(635, 355)
        Me.gridISO3924CutPointTemps.TabIndex = 43
        Me.gridISO3924CutPointTemps.TabStop = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Cut-Point"
        ' With MaxInputLength 2 a user can type "99" but not "100", and a decimal such as "5.5"
        ' (three characters) cannot be typed either.
        Me.DataGridViewTextBoxColumn1.MaxInputLength = 2
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'grpModelSelection
        '
        Me.grpModelSelection.Controls.Add(Me.rdoCustomModelSelection)
        Me.grpModelSelection.Controls.Add(Me.rdoD86ModelSelection)
        Me.grpModelSelection.Location = New System.Drawing.Point(379, 39)
        Me.grpModelSelection.Name = "grpModelSelection"
        Me.grpModelSelection.Size = New System.Drawing.Size(248, 23)
        Me.grpModelSelection.TabIndex = 31
        Me.grpModelSelection.TabStop = False
        Me.grpModelSelection.Text = "Model Selection"
        '
        'rdoCustomModelSelection
        '
        Me.rdoCustomModelSelection.AutoSize = True
        Me.rdoCustomModelSelection.Location = New System.Drawing.Point(138, 13)
        Me.rdoCustomModelSelection.Name = "rdoCustomModelSelection"
        Me.rdoCustomModelSelection.Size = New System.Drawing.Size(101, 17)
        Me.rdoCustomModelSelection.TabIndex = 28
        Me.rdoCustomModelSelection.TabStop = True
        Me.rdoCustomModelSelection.Text = "Custom Model"
        Me.rdoCustomModelSelection.UseVisualStyleBackColor = True
        '
        'rdoD86ModelSelection
        '
        Me.rdoD86ModelSelection.AutoSize = True
        ' Checked True makes D86 Models the only radio button checked at start; setting Checked on
        ' either button in this group clears the other automatically.
        Me.rdoD86ModelSelection.Checked = True
        Me.rdoD86ModelSelection.Location = New System.Drawing.Point(15, 13)
        Me.rdoD86ModelSelection.Name = "rdoD86ModelSelection"
        Me.rdoD86ModelSelection.Size = New System.Drawing.Size(87, 17)
        Me.rdoD86ModelSelection.TabIndex = 27
        Me.rdoD86ModelSelection.TabStop = True
        Me.rdoD86ModelSelection.Text = "D86 Models"
        Me.rdoD86ModelSelection.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        ' With only Bottom set, OK and Cancel keep their 7-pixel distance from the bottom edge
        ' (582 + 24 = 606 of 613) and slide horizontally by half of any width change, staying side
        ' by side.
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(323, 582)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 24)
        Me.btnClose.TabIndex = 30
        Me.btnClose.Text = "OK"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' Cancel sits 100 pixels to the right of OK: 323 + 90 = 413, leaving a 10-pixel gap before
        ' 423.
        Me.btnCancel.Location = New System.Drawing.Point(423, 582)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 24)
        Me.btnCancel.TabIndex = 31
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblCustomFeedback
        '
        Me.lblCustomFeedback.Anchor = System.Windows.Forms.AnchorStyles.Top
        ' The label has no text at start, but its Aqua background is painted over its fixed 258 by
        ' 34 area even while empty, and its font is bold.
        Me.lblCustomFeedback.BackColor = System.Drawing.Color.Aqua
        Me.lblCustomFeedback.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomFeedback.Location = New System.Drawing.Point(262, 3)
        Me.lblCustomFeedback.Name = "lblCustomFeedback"
        Me.lblCustomFeedback.Size = New System.Drawing.Size(258, 34)
        Me.lblCustomFeedback.TabIndex = 36
        Me.lblCustomFeedback.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnEditModel
        '
        Me.btnEditModel.BackColor = System.Drawing.Color.LightGray
        Me.btnEditModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditModel.Image = ImageResources.EditTableRow_16x
        Me.btnEditModel.Location = New System.Drawing.Point(104, 5)
        Me.btnEditModel.Name = "btnEditModel"
        Me.btnEditModel.Size = New System.Drawing.Size(92, 28)
        Me.btnEditModel.TabIndex = 56
        Me.btnEditModel.Text = "Edit Model"
        Me.btnEditModel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        ' ImageBeforeText puts the 16-pixel icon to the left of the caption, and MiddleRight
        ' pushes the caption toward the button's right edge.
        Me.btnEditModel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnEditModel.UseVisualStyleBackColor = False
        '
        'btnSaveModel
        '
        Me.btnSaveModel.BackColor = System.Drawing.Color.LightGray
        Me.btnSaveModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveModel.Image = ImageResources.ExportTableToFile_16x
        Me.btnSaveModel.Location = New System.Drawing.Point(195, 5)
        Me.btnSaveModel.Name = "btnSaveModel"
        Me.btnSaveModel.Size = New System.Drawing.Size(67, 28)
        Me.btnSaveModel.TabIndex = 55
        Me.btnSaveModel.Text = "Save"
        Me.btnSaveModel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveModel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSaveModel.UseVisualStyleBackColor = False
        '
        'btnCloseModel
        '
        Me.btnCloseModel.BackColor = System.Drawing.Color.LightGray
        Me.btnCloseModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseModel.Image = ImageResources.CloseDocument_16x
        Me.btnCloseModel.Location = New System.Drawing.Point(507, 5)
        Me.btnCloseModel.Name = "btnCloseModel"
        Me.btnCloseModel.Size = New System.Drawing.Size(117, 28)
        Me.btnCloseModel.TabIndex = 57
        Me.btnCloseModel.Text = "Close Model"
        Me.btnCloseModel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCloseModel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCloseModel.UseVisualStyleBackColor = False
        '
        'btnOpenModel
        '
        Me.btnOpenModel.BackColor = System.Drawing.Color.LightGray
        Me.btnOpenModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenModel.Image = ImageResources.FileToTable_16x
        ' The model buttons run left to right from x 5: Open Model, Edit Model, Save, then Close
        ' Model at 507, on the strip above the tab control.
        Me.btnOpenModel.Location = New System.Drawing.Point(5, 5)
        Me.btnOpenModel.Name = "btnOpenModel"
        Me.btnOpenModel.Size = New System.Drawing.Size(92, 28)
        Me.btnOpenModel.TabIndex = 58
        Me.btnOpenModel.Text = "Open Model"
        Me.btnOpenModel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOpenModel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOpenModel.UseVisualStyleBackColor = False
        '
        'MenuCustomModelsReportTXT
        '
        Me.MenuCustomModelsReportTXT.Name = "MenuCustomModelsReportTXT"
        Me.MenuCustomModelsReportTXT.Size = New System.Drawing.Size(179, 22)
        Me.MenuCustomModelsReportTXT.Text = "Text File...(*.txt)"
        '
        'MenuCustomModelsReportCSV
        '
        Me.MenuCustomModelsReportCSV.Name = "MenuCustomModelsReportCSV"
        Me.MenuCustomModelsReportCSV.Size = New System.Drawing.Size(179, 22)
        Me.MenuCustomModelsReportCSV.Text = "CSV File...(*.csv)"
        '
        'CorrelationModelForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ' The 782 by 613 client area is the size all margins in this method are measured against,
        ' such as the tab control's 8-pixel side margins.
        Me.ClientSize = New System.Drawing.Size(782, 613)
        ' Controls added first sit on top in z-order, so where the model buttons (y 5 to 33)
        ' overlap the 24-pixel menu strip added last, the buttons are drawn over it.
        Me.Controls.Add(Me.btnEditModel)
        Me.Controls.Add(Me.lblCustomFeedback)
        Me.Controls.Add(Me.btnSaveModel)
        Me.Controls.Add(Me.btnCloseModel)
        Me.Controls.Add(Me.btnOpenModel)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpModelSelection)
        Me.Controls.Add(Me.tabCorrelations)
        Me.Controls.Add(Me.MenuStrip1)
        ' Controls with no font of their own inherit this form font; most controls above set the
        ' same font explicitly, so changing it here alone does not change them.
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' KeyPreview True routes key events to the form's own key events before the focused
        ' control receives them.
        Me.KeyPreview = True
        ' MainMenuStrip marks MenuStrip1 as the form's main menu, so it is the strip that responds
        ' to the Alt key and takes part in menu merging.
        Me.MainMenuStrip = Me.MenuStrip1
        ' MaximizeBox False only removes the maximize button; the border style keeps its default
        ' Sizable value, so users can still resize the window by dragging, which is when the
        ' anchors above take effect.
        Me.MaximizeBox = False
        Me.Name = "CorrelationModelForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Correlations"
        ' ResumeLayout(False) re-enables layout without running it at once; the PerformLayout
        ' calls that follow some containers force one layout pass for them.
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.tabCorrelations.ResumeLayout(False)
        Me.StandardModelPage.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        ' EndInit closes each grid's initialization batch opened with BeginInit, applying the
        ' column and header settings together.
        CType(Me.gridD2887X4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgeCustomModelInformation.ResumeLayout(False)
        Me.pgeCustomModelInformation.PerformLayout()
        Me.grpTemperatureUnits.ResumeLayout(False)
        Me.grpTemperatureUnits.PerformLayout()
        Me.grpCustomModelCorrelationType.ResumeLayout(False)
        Me.grpCustomModelCorrelationType.PerformLayout()
        CType(Me.gridCustomModel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgeISO3924.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.gridISO3924CutPointTemps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpModelSelection.ResumeLayout(False)
        Me.grpModelSelection.PerformLayout()
        ' EndInit on the ErrorProvider completes its setup now that its container control is set.
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        ' The form's layout is resumed last and then run once, so this final pass sizes and
        ' anchors every child against the finished control tree.
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
