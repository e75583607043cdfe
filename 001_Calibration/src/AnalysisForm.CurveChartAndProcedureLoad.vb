' Builds and drives the analysis chart. ConfigureChartArea and ConfigureSeries create the main
' area and its series under one shared name. RebuildCalibrationPoints refills that series from the
' calibration grid and aligns a second area's x-range to the first. Chart mouse, view and
' selection events forward to other form methods, and overlay checkboxes toggle series and then
' call RescaleChartAxes. BrowseProcedureFile picks a file through OpenFileDialog1, and
' LoadProcedure loads it through Host and runs a fixed sequence of view, calibration and dashboard
' refreshes. The name from ResourceStrings.GetString(131258) links the area, the series and every
' point lookup, so it must stay the same everywhere it is used.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    'properties for dashboard chart gestures:

    Private Sub ConfigureChartArea()

        'construct new font to be used for the chart's axes labels:
        Dim chartAxisFont = New Font(FontFamily.GenericSansSerif, ResourceData.ReadSingle(85748), CType(ResourceData.ReadInt32(85752), FontStyle))

        'create the chart area to hold all series
        Dim primaryCA As New ChartArea
        Me.Chart1.ChartAreas.Add(primaryCA)
        ' ConfigureSeries assigns its series to an area by this same name string, so both places
        ' must change together.
        primaryCA.Name = ResourceStrings.GetString(131258)
        With primaryCA
            .BackColor = Color.Transparent
            .BackSecondaryColor = Color.Transparent

            'x-axis formatting:
            .AxisX.Title = ""
            ' Each flag is an integer from ResourceData compared with zero, so any nonzero stored
            ' value turns the feature on.
            .AxisX.MajorTickMark.Enabled = ResourceData.ReadInt32(85756) <> 0
            .AxisX.MinorTickMark.Enabled = ResourceData.ReadInt32(85760) <> 0
            .AxisX.MajorGrid.Enabled = ResourceData.ReadInt32(85764) <> 0
            ' With zooming and the scrollbar on, a user zoom or scroll raises AxisViewChanged,
            ' which ChartViewChanged handles further down.
            .AxisX.ScaleView.Zoomable = ResourceData.ReadInt32(85768) <> 0
            .AxisX.ScrollBar.Enabled = ResourceData.ReadInt32(85772) <> 0
            .AxisX.LabelStyle.Enabled = ResourceData.ReadInt32(85776) <> 0
            .AxisX.IsStartedFromZero = ResourceData.ReadInt32(85780) <> 0

            'cursorX toggles whether the cursor on the X-axis is enabled and selectable
            .CursorX.IsUserEnabled = ResourceData.ReadInt32(85784) <> 0
            ' Allowing user selection on the x cursor is what makes dragging raise
            ' SelectionRangeChanging, which ChartCursorMoved records.
            .CursorX.IsUserSelectionEnabled = ResourceData.ReadInt32(85788) <> 0

            'y-axis formatting:
            .AxisY.Title = ""
            .AxisY.MinorTickMark.Enabled = ResourceData.ReadInt32(85792) <> 0
            .AxisY.MajorTickMark.Enabled = ResourceData.ReadInt32(85796) <> 0
            .AxisY.MajorGrid.Enabled = ResourceData.ReadInt32(85800) <> 0
            .AxisY.ScaleView.Zoomable = ResourceData.ReadInt32(85804) <> 0
            .AxisY.ScrollBar.Enabled = ResourceData.ReadInt32(85808) <> 0
            .AxisY.LabelStyle.Enabled = ResourceData.ReadInt32(85812) <> 0
            .AxisY.IsStartedFromZero = ResourceData.ReadInt32(85816) <> 0

            'Secondary y-axis formatting:
            .AxisY2.Enabled = CType(ResourceData.ReadInt32(85820), AxisEnabled)
            .AxisY2.LabelStyle.Enabled = ResourceData.ReadInt32(85824) <> 0
            .AxisY2.Interval = ResourceData.ReadDouble(85828)
            ' AppSettings.GetUnitLabel() is appended to the title on each configuration, so the secondary
            ' axis title follows the current setting.
            .AxisY2.Title = ResourceStrings.GetString(131293) & AppSettings.GetUnitLabel()
            .AxisY2.MajorGrid.Enabled = ResourceData.ReadInt32(85836) <> 0
            ' Only the secondary y-axis labels get chartAxisFont; the other axes keep the chart's
            ' default label font.
            .AxisY2.LabelStyle.Font = chartAxisFont

            'cursorY toggles whether the cursor on the Y-axis is enabled, selectable and visible
            .CursorY.IsUserEnabled = ResourceData.ReadInt32(85840) <> 0
            .CursorY.IsUserSelectionEnabled = ResourceData.ReadInt32(85844) <> 0
            ' A transparent line and selection colour keep the y cursor active while nothing of it
            ' is drawn.
            .CursorY.LineColor = Color.Transparent
            .CursorY.SelectionColor = Color.Transparent
        End With

    End Sub

    ''' <summary>
    ''' Adds the main series and binds it by name to the area that ConfigureChartArea created, so it
    ''' expects that area to exist under the same name.
    ''' </summary>
    Private Sub ConfigureSeries()

        'create the series to be drawn on the main area, and add it to the chart
        Dim newSeries As Series = Chart1.Series.Add(ResourceStrings.GetString(131258))
        ' The series is fetched again by name from the collection. Series names in a chart must be
        ' unique, so calling this a second time without clearing Series fails at the Add above.
        Dim s As Series = Chart1.Series(ResourceStrings.GetString(131258))

        'specify the chart type, such as LINE or BAR:
        s.ChartType = CType(ResourceData.ReadInt32(85848), SeriesChartType)

        'specify which chart area to plot on
        s.ChartArea = ResourceStrings.GetString(131258)
        ' Smart labels move overlapping point labels apart, which matters because
        ' RebuildCalibrationPoints puts a label on every point.
        s.SmartLabelStyle.Enabled = ResourceData.ReadInt32(85852) <> 0

        'specify the color which the series will be drawn in
        s.Color = Color.Black
    End Sub

    ''' <summary>
    ''' Clears the main series and adds one labelled point per grid row whose time and position
    ''' survive the checks below. It then aligns the second chart area's x-range with the first. It
    ''' returns at once when the grid's row count equals a ResourceData value.
    ''' </summary>
    Private Sub RebuildCalibrationPoints()
        If gridCalibrationTable.Rows.Count = ResourceData.ReadInt32(85856) Then Exit Sub

        'specify which areas will share the bottom x-axis and which area will be the primary:
        Dim primaryCA As ChartArea = CType(Me.Chart1.ChartAreas(ResourceData.ReadInt32(85860)), ChartArea)
        ' Both areas are chosen by position using ResourceData indexes, so the chart must hold an
        ' area at each index or the indexer throws.
        Dim secondaryCA As ChartArea = CType(Me.Chart1.ChartAreas(ResourceData.ReadInt32(85864)), ChartArea)

        Dim comment As String
        ' These two values are reset to ResourceData defaults for every row, so a row with a
        ' missing cell never carries over the previous row's values.
        Dim timePrev As Double
        Dim posPrev As Double

        'construct new font for the labels of the points in the chart
        Dim chartAreaFont = New Font(FontFamily.GenericSansSerif, ResourceData.ReadSingle(85868), CType(ResourceData.ReadInt32(85872), FontStyle))

        'clear all data from the series so that old data does not dangle:
        Me.Chart1.Series(ResourceStrings.GetString(131258)).Points.Clear()

        ' numLines is the last row index the loop visits: the row count minus a ResourceData
        ' offset. The loop's start and step are also read from ResourceData.
        Dim numLines As Integer = gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(85876)
        For ctr As Integer = ResourceData.ReadInt32(85880) To numLines Step ResourceData.ReadInt32(85980)
            ' A cell holding Nothing gives Nothing here, and Nothing concatenates as empty text
            ' when the label is built.
            comment = CType(gridCalibrationTable.Rows(ctr).Cells(ResourceData.ReadInt32(85884)).Value, String)

            timePrev = ResourceData.ReadDouble(85888)
            posPrev = ResourceData.ReadDouble(85896)
            ' IsNumeric guards the cast, so an empty or non-numeric cell keeps the default instead
            ' of raising InvalidCastException. The cell that is tested and the cell that is read
            ' use separate offsets.
            If IsNumeric(gridCalibrationTable.Rows(ctr).Cells(ResourceData.ReadInt32(85904)).Value) Then _
            timePrev = CType(gridCalibrationTable.Rows(ctr).Cells(ResourceData.ReadInt32(85908)).Value, Double)

            ' VB's And evaluates both operands, so the cell is indexed and tested even when
            ' AnalysisUseCelcius is off.
            If AppSettings.ActiveOptions.AnalysisUseCelcius And IsNumeric(gridCalibrationTable.Rows(ctr).Cells(ResourceData.ReadInt32(85912)).Value) Then _
            posPrev = CType(gridCalibrationTable.Rows(ctr).Cells(ResourceData.ReadInt32(85916)).Value, Double)

            ' This check and the one above can read different columns depending on
            ' ActiveOptions.AnalysisUseCelcius. When both hold, this later assignment wins.
            If If(AppSettings.ActiveOptions.AnalysisUseCelcius, 1, 0) = ResourceData.ReadInt32(85920) And IsNumeric(gridCalibrationTable.Rows(ctr).Cells(ResourceData.ReadInt32(85924)).Value) Then _
            posPrev = CType(gridCalibrationTable.Rows(ctr).Cells(ResourceData.ReadInt32(85928)).Value, Double)

            ' Each NaN test becomes 1 or 0 and is compared with a ResourceData value. Whether the
            ' defaults set above cause a row to be skipped therefore depends on those stored
            ' values.
            If If(Double.IsNaN(timePrev), 1, 0) = ResourceData.ReadInt32(85932) And If(Double.IsNaN(posPrev), 1, 0) = ResourceData.ReadInt32(85936) Then
                ' AddXY returns the index of the new point, and that index is used to fetch the
                ' DataPoint for styling.
                Dim dpi As Integer = Me.Chart1.Series(ResourceStrings.GetString(131258)).Points.AddXY(timePrev, posPrev)

                'assign the appropriate attributes to the point to be displayed
                Dim dp As DataPoint = Nothing
                dp = Me.Chart1.Series(ResourceStrings.GetString(131258)).Points(dpi)
                dp.Font = chartAreaFont
                ' The label colour follows the series colour, which ConfigureSeries sets to black.
                dp.LabelForeColor = Me.Chart1.Series(ResourceStrings.GetString(131258)).Color

                ' The label joins two ResourceStrings pieces, the row comment, the position
                ' formatted by CStr in the current culture, and a final character built from a
                ' ResourceData character code.
                dp.Label = ResourceStrings.GetString(131330) & comment & ResourceStrings.GetString(131335) & CStr(posPrev) & Chr(ResourceData.ReadInt32(85964))
                dp.LabelAngle = ResourceData.ReadInt32(85968)
                dp.MarkerStyle = CType(ResourceData.ReadInt32(85972), MarkerStyle)
                dp.MarkerSize = ResourceData.ReadInt32(85976)
            End If
        Next ctr

        ' Aligning the secondary area with the primary by name, in the orientation cast from
        ' ResourceData, keeps their plot rectangles lined up.
        secondaryCA.AlignmentOrientation = CType(ResourceData.ReadInt32(85984), AreaAlignmentOrientations)
        secondaryCA.AlignWithChartArea = primaryCA.Name

        'margin affects the baseline of the x-axis
        secondaryCA.AxisX.IsMarginVisible = ResourceData.ReadInt32(85988) <> 0

        'sync the chart areas using the min/max of the primary area's view
        secondaryCA.RecalculateAxesScale()
        ' Copying the primary area's visible x-range makes both areas share one x-scale, so values
        ' at the same time sit directly above each other.
        secondaryCA.AxisX.Minimum = primaryCA.AxisX.ScaleView.ViewMinimum
        secondaryCA.AxisX.Maximum = primaryCA.AxisX.ScaleView.ViewMaximum

    End Sub

    ''' <summary>
    ''' Gathers three pairs of x/y lists and passes them to the default CurvePointsForm, then shows
    ''' it. The manual points come from the current sample's Percents through FindNextTime, and the
    ''' adjusted and relative points come from two ReportWriter.ResolveResults calls. It returns
    ''' early if any source object is Nothing or Percents has a ResourceData-given count.
    ''' </summary>
    Private Sub LoadCurveData()
        Dim manualTimes As List(Of Double)
        Dim manualPositions As List(Of Double)
        Dim adjustedRows As ReportWriter.ResultRow()
        Dim adjustedTimes As List(Of Double)
        Dim adjustedPositions As List(Of Double)
        Dim relativeRows As ReportWriter.ResultRow()
        Dim relativeTimes As List(Of Double)
        Dim relativePositions As List(Of Double)

        ' The guards run in this order so that Series is known to exist before its Baselines and
        ' Timestamps are read.
        If IsNothing(CurveCalculations.Series) Then Exit Sub
        If IsNothing(CurveCalculations.Series.Baselines) Then Exit Sub
        If IsNothing(CurveCalculations.Series.Timestamps) Then Exit Sub
        If IsNothing(CurveCalculations.CurrentSample) Then Exit Sub

        If CurveCalculations.CurrentSample.Percents.Count = ResourceData.ReadInt32(85992) Then Exit Sub

        'points a user made, identified by their time and position
        manualTimes = New List(Of Double)
        manualPositions = New List(Of Double)
        ' Each percent value is used directly as the x value, and FindNextTime turns it into the
        ' paired y value according to the Celsius option.
        For Each value As Double In CurveCalculations.CurrentSample.Percents
            manualTimes.Add(value)
            manualPositions.Add(CurveCalculations.FindNextTime(value, AppSettings.ActiveOptions.AnalysisUseCelcius))
        Next

        'remove last point
        manualTimes.RemoveAt(manualTimes.Count - ResourceData.ReadInt32(85996))
        ' Both lists drop an element at the same index, so the x and y entries stay paired.
        manualPositions.RemoveAt(manualPositions.Count - ResourceData.ReadInt32(86000))

        'points the software adjusted
        adjustedRows = CType(ReportWriter.ResolveResults(CType(ResourceData.ReadInt32(86004), ReportWriter.DataSource)), ReportWriter.ResultRow())
        adjustedTimes = New List(Of Double)
        adjustedPositions = New List(Of Double)
        ' If ResolveResults returns Nothing, the list stays empty and CurvePointsForm is still shown with it.
        If If(IsNothing(adjustedRows), 1, 0) = ResourceData.ReadInt32(86008) Then
            ' The loop's start, end offset and step all come from ResourceData.
            For ctr As Integer = ResourceData.ReadInt32(86016) To adjustedRows.Count - ResourceData.ReadInt32(86012) Step ResourceData.ReadInt32(86020)
                adjustedTimes.Add(adjustedRows(ctr).Level)
                adjustedPositions.Add(adjustedRows(ctr).Position)
            Next
        End If

        ' Same as the adjusted points, but using a second DataSource value.
        relativeRows = CType(ReportWriter.ResolveResults(CType(ResourceData.ReadInt32(86024), ReportWriter.DataSource)), ReportWriter.ResultRow())
        relativeTimes = New List(Of Double)
        relativePositions = New List(Of Double)
        If If(IsNothing(relativeRows), 1, 0) = ResourceData.ReadInt32(86028) Then
            For ctr As Integer = ResourceData.ReadInt32(86036) To relativeRows.Count - ResourceData.ReadInt32(86032) Step ResourceData.ReadInt32(86040)
                relativeTimes.Add(relativeRows(ctr).Level)
                relativePositions.Add(relativeRows(ctr).Position)
            Next
        End If

        'pass the point lists to the curve form
        My.Forms.CurvePointsForm.ManualTimes = manualTimes
        ' My.Forms returns the project's single default instance, so repeated calls refill and
        ' show the same window.
        My.Forms.CurvePointsForm.ManualPositions = manualPositions
        My.Forms.CurvePointsForm.AdjustedTimes = adjustedTimes
        My.Forms.CurvePointsForm.AdjustedPositions = adjustedPositions
        My.Forms.CurvePointsForm.RelativeTimes = relativeTimes
        My.Forms.CurvePointsForm.RelativePositions = relativePositions

        My.Forms.CurvePointsForm.Visible = ResourceData.ReadInt32(86044) <> 0
        My.Forms.CurvePointsForm.Show()

    End Sub

    ''' <summary>
    ''' Forwards mouse-down events on the chart to OnChartMouseDown2.
    ''' </summary>
    Private Sub ChartMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseDown
        Me.OnChartMouseDown2(e)
    End Sub

    ''' <summary>
    ''' Bound to MouseMove, so UpdateCursorForMouse runs on every pointer move over the chart. Any
    ''' work added there runs at that rate.
    ''' </summary>
    Private Sub ChartMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseMove
        Me.UpdateCursorForMouse(e)
    End Sub

    ''' <summary>
    ''' Bound to MouseUp; it passes the original sender and event args on to OnChartMouseUp.
    ''' </summary>
    Private Sub ChartMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseUp
        Me.OnChartMouseUp(sender, e)
    End Sub

    ''' <summary>
    ''' Runs after every user zoom or scroll and calls these five refreshes in the fixed order
    ''' shown.
    ''' </summary>
    Private Sub ChartViewChanged(ByVal sender As Object, ByVal e As ViewEventArgs) Handles Chart1.AxisViewChanged
        UpdateMarkers()
        OnDashboardTabChanged3()
        OnDashboardTabChanged2()
        HandleDashboardTabSelected()
        UpdateChartAxes()
    End Sub

    ''' <summary>
    ''' SelectionRangeChanging fires repeatedly while the user drags. Each time, the current start
    ''' and end are stored in form fields for other methods to read, with the area chosen by
    ''' ResourceData indexes.
    ''' </summary>
    Private Sub ChartCursorMoved(ByVal sender As Object, ByVal e As CursorEventArgs) Handles Chart1.SelectionRangeChanging
        _cursorSelectionStart = Chart1.ChartAreas(ResourceData.ReadInt32(86048)).CursorX.SelectionStart
        _cursorSelectionEnd = Chart1.ChartAreas(ResourceData.ReadInt32(86052)).CursorX.SelectionEnd
    End Sub

    ''' <summary>
    ''' When the pointer leaves the chart, RecalculateSampleResults runs while the range or drag
    ''' flags are still set, and only then are the flags reset.
    ''' </summary>
    Private Sub ResetChartCursor(ByVal sender As Object, ByVal e As EventArgs) Handles Chart1.MouseLeave
        'reset selection modes when the mouse leaves the chart
        If RangeSelectionEnabled Or Me.MaterialDragEnabled Then
            RecalculateSampleResults()
            Me.MaterialDragEnabled = ResourceData.ReadInt32(86056) <> 0
            RangeSelectionEnabled = ResourceData.ReadInt32(86060) <> 0
        End If

        ' Because of the parentheses, this needs an auto mode, one of two CurrentMode values, and
        ' the _isEstdDirty test all to match. Only then does ValidateLockedBoundaries run before
        ' the auto flags are reset.
        If (Me.IsAutoCalculating Or IsAutoReplacing) And (CurrentMode = ResourceData.ReadInt32(86064) Or CurrentMode = ResourceData.ReadInt32(86068)) And If(_isEstdDirty, 1, 0) = ResourceData.ReadInt32(86072) Then
            ValidateLockedBoundaries()
            IsAutoReplacing = ResourceData.ReadInt32(86076) <> 0
            Me.IsAutoCalculating = ResourceData.ReadInt32(86080) <> 0
        End If

        'set normal arrow mouse pointer
        Me.Cursor = Cursors.Arrow

        ' IsBpCurveVisible gets one ResourceData flag here on leave and a separate one in
        ' SetCrossCursor on enter.
        IsBpCurveVisible = ResourceData.ReadInt32(86084) <> 0
    End Sub

    Private Sub SetCrossCursor(ByVal sender As Object, ByVal e As EventArgs) Handles Chart1.MouseEnter
        Me.Cursor = Cursors.Cross
        IsBpCurveVisible = ResourceData.ReadInt32(86088) <> 0
    End Sub

    ''' <summary>
    ''' Rebuilds the chart titles for a plot mode. Each candidate label is added only when the mode
    ''' matches, the label exists, and the ColorSettings check on an IniFile for ActiveTitle passes.
    ''' Any exception is caught and ignored, so the chart keeps whatever titles were added before
    ''' it.
    ''' </summary>
    Private Sub ApplyChartTitles(ByVal mode As PlotMode)
        Dim superHeadingFont As Font = Nothing
        Dim exportFullPath As String = Nothing
        Dim settingsFile As IniFile = New IniFile(Me.ActiveTitle)
        Try

            Me.Chart1.Titles.Clear()

            'construct new font for the chart's title:
            superHeadingFont = New Font(FontFamily.GenericSansSerif, ResourceData.ReadSingle(86092), CType(ResourceData.ReadInt32(86096), GraphicsUnit))

            If mode = ResourceData.ReadInt32(86100) And If(IsNothing(ChartStyles.QuaternaryColors.Label), 1, 0) = ResourceData.ReadInt32(86104) And ColorSettings.ShowBlankCDFPath(settingsFile) = ResourceData.ReadInt32(86108) Then
                ' Before a label is added, every occurrence of one ResourceStrings text in it is
                ' replaced with another.
                Me.Chart1.Titles.Add(ChartStyles.QuaternaryColors.Label.Replace(ResourceStrings.GetString(131342), ResourceStrings.GetString(131347)))
            End If

            If mode = ResourceData.ReadInt32(86112) And If(IsNothing(ChartStyles.AccentColors.Label), 1, 0) = ResourceData.ReadInt32(86116) And ColorSettings.ShowBlankCDFPath(settingsFile) = ResourceData.ReadInt32(86120) Then Me.Chart1.Titles.Add(ChartStyles.AccentColors.Label.Replace(ResourceStrings.GetString(131342), ResourceStrings.GetString(131347)))
            If mode = ResourceData.ReadInt32(86124) And If(IsNothing(ChartStyles.AxisStyles.Title), 1, 0) = ResourceData.ReadInt32(86128) And ColorSettings.ShowSampleCDFPath(settingsFile) = ResourceData.ReadInt32(86132) Then
                Me.Chart1.Titles.Add(ChartStyles.AxisStyles.Title.Replace(ResourceStrings.GetString(131342), ResourceStrings.GetString(131347)))
            End If

            ' These three mix-related titles are all gated by ShowRTMixCDFPath, while the blank
            ' and sample titles use their own checks.
            If mode = ResourceData.ReadInt32(86136) And If(IsNothing(ChartStyles.PrimaryColors.Label), 1, 0) = ResourceData.ReadInt32(86140) And ColorSettings.ShowRTMixCDFPath(settingsFile) = ResourceData.ReadInt32(86144) Then _
             Me.Chart1.Titles.Add(ChartStyles.PrimaryColors.Label.Replace(ResourceStrings.GetString(131342), ResourceStrings.GetString(131347)))
            If mode = ResourceData.ReadInt32(86148) And If(IsNothing(ChartStyles.SecondaryColors.Label), 1, 0) = ResourceData.ReadInt32(86152) And ColorSettings.ShowRTMixCDFPath(settingsFile) = ResourceData.ReadInt32(86156) Then _
             Me.Chart1.Titles.Add(ChartStyles.SecondaryColors.Label.Replace(ResourceStrings.GetString(131342), ResourceStrings.GetString(131347)))
            If mode = ResourceData.ReadInt32(86160) And If(IsNothing(ChartStyles.TertiaryColors.Label), 1, 0) = ResourceData.ReadInt32(86164) And ColorSettings.ShowRTMixCDFPath(settingsFile) = ResourceData.ReadInt32(86168) Then _
             Me.Chart1.Titles.Add(ChartStyles.TertiaryColors.Label.Replace(ResourceStrings.GetString(131342), ResourceStrings.GetString(131347)))

            ' Only the title at a ResourceData index gets the heading font, and only when the
            ' title count exceeds a ResourceData value.
            If Chart1.Titles.Count > ResourceData.ReadInt32(86172) Then CType(Chart1.Titles(ResourceData.ReadInt32(86176)), Title).Font = superHeadingFont
        Catch ex As Exception
        Finally
            superHeadingFont = Nothing
            settingsFile = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' All three overlay handlers work the same way: they do nothing in one CurrentMode value, set
    ''' the series' Enabled from the checkbox state, and then rescale so the axes fit the visible
    ''' series.
    ''' </summary>
    Private Sub UpdateActiveMixSeries(ByVal sender As Object, ByVal e As EventArgs) Handles chkCalibrationOverlayActiveRTMix.CheckedChanged
        If Me.CurrentMode = ResourceData.ReadInt32(86180) Then Exit Sub
        If chkCalibrationOverlayActiveRTMix.Checked Then Chart1.Series(ResourceStrings.GetString(18098)).Enabled = ResourceData.ReadInt32(86184) <> 0 Else Chart1.Series(ResourceStrings.GetString(18098)).Enabled = ResourceData.ReadInt32(86188) <> 0
        'rescale axes based on whether overlay is disabled or enabled
        RescaleChartAxes()
    End Sub
    ''' <summary>
    ''' Handles the new-mix overlay series.
    ''' </summary>
    Private Sub UpdateNewMixSeries(ByVal sender As Object, ByVal e As EventArgs) Handles chkCalibrationOverlayNewRTMix.CheckedChanged
        If Me.CurrentMode = ResourceData.ReadInt32(86192) Then Exit Sub
        If chkCalibrationOverlayNewRTMix.Checked Then Chart1.Series(ResourceStrings.GetString(18125)).Enabled = ResourceData.ReadInt32(86196) <> 0 Else Chart1.Series(ResourceStrings.GetString(18125)).Enabled = ResourceData.ReadInt32(86200) <> 0
        'rescale axes based on whether overlay is disabled or enabled
        RescaleChartAxes()
    End Sub
    ''' <summary>
    ''' Handles the secondary-mix overlay series.
    ''' </summary>
    Private Sub UpdateSecondaryMixSeries(ByVal sender As Object, ByVal e As EventArgs) Handles chkCalibrationOverlaySecondaryRTMix.CheckedChanged
        If Me.CurrentMode = ResourceData.ReadInt32(86204) Then Exit Sub
        If chkCalibrationOverlaySecondaryRTMix.Checked Then Chart1.Series(ResourceStrings.GetString(129259)).Enabled = ResourceData.ReadInt32(86208) <> 0 Else Chart1.Series(ResourceStrings.GetString(129259)).Enabled = ResourceData.ReadInt32(86212) <> 0
        'rescale axes based on whether overlay is disabled or enabled
        RescaleChartAxes()
    End Sub

    ''' <summary>
    ''' Sets the main area's axis limits. It takes base extents for the current mode and widens them
    ''' with each overlay that is checked, has enough points and is enabled. Any CurrentMode offset
    ''' other than 0, 1, 2 or 4 keeps the ResourceData defaults. In each ChartStyles group, Third is
    ''' used as the x maximum, First as the y maximum and Second as the y minimum.
    ''' </summary>
    Private Sub RescaleChartAxes()

        Dim maxX As Double = ResourceData.ReadDouble(86216)
        Dim maxY As Double = ResourceData.ReadDouble(86224)
        Dim minY As Double = ResourceData.ReadDouble(86232)
        Dim lowerMargin As Double = ResourceData.ReadDouble(86240)
        Dim upperMargin As Double = ResourceData.ReadDouble(86248)

        Select Case CInt(CurrentMode) - ResourceData.ReadInt32(86256)
            Case 2
                maxX = ChartStyles.PrimaryColors.Third
                maxY = ChartStyles.PrimaryColors.First
                minY = ChartStyles.PrimaryColors.Second
                ' An overlay counts only if its checkbox is ticked, its series has more points
                ' than a ResourceData value, and the series is enabled.
                If chkCalibrationOverlayNewRTMix.Checked And Chart1.Series(ResourceStrings.GetString(18125)).Points.Count > ResourceData.ReadInt32(86260) And Chart1.Series(ResourceStrings.GetString(18125)).Enabled Then
                    If ChartStyles.SecondaryColors.Third > maxX Then maxX = ChartStyles.SecondaryColors.Third
                    If ChartStyles.SecondaryColors.First > maxY Then maxY = ChartStyles.SecondaryColors.First
                    If ChartStyles.SecondaryColors.Second < minY Then minY = ChartStyles.SecondaryColors.Second
                End If
                If chkCalibrationOverlaySecondaryRTMix.Checked And Chart1.Series(ResourceStrings.GetString(129259)).Points.Count > ResourceData.ReadInt32(86264) And Chart1.Series(ResourceStrings.GetString(129259)).Enabled Then
                    If ChartStyles.TertiaryColors.Third > maxX Then maxX = ChartStyles.TertiaryColors.Third
                    If ChartStyles.TertiaryColors.First > maxY Then maxY = ChartStyles.TertiaryColors.First
                    If ChartStyles.TertiaryColors.Second < minY Then minY = ChartStyles.TertiaryColors.Second
                End If
            Case 1
                maxX = ChartStyles.SecondaryColors.Third
                maxY = ChartStyles.SecondaryColors.First
                minY = ChartStyles.SecondaryColors.Second
                If chkCalibrationOverlayActiveRTMix.Checked And Chart1.Series(ResourceStrings.GetString(18098)).Points.Count > ResourceData.ReadInt32(86268) And Chart1.Series(ResourceStrings.GetString(18098)).Enabled Then
                    If ChartStyles.PrimaryColors.Third > maxX Then maxX = ChartStyles.PrimaryColors.Third
                    If ChartStyles.PrimaryColors.First > maxY Then maxY = ChartStyles.PrimaryColors.First
                    If ChartStyles.PrimaryColors.Second < minY Then minY = ChartStyles.PrimaryColors.Second
                End If
                If chkCalibrationOverlaySecondaryRTMix.Checked And Chart1.Series(ResourceStrings.GetString(129259)).Points.Count > ResourceData.ReadInt32(86272) And Chart1.Series(ResourceStrings.GetString(129259)).Enabled Then
                    If ChartStyles.TertiaryColors.Third > maxX Then maxX = ChartStyles.TertiaryColors.Third
                    If ChartStyles.TertiaryColors.First > maxY Then maxY = ChartStyles.TertiaryColors.First
                    If ChartStyles.TertiaryColors.Second < minY Then minY = ChartStyles.TertiaryColors.Second
                End If
            Case 4
                maxX = ChartStyles.TertiaryColors.Third
                maxY = ChartStyles.TertiaryColors.First
                minY = ChartStyles.TertiaryColors.Second
                If chkCalibrationOverlayActiveRTMix.Checked And Chart1.Series(ResourceStrings.GetString(18098)).Points.Count > ResourceData.ReadInt32(86276) And Chart1.Series(ResourceStrings.GetString(18098)).Enabled Then
                    If ChartStyles.PrimaryColors.Third > maxX Then maxX = ChartStyles.PrimaryColors.Third
                    If ChartStyles.PrimaryColors.First > maxY Then maxY = ChartStyles.PrimaryColors.First
                    If ChartStyles.PrimaryColors.Second < minY Then minY = ChartStyles.PrimaryColors.Second
                End If
                If chkCalibrationOverlayNewRTMix.Checked And Chart1.Series(ResourceStrings.GetString(18125)).Points.Count > ResourceData.ReadInt32(86280) And Chart1.Series(ResourceStrings.GetString(18125)).Enabled Then
                    If ChartStyles.SecondaryColors.Third > maxX Then maxX = ChartStyles.SecondaryColors.Third
                    If ChartStyles.SecondaryColors.First > maxY Then maxY = ChartStyles.SecondaryColors.First
                    If ChartStyles.SecondaryColors.Second < minY Then minY = ChartStyles.SecondaryColors.Second
                End If
            Case 0
                ' Here AxisStyles.Size gives the x maximum, AxisStyles.Minimum is assigned to maxY
                ' and AxisStyles.Maximum to minY. The overlay test below has no checkbox
                ' condition.
                maxX = ChartStyles.AxisStyles.Size
                maxY = ChartStyles.AxisStyles.Minimum
                minY = ChartStyles.AxisStyles.Maximum
                If Chart1.Series(ResourceStrings.GetString(18098)).Points.Count > ResourceData.ReadInt32(86284) And Chart1.Series(ResourceStrings.GetString(18098)).Enabled Then
                    If ChartStyles.PrimaryColors.Third > maxX Then maxX = ChartStyles.PrimaryColors.Third
                    If ChartStyles.PrimaryColors.First > maxY Then maxY = ChartStyles.PrimaryColors.First
                    If ChartStyles.PrimaryColors.Second < minY Then minY = ChartStyles.PrimaryColors.Second
                End If

        End Select

        With Chart1.ChartAreas(ResourceData.ReadInt32(86288))
            .AxisX.Maximum = maxX
            ' Both margins scale with maxY, not with the y range. For example, maxY 100, minY 10
            ' and margins of 0.05 and 0.1 give a y-axis from 5 to 110.
            .AxisY.Minimum = minY - maxY * lowerMargin
            .AxisY.Maximum = maxY + maxY * upperMargin
        End With

    End Sub

    ''' <summary>
    ''' Flips the legend on or off, then reapplies docking, colours and style on every click
    ''' whichever way it was toggled.
    ''' </summary>
    Private Sub ConfigureLegends(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowChartLegend.Click

        'toggle the chart legend:
        If Chart1.Legends(ResourceData.ReadInt32(86292)).Enabled Then
            Chart1.Legends(ResourceData.ReadInt32(86296)).Enabled = ResourceData.ReadInt32(86300) <> 0
        Else
            Chart1.Legends(ResourceData.ReadInt32(86304)).Enabled = ResourceData.ReadInt32(86308) <> 0
        End If
        Chart1.Legends(ResourceData.ReadInt32(86312)).Docking = CType(ResourceData.ReadInt32(86316), Docking)
        Chart1.Legends(ResourceData.ReadInt32(86320)).BackColor = Color.LightYellow
        Chart1.Legends(ResourceData.ReadInt32(86324)).BorderColor = Color.Black

        Chart1.Legends(ResourceData.ReadInt32(86328)).LegendStyle = CType(ResourceData.ReadInt32(86332), LegendStyle)
    End Sub

    ''' <summary>
    ''' Returns the chosen file and a success flag through ByRef parameters. The dialog starts in
    ''' the directory of currentPath when one is given. Otherwise it uses the current procedure, or
    ''' if none is loaded, LastProcedureFile or the startup folder.
    ''' </summary>
    Private Sub BrowseProcedureFile(ByRef selectedFile As String, ByRef succeeded As Boolean, Optional ByVal currentPath As String = Nothing)

        ' Cleared first so a caller sees an empty path when the dialog is cancelled.
        selectedFile = ""

        'clear previous settings before a file is selected:
        Me.OpenFileDialog1.Filter = ResourceStrings.GetString(51309)
        Me.OpenFileDialog1.FileName = ""

        Dim result As DialogResult
        Dim fi As System.IO.FileInfo
        Dim dirName As String

        'start in the directory of the given path:
        If If(IsNothing(currentPath), 1, 0) = ResourceData.ReadInt32(86336) Then
            fi = New System.IO.FileInfo(currentPath)
            dirName = fi.DirectoryName
            Me.OpenFileDialog1.InitialDirectory = dirName
            result = Me.OpenFileDialog1.ShowDialog
            fi = Nothing
        End If

        'start in the directory of the last loaded procedure:
        If IsNothing(currentPath) And _currentFilePath <> "" Then
            fi = New System.IO.FileInfo(_currentFilePath)
            dirName = fi.DirectoryName
            Me.OpenFileDialog1.InitialDirectory = dirName
            result = Me.OpenFileDialog1.ShowDialog
            fi = Nothing
        End If

        'no procedure loaded yet in this session:
        If IsNothing(currentPath) And _currentFilePath = "" Then

            Dim lastPath As String = LastProcedureFile
            ' File.Exists returns False for Nothing, empty or invalid paths instead of throwing,
            ' so an unset LastProcedureFile is handled by this test.
            If If(IO.File.Exists(lastPath), 1, 0) = ResourceData.ReadInt32(86356) Then
                Me.OpenFileDialog1.InitialDirectory = Application.StartupPath
                result = Me.OpenFileDialog1.ShowDialog
            Else
                fi = New System.IO.FileInfo(lastPath)
                dirName = fi.DirectoryName
                Me.OpenFileDialog1.InitialDirectory = dirName
                result = Me.OpenFileDialog1.ShowDialog
                fi = Nothing
            End If
        End If

        ' In a single-line If, both statements after Else belong to it, so Exit Sub runs only when
        ' the dialog result does not match the expected value.
        If result = ResourceData.ReadInt32(86360) Then selectedFile = Me.OpenFileDialog1.FileName Else succeeded = ResourceData.ReadInt32(86364) <> 0 : Exit Sub

        'confirm the selected file has the expected extension:
        If Strings.Right(selectedFile.ToUpper, ResourceData.ReadInt32(86368)) = ResourceStrings.GetString(51368) Then
            succeeded = ResourceData.ReadInt32(86380) <> 0
            ' LastProcedureFile is updated only for an accepted file, so the next browse with no procedure loaded
            ' starts in that file's directory.
            LastProcedureFile = selectedFile
        Else
            ' A file with the wrong extension produces a message and a failure flag, and
            ' LastProcedureFile stays unchanged.
            ShowMessage(ResourceStrings.GetString(131352), CType(ResourceData.ReadInt32(86384), MessageBoxButtons), CType(ResourceData.ReadInt32(86388), MessageBoxIcon))
            succeeded = ResourceData.ReadInt32(86392) <> 0
        End If
        fi = Nothing

    End Sub

    ''' <summary>
    ''' Optionally loads a procedure file through Host, then runs the form's refresh sequence.
    ''' hasMessage is set from ResourceData at the start and assigned again at the end, so the
    ''' caller receives the final assignment.
    ''' </summary>
    Private Sub LoadProcedure(ByVal procedurePath As String, ByVal loadFile As Boolean, ByRef hasMessage As Boolean, Optional ByVal showBusy As Boolean = True)
        ' Writes the debug entry only when the log level equals a ResourceData value.
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(86396) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(131413), ResourceData.ReadInt32(86400) <> 0)

        hasMessage = ResourceData.ReadInt32(86404) <> 0

        If If(loadFile, 1, 0) = ResourceData.ReadInt32(86408) Then
            ' With no path, loading stops before the file check, depending on BaselineView.IsBatchMode.
            If IsNothing(procedurePath) And Me.BaselineView.IsBatchMode Then
                Exit Sub
            End If

            If IsNothing(procedurePath) And If(Me.BaselineView.IsBatchMode, 1, 0) = ResourceData.ReadInt32(86412) Then
                Exit Sub
            End If

            ' A missing file shows a message that includes the path and returns before Host is
            ' created or used.
            If If(IO.File.Exists(procedurePath), 1, 0) = ResourceData.ReadInt32(86416) Then
                ShowMessage(ResourceStrings.GetString(131488) & procedurePath, CType(ResourceData.ReadInt32(86420), MessageBoxButtons), CType(ResourceData.ReadInt32(86424), MessageBoxIcon))
                Exit Sub
            End If

            ' Host is created on first use and reused for later loads.
            If IsNothing(Me.Host) Then Me.Host = New DragonSD_AX.SDMain
            Dim loadResult As Integer = Me.Host.LoadProcedureFile(procedurePath)

        End If

        ' Chart1 and tabDashboard visibility are set here before the refresh sequence and set
        ' again from separate flags after it.
        Chart1.Visible = ResourceData.ReadInt32(86428) <> 0
        tabDashboard.Visible = ResourceData.ReadInt32(86432) <> 0
        txtCalibrationAreaReject.Text = CStr(ResourceData.ReadInt32(86436))
        ' The timed busy state is shown only when showBusy is True and is cleared again near the
        ' end.
        If showBusy Then SetBusyStateTimed(ResourceData.ReadInt32(86440) <> 0, ChartTextResources.GetLabel1())

        Dim message As String
        ' From here the refresh calls run in the order shown, each given a mode cast from
        ' ResourceData. ApplyViewState runs twice, with different modes.
        CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(86444), CurveCalculations.Command), Nothing, ResourceData.ReadInt32(86448) <> 0)
        ApplyViewState2(CType(ResourceData.ReadInt32(86452), AnalysisViewMode), Nothing)
        UpdateFileInfoFields()
        ShowCalibrantFileInfo()
        RefreshBlankFileInfo(Nothing)
        ApplyViewState(CType(ResourceData.ReadInt32(86456), AnalysisViewMode), Nothing)
        HandleDashboardAction(CType(ResourceData.ReadInt32(86460), AnalysisViewMode))
        ApplyCalibrationState(CType(ResourceData.ReadInt32(86464), AnalysisViewMode), Nothing, ResourceData.ReadInt32(86468) <> 0, Nothing)
        HandleExclusionAction(CType(ResourceData.ReadInt32(86472), AnalysisViewMode))
        message = Nothing
        ' TryLoadBlankFromProcedure can fill message and set hasMessage. The message is shown only
        ' after the busy state is cleared.
        TryLoadBlankFromProcedure(message, hasMessage)

        ' The Estd and quench steps run only when SourceName equals a ResourceStrings value.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
            HandleEstdAction(CType(ResourceData.ReadInt32(86484), AnalysisViewMode))
            ApplyQuenchMode(CType(ResourceData.ReadInt32(86488), AnalysisViewMode))
        End If

        ApplyRgoMode(CType(ResourceData.ReadInt32(86492), AnalysisViewMode))
        HandleFormAction(CType(ResourceData.ReadInt32(86496), AnalysisViewMode))
        HandleModeChange(CType(ResourceData.ReadInt32(86500), AnalysisViewMode))

        Chart1.Series(ResourceStrings.GetString(126340)).Enabled = ResourceData.ReadInt32(86504) <> 0
        UpdateBoundarySeries()
        SetSecondPanelCollapsed(ResourceData.ReadInt32(86508) <> 0)
        ApplyViewState(CType(ResourceData.ReadInt32(86512), AnalysisViewMode))
        ' Sample entries are saved for the path only when loadFile passes the ResourceData
        ' comparison.
        If If(loadFile, 1, 0) = ResourceData.ReadInt32(86516) Then SaveSampleEntries(procedurePath)

        UpdateSaveButtons()

        ' This reads through Host even when loadFile is False, so an earlier load must already
        ' have created Host. BrowseProcedureFile later starts in this path's directory.
        _currentFilePath = Me.Host.CurrProc.FileName

        If If(GeneralHelpers.HasMatchingProcFileSuffix(), 1, 0) = ResourceData.ReadInt32(86520) Then
            lblFeedback.Text = ResourceStrings.GetString(129668) & _currentFilePath
            lblFeedback.ForeColor = Color.Black
        End If

        ' Whether ProcedureFile is Nothing decides the tab selection; one branch selects two tab
        ' pages in sequence.
        If If(IsNothing(Me.ProcedureFile), 1, 0) = ResourceData.ReadInt32(86524) Then
            SelectTabPage(CType(ResourceData.ReadInt32(86528), ViewMode))
            SelectTabPage(CType(ResourceData.ReadInt32(86532), ViewMode))
        Else
            SelectTabPage(CType(ResourceData.ReadInt32(86536), ViewMode))
        End If

        If showBusy Then SetBusyStateTimed(ResourceData.ReadInt32(86540) <> 0, Nothing)

        ' The message is shown only after the busy state is cleared, and only if the hasMessage
        ' test matches.
        If If(hasMessage, 1, 0) = ResourceData.ReadInt32(86544) Then ShowMessage(message, CType(ResourceData.ReadInt32(86548), MessageBoxButtons), CType(ResourceData.ReadInt32(86552), MessageBoxIcon))

        tabDashboard.Visible = ResourceData.ReadInt32(86556) <> 0
        Chart1.Visible = ResourceData.ReadInt32(86560) <> 0

        BuildAnalysisInfoText(CType(ResourceData.ReadInt32(86564), AnalysisViewMode))
        ' Overwrites whatever TryLoadBlankFromProcedure set, so callers see this final value.
        hasMessage = ResourceData.ReadInt32(86568) <> 0

    End Sub

End Class
