' Sizes and colours the chart area for whichever PlotMode is being shown. CaptureSeriesBounds
' reads the plotted series for a mode and stores its largest and smallest Y value, the file's
' sample rate, its file name and one raw time into a ChartStyles group. ApplyYAxisRange and
' ApplyXAxisMaximum then read those stored values back, so a mode's bounds must be captured before
' its axes are set from them. ApplyYAxisRange can also widen one mode's range with another mode's
' stored bounds when that series is overlaid. Chart area indexes, thresholds, margins and series
' names come from ResourceData and ResourceStrings lookups rather than literals.
Imports SDFileLib

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    'Method to set the data range of the shown y-axis on the plot
    Private Sub ApplyYAxisRange([type] As PlotMode)
        ' maxValue and minValue start from resource values. They survive only if no test in the
        ' chosen branch replaces them, which can happen in the Sample overlay path and in the ESTD
        ' branches when none of the blank-series tests pass. Both margins are multipliers applied
        ' at the end of each branch.
        Dim maxValue As Double = ResourceData.ReadDouble(81260)
        Dim minValue As Double = ResourceData.ReadDouble(81268)
        Dim upperMargin As Double = ResourceData.ReadDouble(81276)
        Dim spareValue1 As Single = ResourceData.ReadSingle(81284)
        Dim spareValue2 As Single = ResourceData.ReadSingle(81288)
        Dim spareValue3 As Single = ResourceData.ReadSingle(81292)
        Dim lowerMargin As Double = ResourceData.ReadDouble(81296)

        ' Each branch starts from the bounds stored for its own mode and may widen them with
        ' overlaid series. It then caps minValue and writes the axis limits. Any early Return also
        ' skips the minor tick settings at the end of the method.
        Select Case [type]
            Case PlotMode.Sample
                'Check for illegal operations
                If IsNothing(ProcedureFile) Then
                    Return
                End If

                ' Returns when the sample series' point count equals a count read from resource
                ' data, leaving both the axis range and the minor tick marks unchanged.
                If Chart1.Series(ResourceStrings.GetString(129222)).Points.Count = ResourceData.ReadInt32(81304) Then
                    Return
                End If

                ' Overlay handling applies only when the display's OverlayMode matches the
                ' resource value; otherwise the Else branch uses the sample bounds alone. In
                ' AxisStyles the property named Minimum holds the series' largest Y value and
                ' Maximum its smallest, as CaptureSeriesBounds stores them, so they are assigned
                ' crosswise here.
                If ColorSettings.DisplayInfo.OverlayMode = ResourceData.ReadInt32(81308) Then
                    ' When the shared blank series has more points than the threshold and
                    ' TargetFile is Nothing, the range grows to cover both the sample and the
                    ' blank bounds held in AccentColors. VB's And evaluates both operands; neither
                    ' has side effects here.
                    If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(81312) And IsNothing(TargetFile) Then
                        maxValue = ChartStyles.AxisStyles.Minimum
                        minValue = ChartStyles.AxisStyles.Maximum

                        If ChartStyles.AccentColors.First > maxValue Then
                            maxValue = ChartStyles.AccentColors.First
                        End If

                        If ChartStyles.AccentColors.Second < minValue Then
                            minValue = ChartStyles.AccentColors.Second
                        End If
                    End If

                    ' Applies the same widening, but the gate turns TargetFile's presence into 1
                    ' or 0 and compares that with a resource value. If this test and the previous
                    ' one both hold, the result is identical, because each restarts from the
                    ' sample bounds.
                    If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(81316) And If(IsNothing(TargetFile), 1, 0) = ResourceData.ReadInt32(81320) Then
                        maxValue = ChartStyles.AxisStyles.Minimum
                        minValue = ChartStyles.AxisStyles.Maximum

                        If ChartStyles.AccentColors.First > maxValue Then
                            maxValue = ChartStyles.AccentColors.First
                        End If

                        If ChartStyles.AccentColors.Second < minValue Then
                            minValue = ChartStyles.AccentColors.Second
                        End If
                    End If

                    ' Runs last, so when the blank series count equals this resource value, it
                    ' overrides any widening above and falls back to the sample bounds alone.
                    If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(81324) Then
                        maxValue = ChartStyles.AxisStyles.Minimum
                        minValue = ChartStyles.AxisStyles.Maximum
                    End If
                Else
                    maxValue = ChartStyles.AxisStyles.Minimum
                    minValue = ChartStyles.AxisStyles.Maximum
                End If

                ' Caps the lower bound: a minValue above the resource threshold is replaced by a
                ' second resource value before the margins are applied. The same cap ends every
                ' branch.
                If minValue > ResourceData.ReadDouble(81328) Then
                    minValue = ResourceData.ReadDouble(81336)
                End If

                With Chart1.ChartAreas(ResourceData.ReadInt32(81344))
                    ' Both margins scale with maxValue, not with the span. For example, with
                    ' maxValue 200, minValue 50, lowerMargin 0.05 and upperMargin 0.1, the axis
                    ' runs from 50 - 10 = 40 up to 200 + 20 = 220.
                    .AxisY.Minimum = minValue - (maxValue * lowerMargin)
                    .AxisY.Maximum = maxValue + (maxValue * upperMargin)
                End With

            Case PlotMode.New_Blank
                'Check for illegal operations
                If IsNothing(TargetFile) Then
                    Return
                End If

                ' The blank series name is shared by New_Blank and Active_Blank, so this count
                ' reflects whichever blank data is currently plotted in it.
                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(81348) Then
                    Return
                End If

                ' Uses only the New_Blank bounds from QuaternaryColors, where First is the largest
                ' Y and Second the smallest. The blank modes get no overlay widening.
                maxValue = ChartStyles.QuaternaryColors.First
                minValue = ChartStyles.QuaternaryColors.Second

                If minValue > ResourceData.ReadDouble(81352) Then
                    minValue = ResourceData.ReadDouble(81360)
                End If

                With Chart1.ChartAreas(ResourceData.ReadInt32(81368))
                    .AxisY.Minimum = minValue - (maxValue * lowerMargin)
                    .AxisY.Maximum = maxValue + (maxValue * upperMargin)
                End With

            Case PlotMode.Active_Blank
                'Check for illegal operations
                If IsNothing(ReferenceFile) Then
                    Return
                End If

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(81372) Then
                    Return
                End If

                ' Active_Blank bounds live in AccentColors, the same group that the Sample and
                ' ESTD branches borrow when a blank is overlaid.
                maxValue = ChartStyles.AccentColors.First
                minValue = ChartStyles.AccentColors.Second

                If minValue > ResourceData.ReadDouble(81376) Then
                    minValue = ResourceData.ReadDouble(81384)
                End If

                With Chart1.ChartAreas(ResourceData.ReadInt32(81392))
                    .AxisY.Minimum = minValue - (maxValue * lowerMargin)
                    .AxisY.Maximum = maxValue + (maxValue * upperMargin)
                End With

            Case PlotMode.Active_RTMix
                'Check for illegal operations
                If IsNothing(ActiveRTMixFile) Then
                    Return
                End If

                ' The series name here is the one CaptureSeriesBounds reads when it fills
                ' PrimaryColors.
                If Chart1.Series(ResourceStrings.GetString(18098)).Points.Count = ResourceData.ReadInt32(81396) Then
                    Return
                End If

                ' PrimaryColors holds the Active RTMix bounds. The checkbox tests below can only
                ' widen this range, never narrow it, because each keeps the larger First and the
                ' smaller Second.
                maxValue = ChartStyles.PrimaryColors.First
                minValue = ChartStyles.PrimaryColors.Second

                ' Widens with the New RTMix bounds only when its overlay checkbox is ticked and
                ' its series has more points than the resource threshold. A ticked box over a
                ' series at or below the threshold has no effect.
                If chkCalibrationOverlayNewRTMix.Checked = True And Chart1.Series(ResourceStrings.GetString(18125)).Points.Count > ResourceData.ReadInt32(81400) Then
                    If ChartStyles.SecondaryColors.First > maxValue Then
                        maxValue = ChartStyles.SecondaryColors.First
                    End If

                    If ChartStyles.SecondaryColors.Second < minValue Then
                        minValue = ChartStyles.SecondaryColors.Second
                    End If
                End If

                ' Repeats the widening with the Second RTMix bounds under the same two conditions.
                ' The checks are independent, so both overlays can contribute.
                If chkCalibrationOverlaySecondaryRTMix.Checked = True And Chart1.Series(ResourceStrings.GetString(129259)).Points.Count > ResourceData.ReadInt32(81404) Then
                    If ChartStyles.TertiaryColors.First > maxValue Then
                        maxValue = ChartStyles.TertiaryColors.First
                    End If

                    If ChartStyles.TertiaryColors.Second < minValue Then
                        minValue = ChartStyles.TertiaryColors.Second
                    End If
                End If

                If minValue > ResourceData.ReadDouble(81408) Then
                    minValue = ResourceData.ReadDouble(81416)
                End If

                With Chart1.ChartAreas(ResourceData.ReadInt32(81424))
                    .AxisY.Minimum = minValue - (maxValue * lowerMargin)
                    .AxisY.Maximum = maxValue + (maxValue * upperMargin)
                End With

            Case PlotMode.New_RTMix
                'Check for illegal operations
                If IsNothing(NewRTMixFile) Then
                    Return
                End If

                If Chart1.Series(ResourceStrings.GetString(18125)).Points.Count = ResourceData.ReadInt32(81428) Then
                    Return
                End If

                ' Mirrors Active_RTMix with the roles swapped: it starts from SecondaryColors and
                ' may widen with PrimaryColors and TertiaryColors.
                maxValue = ChartStyles.SecondaryColors.First
                minValue = ChartStyles.SecondaryColors.Second

                If chkCalibrationOverlayActiveRTMix.Checked = True And Chart1.Series(ResourceStrings.GetString(18098)).Points.Count > ResourceData.ReadInt32(81432) Then
                    If ChartStyles.PrimaryColors.First > maxValue Then
                        maxValue = ChartStyles.PrimaryColors.First
                    End If

                    If ChartStyles.PrimaryColors.Second < minValue Then
                        minValue = ChartStyles.PrimaryColors.Second
                    End If
                End If

                If chkCalibrationOverlaySecondaryRTMix.Checked = True And Chart1.Series(ResourceStrings.GetString(129259)).Points.Count > ResourceData.ReadInt32(81436) Then
                    If ChartStyles.TertiaryColors.First > maxValue Then
                        maxValue = ChartStyles.TertiaryColors.First
                    End If

                    If ChartStyles.TertiaryColors.Second < minValue Then
                        minValue = ChartStyles.TertiaryColors.Second
                    End If
                End If

                If minValue > ResourceData.ReadDouble(81440) Then
                    minValue = ResourceData.ReadDouble(81448)
                End If

                With Chart1.ChartAreas(ResourceData.ReadInt32(81456))
                    .AxisY.Minimum = minValue - (maxValue * lowerMargin)
                    .AxisY.Maximum = maxValue + (maxValue * upperMargin)
                End With

            Case PlotMode.Second_RTMix
                'Check for illegal operations
                If IsNothing(ResultFile) Then
                    Return
                End If

                If Chart1.Series(ResourceStrings.GetString(129259)).Points.Count = ResourceData.ReadInt32(81460) Then
                    Return
                End If

                ' Starts from TertiaryColors and may widen with the Active and New RTMix bounds,
                ' each under its own checkbox and point-count test.
                maxValue = ChartStyles.TertiaryColors.First
                minValue = ChartStyles.TertiaryColors.Second

                If chkCalibrationOverlayActiveRTMix.Checked = True And Chart1.Series(ResourceStrings.GetString(18098)).Points.Count > ResourceData.ReadInt32(81464) Then
                    If ChartStyles.PrimaryColors.First > maxValue Then
                        maxValue = ChartStyles.PrimaryColors.First
                    End If

                    If ChartStyles.PrimaryColors.Second < minValue Then
                        minValue = ChartStyles.PrimaryColors.Second
                    End If
                End If

                If chkCalibrationOverlayNewRTMix.Checked = True And Chart1.Series(ResourceStrings.GetString(18125)).Points.Count > ResourceData.ReadInt32(81468) Then
                    If ChartStyles.SecondaryColors.First > maxValue Then
                        maxValue = ChartStyles.SecondaryColors.First
                    End If

                    If ChartStyles.SecondaryColors.Second < minValue Then
                        minValue = ChartStyles.SecondaryColors.Second
                    End If
                End If

                If minValue > ResourceData.ReadDouble(81472) Then
                    minValue = ResourceData.ReadDouble(81480)
                End If

                With Chart1.ChartAreas(ResourceData.ReadInt32(81488))
                    .AxisY.Minimum = minValue - (maxValue * lowerMargin)
                    .AxisY.Maximum = maxValue + (maxValue * upperMargin)
                End With

            Case PlotMode.Active_ESTD
                'Check for illegal operations
                If IsNothing(OutputFile) Then
                    Return
                End If

                ' Both ESTD modes plot into the same series name, so this count reflects whichever
                ' ESTD data is currently in it.
                If Chart1.Series(ResourceStrings.GetString(81877)).Points.Count = ResourceData.ReadInt32(81492) Then
                    Return
                End If

                ' Follows the same blank-overlay sequence as the Sample branch, but without the
                ' OverlayMode test. It starts from ScrollStyles, where Minimum holds the largest Y
                ' value and Maximum the smallest.
                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(81496) And IsNothing(TargetFile) Then
                    maxValue = ChartStyles.ScrollStyles.Minimum
                    minValue = ChartStyles.ScrollStyles.Maximum

                    If ChartStyles.AccentColors.First > maxValue Then
                        maxValue = ChartStyles.AccentColors.First
                    End If

                    If ChartStyles.AccentColors.Second < minValue Then
                        minValue = ChartStyles.AccentColors.Second
                    End If
                End If

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(81500) And If(IsNothing(TargetFile), 1, 0) = ResourceData.ReadInt32(81504) Then
                    maxValue = ChartStyles.ScrollStyles.Minimum
                    minValue = ChartStyles.ScrollStyles.Maximum

                    If ChartStyles.AccentColors.First > maxValue Then
                        maxValue = ChartStyles.AccentColors.First
                    End If

                    If ChartStyles.AccentColors.Second < minValue Then
                        minValue = ChartStyles.AccentColors.Second
                    End If
                End If

                ' Final override back to the ScrollStyles bounds alone when the blank series count
                ' equals the resource value.
                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(81508) Then
                    maxValue = ChartStyles.ScrollStyles.Minimum
                    minValue = ChartStyles.ScrollStyles.Maximum
                End If

                If minValue > ResourceData.ReadDouble(81512) Then
                    minValue = ResourceData.ReadDouble(81520)
                End If

                With Chart1.ChartAreas(ResourceData.ReadInt32(81528))
                    .AxisY.Minimum = minValue - (maxValue * lowerMargin)
                    .AxisY.Maximum = maxValue + (maxValue * upperMargin)
                End With

            Case PlotMode.New_ESTD
                'Check for illegal operations
                If IsNothing(LogFile) Then
                    Return
                End If

                If Chart1.Series(ResourceStrings.GetString(81877)).Points.Count = ResourceData.ReadInt32(81532) Then
                    Return
                End If

                ' New_ESTD repeats the Active_ESTD sequence with CursorStyles as its own bounds,
                ' stored with the same crossed Minimum and Maximum.
                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(81536) And IsNothing(TargetFile) Then
                    maxValue = ChartStyles.CursorStyles.Minimum
                    minValue = ChartStyles.CursorStyles.Maximum

                    If ChartStyles.AccentColors.First > maxValue Then
                        maxValue = ChartStyles.AccentColors.First
                    End If

                    If ChartStyles.AccentColors.Second < minValue Then
                        minValue = ChartStyles.AccentColors.Second
                    End If
                End If

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(81540) And If(IsNothing(TargetFile), 1, 0) = ResourceData.ReadInt32(81544) Then
                    maxValue = ChartStyles.CursorStyles.Minimum
                    minValue = ChartStyles.CursorStyles.Maximum

                    If ChartStyles.AccentColors.First > maxValue Then
                        maxValue = ChartStyles.AccentColors.First
                    End If

                    If ChartStyles.AccentColors.Second < minValue Then
                        minValue = ChartStyles.AccentColors.Second
                    End If
                End If

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(81548) Then
                    maxValue = ChartStyles.CursorStyles.Minimum
                    minValue = ChartStyles.CursorStyles.Maximum
                End If

                If minValue > ResourceData.ReadDouble(81552) Then
                    minValue = ResourceData.ReadDouble(81560)
                End If

                With Chart1.ChartAreas(ResourceData.ReadInt32(81568))
                    .AxisY.Minimum = minValue - (maxValue * lowerMargin)
                    .AxisY.Maximum = maxValue + (maxValue * upperMargin)
                End With
        End Select

        ' Minor tick marks are set after the Select for every call that reaches this point,
        ' including any PlotMode value no branch above handles. The stored integers are cast to
        ' DateTimeIntervalType for the interval and offset types.
        With Chart1.ChartAreas(ResourceData.ReadInt32(81572)).AxisY.MinorTickMark
            .Interval = ResourceData.ReadDouble(81576)
            .IntervalOffset = ResourceData.ReadDouble(81584)
            .IntervalOffsetType = CType(ResourceData.ReadInt32(81592), DataVisualization.Charting.DateTimeIntervalType)
            .IntervalType = CType(ResourceData.ReadInt32(81596), DataVisualization.Charting.DateTimeIntervalType)
        End With
    End Sub

    'Method to set the appropriate colors for a chart area
    Private Sub ApplyChartColors([type] As PlotMode)
        ' Every branch sets the cursor selection colour to black, so only the back colour varies.
        ' The blank and RTMix modes named below get white; Sample and Case Else, which covers
        ' Second_RTMix and both ESTD modes, get transparent.
        Select Case [type]
            Case PlotMode.Sample
                Chart1.ChartAreas(ResourceData.ReadInt32(81600)).BackColor = Color.Transparent
                Chart1.ChartAreas(ResourceData.ReadInt32(81604)).CursorX.SelectionColor = Color.Black

            Case PlotMode.New_Blank, PlotMode.Active_Blank
                Chart1.ChartAreas(ResourceData.ReadInt32(81608)).BackColor = Color.White
                Chart1.ChartAreas(ResourceData.ReadInt32(81612)).CursorX.SelectionColor = Color.Black

            Case PlotMode.Active_RTMix
                Chart1.ChartAreas(ResourceData.ReadInt32(81616)).BackColor = Color.White
                Chart1.ChartAreas(ResourceData.ReadInt32(81620)).CursorX.SelectionColor = Color.Black

            Case PlotMode.New_RTMix
                Chart1.ChartAreas(ResourceData.ReadInt32(81624)).BackColor = Color.White
                Chart1.ChartAreas(ResourceData.ReadInt32(81628)).CursorX.SelectionColor = Color.Black

            Case Else
                Chart1.ChartAreas(ResourceData.ReadInt32(81632)).BackColor = Color.Transparent
                Chart1.ChartAreas(ResourceData.ReadInt32(81636)).CursorX.SelectionColor = Color.Black
        End Select
    End Sub

    'Method to set the data range of the maximum and minimum values of each file
    Private Sub CaptureSeriesBounds([type] As PlotMode)
        ' Each branch records one mode's data into its own ChartStyles group: largest and smallest
        ' Y value from the chart series, sample rate and file name from the file object, and one
        ' raw time converted to Double. These are the values ApplyYAxisRange and ApplyXAxisMaximum
        ' read later.
        Select Case [type]
            Case PlotMode.New_Blank
                ' The blank and ESTD branches record only when the file has more points than a
                ' resource threshold; otherwise the group keeps its previous values. The RTMix and
                ' Sample branches have no such test.
                If TargetFile.PointCount > ResourceData.ReadInt32(81640) Then
                    ' FindMinByValue and FindMaxByValue return the data point with the smallest
                    ' and the largest first Y value. YValues then picks the Y entry at a
                    ' resource-supplied index.
                    ChartStyles.QuaternaryColors.Second = Chart1.Series(ResourceStrings.GetString(82190)).Points.FindMinByValue().YValues(ResourceData.ReadInt32(81644))
                    ChartStyles.QuaternaryColors.First = Chart1.Series(ResourceStrings.GetString(82190)).Points.FindMaxByValue().YValues(ResourceData.ReadInt32(81648))
                    ChartStyles.QuaternaryColors.Fourth = TargetFile.SampleRate
                    ChartStyles.QuaternaryColors.Label = TargetFile.FileName
                    ' RawTimes is indexed at PointCount minus a resource offset, a position
                    ' counted back from the file's point count. ApplyXAxisMaximum builds the
                    ' x-axis limit from this time.
                    ChartStyles.QuaternaryColors.Third = CDbl(TargetFile.RawTimes(TargetFile.PointCount - ResourceData.ReadInt32(81660)))
                End If


            Case PlotMode.Active_Blank
                If ReferenceFile.PointCount > ResourceData.ReadInt32(81664) Then
                    ' Reads the same blank series as New_Blank, so whichever blank data is
                    ' currently plotted there is stored into AccentColors.
                    ChartStyles.AccentColors.Second = Chart1.Series(ResourceStrings.GetString(82190)).Points.FindMinByValue().YValues(ResourceData.ReadInt32(81668))
                    ChartStyles.AccentColors.First = Chart1.Series(ResourceStrings.GetString(82190)).Points.FindMaxByValue().YValues(ResourceData.ReadInt32(81672))
                    ChartStyles.AccentColors.Fourth = ReferenceFile.SampleRate
                    ChartStyles.AccentColors.Label = ReferenceFile.FileName
                    ChartStyles.AccentColors.Third = CDbl(ReferenceFile.RawTimes(ReferenceFile.PointCount - ResourceData.ReadInt32(81684)))
                End If


            Case PlotMode.Active_RTMix
                ChartStyles.PrimaryColors.Second = Chart1.Series(ResourceStrings.GetString(18098)).Points.FindMinByValue().YValues(ResourceData.ReadInt32(81688))
                ChartStyles.PrimaryColors.First = Chart1.Series(ResourceStrings.GetString(18098)).Points.FindMaxByValue().YValues(ResourceData.ReadInt32(81692))
                ChartStyles.PrimaryColors.Fourth = ActiveRTMixFile.SampleRate
                ChartStyles.PrimaryColors.Label = ActiveRTMixFile.FileName
                ChartStyles.PrimaryColors.Third = CDbl(ActiveRTMixFile.RawTimes(ActiveRTMixFile.PointCount - ResourceData.ReadInt32(81704)))

            Case PlotMode.New_RTMix
                ChartStyles.SecondaryColors.Second = Chart1.Series(ResourceStrings.GetString(18125)).Points.FindMinByValue().YValues(ResourceData.ReadInt32(81708))
                ChartStyles.SecondaryColors.First = Chart1.Series(ResourceStrings.GetString(18125)).Points.FindMaxByValue().YValues(ResourceData.ReadInt32(81712))
                ChartStyles.SecondaryColors.Fourth = NewRTMixFile.SampleRate
                ChartStyles.SecondaryColors.Label = NewRTMixFile.FileName
                ChartStyles.SecondaryColors.Third = CDbl(NewRTMixFile.RawTimes(NewRTMixFile.PointCount - ResourceData.ReadInt32(81724)))

            Case PlotMode.Sample
                ' For Sample the property names are crossed: Maximum receives the smallest Y value
                ' and Minimum the largest. Interval gets the sample rate, Title the file name and
                ' Size the raw time, and ApplyYAxisRange reads them back in the same crossed way.
                ChartStyles.AxisStyles.Maximum = Chart1.Series(ResourceStrings.GetString(129222)).Points.FindMinByValue().YValues(ResourceData.ReadInt32(81728))
                ChartStyles.AxisStyles.Minimum = Chart1.Series(ResourceStrings.GetString(129222)).Points.FindMaxByValue().YValues(ResourceData.ReadInt32(81732))
                ChartStyles.AxisStyles.Interval = ProcedureFile.SampleRate
                ChartStyles.AxisStyles.Title = ProcedureFile.FileName
                ChartStyles.AxisStyles.Size = CDbl(ProcedureFile.RawTimes(ProcedureFile.PointCount - ResourceData.ReadInt32(81744)))

            Case PlotMode.Second_RTMix
                ChartStyles.TertiaryColors.Second = Chart1.Series(ResourceStrings.GetString(129259)).Points.FindMinByValue().YValues(ResourceData.ReadInt32(81748))
                ChartStyles.TertiaryColors.First = Chart1.Series(ResourceStrings.GetString(129259)).Points.FindMaxByValue().YValues(ResourceData.ReadInt32(81752))
                ChartStyles.TertiaryColors.Fourth = ResultFile.SampleRate
                ChartStyles.TertiaryColors.Label = ResultFile.FileName
                ChartStyles.TertiaryColors.Third = CDbl(ResultFile.RawTimes(ResultFile.PointCount - ResourceData.ReadInt32(81764)))

            Case PlotMode.Active_ESTD
                If OutputFile.PointCount > ResourceData.ReadInt32(81768) Then
                    ' Uses the same crossed storage as Sample, with ScrollStyles.Maximum holding
                    ' the smallest Y value of the ESTD series.
                    ChartStyles.ScrollStyles.Maximum = Chart1.Series(ResourceStrings.GetString(81877)).Points.FindMinByValue().YValues(ResourceData.ReadInt32(81772))
                    ChartStyles.ScrollStyles.Minimum = Chart1.Series(ResourceStrings.GetString(81877)).Points.FindMaxByValue().YValues(ResourceData.ReadInt32(81776))
                    ChartStyles.ScrollStyles.Interval = OutputFile.SampleRate
                    ChartStyles.ScrollStyles.Title = OutputFile.FileName
                    ChartStyles.ScrollStyles.Size = CDbl(OutputFile.RawTimes(OutputFile.PointCount - ResourceData.ReadInt32(81788)))
                End If


            Case PlotMode.New_ESTD
                If LogFile.PointCount > ResourceData.ReadInt32(81792) Then
                    ' Reads the same ESTD series as Active_ESTD but stores into CursorStyles,
                    ' again with Maximum holding the smallest Y value.
                    ChartStyles.CursorStyles.Maximum = Chart1.Series(ResourceStrings.GetString(81877)).Points.FindMinByValue().YValues(ResourceData.ReadInt32(81796))
                    ChartStyles.CursorStyles.Minimum = Chart1.Series(ResourceStrings.GetString(81877)).Points.FindMaxByValue().YValues(ResourceData.ReadInt32(81800))
                    ChartStyles.CursorStyles.Interval = LogFile.SampleRate
                    ChartStyles.CursorStyles.Title = LogFile.FileName
                    ChartStyles.CursorStyles.Size = CDbl(LogFile.RawTimes(LogFile.PointCount - ResourceData.ReadInt32(81812)))
                End If


        End Select
    End Sub

    'Method to set the maximum x-value of the plot
    Private Sub ApplyXAxisMaximum([type] As PlotMode)
        ' Sets the x-axis limit to the raw time CaptureSeriesBounds stored for the mode plus a
        ' padding read from resource data. For example, a stored time of 12.5 and a padding of 0.5
        ' give a maximum of 13. A mode whose capture was skipped by its point-count test keeps
        ' whatever time its group held before.
        Select Case [type]
            Case PlotMode.New_Blank
                Chart1.ChartAreas(ResourceData.ReadInt32(81816)).AxisX.Maximum = ChartStyles.QuaternaryColors.Third + ResourceData.ReadDouble(81820)

            Case PlotMode.Active_Blank
                Chart1.ChartAreas(ResourceData.ReadInt32(81828)).AxisX.Maximum = ChartStyles.AccentColors.Third + ResourceData.ReadDouble(81832)

            ' Sample and both ESTD modes keep their time in Size rather than Third, matching how
            ' CaptureSeriesBounds filled AxisStyles, ScrollStyles and CursorStyles.
            Case PlotMode.Sample
                Chart1.ChartAreas(ResourceData.ReadInt32(81840)).AxisX.Maximum = ChartStyles.AxisStyles.Size + ResourceData.ReadDouble(81844)

            Case PlotMode.Active_RTMix
                Chart1.ChartAreas(ResourceData.ReadInt32(81852)).AxisX.Maximum = ChartStyles.PrimaryColors.Third + ResourceData.ReadDouble(81856)

            Case PlotMode.New_RTMix
                Chart1.ChartAreas(ResourceData.ReadInt32(81864)).AxisX.Maximum = ChartStyles.SecondaryColors.Third + ResourceData.ReadDouble(81868)

            Case PlotMode.Second_RTMix
                Chart1.ChartAreas(ResourceData.ReadInt32(81876)).AxisX.Maximum = ChartStyles.TertiaryColors.Third + ResourceData.ReadDouble(81880)

            Case PlotMode.Active_ESTD
                Chart1.ChartAreas(ResourceData.ReadInt32(81888)).AxisX.Maximum = ChartStyles.ScrollStyles.Size + ResourceData.ReadDouble(81892)

            Case PlotMode.New_ESTD
                Chart1.ChartAreas(ResourceData.ReadInt32(81900)).AxisX.Maximum = ChartStyles.CursorStyles.Size + ResourceData.ReadDouble(81904)
        End Select
    End Sub
End Class
