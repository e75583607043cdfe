Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Plots YValues against XValues as a single red line. Points can be labelled with component names,
''' values or both, and a drag up and to the left resets the zoom.
''' </summary>
Public NotInheritable Class PressureCurveForm

    ''' <summary>
    ''' XValues and YValues are paired by index and must be set before the form loads. They are read
    ''' again on every checkbox change.
    ''' </summary>
    Public XValues() As Double
    Public YValues() As Double
    Public YAxisTitle As String
    Public _componentLabels() As String
    Public ChartTitle As String

    ''' <summary>
    ''' Pixel position of the last mouse press, compared in MouseUp.
    ''' </summary>
    Private Point_X As Double
    Private Point_Y As Double
    Private PointU_X As Double
    Private PointU_Y As Double

    ' # ---------------------------------------------------------------------------------------------
    ' # Open the Form
    ' # ---------------------------------------------------------------------------------------------
    Private Sub BP_Curve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Debug logging runs only when DebugLogLevel is 1.
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("BP_Curve.Load: Enter ", False)

        ' Set up series and options
        Call InitBPCurveSeries()
        ' Set up chart appearance
        Call SetUpXYAxisBPCurve()
        ' Link the data
        Call FillViewBPCurve()

        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("BP_Curve.Load: Exit ", False)

        Call FormHelper.SetFormIcon(Me)
    End Sub

    ' # ---------------------------------------------------------------------------------------------
    ' # Close
    ' # ---------------------------------------------------------------------------------------------
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ' # ---------------------------------------------------------------------------------------------
    ' # Redraw Chart when component labels are checked or unchecked if the user requests it
    ' # ---------------------------------------------------------------------------------------------
    Private Sub chkShowComponentLabels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowComponentLabels.CheckedChanged
        Call FillViewBPCurve()
    End Sub
    '
    ' # ---------------------------------------------------------------------------------------------
    ' # Redraw Chart when temperatures are checked or unchecked if the user requests it
    ' # ---------------------------------------------------------------------------------------------
    Private Sub chkShowComponentTemperatures_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowComponentTemperatures.CheckedChanged
        Call FillViewBPCurve()
    End Sub

    ' # ---------------------------------------------------------------------------------------------
    ' # Toggle grid lines on and off if the user requests it
    ' # ---------------------------------------------------------------------------------------------
    Private Sub chkShowGridLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowGridLines.CheckedChanged
        ' Both axes' major grids follow the checkbox together.
        If chkShowGridLines.Checked = True Then
            chartBPCurve.ChartAreas(0).AxisX.MajorGrid.Enabled = True
            chartBPCurve.ChartAreas(0).AxisY.MajorGrid.Enabled = True
        Else
            chartBPCurve.ChartAreas(0).AxisX.MajorGrid.Enabled = False
            chartBPCurve.ChartAreas(0).AxisY.MajorGrid.Enabled = False
        End If
    End Sub

    ' # ---------------------------------------------------------------------------------------------
    ' # Set up the features of the XY Axes and the legend for a BP Curve
    ' # ---------------------------------------------------------------------------------------------
    Private Sub SetUpXYAxisBPCurve()
        Dim RegFont As System.Drawing.Font = New System.Drawing.Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular)
        Dim BoldFont As System.Drawing.Font = New System.Drawing.Font(FontFamily.GenericSansSerif, 9, GraphicsUnit.Pixel)

        Dim Title As Title
        ' Hide the legend
        chartBPCurve.Legends(0).Title = ""
        With chartBPCurve.Legends(0)
            .Enabled = False
        End With
        ' Chart title
        If IsNothing(ChartTitle) = True Then
        Else
            ' A title is added whenever ChartTitle is not Nothing, even an empty one. Titles(0) is
            ' this title because the chart starts with none.
            Title = chartBPCurve.Titles.Add(ChartTitle)
            chartBPCurve.Titles(0).Font = BoldFont
        End If

        ' Assign this to an object so we can use it easily
        With chartBPCurve.ChartAreas(0)
            ' This is the size and position of the entire chart
            .Position.X = 2 ' Start 2% in from the left of the copy area
            ' Width and Height are sizes in percent of the chart, not end points: 2 + 98 = 100
            ' reaches the right edge, and 0 + 98 leaves 2% free at the bottom.
            .Position.Width = 98 ' End at 98% of the width of the copy area
            .Position.Height = 98 ' End at 98% of the height of the copy area
            .Position.Y = 0 ' Start at the top of the copy area
            ' Set the X (Horizontal Axis)
            ' ------------------------------------------------------------------------------
            .AxisX.Title = "ELAPSED TIME (in SECONDS)"
            .AxisX.Interval = 2
            .AxisX.MinorTickMark.Enabled = False
            .AxisX.LabelStyle.Font = RegFont
            ' "######" has only optional digits, so 12.6 shows as "13" and a value of 0 shows as
            ' an empty label.
            .AxisX.LabelStyle.Format = "######"
            '---------------------------------------------------------------------
            .AxisX.ScaleView.Zoomable = True
            '---------------------------------------------------------------------
            .AxisX.MajorGrid.Enabled = False
            '---------------------------------------------------------------------
            .AxisX.ScaleView.Zoomable = True
            .CursorX.IsUserEnabled = True 'enable vertical scroll bar/cursor
            ' With selection enabled and the X view zoomable, dragging a range zooms the X axis.
            ' The Y axis stays unzoomable, so only time is narrowed.
            .CursorX.IsUserSelectionEnabled = True
            ' The selection snaps to whole seconds.
            .CursorX.Interval = 1
            ' A transparent line keeps the cursor working but hides it.
            .CursorX.LineColor = Color.Transparent
            ' Set the Y (Vertical Axis)
            ' ------------------------------------------------------------------------------
            If IsNothing(YAxisTitle) = False Then
                .AxisY.Title = "Y -" & YAxisTitle
            Else
                .AxisY.Title = "VALUES ON AXIS"
            End If

            .AxisY.MinorTickMark.Enabled = False
            .AxisY.MajorTickMark.Enabled = False
            ' The Y range fits the data instead of being stretched down to zero.
            .AxisY.IsStartedFromZero = False
            .AxisY.LabelStyle.Font = RegFont
            ' Same format as the X axis: values are rounded to whole numbers, and 0 prints as an
            ' empty label.
            .AxisY.LabelStyle.Format = "######"
            '--------------------------------------------------
            .AxisY.ScaleView.Zoomable = False
            '---------------------------------------------------------------------
            .AxisY.MajorGrid.Enabled = False
            '---------------------------------------------------------------------
            .AxisY.Interval = 1
            .AxisY.ScaleView.Zoomable = False
            .CursorY.IsUserEnabled = True 'enable vertical scroll bar/cursor
            .CursorY.IsUserSelectionEnabled = True
            .CursorY.Interval = 1
            .CursorY.LineColor = Color.Transparent
        End With
    End Sub

    ' # ---------------------------------------------------------------------------------------------
    ' # Set up the display options for the BP history data series
    ' # ---------------------------------------------------------------------------------------------
    Private Sub InitBPCurveSeries()
        ' Series.Clear also removes the designer's "Series1". Every other method finds the series
        ' by the name "bp_series", so that name must not change.
        Dim BPSeries As Series

        ' Remove all existing series
        chartBPCurve.Series.Clear()
        ' Add it to the chart series collection
        BPSeries = chartBPCurve.Series.Add("bp_series")

        ' Assign the series to the chart object so we can use it easily
        With chartBPCurve.Series("bp_series")
            .ChartType = DataVisualization.Charting.SeriesChartType.Line
            ' Set series markers
            .Color = Color.Red
            .BorderWidth = 2
            ' One Y value per point matches DataBindXY with a single Y array.
            .YValuesPerPoint = 1
            ' Enable smart labels
            .SmartLabelStyle.Enabled = True
            .SmartLabelStyle.IsMarkerOverlappingAllowed = False
            .SmartLabelStyle.IsOverlappedHidden = False
            ' Configure positioning options
            .SmartLabelStyle.MovingDirection = System.Windows.Forms.DataVisualization.Charting.LabelAlignmentStyles.TopRight
            .SmartLabelStyle.MinMovingDistance = 2
            .SmartLabelStyle.AllowOutsidePlotArea = LabelOutsidePlotAreaStyle.Yes
            ' Configure callout options
            .SmartLabelStyle.CalloutLineAnchorCapStyle = LineAnchorCapStyle.None
            .SmartLabelStyle.CalloutStyle = LabelCalloutStyle.None
            .MarkerStyle = MarkerStyle.Circle
            .MarkerSize = 1
            .MarkerColor = Color.Red
            ' Remove all existing points
            .Points.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds every point from XValues and YValues on each call, so labels from an earlier call
    ''' never survive; with both boxes unchecked the points stay unlabelled.
    ''' </summary>
    Private Sub FillViewBPCurve()
        ' We did SuspendUpdates to prevent extra CPU processing if we clear and add data this series.
        ' The graph will not update until we ResumeUpdates which should process only once.
        ' This may not matter for small graphs, but may for large ones
        Dim BPSeries As Series = chartBPCurve.Series("bp_series")

        BPSeries.Points.SuspendUpdates()
        ' Remove all existing points
        BPSeries.Points.Clear()
        ' Link the series with the data source
        BPSeries.Points.DataBindXY(XValues, YValues)

        BPSeries.Points.ResumeUpdates()


        ' Change settings to show X and Y values when flags are checked?
        If chkShowComponentLabels.Checked = True And chkShowComponentTemperatures.Checked = False Then
            Dim FileNameFont As System.Drawing.Font = New System.Drawing.Font(FontFamily.GenericSansSerif, 8, GraphicsUnit.Pixel)
            Dim ind As Integer = 0
            For Each p As DataVisualization.Charting.DataPoint In chartBPCurve.Series("bp_series").Points
                p.Font = FileNameFont
                ' _componentLabels is indexed by point position, so it needs at least as many
                ' entries as XValues has points when labels are shown.
                p.Label = _componentLabels(ind)
                ind += 1
            Next
        End If
        If chkShowComponentLabels.Checked = True And chkShowComponentTemperatures.Checked = True Then
            Dim FileNameFont As System.Drawing.Font = New System.Drawing.Font(FontFamily.GenericSansSerif, 8, GraphicsUnit.Pixel)
            Dim ind As Integer = 0
            For Each p As DataVisualization.Charting.DataPoint In chartBPCurve.Series("bp_series").Points
                p.Font = FileNameFont
                ' For label "A" and Y value 25.5 this gives "A - 25.5" followed by Chr(186).
                p.Label = _componentLabels(ind) & (" - ") & YValues(ind) & Chr(186) & ""
                ind += 1
            Next
        End If
        If chkShowComponentLabels.Checked = False And chkShowComponentTemperatures.Checked = True Then
            Dim FileNameFont As System.Drawing.Font = New System.Drawing.Font(FontFamily.GenericSansSerif, 8, GraphicsUnit.Pixel)
            Dim ind As Integer = 0
            For Each p As DataVisualization.Charting.DataPoint In chartBPCurve.Series("bp_series").Points
                p.Font = FileNameFont
                p.Label = YValues(ind) & Chr(186)
                ind += 1
            Next
        End If
    End Sub

    ' # ---------------------------------------------------------------------------------------------
    ' # Scroll/Zoom handling
    ' # ---------------------------------------------------------------------------------------------
    Private Sub chartBPCurve_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chartBPCurve.MouseDown
        Point_X = e.X
        Point_Y = e.Y
    End Sub
    '
    Private Sub chartBPCurve_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chartBPCurve.MouseUp
        PointU_X = e.X
        PointU_Y = e.Y

        ' Only a left-button drag that ends both above and left of its start resets the zoom. For
        ' a press at (300, 200), a release at (250, 150) resets, but a release at (350, 150) does
        ' not.
        If PointU_Y < Point_Y And PointU_X < Point_X And e.Button = MouseButtons.Left Then
            Call ZoomReset() ' reset zoom

            ' reset after change 
            Point_X = 0.0
            ' Cleared so a stale press point cannot count toward the next drag.
            Point_Y = 0.0
            PointU_X = 0.0
            PointU_Y = 0.0
        End If
    End Sub
    ' # ---------------------------------------------------------------------------------------------
    ' # Reset Zooming
    ' # ---------------------------------------------------------------------------------------------
    Private Sub ZoomReset()
        chartBPCurve.SuspendLayout()

        ' ZoomReset(0) drops every saved zoom level, not just the last one. "ChartArea1" is the
        ' designer's area, and it stays because only the series are cleared.
        chartBPCurve.ChartAreas("ChartArea1").AxisX.ScaleView.ZoomReset(0)
        chartBPCurve.ChartAreas("ChartArea1").AxisY.ScaleView.ZoomReset(0)

        chartBPCurve.ResumeLayout()
    End Sub

    ' # ---------------------------------------------------------------------------------------------
    ' # Print
    ' # ---------------------------------------------------------------------------------------------
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Call PrintChartWithPreview()
    End Sub

    ' # ---------------------------------------------------------------------------------------------
    ' # Print: set up with option to print again after the Preview screen is shown
    ' # NOTE: For a pop up form to print, you must use this type of print code, rather than Print.PrintDocument()
    ' # The Print.PrintDocument drops shapes in this situation because it's not using the print graphics
    ' # ---------------------------------------------------------------------------------------------
    Private Sub PrintChartWithPreview()
        Dim IsMaximized As Boolean = False
        Dim OriginalSize As Size
        Dim res As DialogResult

        ' The form stays hidden for the whole preview and is shown again whatever the dialog
        ' returns.
        Me.Visible = False
        chartBPCurve.Series("bp_series").MarkerSize = 1
        ' Make sure that we are maximized because there is a bug in chart print preview
        ' Screens that are minimized show a blank page
        If Me.WindowState = FormWindowState.Maximized Then
            IsMaximized = True
        Else
            ' Save the current form size
            OriginalSize = New Size(Me.Size)
            ' Any state other than maximized, including minimized, is maximized for the preview.
            Me.WindowState = FormWindowState.Maximized
        End If

        Dim printDoc As PrintDocument = New PrintDocument
        ' Pages are drawn by chartBPCurve_PrintPage for both the preview and the printout.
        AddHandler printDoc.PrintPage, AddressOf chartBPCurve_PrintPage
        printDoc.DefaultPageSettings.Landscape = True

        Dim dlgChartPrintPreview As New PrintPreviewDialog
        dlgChartPrintPreview.Document = printDoc
        dlgChartPrintPreview.StartPosition = FormStartPosition.CenterScreen
        res = dlgChartPrintPreview.ShowDialog()

        If res = Windows.Forms.DialogResult.OK Then
            ' This will print the true size to match the screen image
            chartBPCurve.Printing.PrintDocument.DefaultPageSettings.Landscape = True
            printDoc.Print()
        End If
        dlgChartPrintPreview.Dispose()
        printDoc.Dispose()
        chartBPCurve.Series("bp_series").MarkerSize = 1

        ' Reset to the original maximum or normal form state
        If IsMaximized = True Then
        Else
            Me.WindowState = FormWindowState.Normal
            ' OriginalSize is only filled in when the form was not maximized, and it is only used
            ' on that same path.
            Me.Size = New Size(OriginalSize)
        End If

        Me.Visible = True
    End Sub

    ' PRINTING:
    Private Sub chartBPCurve_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The chart is scaled into the page margins, so the landscape setting decides its
        ' proportions.
        Dim r As Rectangle = New Rectangle(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, e.MarginBounds.Height)
        chartBPCurve.Printing.PrintPaint(e.Graphics, r)
    End Sub
    ' 
    ' Save the chart image to the application folder
    Private Sub HistoryChart_Print()
        GeneralHelpers.SaveChartImage(chartBPCurve, My.Application.Info.DirectoryPath & "\BP_Curve.xps")
    End Sub
    ' # ---------------------------------------------------------------------------------------------
    ' # Print: original print
    ' # ---------------------------------------------------------------------------------------------
    Private Sub Print()
        Dim OriginalSize As Size = New Size(Me.Size)

        ' Make sure that we are maximized because there is a bug in chart print preview
        ' Screens that are minimized show a blank page
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Maximized
        End If

        Me.Visible = False

        Dim printDoc As PrintDocument = New PrintDocument
        AddHandler printDoc.PrintPage, AddressOf chartBPCurve_Paint

        printDoc.DefaultPageSettings.Landscape = True

        Dim dlgChartPrint As New PrintPreviewDialog
        dlgChartPrint.Document = printDoc
        Dim res As DialogResult = dlgChartPrint.ShowDialog()
        If res = Windows.Forms.DialogResult.OK Then
            ' This will print the true size to match the screen image
            chartBPCurve.Printing.PrintDocument.DefaultPageSettings.Landscape = True

            printDoc.Print()
        End If

        Me.Size = New Size(OriginalSize)
        Me.Visible = True
    End Sub
    ' 
    ' Place holder if we need this later
    Private Sub chartBPCurve_Paint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

    End Sub

    Private Sub btnPrint_PreviewPage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

    End Sub
End Class
