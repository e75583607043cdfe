' Keeps the calibration chart's point labels and its selection rectangle in step with the
' calibration points held by CalibrationCalculator. UpdatePointLabels clears and rewrites labels
' on the series for the current plot mode. A point is selected by mouse click, keyboard key or
' grid row. Each path sets CalibrationCalculator.SelectedPeak first, then calls
' DrawSelectionAnnotation to rebuild ChartStyles.ChartNote, then ShowSelectionAnnotation to put it
' on Chart1. Mode-dependent code subtracts a stored integer from the mode and uses cases 1, 0 and
' 3 to pick ActivePoints, BackupPoints or ChannelThreePeaks with the matching Primary, Secondary
' or Tertiary style block.
Imports System.Globalization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ComponentModel

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

    ''' <summary>
    ''' Walks the calibration points of the chosen mode in array order and maps each point's Scale
    ''' to chart point indices by multiplying by the style's SampleRate and a stored factor. It
    ''' clears old labels in a window around that index, then writes a new label at the centre
    ''' index. When ScanType matches none of the three cases, nothing changes.
    ''' </summary>
    Private Sub UpdatePointLabels(ByVal ScanType As PlotMode)
        ' These starting values are overwritten for each point inside the loops, except dblXYSum,
        ' whose stored starting value is the lower limit for the first point's clearing window.
        Dim SOMThreshold As Double = ResourceData.ReadDouble(99176)
        Dim PeakThreshold As Double = ResourceData.ReadDouble(99192)
        Dim dblp As Double = ResourceData.ReadDouble(99184)
        Dim strID As String = Nothing
        Dim bolIDd As Boolean = ResourceData.ReadInt32(99216) <> 0
        Dim bolSN As Boolean = ResourceData.ReadInt32(99220) <> 0
        Dim bolUnder As Boolean = ResourceData.ReadInt32(99224) <> 0
        Dim dblLowestPeak As Double = ResourceData.ReadDouble(99244)
        Dim dblPeakValueRange As Double = ResourceData.ReadDouble(99200)
        Dim sPoint As String
        Dim InputComponentPoint As DataPoint = Nothing
        Dim dblThresholdPeakArea As Double = ResourceData.ReadDouble(99236)

        Dim DC As Integer
        Dim dblPeakArea As Double = ResourceData.ReadDouble(99208)

        Dim BC As Font

        Dim FC As Long
        Dim LC As Long
        Dim RC As Long
        Dim PC As Long

        Dim arrPeaks() As CalibrationCalculator.CalibrationPoint
        ' dblXYSum carries the upper edge of the previous point's window into the next iteration,
        ' so clearing windows of neighbouring points do not restart below where the last one
        ' ended.
        Dim dblXYSum As Double = ResourceData.ReadDouble(99228)

        ' One font is built per call and shared by every label written in this call; its size
        ' comes from the display settings and its style from a stored integer.
        BC = New Font(FontFamily.GenericSansSerif, CSng(ColorSettings.DisplayInfo.FontSize), CType(ResourceData.ReadInt32(99252), FontStyle))

        ' Cases 1, 0 and 3 repeat the same steps on different arrays, series and style blocks; a
        ' change to one case usually needs the same change in the other two.
        Select Case CInt(ScanType) - ResourceData.ReadInt32(99256)

            Case 1
                Dim sPeakLabel As String
                ' The method stops before any label is touched when this mode has no point array.
                If IsNothing(CalibrationCalculator.ActivePoints) Then Exit Sub

                sPeakLabel = ResourceStrings.GetString(18098)
                dblLowestPeak = ChartStyles.PrimaryColors.SampleRate
                ReDim arrPeaks(CalibrationCalculator.ActivePoints.GetUpperBound(ResourceData.ReadInt32(99260)) + ResourceData.ReadInt32(99264) - 1)
                ' Array assignment makes arrPeaks refer to the calculator's array; the loop below
                ' only reads from it.
                arrPeaks = CalibrationCalculator.ActivePoints
                dblThresholdPeakArea = ChartStyles.PrimaryColors.AreaReject

                ' The method exits here depending on how SampleRate compares with a stored value,
                ' so the index arithmetic below never runs for such a rate.
                If If(Not (dblLowestPeak <= ResourceData.ReadDouble(99268)), 1, 0) = ResourceData.ReadInt32(99276) Then Exit Sub

                For DC = ResourceData.ReadInt32(99284) To arrPeaks.GetUpperBound(ResourceData.ReadInt32(99280)) Step ResourceData.ReadInt32(99400)
                    SOMThreshold = arrPeaks(DC).Scale
                    dblp = arrPeaks(DC).RetentionTime
                    ' The window spans Scale minus and plus stored fractions of itself; with Scale
                    ' 10 and a fraction f, the span is 10 - 10f to 10 + 10f, and both ends are
                    ' later scaled to point indices.
                    PeakThreshold = arrPeaks(DC).Scale - arrPeaks(DC).Scale * ResourceData.ReadDouble(99288)
                    dblPeakValueRange = arrPeaks(DC).Scale + arrPeaks(DC).Scale * ResourceData.ReadDouble(99296)
                    strID = arrPeaks(DC).Name
                    dblPeakArea = arrPeaks(DC).Area
                    bolIDd = arrPeaks(DC).IsFixed
                    ' FC is the index of the chart point that gets the label. CLng rounds half to
                    ' even, so a product of 12.5 gives 12 and 13.5 gives 14.
                    FC = CLng(dblLowestPeak * SOMThreshold * ResourceData.ReadDouble(99304))
                    ' When the previous window reached above this point's lower edge, clearing
                    ' starts at the previous upper edge, so the overlap between the two windows is
                    ' not cleared again.
                    If (PeakThreshold < dblXYSum) Then
                        LC = CLng(dblLowestPeak * dblXYSum * ResourceData.ReadDouble(99312))

                    Else
                        LC = CLng(dblLowestPeak * PeakThreshold * ResourceData.ReadDouble(99320))
                    End If
                    RC = CLng(dblLowestPeak * dblPeakValueRange * ResourceData.ReadDouble(99328))

                    ' Clears labels on every series point from LC to RC. The bound test runs
                    ' before Points.Item, so indexing stops at the series' point count.
                    For PC = LC To RC Step ResourceData.ReadInt32(99344)
                        If If(PC < Chart1.Series(sPeakLabel).Points.Count, 1, 0) = ResourceData.ReadInt32(99336) Then Exit For

                        InputComponentPoint = Chart1.Series(sPeakLabel).Points.Item(CInt(PC))


                        ' A point's label is set to Nothing only when its null test, as 1 or 0,
                        ' equals a stored integer.
                        If If(IsNothing(InputComponentPoint.Label), 1, 0) = ResourceData.ReadInt32(99340) Then
                            InputComponentPoint.Label = Nothing
                        End If
                    Next
                    sPoint = Nothing

                    ' InputComponentPoint holds the last point the loop reached, or a point from
                    ' an earlier iteration when this window's loop did not run, and that point's
                    ' label is cleared as well.
                    If Not IsNothing(InputComponentPoint) Then InputComponentPoint.Label = Nothing

                    ' Fixed points get a label of a prefix, the retention time formatted with
                    ' stored digit and TriState settings, a separator and the point name.
                    If bolIDd = True Then
                        sPoint = ResourceStrings.GetString(112263) & FormatNumber(dblp, ResourceData.ReadInt32(99348), CType(ResourceData.ReadInt32(99352), TriState), CType(ResourceData.ReadInt32(99356), TriState), CType(ResourceData.ReadInt32(99360), TriState)) & ResourceStrings.GetString(130520) & strID
                    End If
                    ' This test runs after the one above and replaces its text when it holds. Both
                    ' areas are rounded to the same stored digit count before comparison, so
                    ' differences smaller than that precision do not count.
                    If If(bolIDd, 1, 0) = ResourceData.ReadInt32(99364) And Math.Round(dblPeakArea, ResourceData.ReadInt32(99368)) > Math.Round(dblThresholdPeakArea, ResourceData.ReadInt32(99372)) Then
                        sPoint = ResourceStrings.GetString(112263) & FormatNumber(dblp, ResourceData.ReadInt32(99376), CType(ResourceData.ReadInt32(99380), TriState), CType(ResourceData.ReadInt32(99384), TriState), CType(ResourceData.ReadInt32(99388), TriState))
                    End If
                    ' A label is written only when FC lies inside the series, and the label takes
                    ' the series colour and a stored angle.
                    If If(IsNothing(sPoint), 1, 0) = ResourceData.ReadInt32(99392) AndAlso FC < Chart1.Series(sPeakLabel).Points.Count Then
                        InputComponentPoint = Chart1.Series(sPeakLabel).Points.Item(CInt(FC))
                        InputComponentPoint.Font = BC
                        InputComponentPoint.LabelForeColor = Chart1.Series(sPeakLabel).Color
                        InputComponentPoint.LabelAngle = ResourceData.ReadInt32(99396)
                        InputComponentPoint.Label = sPoint
                    End If

                    ' The upper edge is saved for the next point's LC choice.
                    dblXYSum = dblPeakValueRange
                Next

            ' Mode 0 also reads IsEnabled and IsValid, and these flags decide which of three label
            ' texts wins.
            Case 0

                ' This case checks for a missing array before declaring its label variable. Like
                ' the other cases, it stops when there are no points.
                If IsNothing(CalibrationCalculator.BackupPoints) Then Exit Sub
                Dim sPeakLabel As String

                sPeakLabel = ResourceStrings.GetString(18125)
                dblLowestPeak = ChartStyles.SecondaryColors.SampleRate
                ReDim arrPeaks(CalibrationCalculator.BackupPoints.GetUpperBound(ResourceData.ReadInt32(99404)) + ResourceData.ReadInt32(99408) - 1)
                arrPeaks = CalibrationCalculator.BackupPoints


                dblThresholdPeakArea = ChartStyles.SecondaryColors.AreaReject
                If If(Not (dblLowestPeak <= ResourceData.ReadDouble(99412)), 1, 0) = ResourceData.ReadInt32(99420) Then Exit Sub

                For DC = ResourceData.ReadInt32(99428) To arrPeaks.GetUpperBound(ResourceData.ReadInt32(99424)) Step ResourceData.ReadInt32(99560)
                    SOMThreshold = arrPeaks(DC).Scale
                    dblp = arrPeaks(DC).RetentionTime

                    ' Same window rule as case 1, but with its own stored fractions, so the three
                    ' modes can size windows differently.
                    PeakThreshold = arrPeaks(DC).Scale - arrPeaks(DC).Scale * ResourceData.ReadDouble(99432)
                    dblPeakValueRange = arrPeaks(DC).Scale + arrPeaks(DC).Scale * ResourceData.ReadDouble(99440)
                    strID = arrPeaks(DC).Name
                    dblPeakArea = arrPeaks(DC).Area
                    bolIDd = arrPeaks(DC).IsFixed
                    bolSN = arrPeaks(DC).IsEnabled


                    bolUnder = arrPeaks(DC).IsValid

                    FC = CLng(dblLowestPeak * SOMThreshold * ResourceData.ReadDouble(99448))
                    If (PeakThreshold < dblXYSum) Then
                        LC = CLng(dblLowestPeak * dblXYSum * ResourceData.ReadDouble(99456))

                    Else
                        LC = CLng(dblLowestPeak * PeakThreshold * ResourceData.ReadDouble(99464))
                    End If
                    RC = CLng(dblLowestPeak * dblPeakValueRange * ResourceData.ReadDouble(99472))

                    ' Same clearing pass as case 1 over this mode's series; the bound test again
                    ' comes before Points.Item.
                    For PC = LC To RC Step ResourceData.ReadInt32(99488)
                        If If(PC < Chart1.Series(sPeakLabel).Points.Count, 1, 0) = ResourceData.ReadInt32(99480) Then Exit For

                        InputComponentPoint = Chart1.Series(sPeakLabel).Points.Item(CInt(PC))


                        If If(IsNothing(InputComponentPoint.Label), 1, 0) = ResourceData.ReadInt32(99484) Then
                            InputComponentPoint.Label = Nothing
                        End If

                    Next
                    sPoint = Nothing

                    If Not IsNothing(InputComponentPoint) Then InputComponentPoint.Label = Nothing

                    If bolIDd = True And bolSN = True Then
                        sPoint = ResourceStrings.GetString(112263) & FormatNumber(dblp, ResourceData.ReadInt32(99492), CType(ResourceData.ReadInt32(99496), TriState), CType(ResourceData.ReadInt32(99500), TriState), CType(ResourceData.ReadInt32(99504), TriState)) & ResourceStrings.GetString(130520) & strID
                    End If
                    If bolIDd = True And bolUnder = True Then
                        sPoint = ResourceStrings.GetString(150701) & FormatNumber(dblp, ResourceData.ReadInt32(99508), CType(ResourceData.ReadInt32(99512), TriState), CType(ResourceData.ReadInt32(99516), TriState), CType(ResourceData.ReadInt32(99520), TriState)) & ResourceStrings.GetString(130520) & strID
                    End If


                    ' The area text needs IsEnabled as well as the fixed-flag test and the rounded
                    ' area comparison against this mode's AreaReject.
                    If If(bolIDd, 1, 0) = ResourceData.ReadInt32(99524) And bolSN And Math.Round(dblPeakArea, ResourceData.ReadInt32(99528)) > Math.Round(dblThresholdPeakArea, ResourceData.ReadInt32(99532)) Then
                        sPoint = ResourceStrings.GetString(112263) & FormatNumber(dblp, ResourceData.ReadInt32(99536), CType(ResourceData.ReadInt32(99540), TriState), CType(ResourceData.ReadInt32(99544), TriState), CType(ResourceData.ReadInt32(99548), TriState))
                    End If

                    If If(IsNothing(sPoint), 1, 0) = ResourceData.ReadInt32(99552) AndAlso FC < Chart1.Series(sPeakLabel).Points.Count Then
                        InputComponentPoint = Chart1.Series(sPeakLabel).Points.Item(CInt(FC))
                        InputComponentPoint.Font = BC
                        InputComponentPoint.LabelForeColor = Chart1.Series(sPeakLabel).Color
                        InputComponentPoint.LabelAngle = ResourceData.ReadInt32(99556)
                        InputComponentPoint.Label = sPoint
                    End If

                    dblXYSum = dblPeakValueRange
                Next

            ' Mode 3 uses only IsValid alongside IsFixed; IsEnabled is not read here.
            Case 3
                If IsNothing(CalibrationCalculator.ChannelThreePeaks) Then Exit Sub

                Dim sPeakLabel As String

                sPeakLabel = ResourceStrings.GetString(129259)
                dblLowestPeak = ChartStyles.TertiaryColors.SampleRate
                ReDim arrPeaks(CalibrationCalculator.ChannelThreePeaks.GetUpperBound(ResourceData.ReadInt32(99564)) + ResourceData.ReadInt32(99568) - 1)
                arrPeaks = CalibrationCalculator.ChannelThreePeaks

                dblThresholdPeakArea = ChartStyles.TertiaryColors.AreaReject
                If If(Not (dblLowestPeak <= ResourceData.ReadDouble(99572)), 1, 0) = ResourceData.ReadInt32(99580) Then Exit Sub

                For DC = ResourceData.ReadInt32(99588) To arrPeaks.GetUpperBound(ResourceData.ReadInt32(99584)) Step ResourceData.ReadInt32(99704)
                    SOMThreshold = arrPeaks(DC).Scale
                    dblp = arrPeaks(DC).RetentionTime

                    PeakThreshold = arrPeaks(DC).Scale - arrPeaks(DC).Scale * ResourceData.ReadDouble(99592)
                    dblPeakValueRange = arrPeaks(DC).Scale + arrPeaks(DC).Scale * ResourceData.ReadDouble(99600)
                    strID = arrPeaks(DC).Name
                    dblPeakArea = arrPeaks(DC).Area
                    bolIDd = arrPeaks(DC).IsFixed
                    bolUnder = arrPeaks(DC).IsValid


                    FC = CLng(dblLowestPeak * SOMThreshold * ResourceData.ReadDouble(99608))
                    If (PeakThreshold < dblXYSum) Then
                        LC = CLng(dblLowestPeak * dblXYSum * ResourceData.ReadDouble(99616))

                    Else
                        LC = CLng(dblLowestPeak * PeakThreshold * ResourceData.ReadDouble(99624))
                    End If
                    RC = CLng(dblLowestPeak * dblPeakValueRange * ResourceData.ReadDouble(99632))

                    For PC = LC To RC Step ResourceData.ReadInt32(99648)
                        If If(PC < Chart1.Series(sPeakLabel).Points.Count, 1, 0) = ResourceData.ReadInt32(99640) Then Exit For

                        InputComponentPoint = Chart1.Series(sPeakLabel).Points.Item(CInt(PC))


                        If If(IsNothing(InputComponentPoint.Label), 1, 0) = ResourceData.ReadInt32(99644) Then
                            InputComponentPoint.Label = Nothing
                        End If

                    Next
                    sPoint = Nothing

                    If Not IsNothing(InputComponentPoint) Then InputComponentPoint.Label = Nothing


                    ' A fixed, valid point gets the second prefix with its name. The area rule
                    ' below can replace it with a time-only label using the first prefix.
                    If bolIDd = True And bolUnder = True Then
                        sPoint = ResourceStrings.GetString(150701) & FormatNumber(dblp, ResourceData.ReadInt32(99652), CType(ResourceData.ReadInt32(99656), TriState), CType(ResourceData.ReadInt32(99660), TriState), CType(ResourceData.ReadInt32(99664), TriState)) & ResourceStrings.GetString(130520) & strID
                    End If

                    If If(bolIDd, 1, 0) = ResourceData.ReadInt32(99668) And bolUnder And Math.Round(dblPeakArea, ResourceData.ReadInt32(99672)) > Math.Round(dblThresholdPeakArea, ResourceData.ReadInt32(99676)) Then
                        sPoint = ResourceStrings.GetString(112263) & FormatNumber(dblp, ResourceData.ReadInt32(99680), CType(ResourceData.ReadInt32(99684), TriState), CType(ResourceData.ReadInt32(99688), TriState), CType(ResourceData.ReadInt32(99692), TriState))
                    End If
                    If If(IsNothing(sPoint), 1, 0) = ResourceData.ReadInt32(99696) AndAlso FC < Chart1.Series(sPeakLabel).Points.Count Then
                        InputComponentPoint = Chart1.Series(sPeakLabel).Points.Item(CInt(FC))
                        InputComponentPoint.Font = BC
                        InputComponentPoint.LabelForeColor = Chart1.Series(sPeakLabel).Color
                        InputComponentPoint.LabelAngle = ResourceData.ReadInt32(99700)
                        InputComponentPoint.Label = sPoint
                    End If

                    ' The upper edge is kept so the next point's clearing starts no lower than
                    ' this window's end.
                    dblXYSum = dblPeakValueRange
                Next

        End Select
    End Sub

    ''' <summary>
    ''' Turns a chart click into a selection when CurrentMode equals one of three stored values;
    ''' clicks in other modes do nothing.
    ''' </summary>
    Private Sub OnChartMouseDown(ByVal e As MouseEventArgs)

        If CInt(CurrentMode) = ResourceData.ReadInt32(99708) Or CInt(CurrentMode) = ResourceData.ReadInt32(99712) Or CInt(CurrentMode) = ResourceData.ReadInt32(99716) Then
            Dim DC As Double
            ' Converts the mouse pixel X into a value on the X axis of the chart area picked by a
            ' stored index, and that value is used to look up the point.
            DC = Chart1.ChartAreas(ResourceData.ReadInt32(99720)).AxisX.PixelPositionToValue(e.X)

            Dim clickedPeak As CalibrationCalculator.CalibrationPoint
            clickedPeak = New CalibrationCalculator.CalibrationPoint
            Dim outsidePeaks As Boolean = ResourceData.ReadInt32(99724) <> 0
            ' outsidePeaks is passed to FindBandAt and tested afterwards to decide whether the
            ' click hit a point; the returned point replaces the empty one made just above.
            clickedPeak = CalibrationCalculator.FindBandAt(DC, outsidePeaks)

            ' On a miss, the rectangle is removed, the stored annotation is dropped and
            ' SelectedPeak becomes an empty point, so RedrawSelection then has nothing to redraw.
            If If(outsidePeaks, 1, 0) = ResourceData.ReadInt32(99728) Then
                ' clicked outside the peaks list

                RemoveSelectionAnnotation()

                ChartStyles.ChartNote = Nothing
                CalibrationCalculator.SelectedPeak = New CalibrationCalculator.CalibrationPoint
                Exit Sub
            End If


            ' SelectedPeak must be set before DrawSelectionAnnotation, which reads it for
            ' position, width and height.
            CalibrationCalculator.SelectedPeak = clickedPeak


            DrawSelectionAnnotation(Chart1.ChartAreas(ResourceData.ReadInt32(99732)))
            ShowSelectionAnnotation()

            ' The grid row is selected by name only for fixed points.
            If CalibrationCalculator.SelectedPeak.IsFixed = True Then CalibrationCalculator.SelectRowByName(CalibrationCalculator.SelectedPeak.Name)
        End If
    End Sub


    Private Sub OnChartAreaPaint(ByVal e As ChartArea)
    End Sub
    ''' <summary>
    ''' Rebuilds ChartStyles.ChartNote as a rectangle around SelectedPeak on the given chart area.
    ''' It exits without building one when the retention time equals a stored value or, in a zoomed
    ''' view, lies outside the visible X range. In those cases any previous ChartNote is left as it
    ''' was.
    ''' </summary>
    Private Sub DrawSelectionAnnotation(ByVal e As ChartArea)
        If IsNothing(CalibrationCalculator.SelectedPeak.RetentionTime) Or CalibrationCalculator.SelectedPeak.RetentionTime = ResourceData.ReadDouble(99736) Then Exit Sub
        Dim dblMinX As Double = ResourceData.ReadDouble(99744)
        Dim dblMaxX As Double = ResourceData.ReadDouble(99752)

        ' The settings file is opened with the form's ActiveTitle, and its height mode decides
        ' whether the rectangle reaches the top of the Y view or the selected point's Offset.
        Dim settingsIni As New IniFile(Me.ActiveTitle)

        Dim heightMode As Byte
        heightMode = ColorSettings.HeightMode(settingsIni)
        Dim dblAnchorY As Double = ResourceData.ReadDouble(99760)
        If heightMode = ResourceData.ReadInt32(99768) Then
            dblAnchorY = Chart1.ChartAreas(ResourceData.ReadInt32(99772)).AxisY.ScaleView.ViewMaximum
        Else
            dblAnchorY = CalibrationCalculator.SelectedPeak.Offset
        End If

        ' Visible X range is Position to Position + Size; with Position 4 and Size 2, a retention
        ' time of 6.5 ends the method.
        If Chart1.ChartAreas(ResourceData.ReadInt32(99776)).AxisX.ScaleView.IsZoomed Then
            dblMinX = Chart1.ChartAreas(ResourceData.ReadInt32(99780)).AxisX.ScaleView.Position
            dblMaxX = Chart1.ChartAreas(ResourceData.ReadInt32(99784)).AxisX.ScaleView.Position + Chart1.ChartAreas(ResourceData.ReadInt32(99788)).AxisX.ScaleView.Size
            If CalibrationCalculator.SelectedPeak.RetentionTime < dblMinX Or CalibrationCalculator.SelectedPeak.RetentionTime > dblMaxX Then
                Exit Sub
            End If
        End If

        ' The new annotation only replaces the reference. ShowSelectionAnnotation clears Chart1's
        ' annotations before adding it, so the old rectangle is not left on the chart.
        ChartStyles.ChartNote = Nothing
        ChartStyles.ChartNote = New RectangleAnnotation

        ' The annotation takes the first stored name when that string is longer than a stored
        ' length, otherwise a second stored name. RemoveSelectionAnnotation only matches the first
        ' name.
        If ResourceStrings.GetString(131075).Length > ResourceData.ReadInt32(99792) Then
            ChartStyles.ChartNote.Name = ResourceStrings.GetString(131075)
        Else
            ChartStyles.ChartNote.Name = ResourceStrings.GetString(52716)
        End If


        Dim dblAnnotationX0 As Double
        Dim dblAnnotationX1 As Double

        ' Left and right edges come from the point's own span and its neighbours, so the rectangle
        ' does not run into the next point's range.
        dblAnnotationX0 = ComputeLeftBound(CalibrationCalculator.SelectedPeak)
        dblAnnotationX1 = ComputeRightBound(CalibrationCalculator.SelectedPeak)

        With ChartStyles.ChartNote
            .IsSizeAlwaysRelative = ResourceData.ReadInt32(99796) <> 0

            .LineWidth = ResourceData.ReadInt32(99800)
            ' The fill uses a stored alpha over the highlight colour, which is converted from a
            ' Win32 colour value; the border is red.
            .BackColor = Color.FromArgb(ResourceData.ReadInt32(99804), ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.HighlightColor)))
            .LineColor = Color.Red
            .X = ResourceData.ReadDouble(99808)

            .AxisX = e.AxisX


            ' Three width rules follow. A rectangle fully inside the view keeps its edges. An edge
            ' past the view minimum or maximum is moved to that limit before the width is
            ' recomputed. When both edges overflow, the last rule uses the already clipped left
            ' edge. Each width is the edge difference divided by a stored divisor, and the anchor
            ' stays at the retention time.
            If dblAnnotationX0 > Chart1.ChartAreas(ResourceData.ReadInt32(99816)).AxisX.ScaleView.ViewMinimum And dblAnnotationX1 < Chart1.ChartAreas(ResourceData.ReadInt32(99820)).AxisX.ScaleView.ViewMaximum Then
                .Width = (dblAnnotationX1 - dblAnnotationX0) / ResourceData.ReadDouble(99824)

                .AnchorX = CalibrationCalculator.SelectedPeak.RetentionTime
            End If
            If dblAnnotationX0 < Chart1.ChartAreas(ResourceData.ReadInt32(99832)).AxisX.ScaleView.ViewMinimum Then
                dblAnnotationX0 = Chart1.ChartAreas(ResourceData.ReadInt32(99836)).AxisX.ScaleView.ViewMinimum
                .Width = (dblAnnotationX1 - dblAnnotationX0) / ResourceData.ReadDouble(99840)
                .AnchorX = CalibrationCalculator.SelectedPeak.RetentionTime

            End If

            If dblAnnotationX1 > Chart1.ChartAreas(ResourceData.ReadInt32(99848)).AxisX.ScaleView.ViewMaximum Then
                dblAnnotationX1 = Chart1.ChartAreas(ResourceData.ReadInt32(99852)).AxisX.ScaleView.ViewMaximum
                .Width = (dblAnnotationX1 - dblAnnotationX0) / ResourceData.ReadDouble(99856)
                .AnchorX = CalibrationCalculator.SelectedPeak.RetentionTime

            End If

            .Y = ResourceData.ReadDouble(99864)

            .AxisY = e.AxisY
            ' When the Y view is not zoomed, the result of the zoom test is matched against a
            ' stored integer. The rectangle is then anchored at the height chosen above and is as
            ' tall as that anchor.
            If If(Chart1.ChartAreas(ResourceData.ReadInt32(99872)).AxisY.ScaleView.IsZoomed, 1, 0) = ResourceData.ReadInt32(99876) Then
                .AnchorY = dblAnchorY
                .Height = .AnchorY
            End If
            ' When zoomed and the point's Offset is above the view, the rectangle is anchored at
            ' the view top. Its height is the visible span when the view's minimum is above a
            ' stored value, otherwise the full view maximum.
            If Chart1.ChartAreas(ResourceData.ReadInt32(99880)).AxisY.ScaleView.IsZoomed And CalibrationCalculator.SelectedPeak.Offset > Chart1.ChartAreas(ResourceData.ReadInt32(99884)).AxisY.ScaleView.ViewMaximum Then
                .AnchorY = Chart1.ChartAreas(ResourceData.ReadInt32(99888)).AxisY.ScaleView.ViewMaximum
                .Height = .AnchorY
                If Chart1.ChartAreas(ResourceData.ReadInt32(99892)).AxisY.ScaleView.ViewMinimum > ResourceData.ReadDouble(99896) Then

                    .Height = Chart1.ChartAreas(ResourceData.ReadInt32(99904)).AxisY.ScaleView.ViewMaximum - Chart1.ChartAreas(ResourceData.ReadInt32(99908)).AxisY.ScaleView.ViewMinimum

                Else
                    .Height = (Chart1.ChartAreas(ResourceData.ReadInt32(99912)).AxisY.ScaleView.ViewMaximum)
                End If
            End If

            ' When zoomed and the Offset test matches a stored integer, the earlier anchor and
            ' height rule is applied again.
            If Chart1.ChartAreas(ResourceData.ReadInt32(99916)).AxisY.ScaleView.IsZoomed And If(Not (CalibrationCalculator.SelectedPeak.Offset <= Chart1.ChartAreas(ResourceData.ReadInt32(99920)).AxisY.ScaleView.ViewMaximum), 1, 0) = ResourceData.ReadInt32(99924) Then
                .AnchorY = dblAnchorY
                .Height = .AnchorY
            End If

        End With
    End Sub
    ''' <summary>
    ''' Removes every annotation from the chart and adds ChartNote back only when the note test
    ''' matches a stored integer and the selected retention time is above a stored value. This makes
    ''' the rectangle the only annotation after the call.
    ''' </summary>
    Private Sub ShowSelectionAnnotation()
        ClearAnnotations()

        If If(IsNothing(ChartStyles.ChartNote), 1, 0) = ResourceData.ReadInt32(99928) And CalibrationCalculator.SelectedPeak.RetentionTime > ResourceData.ReadDouble(99932) Then
            Chart1.Annotations.Add(ChartStyles.ChartNote)
        End If

    End Sub
    ''' <summary>
    ''' Removes the annotation at a stored index only when the chart holds annotations, a ChartNote
    ''' exists and that annotation carries the first stored name. A note built with the second name
    ''' stays on the chart.
    ''' </summary>
    Private Sub RemoveSelectionAnnotation()

        If Chart1.Annotations.Count = ResourceData.ReadInt32(99940) Then
            Exit Sub
        ElseIf IsNothing(ChartStyles.ChartNote) = False Then
            If Chart1.Annotations.Item(ResourceData.ReadInt32(99944)).Name = ResourceStrings.GetString(131075) Then
                Chart1.Annotations.RemoveAt(ResourceData.ReadInt32(99956))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds and re-adds the rectangle for the current SelectedPeak, but only while a ChartNote
    ''' exists; after a miss-click clears it, nothing is redrawn.
    ''' </summary>
    Private Sub RedrawSelection()

        If IsNothing(ChartStyles.ChartNote) = True Then Exit Sub

        DrawSelectionAnnotation(Chart1.ChartAreas(ResourceData.ReadInt32(99960)))
        ShowSelectionAnnotation()
    End Sub
    ''' <summary>
    ''' Selects the point for the grid's current row; gridCalibrationTable must have a current cell,
    ''' because its RowIndex is read directly.
    ''' </summary>
    Public Sub SelectCalibrationRow()

        Dim rowPeak As CalibrationCalculator.CalibrationPoint
        rowPeak = New CalibrationCalculator.CalibrationPoint
        rowPeak = CalibrationCalculator.ReadRow(gridCalibrationTable.CurrentCell.RowIndex)

        ' Annotations are cleared before SelectedPeak changes, so a draw that exits early leaves
        ' no old rectangle behind.
        ClearAnnotations()

        CalibrationCalculator.SelectedPeak = rowPeak

        DrawSelectionAnnotation(Chart1.ChartAreas(ResourceData.ReadInt32(99964)))

        ShowSelectionAnnotation()
    End Sub
    ''' <summary>
    ''' Redraws the selection only when the newly selected tab has a stored name, which restores the
    ''' rectangle after annotations are cleared.
    ''' </summary>
    Private Sub OnDashboardTabChanged()
        If tabDashboard.SelectedTab.Name <> ResourceStrings.GetString(128946) Then Exit Sub
        ClearAnnotations()
        RedrawSelection()
    End Sub
    ''' <summary>
    ''' Returns the left X edge of the rectangle. The edge starts at RetentionTime minus a stored
    ''' fraction of the point's span. For example, StartTime 2.0, EndTime 3.0 and RetentionTime 2.4
    ''' give a span of 1.0, and the edge is 2.4 minus that fraction. When a neighbour index above a
    ''' stored bound exists in the current mode's array, the edge is moved to that neighbour's
    ''' StartTime plus a stored offset when the comparison matches.
    ''' </summary>
    Private Function ComputeLeftBound(ByVal BucketValue As CalibrationCalculator.CalibrationPoint) As Double

        Dim DCc As Double
        Dim XCc As Double
        Dim Soft As Double
        Dim SO As Integer

        Dim UCc As Double
        Dim AxisX As Double
        Dim MCc As Integer
        DCc = BucketValue.StartTime
        XCc = BucketValue.EndTime
        Soft = (BucketValue.EndTime - BucketValue.StartTime) * ResourceData.ReadDouble(99976)
        SO = BucketValue.Index
        UCc = BucketValue.RetentionTime - Soft

        ' MCc is the neighbour's index, found by subtracting a stored step from the point's Index.
        MCc = SO - ResourceData.ReadInt32(99984)


        AxisX = ResourceData.ReadDouble(99988)

        If MCc > ResourceData.ReadInt32(99996) Then

            ' A mode outside the three cases leaves AxisX at its stored default.
            Select Case CInt(CurrentMode) - ResourceData.ReadInt32(100000)
                Case 1
                    ' The neighbour is read only when the upper-bound test matches a stored
                    ' integer, and that check comes before indexing the array.
                    If If(MCc > CalibrationCalculator.ActivePoints.GetUpperBound(ResourceData.ReadInt32(100004)), 1, 0) = ResourceData.ReadInt32(100008) Then AxisX = CalibrationCalculator.ActivePoints(MCc).StartTime
                Case 0
                    If If(MCc > CalibrationCalculator.BackupPoints.GetUpperBound(ResourceData.ReadInt32(100012)), 1, 0) = ResourceData.ReadInt32(100016) Then AxisX = CalibrationCalculator.BackupPoints(MCc).StartTime
                Case 3
                    If If(MCc > CalibrationCalculator.ChannelThreePeaks.GetUpperBound(ResourceData.ReadInt32(100020)), 1, 0) = ResourceData.ReadInt32(100024) Then AxisX = CalibrationCalculator.ChannelThreePeaks(MCc).StartTime
            End Select


            If If(Not (UCc <= AxisX), 1, 0) = ResourceData.ReadInt32(100028) Then

                UCc = AxisX + ResourceData.ReadDouble(100032)
            End If
        End If
        Return UCc

    End Function
    ''' <summary>
    ''' Mirrors ComputeLeftBound to the right: RetentionTime plus a stored fraction of the span.
    ''' When the looked-up StartTime is above a stored value and the comparison matches, the edge is
    ''' pulled back to that StartTime minus a stored offset. Unlike the left side, no lower bound is
    ''' checked on the neighbour index before the lookup.
    ''' </summary>
    Private Function ComputeRightBound(ByVal BucketValue As CalibrationCalculator.CalibrationPoint) As Double

        Dim DCc As Double
        Dim XCc As Double
        Dim Soft As Double
        Dim SO As Integer

        Dim UCc As Double
        Dim AxisX As Double
        Dim MCc As Integer
        DCc = BucketValue.StartTime
        XCc = BucketValue.EndTime
        Soft = (BucketValue.EndTime - BucketValue.StartTime) * ResourceData.ReadDouble(100040)
        SO = BucketValue.Index
        UCc = BucketValue.RetentionTime + Soft

        ' MCc adds a stored step to the point's Index to reach the neighbour used for clipping.
        MCc = SO + ResourceData.ReadInt32(100048)


        AxisX = ResourceData.ReadDouble(100052)

        Select Case CInt(CurrentMode) - ResourceData.ReadInt32(100060)
            Case 1
                If If(MCc > CalibrationCalculator.ActivePoints.GetUpperBound(ResourceData.ReadInt32(100064)), 1, 0) = ResourceData.ReadInt32(100068) Then AxisX = CalibrationCalculator.ActivePoints(MCc).StartTime
            Case 0
                If If(MCc > CalibrationCalculator.BackupPoints.GetUpperBound(ResourceData.ReadInt32(100072)), 1, 0) = ResourceData.ReadInt32(100076) Then AxisX = CalibrationCalculator.BackupPoints(MCc).StartTime
            Case 3
                If If(MCc > CalibrationCalculator.ChannelThreePeaks.GetUpperBound(ResourceData.ReadInt32(100080)), 1, 0) = ResourceData.ReadInt32(100084) Then AxisX = CalibrationCalculator.ChannelThreePeaks(MCc).StartTime
        End Select

        If AxisX > ResourceData.ReadDouble(100088) Then
            If If(Not (UCc >= AxisX), 1, 0) = ResourceData.ReadInt32(100096) Then

                UCc = AxisX - ResourceData.ReadDouble(100100)
            End If
        End If
        Return UCc

    End Function
    ''' <summary>
    ''' Moves the selection to the next or previous point in response to a key, named by one of two
    ''' stored strings compared case-insensitively through ToUpper. Any other key string returns at
    ''' once.
    ''' </summary>
    Private Sub SelectCalibrationByKey(ByVal Which As String)

        If Which.ToUpper <> ResourceStrings.GetString(125272) And Which.ToUpper <> ResourceStrings.GetString(125281) Then Exit Sub

        Dim SC As Boolean = ResourceData.ReadInt32(100124) <> 0
        ' The search starts at the X value from GetAnchorX, and a NaN there ends the method before
        ' any lookup.
        Dim NC As Double = GetAnchorX()

        Dim OC As CalibrationCalculator.CalibrationPoint

        If Double.IsNaN(NC) = True Then Exit Sub
        ' For the second key string, the method also returns when the anchor's comparison with a
        ' stored value matches.
        If If(Not (NC <= ResourceData.ReadDouble(100128)), 1, 0) = ResourceData.ReadInt32(100136) And Which.ToUpper = ResourceStrings.GetString(125281) Then
            Exit Sub
        End If
        ' FindBandAt locates the point under the anchor, and SC is tested afterwards like
        ' outsidePeaks in OnChartMouseDown.
        OC = CalibrationCalculator.FindBandAt(NC, SC)
        If If(SC, 1, 0) = ResourceData.ReadInt32(100148) Then
            Exit Sub
        End If

        Dim MF As CalibrationCalculator.CalibrationPoint
        MF = New CalibrationCalculator.CalibrationPoint


        If Which.ToUpper = ResourceStrings.GetString(125272) Then
            ' The first key asks FindPeakAfter and the second FindBandBelow, both starting from
            ' the found point's retention time in the current mode.
            MF = CalibrationCalculator.FindPeakAfter(OC.RetentionTime, CurrentMode)

        End If
        If Which.ToUpper = ResourceStrings.GetString(125281) Then
            MF = CalibrationCalculator.FindBandBelow(OC.RetentionTime, CurrentMode)
        End If

        ' A null result, a NaN retention time or an empty name each mean no further point was
        ' found, and the current selection is kept.
        If IsNothing(MF) = True Then
            ' End of table
            Exit Sub
        End If
        If Double.IsNaN(MF.RetentionTime) = True Then
            ' End of table
            Exit Sub
        End If
        If String.IsNullOrEmpty(MF.Name) = True Then
            ' End of table
            Exit Sub
        End If


        ' From here the steps match the mouse path: remove the old rectangle, reset state, set
        ' SelectedPeak, draw, show and sync the grid row for fixed points.
        RemoveSelectionAnnotation()

        ChartStyles.ChartNote = Nothing
        CalibrationCalculator.SelectedPeak = New CalibrationCalculator.CalibrationPoint

        CalibrationCalculator.SelectedPeak = MF
        DrawSelectionAnnotation(Chart1.ChartAreas(ResourceData.ReadInt32(100168)))

        ShowSelectionAnnotation()

        If CalibrationCalculator.SelectedPeak.IsFixed = True Then CalibrationCalculator.SelectRowByName(CalibrationCalculator.SelectedPeak.Name)

    End Sub

    ''' <summary>
    ''' The Handles clause, not the method name, decides which control runs each of these handlers;
    ''' this one runs CommitCalibrationPoint on the ClearSelectedPeakID click.
    ''' </summary>
    Private Sub OnAnalyzeClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearSelectedPeakID.Click
        CommitCalibrationPoint()

    End Sub
    Private Sub OnExportClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearAllPeakIDsFromThisPeakToTheLastPeak.Click
        ApplyCalibrationRange()
    End Sub
    Private Sub OnResetClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectComponent.Click
        AddCalibrationFromDialog()
    End Sub

    ''' <summary>
    ''' Runs whenever the chart's context menu opens, so item visibility is refreshed before the
    ''' menu is shown.
    ''' </summary>
    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ContextMenuCalibrationChart.Opening
        UpdateContextMenuVisibility()

    End Sub
    Private Sub OnCloseClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles IgnorePeakAreasLessThanThisPeak.Click
        ApplyAreaRejectValue()
    End Sub
    ''' <summary>
    ''' When the key code equals a stored value, focus moves to the next control. The four stored
    ''' flags set SelectNextControl's forward, tab-stop-only, nested and wrap options.
    ''' </summary>
    Private Sub OnKeyDownMoveFocus(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtCalibrationAreaReject.KeyDown
        If CInt(e.KeyCode) = ResourceData.ReadInt32(100172) Then
            Me.SelectNextControl(CType(sender, TextBox), ResourceData.ReadInt32(100176) <> 0, ResourceData.ReadInt32(100180) <> 0, ResourceData.ReadInt32(100184) <> 0, ResourceData.ReadInt32(100188) <> 0)
        End If
    End Sub
    ''' <summary>
    ''' Non-numeric text is replaced by a stored default and nothing else changes. Numeric text is
    ''' parsed with the current culture, as IsNumeric checks it. When
    ''' TryParse fails it sets the value to 0. Values under the stored limit are replaced by the
    ''' stored floor in both the text and the value.
    ''' </summary>
    Private Sub OnRejectAreaValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCalibrationAreaReject.Validated
        Dim LPeakAreaThresh As Double = ResourceData.ReadDouble(100192)

        If If(IsNumeric(txtCalibrationAreaReject.Text), 1, 0) = ResourceData.ReadInt32(100200) Then
            txtCalibrationAreaReject.Text = CStr(ResourceData.ReadInt32(100204))

        Else
            ' The NumberStyles mask is a stored integer, and CultureInfo.CurrentCulture matches
            ' the culture that IsNumeric used above.
            Double.TryParse(txtCalibrationAreaReject.Text, CType(ResourceData.ReadInt32(100208), NumberStyles), CultureInfo.CurrentCulture, LPeakAreaThresh)


            ' The text is rewritten with a stored format string so it shows the parsed value.
            txtCalibrationAreaReject.Text = Format(LPeakAreaThresh, ResourceStrings.GetString(105607))

            If LPeakAreaThresh < ResourceData.ReadDouble(100212) Then
                txtCalibrationAreaReject.Text = CStr(ResourceData.ReadInt32(100220))
                LPeakAreaThresh = ResourceData.ReadDouble(100224)

            End If
            ' The limit is written only to the style block of the current mode, which
            ' UpdatePointLabels later reads as that mode's area threshold.
            Select Case CInt(CurrentMode) - ResourceData.ReadInt32(100232)
                Case 1 : ChartStyles.PrimaryColors.AreaReject = LPeakAreaThresh
                Case 0 : ChartStyles.SecondaryColors.AreaReject = LPeakAreaThresh
                Case 3 : ChartStyles.TertiaryColors.AreaReject = LPeakAreaThresh
            End Select

            ' Pending calibration work is cleared after the threshold changes.
            ClearPendingCalibration()

        End If


    End Sub


    ''' <summary>
    ''' Chooses ReplaceCalibrationPoint when the active source name equals either of two stored
    ''' strings, and RemoveCalibrationPoint for any other source.
    ''' </summary>
    Private Sub OnSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoIDPeaksForwardFromThisPeakToLastPeak.Click
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Then

            ReplaceCalibrationPoint()
        Else

            RemoveCalibrationPoint()
        End If

    End Sub

End Class
