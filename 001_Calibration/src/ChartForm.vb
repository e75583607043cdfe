' Compares up to five data files on one chart. Each of the five slots has a select button, a clear
' button, a view checkbox, path and sample name boxes, and a fixed line series named "File1: " to
' "File5: " in its own color. Selecting a file opens it into a FileObj and binds its raw times and
' values to that slot's series. It then stores the slot's min, max and last time in a SeriesStats
' and refits both axes over every enabled series. Checkboxes and clear buttons change which series
' are enabled and refit the axes again, so the stats fields must stay in step with the series
' points. Mouse selection on the chart zooms it; buttons or an up-left drag undo the zoom, and
' printing goes through a preview dialog.
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports SDFileLib


''' <summary>
''' State is grouped by slot: field N, series "FileN: " and every control ending in N belong to slot
''' N. The five Select Case branches in each method repeat the same steps, so a change to one slot's
''' branch has to be made in all five.
''' </summary>
Public Class ChartForm

#Region "ACCESS"
    ''' <summary>
    ''' Holds one opened file per slot. Each select replaces it with a new FileObj. A clear keeps
    ''' it, so code that reads it checks the series Enabled state or PointCount first.
    ''' </summary>
    Private DataFile1 As FileObj
    Private DataFile2 As FileObj
    Private DataFile3 As FileObj
    Private DataFile4 As FileObj
    Private DataFile5 As FileObj
    ''' <summary>
    ''' Line colors for the five slots. They are set at load before the series are built, so each
    ''' series and its file label share a color.
    ''' </summary>
    Private CLR1 As Color
    Private CLR2 As Color
    Private CLR3 As Color
    Private CLR4 As Color
    Private CLR5 As Color
    ''' <summary>
    ''' Min, max and last time cached per slot. They are filled after binding and reset to zeros on
    ''' clear, and both axis refits read only these, not the chart points.
    ''' </summary>
    Private FileStats1 As SeriesStats
    Private FileStats2 As SeriesStats
    Private FileStats3 As SeriesStats
    Private FileStats4 As SeriesStats
    Private FileStats5 As SeriesStats
    Public Bounds As ZoomBounds
    ''' <summary>
    ''' Pixel X and Y of the last left-button press on the chart, compared at mouse up to detect the
    ''' up-left unzoom drag.
    ''' </summary>
    Private Startmidpnt As Double
    Private StartMaxDist As Double
    ''' <summary>
    ''' Pixel position of the mouse release, set at mouse up and set back to 0 after an unzoom.
    ''' </summary>
    Private PntDiffHorz As Double
    Private PntDiffVert As Double
    Private MouseDownArgs As System.Windows.Forms.MouseEventArgs
    ''' <summary>
    ''' When True, each bind removes the point at index PointCount from the new series. It starts
    ''' False and no code in this class sets it.
    ''' </summary>
    Private UseActualRange As Boolean = False
#End Region

#Region "UI"
    ''' <summary>
    ''' Order matters. Colors come first because the series setup copies CLR1 to CLR5, and the named
    ''' series must exist before any checkbox or reset handler looks them up.
    ''' </summary>
    Private Sub DialogQuad_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpLauncher.OpenHelp(Me)
        SubStorageArrayDefinitionAndFill()
        SubClearsAndSetupChartSeriesLines()
        SubSetupAndPopulateChartAreaProperties()
        Chart1.Visible = True
        Chart1.Enabled = True
        ' The minimum size is the size at load, so the form can grow but not shrink below its
        ' designed layout.
        Me.MinimumSize = Me.Size
        FormHelper.SetFormIcon(Me)
    End Sub
    ''' <summary>
    ''' Disposing the form also disposes its chart and controls, so the loaded series and stats go
    ''' with it.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        MyBase.Dispose()
    End Sub
    ''' <summary>
    ''' Despite its name this handles KeyDown. Escape opens help for this form's name rather than
    ''' closing the form.
    ''' </summary>
    Private Sub DialogQuad_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then HelpManager.ShowHelpForTab(Me.Name)
    End Sub
    ''' <summary>
    ''' The select buttons pass a 0-based index (button N passes N-1), while the clear buttons and
    ''' the bind step use 1-based slot numbers. A cancelled dialog or a non-.db path returns here
    ''' before any slot state is touched.
    ''' </summary>
    Private Sub btnSelectFile1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectFile1.Click
        Dim mNoOpenFileErrorsYet As Boolean = True 'make this True just incase this loop must exit before we check the filename opend
        Dim tReturnedFilePath As String = ""
        OpenFile(tReturnedFilePath, mNoOpenFileErrorsYet)
        'IF BAD OPEN FILE ERROR, DO NOT CONTINUE, JUST EXIT SUB
        If mNoOpenFileErrorsYet = False Then Exit Sub
        ModularSDSdataSetup(0, tReturnedFilePath)
    End Sub
    ''' <summary>
    ''' The clear buttons pass the 1-based slot number directly.
    ''' </summary>
    Private Sub btnClearFile1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearFile1.Click
        ModularFileClearChartSeriesSub(1)
    End Sub
    ''' <summary>
    ''' Showing or hiding a series refits both axes so the view covers only enabled series. For
    ''' example, hiding the series with the longest run shrinks the X maximum to the next longest
    ''' last time.
    ''' </summary>
    Private Sub chkViewFile1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkViewFile1.CheckedChanged
        If chkViewFile1.Checked = True Then Chart1.Series("File1: ").Enabled = True
        If chkViewFile1.Checked = False Then Chart1.Series("File1: ").Enabled = False
        SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
        SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
    End Sub
    Private Sub btnSelectFile2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectFile2.Click
        Dim mNoOpenFileErrorsYet As Boolean = True 'make this True just incase this loop must exit before we check the filename opend
        Dim tReturnedFilePath As String = ""
        OpenFile(tReturnedFilePath, mNoOpenFileErrorsYet)
        'IF BAD OPEN FILE ERROR, DO NOT CONTINUE, JUST EXIT SUB
        If mNoOpenFileErrorsYet = False Then Exit Sub
        ModularSDSdataSetup(1, tReturnedFilePath)
    End Sub
    Private Sub btnClearFile2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearFile2.Click
        ModularFileClearChartSeriesSub(2)
    End Sub
    Private Sub chkViewFile2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkViewFile2.CheckedChanged
        If chkViewFile2.Checked = True Then Chart1.Series("File2: ").Enabled = True
        If chkViewFile2.Checked = False Then Chart1.Series("File2: ").Enabled = False
        SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
        SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
    End Sub
    Private Sub btnSelectFile3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectFile3.Click
        Dim mNoOpenFileErrorsYet As Boolean = True 'make this True just incase this loop must exit before we check the filename opend
        Dim tReturnedFilePath As String = ""
        OpenFile(tReturnedFilePath, mNoOpenFileErrorsYet)
        'IF BAD OPEN FILE ERROR, DO NOT CONTINUE, JUST EXIT SUB
        If mNoOpenFileErrorsYet = False Then Exit Sub
        ModularSDSdataSetup(2, tReturnedFilePath)
    End Sub
    Private Sub btnClearFile3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearFile3.Click
        ModularFileClearChartSeriesSub(3)
    End Sub
    Private Sub chkViewFile3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkViewFile3.CheckedChanged
        If chkViewFile3.Checked = True Then Chart1.Series("File3: ").Enabled = True
        If chkViewFile3.Checked = False Then Chart1.Series("File3: ").Enabled = False
        SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
        SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
    End Sub
    Private Sub btnSelectFile4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectFile4.Click
        Dim mNoOpenFileErrorsYet As Boolean = True 'make this True just incase this loop must exit before we check the filename opend
        Dim tReturnedFilePath As String = ""
        OpenFile(tReturnedFilePath, mNoOpenFileErrorsYet)
        'IF BAD OPEN FILE ERROR, DO NOT CONTINUE, JUST EXIT SUB
        If mNoOpenFileErrorsYet = False Then Exit Sub
        ModularSDSdataSetup(3, tReturnedFilePath)
    End Sub
    Private Sub btnClearFile4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearFile4.Click
        ModularFileClearChartSeriesSub(4)
    End Sub
    Private Sub chkViewFile4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkViewFile4.CheckedChanged
        If chkViewFile4.Checked = True Then Chart1.Series("File4: ").Enabled = True
        If chkViewFile4.Checked = False Then Chart1.Series("File4: ").Enabled = False
        SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
        SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
    End Sub
    Private Sub btnSelectFile5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectFile5.Click
        Dim mNoOpenFileErrorsYet As Boolean = True 'make this True just incase this loop must exit before we check the filename opend
        Dim tReturnedFilePath As String = ""
        OpenFile(tReturnedFilePath, mNoOpenFileErrorsYet)
        'IF BAD OPEN FILE ERROR, DO NOT CONTINUE, JUST EXIT SUB
        If mNoOpenFileErrorsYet = False Then Exit Sub
        ModularSDSdataSetup(4, tReturnedFilePath)
    End Sub
    Private Sub btnClearFile5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearFile5.Click
        ModularFileClearChartSeriesSub(5)
    End Sub
    Private Sub chkViewFile5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkViewFile5.CheckedChanged
        If chkViewFile5.Checked = True Then Chart1.Series("File5: ").Enabled = True
        If chkViewFile5.Checked = False Then Chart1.Series("File5: ").Enabled = False
        SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
        SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
    End Sub


    ''' <summary>
    ''' Only a left-button press is recorded; other buttons leave the previous press point in place.
    ''' </summary>
    Private Sub Chart1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseDown
        If (e.Button <> Windows.Forms.MouseButtons.Left) Then Exit Sub
        Startmidpnt = e.X
        StartMaxDist = e.Y
    End Sub
    ''' <summary>
    ''' A left-button release above and to the left of the press fully unzooms. Press at (200, 150)
    ''' and release at (120, 90): 90 &lt; 150 and 120 &lt; 200, so it unzooms. A release at (250,
    ''' 90) fails the X test and does nothing.
    ''' </summary>
    Private Sub Chart1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseUp
        Try
            PntDiffHorz = e.X
            PntDiffVert = e.Y
            If PntDiffVert < StartMaxDist And PntDiffHorz < Startmidpnt And e.Button = Windows.Forms.MouseButtons.Left Then
                ModularUnZoomChartSub(True)
                ' Assigning Nothing to a Double sets it to 0, which clears the press point until
                ' the next MouseDown.
                Startmidpnt = Nothing
                StartMaxDist = Nothing
                PntDiffHorz = Nothing
                PntDiffVert = Nothing
            Else
                Exit Sub
            End If
        Catch
            Exit Sub
        End Try
    End Sub
    Private Sub btnChartUnzoomed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChartUnzoomed.Click
        ModularUnZoomChartSub(True)
    End Sub
    ''' <summary>
    ''' Select gives focus back to the chart after the button click took it.
    ''' </summary>
    Private Sub btnChartUnzoomAxisX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChartUnzoomAxisX.Click
        ModularChartUnZoomAxisX()
        Chart1.Select()
    End Sub
    Private Sub btnChartUnzoomAxisY_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChartUnzoomAxisY.Click
        ModularChartUnZoomAxisY()
        Chart1.Select()
    End Sub
    ''' <summary>
    ''' The legend starts disabled in the area setup, and each click flips it.
    ''' </summary>
    Private Sub btnShowChartLegend_Click(sender As Object, e As EventArgs) Handles btnShowChartLegend.Click
        If Chart1.Legends(0).Enabled = True Then
            Chart1.Legends(0).Enabled = False
        Else
            Chart1.Legends(0).Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' The X grid's state decides the toggle, and both axes are set together, so the two grids stay
    ''' in step.
    ''' </summary>
    Private Sub btnShowGridLinesToggle_Click(sender As Object, e As EventArgs) Handles btnShowGridLinesToggle.Click
        If Chart1.ChartAreas(0).AxisX.MajorGrid.Enabled = True Then
            Chart1.ChartAreas(0).AxisX.MajorGrid.Enabled = False
            Chart1.ChartAreas(0).AxisY.MajorGrid.Enabled = False
        Else
            Chart1.ChartAreas(0).AxisX.MajorGrid.Enabled = True
            Chart1.ChartAreas(0).AxisY.MajorGrid.Enabled = True
        End If
    End Sub
    Private Sub btnPrintChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintChart.Click
        ModularPrintChart()
    End Sub

    ''' <summary>
    ''' The tooltip shows the full path, which can be wider than the text box. An empty box gives an
    ''' empty tooltip.
    ''' </summary>
    Private Sub TB_G1file1_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtFilePath1.MouseHover
        ToolTip1.SetToolTip(sender, txtFilePath1.Text)
    End Sub
    Private Sub TB_G1file2_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtFilePath2.MouseHover
        ToolTip1.SetToolTip(sender, txtFilePath2.Text)
    End Sub
    Private Sub TB_G1file3_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtFilePath3.MouseHover
        ToolTip1.SetToolTip(sender, txtFilePath3.Text)
    End Sub
    Private Sub TB_G1file4_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtFilePath4.MouseHover
        ToolTip1.SetToolTip(sender, txtFilePath4.Text)
    End Sub
    Private Sub TB_G1file5_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtFilePath5.MouseHover
        ToolTip1.SetToolTip(sender, txtFilePath5.Text)
    End Sub

    ''' <summary>
    ''' The sample name boxes get the same full-text tooltip as the path boxes.
    ''' </summary>
    Private Sub TB_G1name1_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtSampleName1.MouseHover
        ToolTip1.SetToolTip(sender, txtSampleName1.Text)
    End Sub
    Private Sub TB_G1name2_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtSampleName2.MouseHover
        ToolTip1.SetToolTip(sender, txtSampleName2.Text)
    End Sub
    Private Sub TB_G1name3_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtSampleName3.MouseHover
        ToolTip1.SetToolTip(sender, txtSampleName3.Text)
    End Sub
    Private Sub TB_G1name4_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtSampleName4.MouseHover
        ToolTip1.SetToolTip(sender, txtSampleName4.Text)
    End Sub
    Private Sub TB_G1name5_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles txtSampleName5.MouseHover
        ToolTip1.SetToolTip(sender, txtSampleName5.Text)
    End Sub

#End Region

#Region "AUTO"

    ''' <summary>
    ''' Colors are tied to slots by index, slot 1 black through slot 5 aqua. Each file label takes
    ''' its slot's color so it matches the plotted line.
    ''' </summary>
    Private Sub SubStorageArrayDefinitionAndFill()
        CLR1 = Color.Black
        CLR2 = Color.Blue
        CLR3 = Color.Red
        CLR4 = Color.Green
        CLR5 = Color.Aqua
        lblFile1.ForeColor = CLR1
        lblFile2.ForeColor = CLR2
        lblFile3.ForeColor = CLR3
        lblFile4.ForeColor = CLR4
        lblFile5.ForeColor = CLR5
    End Sub
    ''' <summary>
    ''' Rebuilds the five named series. Every other method finds them by these exact strings,
    ''' including the trailing colon and space, so a rename here must be matched everywhere. Series
    ''' start enabled but stay out of the legend until a file is bound.
    ''' </summary>
    Private Sub SubClearsAndSetupChartSeriesLines()
        ' 2. SERIES
        Chart1.Series.Clear()

        Chart1.Series.Add("File1: ")
        With Chart1.Series("File1: ")
            .ChartType = SeriesChartType.FastLine
            .Color = CLR1
            .Points.Clear()
            .IsVisibleInLegend = False
        End With
        Chart1.Series.Add("File2: ")
        With Chart1.Series("File2: ")
            .ChartType = SeriesChartType.FastLine
            .Color = CLR2
            .Points.Clear()
            .IsVisibleInLegend = False
        End With
        Chart1.Series.Add("File3: ")
        With Chart1.Series("File3: ")
            .ChartType = SeriesChartType.FastLine
            .Color = CLR3
            .Points.Clear()
            .IsVisibleInLegend = False
        End With
        Chart1.Series.Add("File4: ")
        With Chart1.Series("File4: ")
            .ChartType = SeriesChartType.FastLine
            .Color = CLR4
            .Points.Clear()
            .IsVisibleInLegend = False
        End With
        Chart1.Series.Add("File5: ")
        With Chart1.Series("File5: ")
            .ChartType = SeriesChartType.FastLine
            .Color = CLR5
            .Points.Clear()
            .IsVisibleInLegend = False
        End With
    End Sub
    ''' <summary>
    ''' Sets the legend, border and both axes once at load. The axis ranges set here are later
    ''' replaced by the two refit methods.
    ''' </summary>
    Private Sub SubSetupAndPopulateChartAreaProperties()

        'Set Font
        Dim newFont As Font = New Font(FontFamily.GenericSansSerif, 10, FontStyle.Regular)
        'Set Legend
        With Chart1
            .Legends(0).Title = ""
            .Legends(0).Enabled = False
            .Legends(0).Docking = Docking.Bottom
            .Legends(0).BackColor = Color.LightYellow
            .Legends(0).BorderColor = Color.Black
            .Legends(0).LegendStyle = LegendStyle.Table
            .BorderlineColor = Color.Black
            .BorderlineDashStyle = ChartDashStyle.DashDot
            .BorderlineWidth = 2
        End With
        '
        With Chart1.ChartAreas(0)
            .Position.X = 0
            .Position.Width = 100
            .Position.Height = 100
            .Position.Y = 0
            '***** AXIS X
            .AxisX.Title = "Time (sec)"
            ' X labels are spaced every 10 axis units. With times in seconds, a 0 to 60 run gets
            ' labels at 0, 10, 20 and so on up to 60.
            .AxisX.Interval = 10
            .AxisX.MinorTickMark.Enabled = False
            .AxisX.IsStartedFromZero = True
            ' X starts at 0. The maximum is set later from the last time of the enabled files.
            .AxisX.Minimum = 0
            ' These flags are distinct bits, so adding them has the same effect as combining them
            ' with Or.
            .AxisX.LabelAutoFitStyle = LabelAutoFitStyles.DecreaseFont + LabelAutoFitStyles.IncreaseFont + LabelAutoFitStyles.LabelsAngleStep30 + LabelAutoFitStyles.WordWrap
            .AxisX.LabelStyle.Font = newFont
            ' Shows up to three decimals: 12.34567 shows as 12.346, and 12.5 stays 12.5.
            .AxisX.LabelStyle.Format = "0.###"
            ' Zoomable scale views together with user selection on the cursors let a mouse drag
            ' zoom into a region; the unzoom methods undo it.
            .AxisX.ScaleView.Zoomable = True
            .AxisX.ScrollBar.IsPositionedInside = False
            .AxisX.ScrollBar.BackColor = Color.DarkGray
            .AxisX.ScrollBar.ButtonColor = Color.DarkGray
            .AxisX.ScrollBar.Size = 10
            .AxisX.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
            .AxisX.MajorGrid.Enabled = False
            .CursorX.IsUserEnabled = True
            .CursorX.IsUserSelectionEnabled = True
            ' An interval of 0 lets the cursor and selection land on any value instead of snapping
            ' to a step.
            .CursorX.Interval = 0
            .CursorX.LineColor = Color.Transparent     'Changes the solid border after the zoom'
            .CursorX.SelectionColor = Color.Gray
            '***** AXIS Y'
            .AxisY.Title = "Magnitude"
            .AxisY.MinorTickMark.Enabled = True
            .AxisY.MajorTickMark.Enabled = True
            .AxisY.IsStartedFromZero = False
            ' This minimum of 0 only applies until the first refit, which replaces it from the
            ' loaded data or with NaN.
            .AxisY.Minimum = 0
            .AxisY.LabelAutoFitStyle = LabelAutoFitStyles.DecreaseFont + LabelAutoFitStyles.IncreaseFont + LabelAutoFitStyles.LabelsAngleStep90 + LabelAutoFitStyles.WordWrap
            .AxisY.LabelStyle.Font = newFont
            .AxisY.MajorGrid.Enabled = False
            ' Shows up to five decimals: 0.1234567 shows as 0.12346.
            .AxisY.LabelStyle.Format = "0.#####"
            .AxisY.ScaleView.Zoomable = True
            .AxisY.ScrollBar.IsPositionedInside = False
            .AxisY.ScrollBar.BackColor = Color.DarkGray
            .AxisY.ScrollBar.ButtonColor = Color.DarkGray
            .AxisY.ScrollBar.Size = 10
            .AxisY.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
            .CursorY.IsUserEnabled = True
            .CursorY.IsUserSelectionEnabled = True
            .CursorY.LineColor = Color.Transparent
            .CursorY.SelectionColor = Color.Gray
            .CursorY.Interval = 0
        End With
    End Sub
    ''' <summary>
    ''' Setting both the primary and secondary colors of the chart and its border skin to one value
    ''' gives a flat fill with no gradient.
    ''' </summary>
    Private Sub SubChartBackColorChange(ByVal S As Color)
        With Chart1
            .BackColor = S
            .BackSecondaryColor = S
            .BorderSkin.BackColor = S
            .BorderSkin.BackSecondaryColor = S
        End With
    End Sub
    ''' <summary>
    ''' Results come back through the ByRef arguments. On OK with a .db path, ReturnedFileName holds
    ''' the path and the flag is True. On cancel or any other extension the flag is False, and a
    ''' wrong extension also shows a message. Callers start the flag as True and must check it
    ''' before using the path.
    ''' </summary>
    Private Sub OpenFile(ByRef ReturnedFileName As String, ByRef mNoOpenFileErrorsYet As Boolean)
        Dim result As System.Windows.Forms.DialogResult   'GET FILE TO OPEN
        ReturnedFileName = ""
        ' The filter also lists *.dragon, but the extension test below accepts only .db.
        OpenFileDialog1.Filter = "Data Files|*.db;*.dragon|All Files|*.*"
        OpenFileDialog1.FileName = ""
        result = OpenFileDialog1.ShowDialog()
        If result = System.Windows.Forms.DialogResult.OK Then
            ReturnedFileName = OpenFileDialog1.FileName
        Else
            mNoOpenFileErrorsYet = False : Exit Sub
        End If
        ' Upper-casing first makes the test case-insensitive: data.DB and data.db pass,
        ' data.dragon does not.
        If Strings.Right(ReturnedFileName.ToUpper, 3) = ".DB" Then
            mNoOpenFileErrorsYet = True : Exit Sub
        Else
            result = MessageBox.Show("Support %BBG1DIR% expects file ending with .db", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK)
            mNoOpenFileErrorsYet = False : Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' K is 0-based (0 to 4); any other value matches no case and nothing happens. Each case
    ''' replaces the slot's FileObj, opens the path and binds it to the chart. On success it fills
    ''' the slot's boxes and checks its view box; otherwise it blanks them, empties the series and
    ''' shows an error.
    ''' </summary>
    Private Sub ModularSDSdataSetup(ByVal K As Integer, ByVal ReturnedFilePath As String)
        'SDS file 'SET UP OBJECT WITH FILE
        Dim bb As Boolean = False
        Select Case K
            Case 0
                DataFile1 = Nothing
                DataFile1 = New FileObj
                ' The result of opening, if any, is not read here. The bb flag from the bind step
                ' is the only pass or fail signal.
                DataFile1.OpenDataFile(ReturnedFilePath, 0)
                'XAXIS - TIME
                'YAXIS - MAGNITUDE
                ChartDataBindLoadedFileHandlerSub(1, DataFile1, bb)
                If bb = True Then
                    ' Checking the box raises CheckedChanged only if it was unchecked, and that
                    ' enables the series. If it was already checked, the series keeps its current
                    ' Enabled state.
                    chkViewFile1.Checked = True
                    txtFilePath1.Text = ReturnedFilePath
                    txtSampleName1.Text = DataFile1.SampleName
                Else
                    ' Unchecking raises CheckedChanged only if the box was checked, and that
                    ' disables the series and refits the axes.
                    chkViewFile1.Checked = False
                    txtFilePath1.Text = Nothing
                    txtSampleName1.Text = Nothing
                    Chart1.Series("File1: ").Points.Clear()
                    Dim result As System.Windows.Forms.DialogResult
                    result = MessageBox.Show("Support File must be filled with valid data to continue.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            Case 1
                DataFile2 = Nothing
                DataFile2 = New FileObj
                DataFile2.OpenDataFile(ReturnedFilePath, 0)
                'XAXIS - TIME
                'YAXIS - MAGNITUDE
                ChartDataBindLoadedFileHandlerSub(2, DataFile2, bb)
                If bb = True Then
                    chkViewFile2.Checked = True
                    txtFilePath2.Text = ReturnedFilePath
                    txtSampleName2.Text = DataFile2.SampleName
                Else
                    chkViewFile2.Checked = False
                    txtFilePath2.Text = Nothing
                    txtSampleName2.Text = Nothing
                    Chart1.Series("File2: ").Points.Clear()
                    Dim result As System.Windows.Forms.DialogResult
                    result = MessageBox.Show("Support File must be filled with valid data to continue.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            Case 2
                DataFile3 = Nothing
                DataFile3 = New FileObj
                DataFile3.OpenDataFile(ReturnedFilePath, 0)
                'XAXIS - TIME
                'YAXIS - MAGNITUDE
                ChartDataBindLoadedFileHandlerSub(3, DataFile3, bb)
                If bb = True Then
                    chkViewFile3.Checked = True
                    txtFilePath3.Text = ReturnedFilePath
                    txtSampleName3.Text = DataFile3.SampleName
                Else
                    chkViewFile3.Checked = False
                    txtFilePath3.Text = Nothing
                    txtSampleName3.Text = Nothing
                    Chart1.Series("File3: ").Points.Clear()
                    Dim result As System.Windows.Forms.DialogResult
                    result = MessageBox.Show("Support File must be filled with valid data to continue.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            Case 3
                DataFile4 = Nothing
                DataFile4 = New FileObj
                DataFile4.OpenDataFile(ReturnedFilePath, 0)
                'XAXIS - TIME
                'YAXIS - MAGNITUDE
                ChartDataBindLoadedFileHandlerSub(4, DataFile4, bb)
                If bb = True Then
                    chkViewFile4.Checked = True
                    txtFilePath4.Text = ReturnedFilePath
                    txtSampleName4.Text = DataFile4.SampleName
                Else
                    chkViewFile4.Checked = False
                    txtFilePath4.Text = Nothing
                    txtSampleName4.Text = Nothing
                    Chart1.Series("File4: ").Points.Clear()
                    MessageBox.Show("Support File must be filled with valid data to continue.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            Case 4
                DataFile5 = Nothing
                DataFile5 = New FileObj
                DataFile5.OpenDataFile(ReturnedFilePath, 0)
                'XAXIS - TIME
                'YAXIS - MAGNITUDE
                ChartDataBindLoadedFileHandlerSub(5, DataFile5, bb)
                If bb = True Then
                    chkViewFile5.Checked = True
                    txtFilePath5.Text = ReturnedFilePath
                    txtSampleName5.Text = DataFile5.SampleName
                Else
                    chkViewFile5.Checked = False
                    txtFilePath5.Text = Nothing
                    txtSampleName5.Text = Nothing
                    Chart1.Series("File5: ").Points.Clear()
                    MessageBox.Show("Support File must be filled with valid data to continue.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Sets bb to True only when K is 1 to 5 and Q is not Nothing. Q is only tested for Nothing;
    ''' the points come from the DataFile field for slot K, so callers must pass that same field. In
    ''' each case the order is bind, then update stats, then refit, because the stats read min and
    ''' max from the bound points and the refits read the stats.
    ''' </summary>
    Private Sub ChartDataBindLoadedFileHandlerSub(ByVal K As Integer, ByVal Q As FileObj, ByRef bb As Boolean)
        bb = False
        If IsNothing(Q) Then
            Exit Sub
        Else

            If K < 1 Or K > 5 Then Exit Sub

            ' Any successful bind turns the chart background white.
            SubChartBackColorChange(Color.White)

            Select Case K
                Case 1
                    With Chart1.Series("File1: ")
                        ' SuspendUpdates and ResumeUpdates wrap Clear and DataBindXY so the series
                        ' redraws once rather than once per point.
                        .Points.SuspendUpdates()
                        .Points.Clear()
                        ' RawTimes supplies the X values and RawPoints the Y values, paired by
                        ' index.
                        .Points.DataBindXY(DataFile1.RawTimes, DataFile1.RawPoints)       'All LOADED X AND Y RAW POINTS BOUND TO THE CHART
                        .Points.ResumeUpdates()
                        .IsVisibleInLegend = True
                        .LegendText = "File1: " & DataFile1.SampleName
                    End With
                    ' With UseActualRange True, the point at index PointCount is removed. With
                    ' PointCount 100, that is the 101st point.
                    If UseActualRange = True Then Chart1.Series("File1: ").Points.RemoveAt(DataFile1.PointCount)
                    UpdateStoredStatDataFromPointCollectionAction(1)
                    ChartStyles.AxisBounds.V = 0
                    ChartStyles.AxisBounds.Size = 0
                    SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
                    SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
                    bb = True
                Case 2
                    With Chart1.Series("File2: ")
                        .Points.SuspendUpdates()
                        .Points.Clear()
                        .Points.DataBindXY(DataFile2.RawTimes, DataFile2.RawPoints)       'All LOADED X AND Y RAW POINTS BOUND TO THE CHART
                        .Points.ResumeUpdates()
                        .IsVisibleInLegend = True
                        .LegendText = "File2: " & DataFile2.SampleName
                    End With
                    If UseActualRange = True Then Chart1.Series("File2: ").Points.RemoveAt(DataFile2.PointCount)
                    UpdateStoredStatDataFromPointCollectionAction(2)
                    ChartStyles.AxisBounds.V = 0
                    ChartStyles.AxisBounds.Size = 0
                    SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
                    SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
                    bb = True
                Case 3
                    With Chart1.Series("File3: ")
                        .Points.SuspendUpdates()
                        .Points.Clear()
                        .Points.DataBindXY(DataFile3.RawTimes, DataFile3.RawPoints)       'All LOADED X AND Y RAW POINTS BOUND TO THE CHART
                        .Points.ResumeUpdates()
                        .IsVisibleInLegend = True
                        .LegendText = "File3: " & DataFile3.SampleName
                    End With
                    If UseActualRange = True Then Chart1.Series("File3: ").Points.RemoveAt(DataFile3.PointCount)
                    UpdateStoredStatDataFromPointCollectionAction(3)
                    ChartStyles.AxisBounds.V = 0
                    ChartStyles.AxisBounds.Size = 0
                    SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
                    SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
                    bb = True
                Case 4
                    With Chart1.Series("File4: ")
                        .Points.SuspendUpdates()
                        .Points.Clear()
                        .Points.DataBindXY(DataFile4.RawTimes, DataFile4.RawPoints)       'All LOADED X AND Y RAW POINTS BOUND TO THE CHART
                        .Points.ResumeUpdates()
                        .IsVisibleInLegend = True
                        .LegendText = "File4: " & DataFile4.SampleName
                    End With
                    If UseActualRange = True Then Chart1.Series("File4: ").Points.RemoveAt(DataFile4.PointCount)
                    UpdateStoredStatDataFromPointCollectionAction(4)
                    ChartStyles.AxisBounds.V = 0
                    ChartStyles.AxisBounds.Size = 0
                    SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
                    SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
                    bb = True
                Case 5
                    With Chart1.Series("File5: ")
                        .Points.SuspendUpdates()
                        .Points.Clear()
                        .Points.DataBindXY(DataFile5.RawTimes, DataFile5.RawPoints)       'All LOADED X AND Y RAW POINTS BOUND TO THE CHART
                        .Points.ResumeUpdates()
                        .IsVisibleInLegend = True
                        .LegendText = "File5: " & DataFile5.SampleName
                    End With
                    If UseActualRange = True Then Chart1.Series("File5: ").Points.RemoveAt(DataFile5.PointCount)
                    UpdateStoredStatDataFromPointCollectionAction(5)
                    ChartStyles.AxisBounds.V = 0
                    ChartStyles.AxisBounds.Size = 0
                    SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
                    SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
                    bb = True
            End Select

        End If

    End Sub
    ''' <summary>
    ''' Min and max come from the points already bound to the chart, so this must run after
    ''' DataBindXY and before the axis resets, which read FileStats1..FileStats5. A file with zero points leaves its
    ''' stats all zero.
    ''' </summary>
    Private Sub UpdateStoredStatDataFromPointCollectionAction(ByVal File As Integer)
        Select Case File
            Case 1
                FileStats1 = New SeriesStats
                If DataFile1.PointCount > 0 Then
                    ' FindMinByValue and FindMaxByValue search the Y values, so these are the
                    ' lowest and highest magnitudes. For points 3, -1 and 7, min is -1 and max is
                    ' 7.
                    FileStats1.MinValue = Chart1.Series("File1: ").Points.FindMinByValue().YValues(0)
                    FileStats1.MaxValue = Chart1.Series("File1: ").Points.FindMaxByValue().YValues(0)
                    FileStats1.SampleRate = DataFile1.SampleRate
                    FileStats1.FileName = DataFile1.FileName
                    ' LastTime is the time at the final index, not the largest time found by a
                    ' search. Times 0, 0.5 and so on up to 30 give 30.
                    FileStats1.LastTime = CDbl(DataFile1.RawTimes(DataFile1.PointCount - 1))
                End If
            Case 2
                FileStats2 = New SeriesStats
                If DataFile2.PointCount > 0 Then
                    FileStats2.MinValue = Chart1.Series("File2: ").Points.FindMinByValue().YValues(0)
                    FileStats2.MaxValue = Chart1.Series("File2: ").Points.FindMaxByValue().YValues(0)
                    FileStats2.SampleRate = DataFile2.SampleRate
                    FileStats2.FileName = DataFile2.FileName
                    FileStats2.LastTime = CDbl(DataFile2.RawTimes(DataFile2.PointCount - 1))
                End If
            Case 3
                FileStats3 = New SeriesStats
                If DataFile3.PointCount > 0 Then
                    FileStats3.MinValue = Chart1.Series("File3: ").Points.FindMinByValue().YValues(0)
                    FileStats3.MaxValue = Chart1.Series("File3: ").Points.FindMaxByValue().YValues(0)
                    FileStats3.SampleRate = DataFile3.SampleRate
                    FileStats3.FileName = DataFile3.FileName
                    FileStats3.LastTime = CDbl(DataFile3.RawTimes(DataFile3.PointCount - 1))
                End If
            Case 4
                FileStats4 = New SeriesStats
                If DataFile4.PointCount > 0 Then
                    FileStats4.MinValue = Chart1.Series("File4: ").Points.FindMinByValue().YValues(0)
                    FileStats4.MaxValue = Chart1.Series("File4: ").Points.FindMaxByValue().YValues(0)
                    FileStats4.SampleRate = DataFile4.SampleRate
                    FileStats4.FileName = DataFile4.FileName
                    FileStats4.LastTime = CDbl(DataFile4.RawTimes(DataFile4.PointCount - 1))
                End If
            Case 5
                FileStats5 = New SeriesStats
                If DataFile5.PointCount > 0 Then
                    FileStats5.MinValue = Chart1.Series("File5: ").Points.FindMinByValue().YValues(0)
                    FileStats5.MaxValue = Chart1.Series("File5: ").Points.FindMaxByValue().YValues(0)
                    FileStats5.SampleRate = DataFile5.SampleRate
                    FileStats5.FileName = DataFile5.FileName
                    FileStats5.LastTime = CDbl(DataFile5.RawTimes(DataFile5.PointCount - 1))
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Takes the largest LastTime among enabled series and skips disabled ones even if they are
    ''' loaded. With enabled last times 30 and 45 and a disabled 90, the maximum is 45. If no
    ''' enabled series has a positive last time, setting NaN hands the maximum back to the chart's
    ''' automatic scaling.
    ''' </summary>
    Private Sub SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
        ' Normal state with unrestricted view shows ALL POINTS forcing the user to ZOOM FOR SCOPE only when needed
        Dim tMax As Double = 0
        ' A series that is enabled but was never loaded reads a LastTime of 0 from the default
        ' SeriesStats, so it never raises tMax.
        If Chart1.Series("File1: ").Enabled = True Then
            If FileStats1.LastTime > tMax Then tMax = FileStats1.LastTime
        End If
        If Chart1.Series("File2: ").Enabled = True Then
            If FileStats2.LastTime > tMax Then tMax = FileStats2.LastTime
        End If
        If Chart1.Series("File3: ").Enabled = True Then
            If FileStats3.LastTime > tMax Then tMax = FileStats3.LastTime
        End If
        If Chart1.Series("File4: ").Enabled = True Then
            If FileStats4.LastTime > tMax Then tMax = FileStats4.LastTime
        End If
        If Chart1.Series("File5: ").Enabled = True Then
            If FileStats5.LastTime > tMax Then tMax = FileStats5.LastTime
        End If
        If tMax > 0 Then
            Chart1.ChartAreas(0).AxisX.Maximum = tMax
        Else
            Chart1.ChartAreas(0).AxisX.Maximum = Double.NaN
        End If
    End Sub
    ''' <summary>
    ''' The sentinels start tMax far below and tMin far above any data, so the first contributing
    ''' series sets both. Enabled series with no DataFile object or no points are skipped. If none
    ''' contribute, tMin stays above tMax and both bounds go to NaN for automatic scaling.
    ''' </summary>
    Private Sub SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
        ' Normal state with unrestricted view shows ALL POINTS forcing the user to ZOOM FOR SCOPE only when needed
        Dim tMax As Double = -1.8 * 10 ^ 308
        Dim tMin As Double = 1.8 * 10 ^ 308
        ' PlotOffset1 pads below the minimum and PlotOffset2 pads above the maximum, each as a
        ' fraction of the absolute maximum.
        Dim PlotOffset2 As Double = 0.05
        Dim PlotOffset1 As Double = 0.05
        If Chart1.Series("File1: ").Enabled = True Then
            ' Testing IsNothing first avoids reading PointCount on a slot that never had a file.
            ' The empty Then branch just skips that slot.
            If IsNothing(DataFile1) = True Then
            ElseIf DataFile1.PointCount > 0 Then
                If FileStats1.MaxValue > tMax Then tMax = FileStats1.MaxValue
                If FileStats1.MinValue < tMin Then tMin = FileStats1.MinValue
            End If
        End If
        If Chart1.Series("File2: ").Enabled = True Then
            If IsNothing(DataFile2) = True Then
            ElseIf DataFile2.PointCount > 0 Then
                If FileStats2.MaxValue > tMax Then tMax = FileStats2.MaxValue
                If FileStats2.MinValue < tMin Then tMin = FileStats2.MinValue
            End If
        End If
        If Chart1.Series("File3: ").Enabled = True Then
            If IsNothing(DataFile3) = True Then
            ElseIf DataFile3.PointCount > 0 Then
                If FileStats3.MaxValue > tMax Then tMax = FileStats3.MaxValue
                If FileStats3.MinValue < tMin Then tMin = FileStats3.MinValue
            End If
        End If
        If Chart1.Series("File4: ").Enabled = True Then
            If IsNothing(DataFile4) = True Then
            ElseIf DataFile4.PointCount > 0 Then
                If FileStats4.MaxValue > tMax Then tMax = FileStats4.MaxValue
                If FileStats4.MinValue < tMin Then tMin = FileStats4.MinValue
            End If
        End If
        If Chart1.Series("File5: ").Enabled = True Then
            If IsNothing(DataFile5) = True Then
            ElseIf DataFile5.PointCount > 0 Then
                If FileStats5.MaxValue > tMax Then tMax = FileStats5.MaxValue
                If FileStats5.MinValue < tMin Then tMin = FileStats5.MinValue
            End If
        End If
        With Chart1.ChartAreas(0)
            ' This is true only when no series contributed, since any contributing series has a
            ' min no greater than its max.
            If tMin > tMax Then
                .AxisY.Minimum = Double.NaN
                .AxisY.Maximum = Double.NaN
            Else
                ' Both margins are 5% of the absolute maximum, not of the span. Min 2 and max 10
                ' give a margin of 0.5 and an axis of 1.5 to 10.5. Min -10 and max -2 give a
                ' margin of 0.1 and an axis of -10.1 to -1.9. A max of 0 gives no margin.
                .AxisY.Minimum = tMin - (Math.Abs(tMax) * PlotOffset1)
                .AxisY.Maximum = tMax + (Math.Abs(tMax) * PlotOffset2)
            End If
        End With
        With Chart1.ChartAreas(0).AxisY.MinorTickMark
            ' Minor ticks are placed every 0.005 Y units, whatever range the refit chose.
            .Interval = 0.005
            .IntervalOffset = 0
            .IntervalOffsetType = DataVisualization.Charting.DateTimeIntervalType.Auto
            .IntervalType = DataVisualization.Charting.DateTimeIntervalType.Auto
        End With
    End Sub
    ''' <summary>
    ''' Takes a 1-based slot; values outside 1 to 5 return with no change. The slot's DataFile
    ''' object is kept, but its series is emptied and disabled and its stats reset to zeros, so both
    ''' refits ignore it. Unchecking the box may raise CheckedChanged, which refits once before the
    ''' stats reset; the refits at the end then run on the final state.
    ''' </summary>
    Private Sub ModularFileClearChartSeriesSub(ByVal ClearFileSeriesAndCheckmarkSeriesObjectsBasedOnFileNumber As Integer)
        If ClearFileSeriesAndCheckmarkSeriesObjectsBasedOnFileNumber < 1 Then
            Exit Sub
        ElseIf ClearFileSeriesAndCheckmarkSeriesObjectsBasedOnFileNumber > 5 Then
            Exit Sub
        Else
            Select Case ClearFileSeriesAndCheckmarkSeriesObjectsBasedOnFileNumber
                Case 1
                    ' Acts on the Chart Series File#:  if cleared
                    Chart1.Series("File1: ").Points.Clear()
                    ' Enabled is set directly so the series is hidden even when the checkbox was
                    ' already unchecked and raises no event.
                    Chart1.Series("File1: ").Enabled = False
                    Chart1.Series("File1: ").IsVisibleInLegend = False

                    txtFilePath1.Text = Nothing
                    txtSampleName1.Text = Nothing
                    chkViewFile1.Checked = False

                    ' Acts on the Stat Values as they relate to the entire chart
                    FileStats1 = New SeriesStats
                Case 2
                    ' Acts on the Chart Series File#:  if cleared
                    Chart1.Series("File2: ").Points.Clear()
                    Chart1.Series("File2: ").Enabled = False
                    Chart1.Series("File2: ").IsVisibleInLegend = False

                    txtFilePath2.Text = Nothing
                    txtSampleName2.Text = Nothing
                    chkViewFile2.Checked = False

                    ' Acts on the Stat Values as they relate to the entire chart
                    FileStats2 = New SeriesStats
                Case 3
                    ' Acts on the Chart Series File#:  if cleared
                    Chart1.Series("File3: ").Points.Clear()
                    Chart1.Series("File3: ").Enabled = False
                    Chart1.Series("File3: ").IsVisibleInLegend = False

                    txtFilePath3.Text = Nothing
                    txtSampleName3.Text = Nothing
                    chkViewFile3.Checked = False

                    ' Acts on the Stat Values as they relate to the entire chart
                    FileStats3 = New SeriesStats
                Case 4
                    ' Acts on the Chart Series File#:  if cleared
                    Chart1.Series("File4: ").Points.Clear()
                    Chart1.Series("File4: ").Enabled = False
                    Chart1.Series("File4: ").IsVisibleInLegend = False

                    txtFilePath4.Text = Nothing
                    txtSampleName4.Text = Nothing
                    chkViewFile4.Checked = False

                    ' Acts on the Stat Values as they relate to the entire chart
                    FileStats4 = New SeriesStats
                Case 5
                    ' Acts on the Chart Series File#:  if cleared
                    Chart1.Series("File5: ").Points.Clear()
                    Chart1.Series("File5: ").Enabled = False
                    Chart1.Series("File5: ").IsVisibleInLegend = False

                    txtFilePath5.Text = Nothing
                    txtSampleName5.Text = Nothing
                    chkViewFile5.Checked = False

                    ' Acts on the Stat Values as they relate to the entire chart
                    FileStats5 = New SeriesStats
            End Select
            ' These refits run after the stats reset, so the cleared slot no longer affects either
            ' axis.
            SubResetChartXAxisMaximumToMaxPointsInAnyGraphs()
            SubResetChartYAxisMinimumAndMaximumToMinAndMaxPointsInAnyGraphs()
        End If
    End Sub
    ''' <summary>
    ''' Hides the chart while unzooming so intermediate views are not drawn. With SuspendDrawing
    ''' True, each axis's ZoomReset repeats until IsZoomed is False, so every saved zoom level is
    ''' undone however many there are. The other path runs its loop body once and catches any error.
    ''' Both paths look up the area by the name ChartArea1, so the chart's area must keep that name.
    ''' </summary>
    Private Sub ModularUnZoomChartSub(ByVal SuspendDrawing As Boolean)
        Chart1.Visible = False
        If SuspendDrawing = True Then
            Chart1.SuspendLayout()                     'this forces only ONE redraw after the reset.
            ' Setting Capture to False releases any mouse capture the chart still holds from a
            ' selection drag.
            Chart1.Capture = False
            While Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.IsZoomed = True
                Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.ZoomReset()
            End While
            While Chart1.ChartAreas("ChartArea1").AxisY.ScaleView.IsZoomed = True
                Chart1.ChartAreas("ChartArea1").AxisY.ScaleView.ZoomReset()
            End While
            Chart1.Capture = False
            Chart1.ResumeLayout()
        Else
            Try
                Chart1.SuspendLayout()                             'this forces only ONE redraw after the reset.
                Chart1.Capture = False
                For i As Integer = 0 To 0 Step 1
                    If Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.IsZoomed = True Then Chart1.ChartAreas("ChartArea1").AxisX.ScaleView.ZoomReset(i)
                    If Chart1.ChartAreas("ChartArea1").AxisY.ScaleView.IsZoomed = True Then Chart1.ChartAreas("ChartArea1").AxisY.ScaleView.ZoomReset(i)
                Next
                Chart1.Capture = False
                Chart1.ResumeLayout()
            Catch
                Chart1.Capture = False
                Chart1.ResumeLayout()
                Debug.Print("No Form data is loaded. You must open a file or activate a chart first.")
            End Try
        End If
        Chart1.Visible = True
    End Sub
    ''' <summary>
    ''' Undoes every X zoom level and leaves Y zoomed. The loop does nothing if X was not zoomed and
    ''' ends once IsZoomed is False.
    ''' </summary>
    Private Sub ModularChartUnZoomAxisX()
        Do While Chart1.ChartAreas(0).AxisX.ScaleView.IsZoomed = True
            Chart1.SuspendLayout()                     'this forces only ONE redraw after the reset.
            Chart1.Capture = False
            Chart1.ChartAreas(0).AxisX.ScaleView.ZoomReset()
            Chart1.Capture = False
            Chart1.ResumeLayout()
        Loop
    End Sub
    ''' <summary>
    ''' Undoes every Y zoom level and leaves X zoomed, in the same way as the X version.
    ''' </summary>
    Private Sub ModularChartUnZoomAxisY()
        Do While Chart1.ChartAreas(0).AxisY.ScaleView.IsZoomed = True
            Chart1.SuspendLayout()                     'this forces only ONE redraw after the reset.
            Chart1.Capture = False
            Chart1.ChartAreas(0).AxisY.ScaleView.ZoomReset()
            Chart1.Capture = False
            Chart1.ResumeLayout()
        Loop
    End Sub
    ''' <summary>
    ''' Builds a temporary PrintDocument whose PrintPage handler draws the chart, then shows it in a
    ''' preview dialog. It prints only if the dialog returns OK. Chart titles are cleared and both
    ''' objects are disposed whatever the result.
    ''' </summary>
    Private Sub ModularPrintChart()
        Dim PRINTMANAGER As New System.Drawing.Printing.PrintDocument
        AddHandler PRINTMANAGER.PrintPage, AddressOf PrintImage
        PRINTMANAGER.DefaultPageSettings.Landscape = False
        Dim PPV As New System.Windows.Forms.PrintPreviewDialog
        PPV.Document = PRINTMANAGER
        PPV.StartPosition = FormStartPosition.CenterScreen
        If PPV.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Chart1.Printing.PrintDocument.DefaultPageSettings.Landscape = True
            PRINTMANAGER.Print()
        End If
        Chart1.Titles.Clear()
        PPV.Dispose()
        PRINTMANAGER.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the chart scaled into the page's margin rectangle. HasMorePages is left False, so
    ''' printing stops after one page.
    ''' </summary>
    Private Sub PrintImage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' MarginBounds is already an integer Rectangle, so the CInt calls and CType copy it
        ' unchanged.
        Dim marginBounds As Rectangle = CType(New Rectangle(CInt(e.MarginBounds.X), CInt(e.MarginBounds.Y), CInt(e.MarginBounds.Width), CInt(e.MarginBounds.Height)), Rectangle)
        Chart1.Printing.PrintPaint(e.Graphics, marginBounds)
    End Sub

#End Region

    ''' <summary>
    ''' This is a Structure, so the public Bounds field is copied on assignment. Changing a local
    ''' copy of Bounds does not change the form's field.
    ''' </summary>
    Public Structure ZoomBounds
        Public Left As Double
        Public Top As Double
        Public Right As Double
        Public Bottom As Double
        Public Width As Double
        Public Height As Double
        Public ScaleX As Double
        Public ScaleY As Double
        Public OffsetX As Double
        Public OffsetY As Double
    End Structure

    ''' <summary>
    ''' A value type: an unset FileStats1..FileStats5 and a fresh New SeriesStats both hold zeros and a Nothing
    ''' FileName, so no Nothing check is needed before reading them.
    ''' </summary>
    Private Structure SeriesStats
        Public MaxValue As Double
        Public MinValue As Double
        Public LastTime As Double
        Public SampleRate As Double
        Public FileName As String
    End Structure

End Class
