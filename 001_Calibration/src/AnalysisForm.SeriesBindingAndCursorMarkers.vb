' Fills the form's chart from loaded data and calculation results, sets which series are shown,
' and draws cursor marker lines with interpolated value labels. Each Bind method follows the same
' order. It replaces one ChartStyles marker object, sets the background to white, and binds
' time/value lists into a named series between SuspendUpdates and ResumeUpdates. It then runs
' CaptureSeriesBounds, ApplyChartTitles, sets the axis bounds, and runs ApplyXAxisMaximum and
' ApplyYAxisRange. PlotFilteredSeries keeps only the points inside the current sample's time
' window and calls AddPeakLabel once per contour step. UpdateCursorMarkers and RefreshMarkers2
' copy stored limits or coefficients into ChartStyles markers and redraw the lines. The Draw
' methods write their position back into CurveCalculations.Limits, so that state is shared across
' calls.
#Region " Using "

Imports System.Windows.Forms.DataVisualization.Charting

#End Region

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region " Objects "

#End Region

#Region " Variables - Class Level "

#End Region

#Region " Variables - Module Level "

#End Region

#Region " Controls "

#End Region

#Region " Charting - Primary - Chart related "

    ''' <summary>
    ''' Enables or disables seven series, each named by a resource string, from stored integer
    ''' flags; any nonzero flag enables its series.
    ''' </summary>
    Private Sub ApplySeriesVisibility()

        Chart1.Series(ResourceStrings.GetString(129222)).Enabled = ResourceData.ReadInt32(83936) <> 0
        Chart1.Series(ResourceStrings.GetString(129286)).Enabled = ResourceData.ReadInt32(83940) <> 0
        Chart1.Series(ResourceStrings.GetString(126323)).Enabled = ResourceData.ReadInt32(83944) <> 0
        Chart1.Series(ResourceStrings.GetString(126281)).Enabled = ResourceData.ReadInt32(83948) <> 0
        Chart1.Series(ResourceStrings.GetString(126302)).Enabled = ResourceData.ReadInt32(83952) <> 0
        Chart1.Series(ResourceStrings.GetString(71445)).Enabled = ResourceData.ReadInt32(83956) <> 0
        Chart1.Series(ResourceStrings.GetString(71452)).Enabled = ResourceData.ReadInt32(83960) <> 0

    End Sub

    ''' <summary>
    ''' Leaves the chart untouched when no procedure file is loaded; otherwise rebinds the primary
    ''' series and reapplies titles and axis ranges.
    ''' </summary>
    Private Sub BindProfileData()
        If IsNothing(ProcedureFile) Then Exit Sub

        ' A new AxisMetrics object drops any Offset and Tick that an earlier UpdateCursorMarkers
        ' call stored in PrimaryMarker.
        ChartStyles.PrimaryMarker = New ChartStyles.AxisMetrics
        ' Set the default color by values to white
        ChartStyles.SetChartBackground(System.Drawing.Color.White)

        With Chart1.Series(ResourceStrings.GetString(129222))
            ' Suppress the chart while filling it with data
            .Points.SuspendUpdates()
            ' Clear any older data
            .Points.Clear()
            ' Begin filling in the data
            Dim yValues(ResourceData.ReadInt32(83964) - 1) As System.Collections.IEnumerable
            ' DataBindXY takes an array of Y-value sequences; the array length comes from a stored
            ' count, and RawPoints goes into a stored slot, which decides which Y value of each
            ' point it fills.
            yValues(ResourceData.ReadInt32(83968)) = ProcedureFile.RawPoints
            ' RawTimes and RawPoints are paired element by element, the first time with the first
            ' point and so on.
            .Points.DataBindXY(ProcedureFile.RawTimes, yValues)
            ' Resume the chart now that it is filled
            .Points.ResumeUpdates()
        End With

        ' While _isBusy is True, the point at position PointCount is removed after binding; the
        ' series must then hold more than PointCount points, or RemoveAt throws
        ' ArgumentOutOfRangeException.
        If _isBusy = True Then Chart1.Series(ResourceStrings.GetString(129222)).Points.RemoveAt(ProcedureFile.PointCount)

        ' Bounds are captured and titles applied before the axis bounds are set, and both axis
        ' methods run last; each call's PlotMode is cast from a stored integer.
        CaptureSeriesBounds(CType(ResourceData.ReadInt32(83972), PlotMode))
        ApplyChartTitles(CType(ResourceData.ReadInt32(83976), PlotMode))
        ' This profile path sets Interval and Size on AxisBounds, whereas BindLoadFile and
        ' BindOutputFile set Minimum and Maximum instead.
        ChartStyles.AxisBounds.Interval = ResourceData.ReadDouble(83980)
        ChartStyles.AxisBounds.Size = ResourceData.ReadDouble(83988)
        ApplyXAxisMaximum(CType(ResourceData.ReadInt32(83996), PlotMode))
        ApplyYAxisRange(CType(ResourceData.ReadInt32(84000), PlotMode))
    End Sub

    ''' <summary>
    ''' Binds the calculated X and Y values into a second series; if the series object or either
    ''' value list is Nothing, it returns before changing the chart.
    ''' </summary>
    Public Sub BindSecondarySeries()
        If IsNothing(CurveCalculations.Series) Then Exit Sub
        If IsNothing(CurveCalculations.Series.XValues) Then Exit Sub
        If IsNothing(CurveCalculations.Series.YValues) Then Exit Sub

        ' Set the default color by values to white
        ChartStyles.SetChartBackground(System.Drawing.Color.White)

        Dim lngTimes As New List(Of Double)
        Dim lngPoints As New List(Of Double)

        ' These assignments replace the lists just created with New, so the RemoveRange calls
        ' below act on the very lists that XValues and YValues return.
        lngTimes = CurveCalculations.Series.XValues
        lngPoints = CurveCalculations.Series.YValues

        ' Trims the longer list to the length of the shorter so every X has one Y; with 100 times
        ' and 120 points, RemoveRange(100, 20) drops the last 20 points.
        If lngPoints.Count > lngTimes.Count Then
            lngPoints.RemoveRange(lngTimes.Count, lngPoints.Count - lngTimes.Count)
        End If
        ' Mirrors the check above for the case with more times than points; when both counts are
        ' equal, neither list changes.
        If lngTimes.Count > lngPoints.Count Then
            lngTimes.RemoveRange(lngPoints.Count, lngTimes.Count - lngPoints.Count)
        End If

        With Chart1.Series(ResourceStrings.GetString(129286))
            ' Suppress the chart while filling it with data
            .Points.SuspendUpdates()
            ' Clear any older data
            .Points.Clear()
            ' Begin filling in the data
            Dim yValues(ResourceData.ReadInt32(84004) - 1) As System.Collections.IEnumerable
            yValues(ResourceData.ReadInt32(84008)) = lngPoints
            .Points.DataBindXY(lngTimes, yValues)
            ' Resume the chart now that it is filled
            .Points.ResumeUpdates()
        End With

        lngTimes = Nothing
        lngPoints = Nothing
    End Sub

    ''' <summary>
    ''' Returns without recoloring when the primary series holds exactly a stored number of points.
    ''' </summary>
    Public Sub SetSeriesColor(showSpeed As Boolean)
        Dim strSeries As String = ResourceStrings.GetString(129222)
        If Chart1.Series(strSeries).Points.Count = ResourceData.ReadInt32(84012) Then Exit Sub

        ' FromWin32 reads the stored highlight value as a Win32 COLORREF integer.
        Dim SpeedColor As System.Drawing.Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.HighlightColor))
        Dim defaultColor As System.Drawing.Color = Chart1.BackColor

        ' The highlight color is applied when showSpeed is True.
        If showSpeed Then Chart1.Series(strSeries).Color = SpeedColor
        ' This check runs after the one above, so when showSpeed (as 1 or 0) equals the stored
        ' value, the form's BackColor replaces any highlight just set.
        If If(showSpeed, 1, 0) = ResourceData.ReadInt32(84016) Then Chart1.Series(strSeries).Color = defaultColor
    End Sub

    ''' <summary>
    ''' Plots only the Z values whose times fall inside the current sample's window and labels
    ''' contour levels on them; it exits quietly if any source list or the current sample is
    ''' Nothing.
    ''' </summary>
    Public Sub PlotFilteredSeries()
        If IsNothing(CurveCalculations.Series) Then Exit Sub
        If IsNothing(CurveCalculations.Series.XValues) Then Exit Sub
        If IsNothing(CurveCalculations.Series.ZValues) Then Exit Sub
        If IsNothing(CurveCalculations.CurrentSample) Then Exit Sub

        ' The IniFile for ActiveTitle is used only to look up the contour step Depth that drives
        ' the label loops below.
        Dim ComponentIndex As New IniFile(ActiveTitle)
        Dim Depth As System.Int32 = ColorSettings.ContourInterval(ComponentIndex)
        ComponentIndex = Nothing

        ' Set the default color by values to white
        ChartStyles.SetChartBackground(System.Drawing.Color.White)

        Dim lngTimes As New List(Of Double)
        Dim lngPoints As New List(Of Double)

        lngTimes = CurveCalculations.Series.XValues
        lngPoints = CurveCalculations.Series.ZValues

        Dim lngTimes2 As New List(Of Double)
        Dim lngPoints2 As New List(Of Double)


        ' The starting value is overwritten when the For loops below reuse index as their counter.
        Dim index As System.Int32 = ResourceData.ReadInt32(84020)

        ' One named source keeps times strictly between StartTime and EndTime; every other source
        ' uses StartTime and CutoffTime. For example, with StartTime 2 and EndTime 5, times 2 and
        ' 5 are dropped and 3.5 is kept.
        Select Case AppSettings.ActiveOptions.SourceName
            Case ResourceStrings.GetString(5550)
                ' lngPoints is indexed with the same counter as lngTimes, so ZValues must hold at
                ' least as many entries as the highest index this loop visits.
                For index = ResourceData.ReadInt32(84032) To lngTimes.Count - ResourceData.ReadInt32(84028) Step ResourceData.ReadInt32(84036)
                    If lngTimes(index) > CurveCalculations.CurrentSample.StartTime And lngTimes(index) < CurveCalculations.CurrentSample.EndTime Then
                        lngTimes2.Add(lngTimes(index))
                        lngPoints2.Add(lngPoints(index))
                    End If
                Next

                ' The filtered pairs replace all earlier points of the filtered series;
                ' AddPeakLabel later indexes this series in the same order as lngPoints2.
                With Chart1.Series(ResourceStrings.GetString(126323))
                    ' Suppress the chart while filling it with data
                    .Points.SuspendUpdates()
                    ' Clear any older data
                    .Points.Clear()
                    ' Begin filling in the data
                    Dim yValues(ResourceData.ReadInt32(84040) - 1) As System.Collections.IEnumerable
                    yValues(ResourceData.ReadInt32(84044)) = lngPoints2
                    .Points.DataBindXY(lngTimes2, yValues)
                    ' Resume the chart now that it is filled
                    .Points.ResumeUpdates()
                End With
                ' The secondary Y axis reaches the sample's PeakValue plus a stored margin.
                Chart1.ChartAreas(ResourceData.ReadInt32(84048)).AxisY2.Maximum = CurveCalculations.CurrentSample.PeakValue + ResourceData.ReadDouble(84052)

                ' Labels are placed at multiples of Depth up to the peak. With Depth 10 and
                ' PeakValue 47.6, CInt gives 48 (CInt rounds halves to even), so labels go at 10,
                ' 20, 30 and 40.
                If Depth > ResourceData.ReadInt32(84060) Then
                    For index = Depth To CInt(CurveCalculations.CurrentSample.PeakValue) Step Depth
                        AddPeakLabel(index, lngPoints, lngPoints2)
                    Next
                End If
            Case Else
                For index = ResourceData.ReadInt32(84076) To lngTimes.Count - ResourceData.ReadInt32(84072) Step ResourceData.ReadInt32(84080)
                    If lngTimes(index) > CurveCalculations.CurrentSample.StartTime And lngTimes(index) < CurveCalculations.CurrentSample.CutoffTime Then
                        lngTimes2.Add(lngTimes(index))
                        lngPoints2.Add(lngPoints(index))
                    End If
                Next

                With Chart1.Series(ResourceStrings.GetString(126323))
                    ' Suppress the chart while filling it with data
                    .Points.SuspendUpdates()
                    ' Clear any older data
                    .Points.Clear()
                    ' Begin filling in the data
                    Dim yValues(ResourceData.ReadInt32(84084) - 1) As System.Collections.IEnumerable
                    yValues(ResourceData.ReadInt32(84088)) = lngPoints2
                    .Points.DataBindXY(lngTimes2, yValues)
                    ' Resume the chart now that it is filled
                    .Points.ResumeUpdates()
                End With
                ' For other sources the secondary Y maximum is a fixed stored value instead of
                ' being derived from the peak.
                Chart1.ChartAreas(ResourceData.ReadInt32(84092)).AxisY2.Maximum = ResourceData.ReadDouble(84096)

                If Depth > ResourceData.ReadInt32(84104) Then
                    ' Here the label levels run up to RangeLimit rather than to the sample's peak.
                    For index = Depth To CInt(AppSettings.ActiveOptions.RangeLimit) Step Depth
                        AddPeakLabel(index, lngPoints, lngPoints2)
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Marks the filtered-series point that matches one contour level with a text label and marker,
    ''' or does nothing when no value passes the filter or no match is found.
    ''' </summary>
    Private Sub AddPeakLabel(dblCenterValue As Double, ByRef lngValueList As List(Of Double), ByRef lngPointList As List(Of Double))
        Dim filter As New PeakFilter
        filter.Threshold = dblCenterValue

        Dim INDEX As System.Int32 = ResourceData.ReadInt32(84116)

        ' Where is lazy, so IsBelowThreshold runs over the whole unfiltered list again each time
        ' EXTRACTED is enumerated, once for Count and once for ElementAtOrDefault.
        Dim EXTRACTED As IEnumerable(Of Double) = lngValueList.Where(New Func(Of Double, Boolean)(AddressOf filter.IsBelowThreshold))

        ' Exits when the number of values passing the filter equals a stored count.
        If EXTRACTED.Count = ResourceData.ReadInt32(84120) Then Exit Sub

        ' Picks the extracted value at a stored position (ElementAtOrDefault yields 0.0 if the
        ' position is past the end), then finds its first index in the filtered list by value;
        ' IndexOf returns -1 when that value is absent.
        INDEX = lngPointList.IndexOf(EXTRACTED.ElementAtOrDefault(ResourceData.ReadInt32(84124)))
        ' Whether INDEX exceeds a stored value, as 1 or 0, is compared with another stored value
        ' to decide whether to stop before touching the series.
        If If(INDEX > ResourceData.ReadInt32(84128), 1, 0) = ResourceData.ReadInt32(84132) Then Exit Sub


        Dim D2Pt As DataPoint = Nothing

        Dim labelFont As System.Drawing.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, ResourceData.ReadSingle(84136), CType(ResourceData.ReadInt32(84140), System.Drawing.FontStyle))
        ' INDEX refers to lngPointList, which PlotFilteredSeries bound into this same series, so
        ' it addresses the matching chart point.
        D2Pt = Chart1.Series(ResourceStrings.GetString(126323)).Points(INDEX)
        D2Pt.Font = labelFont
        D2Pt.LabelForeColor = Chart1.Series(ResourceStrings.GetString(126323)).Color
        ' The label text is the threshold level followed by a resource-string suffix; the label is
        ' drawn in the series' own color.
        D2Pt.Label = filter.Threshold.ToString & ResourceStrings.GetString(66841)
        D2Pt.MarkerStyle = CType(ResourceData.ReadInt32(84144), MarkerStyle)
        D2Pt.MarkerSize = ResourceData.ReadInt32(84148)
        D2Pt = Nothing
        labelFont = Nothing
        EXTRACTED = Nothing

    End Sub

#End Region

#Region " Charting - Cursor Markers "

    ''' <summary>
    ''' Redraws both cursor lines only when PrimaryMarker.Minimum exceeds a stored value; each line
    ''' is drawn at the limit stored in CurveCalculations.Limits.
    ''' </summary>
    Public Sub UpdateCursorMarkers()
        If IsNothing(CurveCalculations.Series.Markers) Then Exit Sub
        If ChartStyles.PrimaryMarker.Minimum > ResourceData.ReadDouble(84152) Then
            ChartStyles.PrimaryMarker.Offset = CurveCalculations.Limits.Upper
            ' DrawVerticalMarker writes its position back into Limits.Upper, so redrawing at the
            ' stored value leaves Limits unchanged.
            DrawVerticalMarker(ChartStyles.PrimaryMarker.Offset)
            ChartStyles.PrimaryMarker.Tick = CurveCalculations.Limits.Lower
            DrawHorizontalMarker(ChartStyles.PrimaryMarker.Tick)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the marker series as two points at X = position, one at lowerY and one at upperY,
    ''' and labels them with the rounded position and an interpolated value.
    ''' </summary>
    Private Sub DrawVerticalMarker(position As Double)
        If IsNothing(CurveCalculations.Series.Markers) Then Exit Sub
        Dim upperY As Double = ResourceData.ReadDouble(84160)
        Dim lowerY As Double = ResourceData.ReadDouble(84168)
        Dim labelFont As System.Drawing.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, ResourceData.ReadSingle(84176), CType(ResourceData.ReadInt32(84180), System.Drawing.FontStyle))
        ' When zoomed, the marker spans the visible view and its top sits at lowerY + Size * (1 -
        ' factor). Otherwise the top is Minimum + (Maximum - Minimum) * (1 - factor), which scales
        ' by the axis range.
        If Chart1.ChartAreas(ResourceData.ReadInt32(84184)).AxisY.ScaleView.IsZoomed Then
            lowerY = Chart1.ChartAreas(ResourceData.ReadInt32(84188)).AxisY.ScaleView.ViewMinimum
            upperY = Chart1.ChartAreas(ResourceData.ReadInt32(84192)).AxisY.ScaleView.Size + lowerY - Chart1.ChartAreas(ResourceData.ReadInt32(84196)).AxisY.ScaleView.Size * ResourceData.ReadDouble(84200)
        Else
            lowerY = Chart1.ChartAreas(ResourceData.ReadInt32(84208)).AxisY.Minimum
            upperY = Chart1.ChartAreas(ResourceData.ReadInt32(84212)).AxisY.Maximum - (Chart1.ChartAreas(ResourceData.ReadInt32(84216)).AxisY.Maximum - lowerY) * ResourceData.ReadDouble(84220)
        End If
        Chart1.SuspendLayout()
        With Chart1.Series(ResourceStrings.GetString(126281))
            .Points.Clear()
            ' When the series already has an equal font (same family, size and style), the new
            ' Font is disposed so its GDI handle is freed; otherwise the series takes ownership of
            ' it.
            If .Font.Equals(labelFont) Then
                labelFont.Dispose()
            Else
                .Font = labelFont
            End If
            ' Both points share X = position, so the segment spans from lowerY to upperY at that
            ' X.
            .Points.AddXY(position, lowerY)
            .Points.AddXY(position, upperY)
            ' The position is rounded to a stored number of decimal places and a resource-string
            ' suffix is added.
            .Points(ResourceData.ReadInt32(84228)).Label = Math.Round(position, ResourceData.ReadInt32(84232)).ToString() & ResourceStrings.GetString(131108)
            .Points(ResourceData.ReadInt32(84236)).LabelAngle = ResourceData.ReadInt32(84240)
            .Points(ResourceData.ReadInt32(84244)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(84248), ChartDashStyle)
            .Points(ResourceData.ReadInt32(84252)).LabelBackColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.LabelBackColor))
            .Points(ResourceData.ReadInt32(84256)).LabelForeColor = System.Drawing.Color.White
            ' Both values start from stored numbers and are handed to InterpolateAt with the
            ' rounded position; whatever they hold afterwards is rounded to the active filter's
            ' decimal places.
            Dim firstValue As Double = ResourceData.ReadDouble(84260)
            Dim secondValue As Double = ResourceData.ReadDouble(84268)
            CurveCalculations.InterpolateAt(Math.Round(position, ResourceData.ReadInt32(84276)), firstValue, secondValue)
            firstValue = Math.Round(firstValue, ReportSettingsCache.ActiveFilter.DecimalPlaces)
            secondValue = Math.Round(secondValue, ReportSettingsCache.ActiveFilter.DecimalPlaces)
            ' The four blocks form a 2x2 choice. Blocks using ShowSecondaryUnits directly show
            ' secondValue with one unit string; those comparing it as 1 or 0 with a stored value
            ' show firstValue with another. White text goes with a direct IsWithinUpperLimit
            ' result, yellow with its 1/0 comparison. Because And does not short-circuit,
            ' IsWithinUpperLimit is called in every block. A later matching block overwrites an
            ' earlier label.
            If AppSettings.ActiveOptions.ShowSecondaryUnits And CurveCalculations.IsWithinUpperLimit(CurveCalculations.Limits.Upper, ResourceData.ReadInt32(84280) <> 0) Then
                .Points(ResourceData.ReadInt32(84284)).Label = ResourceStrings.GetString(131119) & secondValue.ToString() & Chr(ResourceData.ReadInt32(84288)) & ResourceStrings.GetString(4390)
                .Points(ResourceData.ReadInt32(84292)).LabelForeColor = System.Drawing.Color.White
            End If
            If If(AppSettings.ActiveOptions.ShowSecondaryUnits, 1, 0) = ResourceData.ReadInt32(84296) And CurveCalculations.IsWithinUpperLimit(CurveCalculations.Limits.Upper, ResourceData.ReadInt32(84300) <> 0) Then
                .Points(ResourceData.ReadInt32(84304)).Label = ResourceStrings.GetString(131119) & firstValue.ToString() & Chr(ResourceData.ReadInt32(84308)) & ResourceStrings.GetString(4387)
                .Points(ResourceData.ReadInt32(84312)).LabelForeColor = System.Drawing.Color.White
            End If
            If AppSettings.ActiveOptions.ShowSecondaryUnits And If(CurveCalculations.IsWithinUpperLimit(CurveCalculations.Limits.Upper, ResourceData.ReadInt32(84316) <> 0), 1, 0) = ResourceData.ReadInt32(84320) Then
                .Points(ResourceData.ReadInt32(84324)).Label = ResourceStrings.GetString(131119) & secondValue.ToString() & Chr(ResourceData.ReadInt32(84328)) & ResourceStrings.GetString(4390)
                .Points(ResourceData.ReadInt32(84332)).LabelForeColor = System.Drawing.Color.Yellow
            End If
            If If(AppSettings.ActiveOptions.ShowSecondaryUnits, 1, 0) = ResourceData.ReadInt32(84336) And If(CurveCalculations.IsWithinUpperLimit(CurveCalculations.Limits.Upper, ResourceData.ReadInt32(84340) <> 0), 1, 0) = ResourceData.ReadInt32(84344) Then
                .Points(ResourceData.ReadInt32(84348)).Label = ResourceStrings.GetString(131119) & firstValue.ToString() & Chr(ResourceData.ReadInt32(84352)) & ResourceStrings.GetString(4387)
                .Points(ResourceData.ReadInt32(84356)).LabelForeColor = System.Drawing.Color.Yellow
            End If
            ' Angle, border style and back color are set again after the label blocks run.
            .Points(ResourceData.ReadInt32(84360)).LabelAngle = ResourceData.ReadInt32(84364)
            .Points(ResourceData.ReadInt32(84368)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(84372), ChartDashStyle)
            .Points(ResourceData.ReadInt32(84376)).LabelBackColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.LabelBackColor))
        End With
        ' Stores the drawn position as the new upper limit; the IsWithinUpperLimit calls above
        ' still saw the previous value, since this assignment follows them.
        CurveCalculations.Limits.Upper = position
        Chart1.ResumeLayout()
        labelFont = Nothing
    End Sub

    ''' <summary>
    ''' Follows the same steps as DrawVerticalMarker but for the lower limit. Both of its points
    ''' also share X = position. The label prefix comes from a different resource string, and
    ''' IsWithinLowerLimit and Limits.Lower are used in place of the upper ones.
    ''' </summary>
    Private Sub DrawHorizontalMarker(position As Double)
        If IsNothing(CurveCalculations.Series.Markers) Then Exit Sub
        Dim upperY As Double = ResourceData.ReadDouble(84380)
        Dim lowerY As Double = ResourceData.ReadDouble(84388)
        Dim labelFont As System.Drawing.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, ResourceData.ReadSingle(84396), CType(ResourceData.ReadInt32(84400), System.Drawing.FontStyle))
        ' The top is computed the same way as for the vertical marker, but with its own stored
        ' factors.
        If Chart1.ChartAreas(ResourceData.ReadInt32(84404)).AxisY.ScaleView.IsZoomed Then
            lowerY = Chart1.ChartAreas(ResourceData.ReadInt32(84408)).AxisY.ScaleView.ViewMinimum
            upperY = Chart1.ChartAreas(ResourceData.ReadInt32(84412)).AxisY.ScaleView.Size + lowerY - Chart1.ChartAreas(ResourceData.ReadInt32(84416)).AxisY.ScaleView.Size * ResourceData.ReadDouble(84420)
        Else
            lowerY = Chart1.ChartAreas(ResourceData.ReadInt32(84428)).AxisY.Minimum
            upperY = Chart1.ChartAreas(ResourceData.ReadInt32(84432)).AxisY.Maximum - (Chart1.ChartAreas(ResourceData.ReadInt32(84436)).AxisY.Maximum - lowerY) * ResourceData.ReadDouble(84440)
        End If
        Chart1.SuspendLayout()
        With Chart1.Series(ResourceStrings.GetString(126302))
            .Points.Clear()
            ' An equal existing font means the new one is disposed; otherwise the series takes it.
            If .Font.Equals(labelFont) Then
                labelFont.Dispose()
            Else
                .Font = labelFont
            End If
            .Points.AddXY(position, lowerY)
            .Points.AddXY(position, upperY)
            .Points(ResourceData.ReadInt32(84448)).Label = Math.Round(position, ResourceData.ReadInt32(84452)).ToString() & ResourceStrings.GetString(131108)
            .Points(ResourceData.ReadInt32(84456)).LabelAngle = ResourceData.ReadInt32(84460)
            .Points(ResourceData.ReadInt32(84464)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(84468), ChartDashStyle)
            .Points(ResourceData.ReadInt32(84472)).LabelBackColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.LabelBackColor))
            .Points(ResourceData.ReadInt32(84476)).LabelForeColor = System.Drawing.Color.White
            Dim firstValue As Double = ResourceData.ReadDouble(84480)
            Dim secondValue As Double = ResourceData.ReadDouble(84488)
            CurveCalculations.InterpolateAt(Math.Round(position, ResourceData.ReadInt32(84496)), firstValue, secondValue)
            firstValue = Math.Round(firstValue, ReportSettingsCache.ActiveFilter.DecimalPlaces)
            secondValue = Math.Round(secondValue, ReportSettingsCache.ActiveFilter.DecimalPlaces)
            ' The same 2x2 choice as in DrawVerticalMarker applies: the ShowSecondaryUnits tests
            ' pick which value and unit string are shown, and the IsWithinLowerLimit tests pick
            ' white or yellow text. A later matching block overwrites the label.
            If AppSettings.ActiveOptions.ShowSecondaryUnits And CurveCalculations.IsWithinLowerLimit(CurveCalculations.Limits.Lower, ResourceData.ReadInt32(84500) <> 0) Then
                .Points(ResourceData.ReadInt32(84504)).Label = ResourceStrings.GetString(131144) & secondValue.ToString() & Chr(ResourceData.ReadInt32(84508)) & ResourceStrings.GetString(4390)
                .Points(ResourceData.ReadInt32(84512)).LabelForeColor = System.Drawing.Color.White
            End If
            If If(AppSettings.ActiveOptions.ShowSecondaryUnits, 1, 0) = ResourceData.ReadInt32(84516) And CurveCalculations.IsWithinLowerLimit(CurveCalculations.Limits.Lower, ResourceData.ReadInt32(84520) <> 0) Then
                .Points(ResourceData.ReadInt32(84524)).Label = ResourceStrings.GetString(131144) & firstValue.ToString() & Chr(ResourceData.ReadInt32(84528)) & ResourceStrings.GetString(4387)
                .Points(ResourceData.ReadInt32(84532)).LabelForeColor = System.Drawing.Color.White
            End If
            If AppSettings.ActiveOptions.ShowSecondaryUnits And If(CurveCalculations.IsWithinLowerLimit(CurveCalculations.Limits.Lower, ResourceData.ReadInt32(84536) <> 0), 1, 0) = ResourceData.ReadInt32(84540) Then
                .Points(ResourceData.ReadInt32(84544)).Label = ResourceStrings.GetString(131144) & secondValue.ToString() & Chr(ResourceData.ReadInt32(84548)) & ResourceStrings.GetString(4390)
                .Points(ResourceData.ReadInt32(84552)).LabelForeColor = System.Drawing.Color.Yellow
            End If
            If If(AppSettings.ActiveOptions.ShowSecondaryUnits, 1, 0) = ResourceData.ReadInt32(84556) And If(CurveCalculations.IsWithinLowerLimit(CurveCalculations.Limits.Lower, ResourceData.ReadInt32(84560) <> 0), 1, 0) = ResourceData.ReadInt32(84564) Then
                .Points(ResourceData.ReadInt32(84568)).Label = ResourceStrings.GetString(131144) & firstValue.ToString() & Chr(ResourceData.ReadInt32(84572)) & ResourceStrings.GetString(4387)
                .Points(ResourceData.ReadInt32(84576)).LabelForeColor = System.Drawing.Color.Yellow
            End If
            .Points(ResourceData.ReadInt32(84580)).LabelAngle = ResourceData.ReadInt32(84584)
            .Points(ResourceData.ReadInt32(84588)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(84592), ChartDashStyle)
            .Points(ResourceData.ReadInt32(84596)).LabelBackColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.LabelBackColor))
        End With
        ' The lower limit is updated only after the IsWithinLowerLimit checks have run with the
        ' old value.
        CurveCalculations.Limits.Lower = position
        Chart1.ResumeLayout()
        labelFont = Nothing
    End Sub

#End Region

#Region " Charting - Timeline - Cursor Load Functions "

    ''' <summary>
    ''' Resets LoadMarker and binds the log file's raw data into the same timeline series that
    ''' BindOutputFile fills.
    ''' </summary>
    Private Sub BindLoadFile()
        ChartStyles.LoadMarker = New ChartStyles.AxisMetrics
        ' Set the default color by values to white
        ChartStyles.SetChartBackground(System.Drawing.Color.White)
        With Chart1.Series(ResourceStrings.GetString(81877))
            ' Suppress the chart while filling it with data
            .Points.SuspendUpdates()
            ' Clear any older data
            .Points.Clear()
            ' Begin filling in the data
            Dim yValues(ResourceData.ReadInt32(84600) - 1) As System.Collections.IEnumerable
            yValues(ResourceData.ReadInt32(84604)) = LogFile.RawPoints
            .Points.DataBindXY(LogFile.RawTimes, yValues)
            ' Resume the chart now that it is filled
            .Points.ResumeUpdates()
        End With

        ' While busy, the point at LogFile.PointCount is removed, which needs more than PointCount
        ' points in the series.
        If _isBusy = True Then Chart1.Series(ResourceStrings.GetString(81877)).Points.RemoveAt(LogFile.PointCount)

        CaptureSeriesBounds(CType(ResourceData.ReadInt32(84608), PlotMode))
        ApplyChartTitles(CType(ResourceData.ReadInt32(84612), PlotMode))
        ' This path sets the axis Minimum and Maximum from stored values rather than Interval and
        ' Size.
        ChartStyles.AxisBounds.Minimum = ResourceData.ReadDouble(84616)
        ChartStyles.AxisBounds.Maximum = ResourceData.ReadDouble(84624)
        ApplyXAxisMaximum(CType(ResourceData.ReadInt32(84632), PlotMode))
        ApplyYAxisRange(CType(ResourceData.ReadInt32(84636), PlotMode))
    End Sub
    ''' <summary>
    ''' Resets RangeMarker and binds the output file into the timeline series, replacing whatever
    ''' BindLoadFile put there, since both clear the same series.
    ''' </summary>
    Private Sub BindOutputFile()
        ChartStyles.RangeMarker = New ChartStyles.AxisMetrics
        ' Set the default color by values to white
        ChartStyles.SetChartBackground(System.Drawing.Color.White)
        With Chart1.Series(ResourceStrings.GetString(81877))
            ' Suppress the chart while filling it with data
            .Points.SuspendUpdates()
            ' Clear any older data
            .Points.Clear()
            ' Begin filling in the data
            Dim yValues(ResourceData.ReadInt32(84640) - 1) As System.Collections.IEnumerable
            yValues(ResourceData.ReadInt32(84644)) = OutputFile.RawPoints
            .Points.DataBindXY(OutputFile.RawTimes, yValues)
            ' Resume the chart now that it is filled
            .Points.ResumeUpdates()
        End With

        If _isBusy = True Then Chart1.Series(ResourceStrings.GetString(81877)).Points.RemoveAt(OutputFile.PointCount)

        CaptureSeriesBounds(CType(ResourceData.ReadInt32(84648), PlotMode))
        ApplyChartTitles(CType(ResourceData.ReadInt32(84652), PlotMode))
        ChartStyles.AxisBounds.Minimum = ResourceData.ReadDouble(84656)
        ChartStyles.AxisBounds.Maximum = ResourceData.ReadDouble(84664)
        ApplyXAxisMaximum(CType(ResourceData.ReadInt32(84672), PlotMode))
        ApplyYAxisRange(CType(ResourceData.ReadInt32(84676), PlotMode))
    End Sub

    ''' <summary>
    ''' Sets the enabled state of the timeline series and three others from one set of stored flags.
    ''' </summary>
    Private Sub SetMarkersVisibleA()
        Chart1.Series(ResourceStrings.GetString(81877)).Enabled = ResourceData.ReadInt32(84680) <> 0
        Chart1.Series(ResourceStrings.GetString(131003)).Enabled = ResourceData.ReadInt32(84684) <> 0
        Chart1.Series(ResourceStrings.GetString(131020)).Enabled = ResourceData.ReadInt32(84688) <> 0
        Chart1.Series(ResourceStrings.GetString(131037)).Enabled = ResourceData.ReadInt32(84692) <> 0
    End Sub

    ''' <summary>
    ''' Same four series as SetMarkersVisibleA, but the flags are read from a second set of stored
    ''' values.
    ''' </summary>
    Private Sub SetMarkersVisibleB()
        Chart1.Series(ResourceStrings.GetString(81877)).Enabled = ResourceData.ReadInt32(84696) <> 0
        Chart1.Series(ResourceStrings.GetString(131003)).Enabled = ResourceData.ReadInt32(84700) <> 0
        Chart1.Series(ResourceStrings.GetString(131020)).Enabled = ResourceData.ReadInt32(84704) <> 0
        Chart1.Series(ResourceStrings.GetString(131037)).Enabled = ResourceData.ReadInt32(84708) <> 0
    End Sub

    ''' <summary>
    ''' Redraws both calibration lines from the stored coefficients, using RangeMarker when no log
    ''' file is loaded.
    ''' </summary>
    Public Sub RefreshMarkers2()

        If IsNothing(LogFile) Then
            ' Offset takes the lower coefficient and Tick the upper, and each line is plotted at
            ' the value just stored.
            ChartStyles.RangeMarker.Offset = CurveCalculations.Coefficients.Lower
            PlotLowerCalibrationLine(ChartStyles.RangeMarker.Offset)
            ChartStyles.RangeMarker.Tick = CurveCalculations.Coefficients.Upper
            PlotUpperCalibrationLine(ChartStyles.RangeMarker.Tick)
        End If

        ' The same null check, as 1 or 0, is compared with a stored value; whether this LoadMarker
        ' block runs, alone or as well as the one above, depends on that value.
        If If(IsNothing(LogFile), 1, 0) = ResourceData.ReadInt32(84712) Then

            ChartStyles.LoadMarker.Offset = CurveCalculations.Coefficients.Lower
            PlotLowerCalibrationLine(ChartStyles.LoadMarker.Offset)

            ChartStyles.LoadMarker.Tick = CurveCalculations.Coefficients.Upper
            PlotUpperCalibrationLine(ChartStyles.LoadMarker.Tick)
        End If
    End Sub

#End Region

End Class
