' Draws vertical marker lines on Chart1 and labels them with the X position and with values taken
' from CurveCalculations. It also rebinds the main curve, sets a series colour, maintains a
' boundary series and resets the chart layout. Each line-drawing method takes its height from the
' current Y view and holds exactly two points at one X. It then writes the position back into
' CurveCalculations or a ChartStyles marker record. The AnalysisUseCelcius option chooses which
' value and unit go in the labels. RefreshCharts removes the overlay area first, then configures
' the chart area and series, and then rebuilds the calibration points.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the lower calibration line as a vertical segment at X = position, spanning the visible
    ''' Y range. It labels the line with the position and an interpolated value, then records the
    ''' position in Coefficients.Intercept and in the active marker record.
    ''' </summary>
    Private Sub PlotLowerCalibrationLine(ByVal position As Double)
        ' These starting values are overwritten in both branches below, so the line's ends come
        ' only from the axis.
        Dim yTop As Double = ResourceData.ReadDouble(84716)
        Dim yBottom As Double = ResourceData.ReadDouble(84724)
        ' The font's size and style are read from resource data. It is compared below with the
        ' font the series already holds.
        Dim labelFont As New Font(FontFamily.GenericSansSerif, ResourceData.ReadSingle(84732), CType(ResourceData.ReadInt32(84736), FontStyle))
        ' When zoomed, the segment starts at the bottom of the view. Its top is the view's top
        ' pulled down by a stored fraction of the span. For example, with ViewMinimum 10 and Size
        ' 100, yTop is 110 minus 100 times that factor.
        If Chart1.ChartAreas(ResourceData.ReadInt32(84740)).AxisY.ScaleView.IsZoomed Then
            yBottom = Chart1.ChartAreas(ResourceData.ReadInt32(84744)).AxisY.ScaleView.ViewMinimum
            yTop = Chart1.ChartAreas(ResourceData.ReadInt32(84748)).AxisY.ScaleView.Size + yBottom - Chart1.ChartAreas(ResourceData.ReadInt32(84752)).AxisY.ScaleView.Size * ResourceData.ReadDouble(84756)
        Else
            ' Unzoomed, the axis range (Maximum - Minimum) takes the place of the view span in the
            ' same formula.
            yBottom = Chart1.ChartAreas(ResourceData.ReadInt32(84764)).AxisY.Minimum
            yTop = Chart1.ChartAreas(ResourceData.ReadInt32(84768)).AxisY.Maximum - (Chart1.ChartAreas(ResourceData.ReadInt32(84772)).AxisY.Maximum - yBottom) * ResourceData.ReadDouble(84776)
        End If
        ' Layout is suspended until ResumeLayout at the end, so the point and label changes below
        ' are applied together.
        Chart1.SuspendLayout()
        With Chart1.Series(ResourceStrings.GetString(131003))
            ' Clearing first means repeated calls replace the line instead of adding segments. The
            ' series then holds only the two points added below.
            .Points.Clear()
            ' A new font is given to the series only when it differs from the one it holds; an equal
            ' one is released here. The font in use is not disposed at the end of the method.
            If .Font.Equals(labelFont) Then
                labelFont.Dispose()
            Else
                .Font = labelFont
            End If
            ' The two points share X, so the series draws a vertical segment from yBottom to yTop
            ' at position.
            .Points.AddXY(position, yBottom)
            .Points.AddXY(position, yTop)
            ' The first label shows the position rounded to a stored number of digits, followed by
            ' suffix string 131108. The blocks below may overwrite it.
            .Points(ResourceData.ReadInt32(84784)).Label = Math.Round(position, ResourceData.ReadInt32(84788)).ToString() & ResourceStrings.GetString(131108)
            .Points(ResourceData.ReadInt32(84792)).LabelAngle = ResourceData.ReadInt32(84796)
            .Points(ResourceData.ReadInt32(84800)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(84804), ChartDashStyle)
            ' RtMixColor is a Win32 colour value, so FromWin32 converts it to a .NET Color for the
            ' label background.
            .Points(ResourceData.ReadInt32(84808)).LabelBackColor = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.RtMixColor))
            .Points(ResourceData.ReadInt32(84812)).LabelForeColor = Color.White
            ' Both variables start from stored values and are passed with the rounded position to
            ' InterpolateAt. Whatever they hold after that call is what gets formatted.
            Dim primaryValue As Double = ResourceData.ReadDouble(84816)
            Dim secondaryValue As Double = ResourceData.ReadDouble(84824)
            CurveCalculations.InterpolateAt(Math.Round(position, ResourceData.ReadInt32(84832)), primaryValue, secondaryValue)
            ' Both values are rounded to the report's TempPrecision before they become text, so
            ' the label shows that many decimals at most.
            Dim primaryText As String = Math.Round(primaryValue, ReportSettingsCache.ActiveFilter.TempPrecision).ToString()
            Dim secondaryText As String = Math.Round(secondaryValue, ReportSettingsCache.ActiveFilter.TempPrecision).ToString()
            ' AnalysisUseCelcius chooses which value and unit text go in the label: the secondary value with unit
            ' 4390, or the primary value with unit 4387. The limit check chooses the colour:
            ' white, or yellow in the blocks that compare it with a number. These blocks are not
            ' chained with Else, so a later match overwrites an earlier label.
            If AppSettings.ActiveOptions.AnalysisUseCelcius And CurveCalculations.IsWithinUpperLimit(position, ResourceData.ReadInt32(84836) <> 0) Then
                .Points(ResourceData.ReadInt32(84840)).Label = ResourceStrings.GetString(131169) & secondaryText & Chr(ResourceData.ReadInt32(84844)) & ResourceStrings.GetString(4390)
                .Points(ResourceData.ReadInt32(84848)).LabelForeColor = Color.White
            End If
            ' VB's And does not short-circuit. IsWithinUpperLimit is therefore called in every
            ' block, whatever the AnalysisUseCelcius value.
            If If(AppSettings.ActiveOptions.AnalysisUseCelcius, 1, 0) = ResourceData.ReadInt32(84852) And CurveCalculations.IsWithinUpperLimit(position, ResourceData.ReadInt32(84856) <> 0) Then
                .Points(ResourceData.ReadInt32(84860)).Label = ResourceStrings.GetString(131169) & primaryText & Chr(ResourceData.ReadInt32(84864)) & ResourceStrings.GetString(4387)
                .Points(ResourceData.ReadInt32(84868)).LabelForeColor = Color.White
            End If
            If AppSettings.ActiveOptions.AnalysisUseCelcius And If(CurveCalculations.IsWithinUpperLimit(position, ResourceData.ReadInt32(84872) <> 0), 1, 0) = ResourceData.ReadInt32(84876) Then
                .Points(ResourceData.ReadInt32(84880)).Label = ResourceStrings.GetString(131169) & secondaryText & Chr(ResourceData.ReadInt32(84884)) & ResourceStrings.GetString(4390)
                .Points(ResourceData.ReadInt32(84888)).LabelForeColor = Color.Yellow
            End If
            If If(AppSettings.ActiveOptions.AnalysisUseCelcius, 1, 0) = ResourceData.ReadInt32(84892) And If(CurveCalculations.IsWithinUpperLimit(position, ResourceData.ReadInt32(84896) <> 0), 1, 0) = ResourceData.ReadInt32(84900) Then
                .Points(ResourceData.ReadInt32(84904)).Label = ResourceStrings.GetString(131169) & primaryText & Chr(ResourceData.ReadInt32(84908)) & ResourceStrings.GetString(4387)
                .Points(ResourceData.ReadInt32(84912)).LabelForeColor = Color.Yellow
            End If
            ' Angle, border style and back colour are set again on a point after the label text,
            ' so the final label keeps this styling.
            .Points(ResourceData.ReadInt32(84916)).LabelAngle = ResourceData.ReadInt32(84920)
            .Points(ResourceData.ReadInt32(84924)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(84928), ChartDashStyle)
            .Points(ResourceData.ReadInt32(84932)).LabelBackColor = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.RtMixColor))
        End With
        ' The coefficient takes the drawn position only after the line is built, so it matches
        ' what the chart shows.
        CurveCalculations.Coefficients.Intercept = position
        ' With no LogFile the position goes to RangeMarker; otherwise it goes to LoadMarker. Only
        ' one of the two records is updated per call.
        If IsNothing(LogFile) Then
            ChartStyles.RangeMarker.LowerLinePosition = position
        Else
            ChartStyles.LoadMarker.LowerLinePosition = position
        End If
        Chart1.ResumeLayout()
        ' Only the local reference is cleared. A font that was assigned to the series stays in use
        ' there.
        labelFont = Nothing
    End Sub

    ''' <summary>
    ''' Mirrors PlotLowerCalibrationLine for the upper calibration line. It uses series 131020 and
    ''' prefix 131190, tests IsWithinLowerLimit, and stores the position in Coefficients.LinearTerm and the
    ''' marker's UpperLinePosition field. Keep the two methods in step when changing label layout.
    ''' </summary>
    Private Sub PlotUpperCalibrationLine(ByVal position As Double)
        Dim yTop As Double = ResourceData.ReadDouble(84936)
        Dim yBottom As Double = ResourceData.ReadDouble(84944)
        Dim labelFont As New Font(FontFamily.GenericSansSerif, ResourceData.ReadSingle(84952), CType(ResourceData.ReadInt32(84956), FontStyle))
        ' The same zoom-dependent span is used as for the lower line. Both lines end at the same
        ' heights when drawn against the same view.
        If Chart1.ChartAreas(ResourceData.ReadInt32(84960)).AxisY.ScaleView.IsZoomed Then
            yBottom = Chart1.ChartAreas(ResourceData.ReadInt32(84964)).AxisY.ScaleView.ViewMinimum
            yTop = Chart1.ChartAreas(ResourceData.ReadInt32(84968)).AxisY.ScaleView.Size + yBottom - Chart1.ChartAreas(ResourceData.ReadInt32(84972)).AxisY.ScaleView.Size * ResourceData.ReadDouble(84976)
        Else
            yBottom = Chart1.ChartAreas(ResourceData.ReadInt32(84984)).AxisY.Minimum
            yTop = Chart1.ChartAreas(ResourceData.ReadInt32(84988)).AxisY.Maximum - (Chart1.ChartAreas(ResourceData.ReadInt32(84992)).AxisY.Maximum - yBottom) * ResourceData.ReadDouble(84996)
        End If
        Chart1.SuspendLayout()
        With Chart1.Series(ResourceStrings.GetString(131020))
            .Points.Clear()
            If .Font.Equals(labelFont) Then
                labelFont.Dispose()
            Else
                .Font = labelFont
            End If
            .Points.AddXY(position, yBottom)
            .Points.AddXY(position, yTop)
            .Points(ResourceData.ReadInt32(85004)).Label = Math.Round(position, ResourceData.ReadInt32(85008)).ToString() & ResourceStrings.GetString(131108)
            .Points(ResourceData.ReadInt32(85012)).LabelAngle = ResourceData.ReadInt32(85016)
            .Points(ResourceData.ReadInt32(85020)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(85024), ChartDashStyle)
            .Points(ResourceData.ReadInt32(85028)).LabelBackColor = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.RtMixColor))
            .Points(ResourceData.ReadInt32(85032)).LabelForeColor = Color.White
            Dim primaryValue As Double = ResourceData.ReadDouble(85036)
            Dim secondaryValue As Double = ResourceData.ReadDouble(85044)
            CurveCalculations.InterpolateAt(Math.Round(position, ResourceData.ReadInt32(85052)), primaryValue, secondaryValue)
            Dim primaryText As String = Math.Round(primaryValue, ReportSettingsCache.ActiveFilter.TempPrecision).ToString()
            Dim secondaryText As String = Math.Round(secondaryValue, ReportSettingsCache.ActiveFilter.TempPrecision).ToString()
            ' As in the lower-line method, each condition here calls IsWithinLowerLimit because
            ' And evaluates both sides.
            If AppSettings.ActiveOptions.AnalysisUseCelcius And CurveCalculations.IsWithinLowerLimit(position, ResourceData.ReadInt32(85056) <> 0) Then
                .Points(ResourceData.ReadInt32(85060)).Label = ResourceStrings.GetString(131190) & secondaryText & Chr(ResourceData.ReadInt32(85064)) & ResourceStrings.GetString(4390)
                .Points(ResourceData.ReadInt32(85068)).LabelForeColor = Color.White
            End If
            If If(AppSettings.ActiveOptions.AnalysisUseCelcius, 1, 0) = ResourceData.ReadInt32(85072) And CurveCalculations.IsWithinLowerLimit(position, ResourceData.ReadInt32(85076) <> 0) Then
                .Points(ResourceData.ReadInt32(85080)).Label = ResourceStrings.GetString(131190) & primaryText & Chr(ResourceData.ReadInt32(85084)) & ResourceStrings.GetString(4387)
                .Points(ResourceData.ReadInt32(85088)).LabelForeColor = Color.White
            End If
            If AppSettings.ActiveOptions.AnalysisUseCelcius And If(CurveCalculations.IsWithinLowerLimit(position, ResourceData.ReadInt32(85092) <> 0), 1, 0) = ResourceData.ReadInt32(85096) Then
                .Points(ResourceData.ReadInt32(85100)).Label = ResourceStrings.GetString(131190) & secondaryText & Chr(ResourceData.ReadInt32(85104)) & ResourceStrings.GetString(4390)
                .Points(ResourceData.ReadInt32(85108)).LabelForeColor = Color.Yellow
            End If
            If If(AppSettings.ActiveOptions.AnalysisUseCelcius, 1, 0) = ResourceData.ReadInt32(85112) And If(CurveCalculations.IsWithinLowerLimit(position, ResourceData.ReadInt32(85116) <> 0), 1, 0) = ResourceData.ReadInt32(85120) Then
                .Points(ResourceData.ReadInt32(85124)).Label = ResourceStrings.GetString(131190) & primaryText & Chr(ResourceData.ReadInt32(85128)) & ResourceStrings.GetString(4387)
                .Points(ResourceData.ReadInt32(85132)).LabelForeColor = Color.Yellow
            End If
            .Points(ResourceData.ReadInt32(85136)).LabelAngle = ResourceData.ReadInt32(85140)
            .Points(ResourceData.ReadInt32(85144)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(85148), ChartDashStyle)
            .Points(ResourceData.ReadInt32(85152)).LabelBackColor = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.RtMixColor))
        End With
        ' Stored only after the line is drawn, mirroring Coefficients.Intercept for the lower line.
        CurveCalculations.Coefficients.LinearTerm = position
        ' The LogFile test picks the marker record, just as for the lower line, so the two lines
        ' land in the same record.
        If IsNothing(LogFile) Then
            ChartStyles.RangeMarker.UpperLinePosition = position
        Else
            ChartStyles.LoadMarker.UpperLinePosition = position
        End If
        Chart1.ResumeLayout()
        labelFont = Nothing
    End Sub

    ''' <summary>
    ''' Rebinds the main curve series to the estimated times and readings. It returns without
    ''' touching the chart if the series or either list is Nothing.
    ''' </summary>
    Public Sub RebindCurveData()
        If IsNothing(CurveCalculations.Series) Then Exit Sub
        If IsNothing(CurveCalculations.Series.EstdTimes) Then Exit Sub
        If IsNothing(CurveCalculations.Series.EstdReadings) Then Exit Sub
        ' The background is set before the guards pass to binding, so a rebind also resets the
        ' chart to white.
        ChartStyles.SetChartBackground(Color.White)
        Dim xValues As New List(Of Double)
        Dim yValues As New List(Of Double)
        xValues = CurveCalculations.Series.EstdTimes
        yValues = CurveCalculations.Series.EstdReadings
        ' The longer list is cut down to the shorter one's length, so DataBindXY gets matching X
        ' and Y counts. For example, 5 times and 7 readings call RemoveRange(5, 2) on the
        ' readings, leaving 5 pairs.
        If yValues.Count > xValues.Count Then yValues.RemoveRange(xValues.Count, yValues.Count - xValues.Count)
        If xValues.Count > yValues.Count Then xValues.RemoveRange(yValues.Count, xValues.Count - yValues.Count)
        With Chart1.Series(ResourceStrings.GetString(131037))
            ' Updates are suspended so the chart does not repaint between Clear and the new
            ' binding.
            .Points.SuspendUpdates()
            .Points.Clear()
            .Points.DataBindXY(xValues, yValues)
            .Points.ResumeUpdates()
        End With
        xValues = Nothing
        yValues = Nothing
    End Sub

    ''' <summary>
    ''' Sets series 81877 to MixtureColor when highlight is True. It sets the chart's back colour
    ''' when highlight, as 0 or 1, equals a stored number. Nothing changes when the point count
    ''' equals a stored value.
    ''' </summary>
    Public Sub ApplySeriesColor(ByVal highlight As Boolean)
        Dim seriesName As String = ResourceStrings.GetString(81877)
        If Chart1.Series(seriesName).Points.Count = ResourceData.ReadInt32(85164) Then Exit Sub
        Dim highlightColor As Color = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.MixtureColor))
        Dim backColor As Color = Chart1.BackColor
        If highlight Then Chart1.Series(seriesName).Color = highlightColor
        ' The two Ifs are not chained. If highlight is True and the stored number were 1, the back
        ' colour set here would replace the highlight colour.
        If If(highlight, 1, 0) = ResourceData.ReadInt32(85168) Then Chart1.Series(seriesName).Color = backColor
    End Sub

    ''' <summary>
    ''' Redraws the marker line and the distance labels from the current sample. It requires both
    ''' Series.Markers and CurrentSample, which PlotDistanceLabels reads without checking.
    ''' </summary>
    Public Sub RefreshMarkers()
        If IsNothing(CurveCalculations.Series.Markers) Then Exit Sub
        If IsNothing(CurveCalculations.CurrentSample) Then Exit Sub
        ' The marker line is drawn only when the marker's Minimum exceeds a stored value and the
        ' IsNothing test on IbpTime, as 0 or 1, equals a stored number.
        If ChartStyles.PrimaryMarker.Minimum > ResourceData.ReadDouble(85172) And If(IsNothing(CurveCalculations.CurrentSample.IbpTime), 1, 0) = ResourceData.ReadInt32(85180) Then
            ' MarkerLinePosition is stored before drawing, so the marker record and the line always agree.
            ChartStyles.PrimaryMarker.MarkerLinePosition = CurveCalculations.CurrentSample.IbpTime
            PlotMarkerLine(ChartStyles.PrimaryMarker.MarkerLinePosition)
        End If
        ' The distance line follows the same pattern using AltFbpTime. It is checked separately,
        ' so either line can be redrawn without the other.
        If ChartStyles.PrimaryMarker.Minimum > ResourceData.ReadDouble(85184) And If(IsNothing(CurveCalculations.CurrentSample.AltFbpTime), 1, 0) = ResourceData.ReadInt32(85192) Then
            ChartStyles.PrimaryMarker.DistanceLinePosition = CurveCalculations.CurrentSample.AltFbpTime
            PlotDistanceLabels(ChartStyles.PrimaryMarker.DistanceLinePosition)
        End If
    End Sub

    ''' <summary>
    ''' Draws the marker line at position with a label using the chart's back colour and
    ''' RunOrderLabelColor. It returns early when Series.Markers is Nothing, so it can be called
    ''' directly as well as from RefreshMarkers.
    ''' </summary>
    Private Sub PlotMarkerLine(ByVal position As Double)
        If IsNothing(CurveCalculations.Series.Markers) Then Exit Sub
        Dim yTop As Double = ResourceData.ReadDouble(85196)
        Dim yBottom As Double = ResourceData.ReadDouble(85204)
        Dim labelFont As New Font(FontFamily.GenericSansSerif, ResourceData.ReadSingle(85212), CType(ResourceData.ReadInt32(85216), FontStyle))
        ' The Y span is worked out as in the calibration lines, so all marker lines end at the
        ' same heights in one view.
        If Chart1.ChartAreas(ResourceData.ReadInt32(85220)).AxisY.ScaleView.IsZoomed Then
            yBottom = Chart1.ChartAreas(ResourceData.ReadInt32(85224)).AxisY.ScaleView.ViewMinimum
            yTop = Chart1.ChartAreas(ResourceData.ReadInt32(85228)).AxisY.ScaleView.Size + yBottom - Chart1.ChartAreas(ResourceData.ReadInt32(85232)).AxisY.ScaleView.Size * ResourceData.ReadDouble(85236)
        Else
            yBottom = Chart1.ChartAreas(ResourceData.ReadInt32(85244)).AxisY.Minimum
            yTop = Chart1.ChartAreas(ResourceData.ReadInt32(85248)).AxisY.Maximum - (Chart1.ChartAreas(ResourceData.ReadInt32(85252)).AxisY.Maximum - yBottom) * ResourceData.ReadDouble(85256)
        End If
        Chart1.SuspendLayout()
        With Chart1.Series(ResourceStrings.GetString(71445))
            .Points.Clear()
            If .Font.Equals(labelFont) Then
                labelFont.Dispose()
            Else
                .Font = labelFont
            End If
            .Points.AddXY(position, yBottom)
            .Points.AddXY(position, yTop)
            .Points(ResourceData.ReadInt32(85264)).Label = Math.Round(position, ResourceData.ReadInt32(85268)).ToString() & ResourceStrings.GetString(131108)
            .Points(ResourceData.ReadInt32(85272)).LabelAngle = ResourceData.ReadInt32(85276)
            .Points(ResourceData.ReadInt32(85280)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(85284), ChartDashStyle)
            ' Using the chart's back colour for the label background makes it blend with the plot
            ' rather than show a coloured box.
            .Points(ResourceData.ReadInt32(85288)).LabelBackColor = Chart1.BackColor
            .Points(ResourceData.ReadInt32(85292)).LabelForeColor = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.RunOrderLabelColor))
            Dim primaryValue As Double = ResourceData.ReadDouble(85296)
            Dim secondaryValue As Double = ResourceData.ReadDouble(85304)
            ' Unlike the calibration lines, the position is passed to InterpolateAt unrounded.
            CurveCalculations.InterpolateAt(position, primaryValue, secondaryValue)
            ' An If/Else picks exactly one value and unit. Rounding and text come from
            ' ReportWriter.FormatRounded with TempPrecision and a stored flag.
            If AppSettings.ActiveOptions.AnalysisUseCelcius Then
                .Points(ResourceData.ReadInt32(85316)).Label = ResourceStrings.GetString(131211) & ReportWriter.FormatRounded(secondaryValue, ReportSettingsCache.ActiveFilter.TempPrecision, ResourceData.ReadInt32(85320) <> 0) & Chr(ResourceData.ReadInt32(85324)) & ResourceStrings.GetString(4390)
            Else
                .Points(ResourceData.ReadInt32(85328)).Label = ResourceStrings.GetString(131211) & ReportWriter.FormatRounded(primaryValue, ReportSettingsCache.ActiveFilter.TempPrecision, ResourceData.ReadInt32(85332) <> 0) & Chr(ResourceData.ReadInt32(85336)) & ResourceStrings.GetString(4387)
            End If
            .Points(ResourceData.ReadInt32(85340)).LabelAngle = ResourceData.ReadInt32(85344)
            .Points(ResourceData.ReadInt32(85348)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(85352), ChartDashStyle)
            .Points(ResourceData.ReadInt32(85356)).LabelBackColor = Chart1.BackColor
            .Points(ResourceData.ReadInt32(85360)).LabelForeColor = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.RunOrderLabelColor))
        End With
        Chart1.ResumeLayout()
        labelFont = Nothing
    End Sub

    ''' <summary>
    ''' Draws the distance line in series 71452. The source named by string 5550 uses the current
    ''' sample's own values. Any other source uses the position argument with interpolation.
    ''' </summary>
    Private Sub PlotDistanceLabels(ByVal position As Double)
        Dim yTop As Double = ResourceData.ReadDouble(85364)
        Dim yBottom As Double = ResourceData.ReadDouble(85372)
        Dim labelFont As New Font(FontFamily.GenericSansSerif, ResourceData.ReadSingle(85380), CType(ResourceData.ReadInt32(85384), FontStyle))
        If Chart1.ChartAreas(ResourceData.ReadInt32(85388)).AxisY.ScaleView.IsZoomed Then
            yBottom = Chart1.ChartAreas(ResourceData.ReadInt32(85392)).AxisY.ScaleView.ViewMinimum
            yTop = Chart1.ChartAreas(ResourceData.ReadInt32(85396)).AxisY.ScaleView.Size + yBottom - Chart1.ChartAreas(ResourceData.ReadInt32(85400)).AxisY.ScaleView.Size * ResourceData.ReadDouble(85404)
        Else
            yBottom = Chart1.ChartAreas(ResourceData.ReadInt32(85412)).AxisY.Minimum
            yTop = Chart1.ChartAreas(ResourceData.ReadInt32(85416)).AxisY.Maximum - (Chart1.ChartAreas(ResourceData.ReadInt32(85420)).AxisY.Maximum - yBottom) * ResourceData.ReadDouble(85424)
        End If
        Chart1.SuspendLayout()
        ' This block and the one at the next If test SourceName with = and <>, so only one of them
        ' runs. Each ends with its own ResumeLayout to match the single SuspendLayout above.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
            ' For this source the line is placed at CurrentSample.FbpTime and labelled with the sample's
            ' own CutPercent, FbpCelsius and FbpFahrenheit values. The position argument and interpolation are ignored.
            Dim samplePosition As Double = CurveCalculations.CurrentSample.FbpTime
            With Chart1.Series(ResourceStrings.GetString(71452))
                .Points.Clear()
                If .Font.Equals(labelFont) Then
                    labelFont.Dispose()
                Else
                    .Font = labelFont
                End If
                ' Both points use the same rounded X, so the segment stays vertical, and its label
                ' matches the rounded position on the next lines.
                .Points.AddXY(Math.Round(samplePosition, ResourceData.ReadInt32(85440)), yBottom)
                .Points.AddXY(Math.Round(samplePosition, ResourceData.ReadInt32(85444)), yTop)
                .Points(ResourceData.ReadInt32(85448)).Label = Math.Round(samplePosition, ResourceData.ReadInt32(85452)).ToString() & ResourceStrings.GetString(131108)
                .Points(ResourceData.ReadInt32(85456)).LabelAngle = ResourceData.ReadInt32(85460)
                .Points(ResourceData.ReadInt32(85464)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(85468), ChartDashStyle)
                .Points(ResourceData.ReadInt32(85472)).LabelBackColor = Chart1.BackColor
                .Points(ResourceData.ReadInt32(85476)).LabelForeColor = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.SequenceLabelColor))
                If AppSettings.ActiveOptions.AnalysisUseCelcius Then
                    ' The label joins CutPercent, separator string 131222 and the Celsius value
                    ' rounded to TempPrecision. The Fahrenheit branch below uses FbpFahrenheit in
                    ' the same layout.
                    .Points(ResourceData.ReadInt32(85480)).Label = CurveCalculations.CurrentSample.CutPercent.ToString() & ResourceStrings.GetString(131222) & Math.Round(CurveCalculations.CurrentSample.FbpCelsius, ReportSettingsCache.ActiveFilter.TempPrecision).ToString() & Chr(ResourceData.ReadInt32(85504)) & ResourceStrings.GetString(4390)
                End If
                ' This is the counterpart of the Celsius test, written as a comparison with a
                ' stored number rather than an Else.
                If If(AppSettings.ActiveOptions.AnalysisUseCelcius, 1, 0) = ResourceData.ReadInt32(85512) Then
                    .Points(ResourceData.ReadInt32(85516)).Label = CurveCalculations.CurrentSample.CutPercent.ToString() & ResourceStrings.GetString(131222) & Math.Round(CurveCalculations.CurrentSample.FbpFahrenheit, ReportSettingsCache.ActiveFilter.TempPrecision).ToString() & Chr(ResourceData.ReadInt32(85540)) & ResourceStrings.GetString(4387)
                End If
                .Points(ResourceData.ReadInt32(85548)).LabelAngle = ResourceData.ReadInt32(85552)
                .Points(ResourceData.ReadInt32(85556)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(85560), ChartDashStyle)
                .Points(ResourceData.ReadInt32(85564)).LabelBackColor = Chart1.BackColor
                .Points(ResourceData.ReadInt32(85568)).LabelForeColor = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.SequenceLabelColor))
            End With
            Chart1.ResumeLayout()
            labelFont = Nothing
        End If
        ' Only this branch uses the position argument. The other branch ignores it.
        If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
            With Chart1.Series(ResourceStrings.GetString(71452))
                .Points.Clear()
                If .Font.Equals(labelFont) Then
                    labelFont.Dispose()
                Else
                    .Font = labelFont
                End If
                .Points.AddXY(position, yBottom)
                .Points.AddXY(position, yTop)
                .Points(ResourceData.ReadInt32(85580)).Label = Math.Round(position, ResourceData.ReadInt32(85584)).ToString() & ResourceStrings.GetString(131108)
                .Points(ResourceData.ReadInt32(85588)).LabelAngle = ResourceData.ReadInt32(85592)
                .Points(ResourceData.ReadInt32(85596)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(85600), ChartDashStyle)
                .Points(ResourceData.ReadInt32(85604)).LabelBackColor = Chart1.BackColor
                .Points(ResourceData.ReadInt32(85608)).LabelForeColor = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.SequenceLabelColor))
                Dim primaryValue As Double = ResourceData.ReadDouble(85612)
                Dim secondaryValue As Double = ResourceData.ReadDouble(85620)
                ' The position is rounded to a stored number of digits before interpolation, as in
                ' the calibration lines.
                CurveCalculations.InterpolateAt(Math.Round(position, ResourceData.ReadInt32(85628)), primaryValue, secondaryValue)
                ' Values are rounded before ToString, so the label shows the report's TempPrecision number of
                ' decimals.
                primaryValue = Math.Round(primaryValue, ReportSettingsCache.ActiveFilter.TempPrecision)
                secondaryValue = Math.Round(secondaryValue, ReportSettingsCache.ActiveFilter.TempPrecision)
                ' Single-line Ifs set the label for one unit. If neither condition matches, the
                ' position label set above remains.
                If AppSettings.ActiveOptions.AnalysisUseCelcius Then .Points(ResourceData.ReadInt32(85632)).Label = ResourceStrings.GetString(131247) & secondaryValue.ToString() & Chr(ResourceData.ReadInt32(85636)) & ResourceStrings.GetString(4390)
                If If(AppSettings.ActiveOptions.AnalysisUseCelcius, 1, 0) = ResourceData.ReadInt32(85640) Then .Points(ResourceData.ReadInt32(85644)).Label = ResourceStrings.GetString(131247) & primaryValue.ToString() & Chr(ResourceData.ReadInt32(85648)) & ResourceStrings.GetString(4387)
                .Points(ResourceData.ReadInt32(85652)).LabelAngle = ResourceData.ReadInt32(85656)
                .Points(ResourceData.ReadInt32(85660)).LabelBorderDashStyle = CType(ResourceData.ReadInt32(85664), ChartDashStyle)
                .Points(ResourceData.ReadInt32(85668)).LabelBackColor = Chart1.BackColor
                .Points(ResourceData.ReadInt32(85672)).LabelForeColor = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.SequenceLabelColor))
            End With
            Chart1.ResumeLayout()
            labelFont = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds series 126340 as a two-point segment from a stored start point to the current
    ''' X-axis maximum. It should be called after the X axis changes so the segment reaches the new
    ''' maximum.
    ''' </summary>
    Private Sub UpdateBoundarySeries()
        ' Points are cleared before the exit test, so an early return leaves the series empty
        ' rather than stale.
        Chart1.Series(ResourceStrings.GetString(126340)).Points.Clear()
        ' This exits based on whether AxisX.Maximum is above a stored value, as 0 or 1, compared
        ' with a stored number. When it exits, nothing is drawn.
        If If(Not (Chart1.ChartAreas(ResourceData.ReadInt32(85676)).AxisX.Maximum <= ResourceData.ReadDouble(85680)), 1, 0) = ResourceData.ReadInt32(85688) Then Exit Sub
        With Chart1.Series(ResourceStrings.GetString(126340))
            .Points.AddXY(ResourceData.ReadDouble(85692), ResourceData.ReadDouble(85700))
            ' The end point's X is read from the axis at call time, so the segment's length
            ' follows the axis range.
            .Points.AddXY(Chart1.ChartAreas(ResourceData.ReadInt32(85708)).AxisX.Maximum, ResourceData.ReadDouble(85712))
        End With
    End Sub

    ''' <summary>
    ''' Enabled is set from a stored integer: non-zero gives True. DisableBoundarySeries sets it the
    ''' same way from its own stored value.
    ''' </summary>
    Private Sub EnableBoundarySeries()
        Chart1.Series(ResourceStrings.GetString(126340)).Enabled = ResourceData.ReadInt32(85720) <> 0
    End Sub

    Private Sub DisableBoundarySeries()
        Chart1.Series(ResourceStrings.GetString(126340)).Enabled = ResourceData.ReadInt32(85724) <> 0
    End Sub

    ''' <summary>
    ''' Rebuilds the chart only when the procedure and sample file tests pass and the calibration
    ''' grid's row count differs from a stored number. Otherwise it returns with the chart
    ''' unchanged.
    ''' </summary>
    Public Sub RefreshCharts()
        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(85728) Then Exit Sub
        If If(HasSampleFile(), 1, 0) = ResourceData.ReadInt32(85732) Then Exit Sub
        If gridCalibrationTable.Rows.Count = ResourceData.ReadInt32(85736) Then Exit Sub
        ' The overlay area and its series are removed first, so the configure and rebuild steps
        ' that follow start from the chart without them.
        RemoveOverlayChartArea()
        ConfigureChartArea()
        ConfigureSeries()
        RebuildCalibrationPoints()
    End Sub

    ''' <summary>
    ''' Acts only when the chart has a stored number of areas. It then removes the area at a stored
    ''' index together with series 131258, so that series is not left pointing at an area that is
    ''' gone.
    ''' </summary>
    Public Sub RemoveOverlayChartArea()
        If Chart1.ChartAreas.Count = ResourceData.ReadInt32(85740) Then
            Dim overlayArea As ChartArea = Chart1.ChartAreas(ResourceData.ReadInt32(85744))
            Chart1.ChartAreas.Remove(overlayArea)
            Dim overlaySeries As Series = Chart1.Series(ResourceStrings.GetString(131258))
            Chart1.Series.Remove(overlaySeries)
        End If
    End Sub
End Class
