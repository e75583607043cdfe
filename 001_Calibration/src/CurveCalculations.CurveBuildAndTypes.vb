' Builds the calibrated curve held in CurrentSample and derives model values, report range strings
' and cut-point items from it, alongside the structures and command enumeration the analysis
' shares. BuildPrimaryCurve and BuildSecondaryCurve walk the series with FindIndexAtValue, each
' step resuming at the index the previous step found, and convert each found time through the
' marked calibration rows with InterpolateAt, which interpolates or extrapolates linearly. The
' three model functions read CurrentSample.Midpoint, so they depend on a curve having been built
' first. UpdateFlagsFromSettings and ResetFlags set warning flags on the shared Calibration value
' that AuxiliaryProfileData's properties expose. Most numeric constants, loop steps and flags come
' from ResourceData reads rather than literals.
Partial Public Module CurveCalculations

    ''' <summary>
    ''' Evaluates a linear model at the current sample: a table intercept plus table coefficients
    ''' times the IBP value in CurrentSample.Midpoint and two times located by FindNextTime.
    ''' rawValue True returns the unrounded sum; otherwise ScaleRound applies a table-read argument.
    ''' isValid is an output only and is written before any branch, so every return path sets it.
    ''' </summary>
    Public Function ComputeModelHigh(ByVal rawValue As Boolean, ByRef isValid As Boolean) As Double
        ' Written first so the early returns below report this flag; the computed path overwrites
        ' it further down.
        isValid = ResourceData.ReadInt32(73400) <> 0
        ' When no sample or midpoint is available the result is a fixed table value rather than a
        ' model value, and no FindNextTime lookup runs.
        If IsNothing(CurrentSample) Then
            Return ResourceData.ReadDouble(73404)
        ElseIf IsNothing(CurrentSample.Midpoint) Then
            Return ResourceData.ReadDouble(73412)
        Else
            Dim midpoint As Double = CurrentSample.Midpoint
            ' Each time comes from FindNextTime with its own table-given target and flag.
            Dim firstTime As Double = FindNextTime(ResourceData.ReadDouble(73420), ResourceData.ReadInt32(73428) <> 0)
            Dim secondTime As Double = FindNextTime(ResourceData.ReadDouble(73432), ResourceData.ReadInt32(73440) <> 0)
            ' Worked shape: with Midpoint 200, firstTime 10 and secondTime 20 the result is c0 +
            ' 200·c1 + 10·c2 + 20·c3, the c values being the four doubles read here in order.
            Dim result As Double = ResourceData.ReadDouble(73444) + ResourceData.ReadDouble(73452) * midpoint + ResourceData.ReadDouble(73460) * firstTime + ResourceData.ReadDouble(73468) * secondTime
            ' Replaces the flag from the top, so a caller can tell a computed value from a
            ' fallback by isValid only if the two table flags differ.
            isValid = ResourceData.ReadInt32(73476) <> 0
            If rawValue Then
                Return result
            Else
                Return GeneralHelpers.ScaleRound(result, ResourceData.ReadInt32(73480))
            End If
        End If
    End Function

    ''' <summary>
    ''' Same shape as ComputeModelHigh, reading its own block of table coefficients, targets and
    ''' flags, so each model can be retuned without touching the others.
    ''' </summary>
    Public Function ComputeModelMax(ByVal rawValue As Boolean, ByRef isValid As Boolean) As Double
        isValid = ResourceData.ReadInt32(73484) <> 0
        If IsNothing(CurrentSample) Then
            Return ResourceData.ReadDouble(73488)
        ElseIf IsNothing(CurrentSample.Midpoint) Then
            Return ResourceData.ReadDouble(73496)
        Else
            Dim midpoint As Double = CurrentSample.Midpoint
            Dim firstTime As Double = FindNextTime(ResourceData.ReadDouble(73504), ResourceData.ReadInt32(73512) <> 0)
            Dim secondTime As Double = FindNextTime(ResourceData.ReadDouble(73516), ResourceData.ReadInt32(73524) <> 0)
            Dim result As Double = ResourceData.ReadDouble(73528) + ResourceData.ReadDouble(73536) * midpoint + ResourceData.ReadDouble(73544) * firstTime + ResourceData.ReadDouble(73552) * secondTime
            isValid = ResourceData.ReadInt32(73560) <> 0
            If rawValue Then
                Return result
            Else
                Return GeneralHelpers.ScaleRound(result, ResourceData.ReadInt32(73564))
            End If
        End If
    End Function

    ''' <summary>
    ''' Same shape as the other two models except that the firstTime term is subtracted rather than
    ''' added.
    ''' </summary>
    Public Function ComputeModelSlope(ByVal rawValue As Boolean, ByRef isValid As Boolean) As Double
        isValid = ResourceData.ReadInt32(73568) <> 0
        If IsNothing(CurrentSample) Then
            Return ResourceData.ReadDouble(73572)
        ElseIf IsNothing(CurrentSample.Midpoint) Then
            Return ResourceData.ReadDouble(73580)
        Else
            Dim midpoint As Double = CurrentSample.Midpoint
            Dim firstTime As Double = FindNextTime(ResourceData.ReadDouble(73588), ResourceData.ReadInt32(73596) <> 0)
            Dim secondTime As Double = FindNextTime(ResourceData.ReadDouble(73600), ResourceData.ReadInt32(73608) <> 0)
            ' With Midpoint 200, firstTime 10 and secondTime 20 this gives c0 + 200·c1 − 10·c2 +
            ' 20·c3; a positive c2 therefore lowers the result as firstTime grows.
            Dim result As Double = ResourceData.ReadDouble(73612) + ResourceData.ReadDouble(73620) * midpoint - ResourceData.ReadDouble(73628) * firstTime + ResourceData.ReadDouble(73636) * secondTime
            isValid = ResourceData.ReadInt32(73644) <> 0
            If rawValue Then
                Return result
            Else
                Return GeneralHelpers.ScaleRound(result, ResourceData.ReadInt32(73648))
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets the three warning flags on the module's Calibration value from table flags in one
    ''' place; CutPointsValid is not touched here.
    ''' </summary>
    Private Sub ResetFlags()
        With Calibration
            .Primary = ResourceData.ReadInt32(73652) <> 0
            .Tertiary = ResourceData.ReadInt32(73656) <> 0
            .Secondary = ResourceData.ReadInt32(73660) <> 0
        End With
    End Sub

    ''' <summary>
    ''' Recomputes Calibration.Primary from the series: the flag is first set from the table, then
    ''' changed only if the signal check runs, the series holds at least windowSize points, and some
    ''' point in the checked window has its weight times SignalFactor above its sample reading.
    ''' </summary>
    Public Sub UpdateFlagsFromSettings()
        Calibration.Primary = ResourceData.ReadInt32(73664) <> 0
        ' The check is skipped, keeping the flag just set, when UseSignalCheck matches the table
        ' flag.
        If AppSettings.ActiveOptions.UseSignalCheck = (ResourceData.ReadInt32(73668) <> 0) Then Return
        Dim factor As Double = AppSettings.ActiveOptions.SignalFactor
        Dim windowSize As Integer
        ' windowSize gets a table default here, but the If below assigns it on both branches, so
        ' its final value always comes from that test.
        If IsNothing(AppSettings.ActiveOptions.CheckWindow) Then windowSize = ResourceData.ReadInt32(73672)
        ' Both operands of And are evaluated, since And does not short-circuit; the table window
        ' is used when both comparisons match their table flags, otherwise CheckWindow is taken as
        ' given.
        If (IsNothing(AppSettings.ActiveOptions.CheckWindow) = (ResourceData.ReadInt32(73676) <> 0)) And ((AppSettings.ActiveOptions.CheckWindow > ResourceData.ReadInt32(73680)) = (ResourceData.ReadInt32(73684) <> 0)) Then
            windowSize = ResourceData.ReadInt32(73688)
        Else
            windowSize = AppSettings.ActiveOptions.CheckWindow
        End If
        ' Both indices start at the Integer default of 0 and keep it if their scan finds nothing,
        ' which then makes startIndex 0 as well.
        Dim secondaryIndex As Integer
        Dim marginIndex As Integer
        ' Short series skip every scan, so Primary keeps the table value set at the top.
        If Series.Length >= windowSize Then
            Dim startIndex As Integer
            ' Walks Secondary from Series.Length toward a table bound for the first value above a
            ' table threshold; ElementAtOrDefault yields 0 for an index past the end instead of
            ' throwing, so an out-of-range start reads as 0.
            For i As Integer = Series.Length To ResourceData.ReadInt32(73704) Step ResourceData.ReadInt32(73700)
                If Series.Secondary.ElementAtOrDefault(i) > ResourceData.ReadDouble(73692) Then
                    secondaryIndex = i
                    Exit For
                End If
            Next
            ' Same search on Margins, starting at Series.Index with its own table bound, step and
            ' threshold.
            For i As Integer = Series.Index To ResourceData.ReadInt32(73720) Step ResourceData.ReadInt32(73716)
                If Series.Margins.ElementAtOrDefault(i) > ResourceData.ReadDouble(73708) Then
                    marginIndex = i
                    Exit For
                End If
            Next
            ' The smaller of the two found positions wins: secondaryIndex 120 and marginIndex 95
            ' give startIndex 95.
            If marginIndex < secondaryIndex Then
                startIndex = marginIndex
            Else
                startIndex = secondaryIndex
            End If
            ' The window's bounds are startIndex and startIndex − windowSize, e.g. 95 and 85 for a
            ' window of 10, walked with a table step; a step pointing away from the end bound runs
            ' no iterations.
            For i As Integer = startIndex To startIndex - windowSize Step ResourceData.ReadInt32(73728)
                ' A point fails when its weight scaled by SignalFactor exceeds the sample reading
                ' there: weight 2, factor 1.5 and reading 2.8 give 3 > 2.8; the first failure sets
                ' the flag from the table and ends the scan.
                If Series.Weights.ElementAtOrDefault(i) * factor > Series.Samples.ElementAtOrDefault(i) Then
                    Calibration.Primary = ResourceData.ReadInt32(73724) <> 0
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds CurrentSample from ActiveOptions' start and end percents: it looks up and converts
    ''' the end point, then the start point, then samples the series at fixed steps between them and
    ''' stores the level, percent and both converted values of each step.
    ''' </summary>
    Private Sub BuildPrimaryCurve(ByVal endTime As Double)
        ' Shows the busy state with a label while the build runs; the matching call near the end
        ' clears it.
        AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(73732) <> 0, ChartTextResources.GetLabel9())
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73736) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(123717), ResourceData.ReadInt32(73740) <> 0)
        ' Replaces the previous result outright, so fields this method doesn't set, such as
        ' LastValue, Duration and Remainder, return to their defaults.
        CurrentSample = New CurveResult()
        Dim value As Double = ResourceData.ReadDouble(73744)
        Dim time As Double = ResourceData.ReadDouble(73752)
        Dim bpf As Double = ResourceData.ReadDouble(73760)
        Dim bpc As Double = ResourceData.ReadDouble(73768)
        ' Filled during the loop and handed to CurrentSample only after it ends, so
        ' CurrentSample's lists are never seen partially filled.
        Dim values As New List(Of Double)
        Dim times As New List(Of Double)
        Dim bpfValues As New List(Of Double)
        Dim bpcValues As New List(Of Double)
        Dim startIndex As Integer = ResourceData.ReadInt32(73776)
        Dim foundIndex As Integer = ResourceData.ReadInt32(73780)
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73784) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(123798), ResourceData.ReadInt32(73788) <> 0)
        ' Finds where the end percent falls in Timestamps and writes the Amounts value there into
        ' CurrentSample.Range; foundIndex from this search is discarded by the reset below.
        FindIndexAtValue(AppSettings.ActiveOptions.EndTime, startIndex, foundIndex, CurrentSample.Range)
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73792) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(123827), ResourceData.ReadInt32(73796) <> 0)
        ' Converts that time through the calibration rows into MinValue and MaxValue; a NaN time
        ' leaves them at InterpolateAt's table defaults.
        InterpolateAt(CurrentSample.Range, CurrentSample.MinValue, CurrentSample.MaxValue)
        ' The indices are reset so the start search scans from the table start again rather than
        ' from the end search's position.
        startIndex = ResourceData.ReadInt32(73800)
        foundIndex = ResourceData.ReadInt32(73804)
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73808) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(123874), ResourceData.ReadInt32(73812) <> 0)
        ' Done after the end lookup because the stepped loop below starts from the foundIndex this
        ' search leaves.
        FindIndexAtValue(AppSettings.ActiveOptions.StartTime, startIndex, foundIndex, CurrentSample.StartValue)
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73816) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(123903), ResourceData.ReadInt32(73820) <> 0)
        InterpolateAt(CurrentSample.StartValue, CurrentSample.EndValue, CurrentSample.Midpoint)
        Dim firstStep As Integer
        Dim lastStep As Integer
        ' The step range is the start and end percents scaled by a table multiplier, with a table
        ' offset added to the first and subtracted from the last, converted by CInt, which rounds
        ' to nearest with halves to even: 12.5 becomes 12 and 13.5 becomes 14.
        firstStep = CInt(AppSettings.ActiveOptions.StartTime * ResourceData.ReadDouble(73828) + ResourceData.ReadDouble(73836))
        lastStep = CInt(AppSettings.ActiveOptions.EndTime * ResourceData.ReadDouble(73844) - ResourceData.ReadDouble(73852))
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73860) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(123950), ResourceData.ReadInt32(73864) <> 0)
        ' If firstStep lies beyond lastStep in the step's direction the loop doesn't run and all
        ' four lists stay empty.
        For stepIndex As Integer = firstStep To lastStep Step ResourceData.ReadInt32(73876)
            ' Each search resumes at the index the previous step found, so consecutive steps don't
            ' rescan the series from its start.
            startIndex = foundIndex
            ' The / operator is floating-point division in Visual Basic, so an integer stepIndex
            ' still yields fractional percents.
            time = stepIndex / ResourceData.ReadDouble(73868)
            ' If no timestamp reaches this step's percent, value and foundIndex keep the previous
            ' step's results, so the lists repeat that level.
            FindIndexAtValue(time, startIndex, foundIndex, value)
            ' InterpolateAt resets bpf and bpc to table defaults on every call, so a step whose
            ' value is NaN doesn't inherit the previous step's conversion.
            InterpolateAt(value, bpf, bpc)
            values.Add(value)
            times.Add(time)
            bpfValues.Add(bpf)
            bpcValues.Add(bpc)
        Next
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73880) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(124057), ResourceData.ReadInt32(73884) <> 0)
        ' The four lists share an index: entry k of each describes the same step.
        CurrentSample.Levels = values
        CurrentSample.Times = times
        CurrentSample.Lows = bpfValues
        CurrentSample.Highs = bpcValues
        ' CurrentSample holds its own references to the lists, so clearing these locals drops only
        ' the method's references.
        values = Nothing
        times = Nothing
        bpfValues = Nothing
        bpcValues = Nothing
        ' Clears the busy state set at the top, passing Nothing as the label.
        AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(73888) <> 0, Nothing)
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73892) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(124160), ResourceData.ReadInt32(73896) <> 0)
    End Sub

    ''' <summary>
    ''' Builds the curve for the cut-point source: it looks up the start point like
    ''' BuildPrimaryCurve, then steps from the start percent toward endTime, stopping at the first
    ''' step that fails the MinimumBpf test or, when Limits.Enabled, after a table percent is
    ''' reached. The last accepted step supplies the Last fields, Duration and Remainder.
    ''' </summary>
    Private Sub BuildSecondaryCurve(ByVal endTime As Double)
        AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(73900) <> 0, ChartTextResources.GetLabel9())
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73904) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(124249), ResourceData.ReadInt32(73908) <> 0)
        CurrentSample = New CurveResult()
        Dim value As Double = ResourceData.ReadDouble(73912)
        Dim time As Double = ResourceData.ReadDouble(73920)
        Dim bpf As Double = ResourceData.ReadDouble(73928)
        Dim bpc As Double = ResourceData.ReadDouble(73936)
        Dim values As New List(Of Double)
        Dim times As New List(Of Double)
        Dim bpfValues As New List(Of Double)
        Dim bpcValues As New List(Of Double)
        Dim startIndex As Integer = ResourceData.ReadInt32(73944)
        Dim foundIndex As Integer = ResourceData.ReadInt32(73948)
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73952) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(123874), ResourceData.ReadInt32(73956) <> 0)
        ' No end lookup runs here; the final point comes from where the walk stops, not from
        ' ActiveOptions.EndTime.
        FindIndexAtValue(AppSettings.ActiveOptions.StartTime, startIndex, foundIndex, CurrentSample.StartValue)
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73960) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(123903), ResourceData.ReadInt32(73964) <> 0)
        InterpolateAt(CurrentSample.StartValue, CurrentSample.EndValue, CurrentSample.Midpoint)
        Dim firstStep As Integer
        ' limitTime holds the caller's end percent for the loop bound; Visual Basic evaluates a
        ' For bound once, so overwriting endTime inside the loop doesn't move it either way.
        Dim limitTime As Double = endTime
        firstStep = CInt(AppSettings.ActiveOptions.StartTime * ResourceData.ReadDouble(73972) + ResourceData.ReadDouble(73980))
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(73988) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(123950), ResourceData.ReadInt32(73992) <> 0)
        ' The bound is limitTime times a table multiplier through CInt, so it rounds halves to
        ' even like firstStep.
        For stepIndex As Integer = firstStep To CInt(limitTime * ResourceData.ReadDouble(73996)) Step ResourceData.ReadInt32(74028)
            startIndex = foundIndex
            time = stepIndex / ResourceData.ReadDouble(74004)
            FindIndexAtValue(time, startIndex, foundIndex, value)
            InterpolateAt(value, bpf, bpc)
            ' Tested before anything is recorded, so the failing step is dropped and the previous
            ' step stays the last one. Not(bpf >= MinimumBpf) is True for a NaN bpf as well as for
            ' smaller values, since every comparison with NaN is False.
            If (Not (bpf >= AppSettings.ReportTarget.MinimumBpf)) = (ResourceData.ReadInt32(74012) <> 0) Then
                Exit For
            End If
            ' endTime tracks the latest recorded percent; if the first step already fails, it
            ' keeps the caller's value and Duration receives that instead.
            endTime = time
            values.Add(value)
            times.Add(time)
            bpfValues.Add(bpf)
            bpcValues.Add(bpc)
            ' The Last fields are rewritten on every accepted step, so after the loop they
            ' describe the final recorded point.
            CurrentSample.LastValue = value
            CurrentSample.LastTime = bpf
            CurrentSample.LastRate = bpc
            ' Checked after recording, so the step that crosses the table percent is kept as the
            ' final point; the test only counts when Limits.Enabled, and And evaluates both sides
            ' regardless.
            If ((Not (time >= ResourceData.ReadDouble(74016))) = (ResourceData.ReadInt32(74024) <> 0)) And Limits.Enabled Then
                Exit For
            End If
        Next
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(74032) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(124057), ResourceData.ReadInt32(74036) <> 0)
        ' Duration is the last recorded percent, e.g. 87.5 when the walk stopped after recording
        ' the step at 87.5.
        CurrentSample.Duration = endTime
        ' Above a table threshold the remainder is a fixed table value; otherwise it is a table
        ' total minus the duration, e.g. T − 87.5 for a total T.
        If endTime > ResourceData.ReadDouble(74040) Then
            CurrentSample.Remainder = ResourceData.ReadDouble(74048)
        Else
            CurrentSample.Remainder = ResourceData.ReadDouble(74056) - endTime
        End If
        CurrentSample.Levels = values
        CurrentSample.Times = times
        CurrentSample.Lows = bpfValues
        CurrentSample.Highs = bpcValues
        ' This build does no end-percent lookup, so the alternate end-point fields get explicit
        ' table values rather than the zeros of the new CurveResult.
        CurrentSample.MinValue = ResourceData.ReadDouble(74064)
        CurrentSample.MaxValue = ResourceData.ReadDouble(74072)
        values = Nothing
        times = Nothing
        bpfValues = Nothing
        bpcValues = Nothing
        AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(74080) <> 0, Nothing)
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(74084) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(124350), ResourceData.ReadInt32(74088) <> 0)
    End Sub

    ''' <summary>
    ''' Scans the series from startIndex for the first timestamp, rounded to table digits, that
    ''' reaches target: an exact match returns the Amounts value at that index, a larger one returns
    ''' InterpolateLinear's value for target at that index. If none qualifies, value and foundIndex
    ''' keep what the caller passed.
    ''' </summary>
    Public Sub FindIndexAtValue(ByVal target As Double, ByVal startIndex As Integer, ByRef foundIndex As Integer, ByRef value As Double)
        Dim interpolated As Double = ResourceData.ReadDouble(74092)
        ' The loop runs to Count inclusive, one past the last element, where ElementAtOrDefault
        ' returns 0 instead of throwing; Count() and ElementAtOrDefault walk the sequence again on
        ' each call unless it implements IList.
        For i As Integer = startIndex To Series.Amounts.Count() Step ResourceData.ReadInt32(74108)
            ' Rounding the stored timestamp lets an exact match succeed when target is already
            ' rounded to the same digits: were the digits 1, a timestamp of 12.46 would round to
            ' 12.5 and match a target of 12.5.
            If Math.Round(Series.Timestamps.ElementAtOrDefault(i), ResourceData.ReadInt32(74100)) = target Then
                value = Series.Amounts.ElementAtOrDefault(i)
                foundIndex = i
                Exit For
            End If
            ' Checked after equality, so a timestamp that rounds to target itself is never
            ' interpolated.
            If Math.Round(Series.Timestamps.ElementAtOrDefault(i), ResourceData.ReadInt32(74104)) > target Then
                ' InterpolateLinear receives the index of the first timestamp past target.
                interpolated = CDbl(InterpolateLinear(target, i))
                value = interpolated
                foundIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Converts a time to bpf and bpc from the marked calibration rows, treating the list as
    ''' ordered by RetentionTime: it returns a row's own values on an exact match, extends the line
    ''' through two end rows outside the range, and interpolates between neighbouring rows inside
    ''' it.
    ''' </summary>
    Public Sub InterpolateAt(ByVal time As Double, ByRef bpf As Double, ByRef bpc As Double)
        ' Defaults are written first so every early return (NaN time, no marked rows, too few
        ' rows) hands back these table values.
        bpf = ResourceData.ReadDouble(74112)
        bpc = ResourceData.ReadDouble(74120)
        Dim lowerPoint As New CalibrationCalculator.CalibrationPoint()
        Dim upperPoint As New CalibrationCalculator.CalibrationPoint()
        Dim boundaryTime As Double = ResourceData.ReadDouble(74128)
        Dim index As Integer = ResourceData.ReadInt32(74136)
        If Not Double.IsNaN(time) Then
            Dim points As List(Of CalibrationCalculator.CalibrationPoint) = CalibrationCalculator.GetMarkedRows()
            ' With no marked rows the table defaults above are returned.
            If IsNothing(points) Then Return
            ' The row at a table index gives the lower boundary time that chooses among the three
            ' cases below.
            Dim firstPoint As CalibrationCalculator.CalibrationPoint = points(ResourceData.ReadInt32(74140))
            boundaryTime = firstPoint.RetentionTime
            If time = boundaryTime Then
                bpf = points(ResourceData.ReadInt32(74144)).Bpf
                bpc = points(ResourceData.ReadInt32(74148)).Bpc
            ElseIf time < boundaryTime Then
                ' Extending the line needs two rows; with fewer, the defaults stand.
                If points.Count < ResourceData.ReadInt32(74152) Then Return
                lowerPoint = points(ResourceData.ReadInt32(74156))
                upperPoint = points(ResourceData.ReadInt32(74160))
                ' Line through the two rows, extended below the range: rows at time 2 (Bpf 100)
                ' and 4 (Bpf 200) give a slope of 50, so time 1 yields 50·(1 − 2) + 100 = 50; bpc
                ' uses the same weights on the Bpc column.
                bpf = (upperPoint.Bpf - lowerPoint.Bpf) / (upperPoint.RetentionTime - lowerPoint.RetentionTime) * (time - lowerPoint.RetentionTime) + lowerPoint.Bpf
                bpc = (upperPoint.Bpc - lowerPoint.Bpc) / (upperPoint.RetentionTime - lowerPoint.RetentionTime) * (time - lowerPoint.RetentionTime) + lowerPoint.Bpc
            Else
                ' The last row is found by an offset from Count, giving the upper boundary time.
                Dim lastPoint As CalibrationCalculator.CalibrationPoint = points(points.Count - ResourceData.ReadInt32(74164))
                boundaryTime = lastPoint.RetentionTime
                If time = boundaryTime Then
                    bpf = points(points.Count - ResourceData.ReadInt32(74168)).Bpf
                    bpc = points(points.Count - ResourceData.ReadInt32(74172)).Bpc
                ElseIf time > boundaryTime Then
                    ' Same two-row requirement as below the range; the upper extension uses rows
                    ' found by offsets from Count.
                    If points.Count < ResourceData.ReadInt32(74176) Then Return
                    lowerPoint = points(points.Count - ResourceData.ReadInt32(74180))
                    upperPoint = points(points.Count - ResourceData.ReadInt32(74184))
                    ' Same line formula: with rows at 2 (Bpf 100) and 4 (Bpf 200), time 5 gives
                    ' 50·(5 − 2) + 100 = 250.
                    bpf = (upperPoint.Bpf - lowerPoint.Bpf) / (upperPoint.RetentionTime - lowerPoint.RetentionTime) * (time - lowerPoint.RetentionTime) + lowerPoint.Bpf
                    bpc = (upperPoint.Bpc - lowerPoint.Bpc) / (upperPoint.RetentionTime - lowerPoint.RetentionTime) * (time - lowerPoint.RetentionTime) + lowerPoint.Bpc
                Else
                    ' Inside the range the scan looks for the first row whose RetentionTime
                    ' reaches time, taking it as upperPoint and the row before it as lowerPoint.
                    Dim lastIndex As Integer = points.Count - ResourceData.ReadInt32(74188)
                    ' index is the method-level variable, so after Exit For it still names the
                    ' matched row for the equality test below.
                    For index = ResourceData.ReadInt32(74192) To lastIndex Step ResourceData.ReadInt32(74204)
                        If (Not (points(index).RetentionTime >= time)) = (ResourceData.ReadInt32(74196) <> 0) Then
                            upperPoint = points(index)
                            lowerPoint = points(index - ResourceData.ReadInt32(74200))
                            Exit For
                        End If
                    Next
                    ' An exact hit uses the row's own values; two rows with equal RetentionTime
                    ' would give a zero divisor in the else branch, which for Double arithmetic
                    ' yields Infinity or NaN rather than an exception.
                    If points(index).RetentionTime = time Then
                        bpf = upperPoint.Bpf
                        bpc = upperPoint.Bpc
                    Else
                        ' E.g. time 3 between rows at 2 (Bpf 100) and 4 (Bpf 200) gives 50·(3 − 2)
                        ' + 100 = 150; bpc uses the same weights on the Bpc column.
                        bpf = (upperPoint.Bpf - lowerPoint.Bpf) / (upperPoint.RetentionTime - lowerPoint.RetentionTime) * (time - lowerPoint.RetentionTime) + lowerPoint.Bpf
                        bpc = (upperPoint.Bpc - lowerPoint.Bpc) / (upperPoint.RetentionTime - lowerPoint.RetentionTime) * (time - lowerPoint.RetentionTime) + lowerPoint.Bpc
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills six report strings with the width of each consecutive range: ComputeMidpoint gives the
    ''' cumulative value at each named cut, and each range is that value minus all ranges before it.
    ''' A cut that isn't found keeps its placeholder string and its value's table default, which
    ''' later subtractions still use.
    ''' </summary>
    Public Sub BuildReportStrings(ByRef firstRange As String, ByRef secondRange As String, ByRef thirdRange As String, ByRef fourthRange As String, ByRef fifthRange As String, ByRef sixthRange As String)
        ' Chooses between the two cut sequences below: the first block runs when hasExtraCut
        ' equals a table flag, the second whenever it is True.
        Dim hasExtraCut As Boolean = CalibrationCalculator.ContainsName(ResourceStrings.GetString(124447))
        ' Every output starts as the same table string, so a cut that isn't found shows that text.
        firstRange = ResourceStrings.GetString(52716)
        secondRange = ResourceStrings.GetString(52716)
        thirdRange = ResourceStrings.GetString(52716)
        fourthRange = ResourceStrings.GetString(52716)
        fifthRange = ResourceStrings.GetString(52716)
        sixthRange = ResourceStrings.GetString(52716)
        Dim cutValue As Double = ResourceData.ReadDouble(74208)
        Dim firstValue As Double = ResourceData.ReadDouble(74216)
        Dim secondValue As Double = ResourceData.ReadDouble(74224)
        Dim thirdValue As Double = ResourceData.ReadDouble(74232)
        Dim fourthValue As Double = ResourceData.ReadDouble(74240)
        Dim fifthValue As Double = ResourceData.ReadDouble(74248)
        Dim sixthValue As Double = ResourceData.ReadDouble(74256)
        Dim found As Boolean = ResourceData.ReadInt32(74264) <> 0
        ' The first cut is rounded before use and firstValue takes the rounded figure, so later
        ' ranges subtract the rounded value.
        cutValue = Math.Round(ComputeMidpoint(ResourceStrings.GetString(17189), ResourceStrings.GetString(17860), found), ResourceData.ReadInt32(74268))
        If found Then
            firstValue = cutValue
            firstRange = firstValue.ToString()
        End If
        cutValue = ResourceData.ReadDouble(74272)
        found = ResourceData.ReadInt32(74280) <> 0
        ' From here cutValue is cumulative and unrounded; rounding applies after subtracting, e.g.
        ' cumulative 30.04 minus firstValue 12 gives 18.04 before rounding.
        cutValue = ComputeMidpoint(ResourceStrings.GetString(17860), ResourceStrings.GetString(17855), found)
        If found Then
            ' Worked case: cumulative values 12, 30 and 55 at the first three cuts give ranges 12,
            ' 18 and 25.
            secondValue = Math.Round(cutValue - firstValue, ResourceData.ReadInt32(74284))
            secondRange = secondValue.ToString()
        End If
        ' This block omits fourthValue from every subtraction, so fourthRange keeps its
        ' placeholder when only this block runs.
        If hasExtraCut = (ResourceData.ReadInt32(74288) <> 0) Then
            cutValue = ResourceData.ReadDouble(74292)
            found = ResourceData.ReadInt32(74300) <> 0
            cutValue = ComputeMidpoint(ResourceStrings.GetString(17855), ResourceStrings.GetString(124462), found)
            If found Then
                thirdValue = Math.Round(cutValue - secondValue - firstValue, ResourceData.ReadInt32(74304))
                thirdRange = thirdValue.ToString()
            End If
            cutValue = ResourceData.ReadDouble(74308)
            found = ResourceData.ReadInt32(74316) <> 0
            cutValue = ComputeMidpoint(ResourceStrings.GetString(124462), ResourceStrings.GetString(116849), found)
            If found Then
                ' Subtracts every earlier range this block produced; a missing third cut leaves
                ' thirdValue at its table default in this sum.
                fifthValue = Math.Round(cutValue - thirdValue - secondValue - firstValue, ResourceData.ReadInt32(74320))
                fifthRange = fifthValue.ToString()
            End If
            cutValue = ResourceData.ReadDouble(74324)
            found = ResourceData.ReadInt32(74332) <> 0
            cutValue = ComputeMidpoint(ResourceStrings.GetString(116849), ResourceStrings.GetString(124469), found)
            If found Then
                sixthValue = Math.Round(cutValue - fifthValue - thirdValue - secondValue - firstValue, ResourceData.ReadInt32(74336))
                sixthRange = sixthValue.ToString()
            End If
        End If
        ' The extra cut sits between the second cut and the next standard one, adding fourthRange;
        ' this block recomputes the third, fifth and sixth ranges, so if both blocks run these
        ' later assignments win.
        If hasExtraCut Then
            cutValue = ResourceData.ReadDouble(74340)
            found = ResourceData.ReadInt32(74348) <> 0
            cutValue = ComputeMidpoint(ResourceStrings.GetString(17855), ResourceStrings.GetString(124447), found)
            If found Then
                thirdValue = Math.Round(cutValue - secondValue - firstValue, ResourceData.ReadInt32(74352))
                thirdRange = thirdValue.ToString()
            End If
            cutValue = ResourceData.ReadDouble(74356)
            found = ResourceData.ReadInt32(74364) <> 0
            cutValue = ComputeMidpoint(ResourceStrings.GetString(124447), ResourceStrings.GetString(124462), found)
            If found Then
                ' E.g. a cumulative 62 at the extra cut after ranges 12, 18 and 25 gives a fourth
                ' range of 7.
                fourthValue = Math.Round(cutValue - thirdValue - secondValue - firstValue, ResourceData.ReadInt32(74368))
                fourthRange = fourthValue.ToString()
            End If
            cutValue = ResourceData.ReadDouble(74372)
            found = ResourceData.ReadInt32(74380) <> 0
            cutValue = ComputeMidpoint(ResourceStrings.GetString(124462), ResourceStrings.GetString(116849), found)
            If found Then
                fifthValue = Math.Round(cutValue - fourthValue - thirdValue - secondValue - firstValue, ResourceData.ReadInt32(74384))
                fifthRange = fifthValue.ToString()
            End If
            cutValue = ResourceData.ReadDouble(74388)
            found = ResourceData.ReadInt32(74396) <> 0
            cutValue = ComputeMidpoint(ResourceStrings.GetString(116849), ResourceStrings.GetString(124469), found)
            If found Then
                sixthValue = Math.Round(cutValue - fifthValue - fourthValue - thirdValue - secondValue - firstValue, ResourceData.ReadInt32(74400))
                sixthRange = sixthValue.ToString()
            End If
        End If
    End Sub

    Public Sub ResetOutputs(ByRef firstValue As Double, ByRef secondValue As Double, ByRef thirdValue As Double, ByRef fourthValue As Double, ByRef fifthValue As Double, ByRef sixthValue As Double)
    End Sub

    ''' <summary>
    ''' Builds one CutPointItem per usable active calibration point, giving its converted cut value
    ''' and the range from SOM to the point's cut time. Returns Nothing when there are no active
    ''' points, when their count equals a table value, or when Limits.Lower is NaN or below a table
    ''' minimum.
    ''' </summary>
    Public Function BuildCutPointItems() As SDProcLib.CutPointItem()
        If IsNothing(CalibrationCalculator.ActivePoints) Then
            Return Nothing
        ElseIf CalibrationCalculator.ActivePoints.Count() = ResourceData.ReadInt32(74404) Then
            Return Nothing
        Else
            Dim startTime As Double = Limits.Lower
            If Double.IsNaN(startTime) Then
                Return Nothing
            ElseIf startTime < ResourceData.ReadDouble(74408) Then
                Return Nothing
            Else
                Dim bpc As Double = ResourceData.ReadDouble(74416)
                Dim bpf As Double = ResourceData.ReadDouble(74424)
                ' InterpolateAt's parameter order is time, bpf, bpc, so the ByRef results land in
                ' the matching locals even though they are declared in the opposite order.
                InterpolateAt(startTime, bpf, bpc)
                Dim startCut As Double = ResourceData.ReadDouble(74432)
                If AppSettings.ActiveOptions.UseBpc Then
                    startCut = bpc
                Else
                    startCut = bpf
                End If
                ' Visual Basic's Dim takes an upper bound, not a length, so the array holds one
                ' more slot than the bound computed here.
                Dim items(CalibrationCalculator.ActivePoints.Count() - ResourceData.ReadInt32(74440)) As SDProcLib.CutPointItem
                Dim itemIndex As Integer = ResourceData.ReadInt32(74448)
                ' Skipped points don't advance itemIndex, so filled entries are consecutive and
                ' any slots left after the last one keep their default value when points are
                ' skipped.
                For pointIndex As Integer = ResourceData.ReadInt32(74456) To CalibrationCalculator.ActivePoints.Count() - ResourceData.ReadInt32(74452) Step ResourceData.ReadInt32(74508)
                    Dim point As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.ActivePoints(pointIndex)
                    ' Points without a name are skipped before any conversion runs.
                    If IsNothing(point.Name) Then
                        Continue For
                    End If
                    ' A point is also skipped when HasPointLabel's answer equals the table flag.
                    If CalibrationCalculator.HasPointLabel(point.Name) = (ResourceData.ReadInt32(74460) <> 0) Then
                        Continue For
                    End If
                    Dim item As New SDProcLib.CutPointItem()
                    item.ID = point.Index.ToString()
                    item.Name = point.Name
                    item.CP1 = ResourceStrings.GetString(124500)
                    Dim pointBpc As Double = ResourceData.ReadDouble(74464)
                    Dim pointBpf As Double = ResourceData.ReadDouble(74472)
                    Dim pointCut As Double = ResourceData.ReadDouble(74480)
                    ' The cut time is converted like the SOM, and UseBpc picks the same column for
                    ' both, so CP2 and the start share one unit.
                    InterpolateAt(point.CutTime, pointBpf, pointBpc)
                    If AppSettings.ActiveOptions.UseBpc Then
                        pointCut = pointBpc
                    Else
                        pointCut = pointBpf
                    End If
                    ' CP2 is text produced by CStr, so its decimal separator follows the current
                    ' culture.
                    item.CP2 = CStr(Math.Round(pointCut, ResourceData.ReadInt32(74488)))
                    item.Time1 = Math.Round(startTime, ResourceData.ReadInt32(74492))
                    item.Time2 = Math.Round(point.CutTime, ResourceData.ReadInt32(74496))
                    ' The difference is taken from the rounded times, so Percent can differ
                    ' slightly from one computed on the raw times.
                    Dim difference As Double = ComputeRangeDifference(item.Time1, item.Time2)
                    item.Percent = Math.Round(difference, ResourceData.ReadInt32(74500))
                    ' Incremented before the store, so the first stored item sits one step past
                    ' the table start value.
                    itemIndex = itemIndex + ResourceData.ReadInt32(74504)
                    items(itemIndex) = item
                    ' Clearing these locals doesn't affect items(itemIndex), which the console
                    ' lines below read back.
                    point = Nothing
                    item = Nothing
                    ' Writes each stored entry's fields to the console, reading them back from the
                    ' array rather than from the cleared locals.
                    Console.WriteLine(ResourceStrings.GetString(124507))
                    Console.WriteLine(String.Format(ResourceStrings.GetString(124586), itemIndex))
                    Console.WriteLine(String.Format(ResourceStrings.GetString(124611), items(itemIndex).Name))
                    Console.WriteLine(String.Format(ResourceStrings.GetString(124636), items(itemIndex).CP1))
                    Console.WriteLine(String.Format(ResourceStrings.GetString(124661), items(itemIndex).CP2))
                    Console.WriteLine(String.Format(ResourceStrings.GetString(124686), items(itemIndex).Time1))
                    Console.WriteLine(String.Format(ResourceStrings.GetString(124711), items(itemIndex).Time2))
                    Console.WriteLine(String.Format(ResourceStrings.GetString(124736), items(itemIndex).Percent))
                Next
                Return items
            End If
        End If
    End Function

    Private Structure ChannelInfo
        Dim Index As Integer
        Dim Time As Double
        Dim Value As Double
        Dim Low As Double
        Dim High As Double
        Dim [Step] As Double
    End Structure

    Private Structure BoundsRecord
        Dim Minimum As Double
        Dim Maximum As Double
        Dim Offset As Double
        Dim Scale As Double
    End Structure

    Public Structure CoefficientSet
        Dim Intercept As Double
        Dim LinearTerm As Double
        Dim QuadraticTerm As Double
        Dim CubicTerm As Double
        Dim Scale As Double
        Dim Bias As Double
        Dim Residual As Double
        ' The external standard values as the ESTD steps fill them (RunCommand cases 27 and 28):
        ' Intercept the start and LinearTerm the end of material, which the lower and upper
        ' calibration lines show (Lower, Upper), QuadraticTerm the response factor, Scale the
        ' sample and Bias the solvent weight, Residual the ESTD run's area between the limits
        ' (IntegrateArea).
        Public ReadOnly Property Lower As Double
            Get
                ' Each alias returns its field directly and has no setter, so pairs such as Lower
                ' and StartOfMaterial always agree; callers change the field itself.
                Return Intercept
            End Get
        End Property
        Public ReadOnly Property StartOfMaterial As Double
            Get
                Return Intercept
            End Get
        End Property
        Public ReadOnly Property Upper As Double
            Get
                Return LinearTerm
            End Get
        End Property
        Public ReadOnly Property EndOfMaterial As Double
            Get
                Return LinearTerm
            End Get
        End Property
        Public ReadOnly Property ResponseFactor As Double
            Get
                Return QuadraticTerm
            End Get
        End Property
        Public ReadOnly Property Factor As Double
            Get
                Return QuadraticTerm
            End Get
        End Property
        Public ReadOnly Property SampleWeight As Double
            Get
                Return Scale
            End Get
        End Property
        Public ReadOnly Property SolventWeight As Double
            Get
                Return Bias
            End Get
        End Property
        Public ReadOnly Property TotalArea As Double
            Get
                Return Residual
            End Get
        End Property
        ' The ESTD run's area between the limits (IntegrateArea), which WriteReport2 shows where
        ' the sample dump (ReportWriter.16) shows the sample's (Series.Interval, SumRangeIndices).
        Public ReadOnly Property Value As Double
            Get
                Return Residual
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' As a Structure it is copied on assignment, but its List fields are references, so copies
    ''' share the same list objects; BuildPrimaryCurve fills the IBP, alternate end point and
    ''' stepped lists, BuildSecondaryCurve the IBP, last point, Duration, Remainder and stepped
    ''' lists.
    ''' </summary>
    Public Structure CurveResult
        Dim StartValue As Double
        Dim EndValue As Double
        Dim Midpoint As Double
        Dim Range As Double
        Dim MinValue As Double
        Dim MaxValue As Double
        Dim Duration As Double
        Dim LastValue As Double
        Dim LastTime As Double
        Dim LastRate As Double
        Dim Remainder As Double
        Dim Markers As List(Of Double)
        Dim Levels As List(Of Double)
        Dim Times As List(Of Double)
        Dim Lows As List(Of Double)
        Dim Highs As List(Of Double)
        Dim StartPercent As Double
        ' The curve's values under the names their readers use. InterpolateAt gives Bpf (Fahrenheit)
        ' then Bpc (Celsius), the primary unit. The IBP point (ActiveOptions.StartTime): its time
        ' StartValue, Fahrenheit EndValue, Celsius Midpoint.
        Public ReadOnly Property IbpTime As Double
            Get
                Return StartValue
            End Get
        End Property
        Public ReadOnly Property StartTime As Double
            Get
                Return StartValue
            End Get
        End Property
        Public ReadOnly Property IbpFahrenheit As Double
            Get
                Return EndValue
            End Get
        End Property
        Public ReadOnly Property SecondaryInitial As Double
            Get
                Return EndValue
            End Get
        End Property
        Public ReadOnly Property InitialPointAlt As Double
            Get
                Return EndValue
            End Get
        End Property
        Public ReadOnly Property IbpCelsius As Double
            Get
                Return Midpoint
            End Get
        End Property
        Public ReadOnly Property PrimaryInitial As Double
            Get
                Return Midpoint
            End Get
        End Property
        Public ReadOnly Property InitialPoint As Double
            Get
                Return Midpoint
            End Get
        End Property
        ' The FBP point of BuildPrimaryCurve (ActiveOptions.EndTime): time Range, Fahrenheit MinValue,
        ' Celsius MaxValue; the alternate FBP that sources other than the cut-point one use.
        Public ReadOnly Property AltFbpTime As Double
            Get
                Return Range
            End Get
        End Property
        Public ReadOnly Property CutoffTime As Double
            Get
                Return Range
            End Get
        End Property
        Public ReadOnly Property AltFbpFahrenheit As Double
            Get
                Return MinValue
            End Get
        End Property
        Public ReadOnly Property SecondaryFinal As Double
            Get
                Return MinValue
            End Get
        End Property
        Public ReadOnly Property FinalPointAlt As Double
            Get
                Return MinValue
            End Get
        End Property
        Public ReadOnly Property AltFbpCelsius As Double
            Get
                Return MaxValue
            End Get
        End Property
        Public ReadOnly Property PrimaryFinal As Double
            Get
                Return MaxValue
            End Get
        End Property
        Public ReadOnly Property FinalPoint As Double
            Get
                Return MaxValue
            End Get
        End Property
        ' The last point BuildSecondaryCurve records (the cut-point source's FBP): time LastValue,
        ' Fahrenheit LastTime, Celsius LastRate, its percent Duration and the rest Remainder.
        Public ReadOnly Property FbpTime As Double
            Get
                Return LastValue
            End Get
        End Property
        Public ReadOnly Property Offset As Double
            Get
                Return LastValue
            End Get
        End Property
        Public ReadOnly Property EndTime As Double
            Get
                Return LastValue
            End Get
        End Property
        Public ReadOnly Property FbpFahrenheit As Double
            Get
                Return LastTime
            End Get
        End Property
        Public ReadOnly Property FbpCelsius As Double
            Get
                Return LastRate
            End Get
        End Property
        Public ReadOnly Property CutPercent As Double
            Get
                Return Duration
            End Get
        End Property
        Public ReadOnly Property PeakValue As Double
            Get
                Return Duration
            End Get
        End Property
        Public ReadOnly Property Reading As Double
            Get
                Return Duration
            End Get
        End Property
        ' The stepped curve: Times the percents, Highs the Celsius and Lows the Fahrenheit values.
        Public ReadOnly Property Percents As List(Of Double)
            Get
                Return Times
            End Get
        End Property
        Public ReadOnly Property Points As List(Of Double)
            Get
                Return Times
            End Get
        End Property
        Public ReadOnly Property PrimaryValues As List(Of Double)
            Get
                Return Highs
            End Get
        End Property
        Public ReadOnly Property CorrectedValues As List(Of Double)
            Get
                Return Highs
            End Get
        End Property
        Public ReadOnly Property SecondaryValues As List(Of Double)
            Get
                Return Lows
            End Get
        End Property
        Public ReadOnly Property AlternateValues As List(Of Double)
            Get
                Return Lows
            End Get
        End Property
        Public ReadOnly Property RawValues As List(Of Double)
            Get
                Return Lows
            End Get
        End Property
        ' The percents as text, matched against cut point names.
        Public ReadOnly Property CutPoints As List(Of String)
            Get
                ' Returns a fresh list on each read, so edits to it never reach Times; CStr
                ' formats each percent with the current culture.
                If Times Is Nothing Then Return Nothing
                Return Times.ConvertAll(Function(t) CStr(t))
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' The sequence fields are read by index through ElementAtOrDefault in this module, so an index
    ''' outside a sequence reads 0.
    ''' </summary>
    Public Structure SeriesData
        Dim Amounts As IEnumerable(Of Double)
        Dim Threshold As Double
        Dim Length As Integer
        Dim Primary As IEnumerable(Of Double)
        Dim Secondary As IEnumerable(Of Double)
        Dim Offset As Double
        Dim Weights As IEnumerable(Of Double)
        Dim Tolerance As Double
        Dim Baselines As IEnumerable(Of Double)
        Dim Index As Integer
        Dim Margins As IEnumerable(Of Double)
        Dim Ratio As Double
        Dim Samples As IEnumerable(Of Double)
        Dim Scale As Double
        Dim Readings As IEnumerable(Of Double)
        Dim Observations As IEnumerable(Of Double)
        Dim Levels As IEnumerable(Of Double)
        Dim Interval As Double
        Dim Period As Double
        Dim Ticks As IEnumerable(Of Double)
        Dim Timestamps As IEnumerable(Of Double)
        Dim Cutoff As Double
        Dim Intervals As IEnumerable(Of Double)
        Dim Deltas As IEnumerable(Of Double)
        Dim Rank As Integer
        Dim Weight As Double
        Dim Peaks As IEnumerable(Of Double)
        Dim Gap As Double
        Dim Valleys As IEnumerable(Of Double)
        Dim Ranges As IEnumerable(Of Double)
        Dim Factor As Double
        Dim [Shadows] As IEnumerable(Of Double)
        Dim Echoes As IEnumerable(Of Double)
        ' The curve file's columns (BuildCurveData) and the sample's totals that the reports read:
        ' Baselines the sample's times up to the last index Index, Samples its readings, Weights
        ' the blank's (Nothing without a blank), Readings the readings after the blank, Timestamps
        ' the cumulative percents; Scale (and StartValue) the total area, Interval (and EndValue)
        ' the area between the limits, Ratio (and PeakValue) the average raw reading.
        Public ReadOnly Property StartValue As Double
            Get
                Return Scale
            End Get
        End Property
        Public ReadOnly Property EndValue As Double
            Get
                Return Interval
            End Get
        End Property
        Public ReadOnly Property PeakValue As Double
            Get
                Return Ratio
            End Get
        End Property
        ' The series under the names the chart binds read: the times (Amounts), the readings
        ' after the blank (Readings), the cumulative percents the analysis sums (Timestamps),
        ' whose presence the marker drawings wait for, and the ESTD run's times and readings (Peaks).
        Public ReadOnly Property XValues As List(Of Double)
            Get
                ' Each read builds a new list with ToList, enumerating Amounts again; changes to
                ' the returned list don't flow back.
                Return If(Amounts Is Nothing, Nothing, Amounts.ToList())
            End Get
        End Property
        Public ReadOnly Property YValues As List(Of Double)
            Get
                Return If(Readings Is Nothing, Nothing, Readings.ToList())
            End Get
        End Property
        Public ReadOnly Property ZValues As List(Of Double)
            Get
                Return If(Timestamps Is Nothing, Nothing, Timestamps.ToList())
            End Get
        End Property
        ''' <summary>
        ''' Unlike ZValues this returns the Timestamps sequence itself without copying.
        ''' </summary>
        Public ReadOnly Property Markers As IEnumerable(Of Double)
            Get
                Return Timestamps
            End Get
        End Property
        Public ReadOnly Property EstdTimes As List(Of Double)
            Get
                Return If(Intervals Is Nothing, Nothing, Intervals.ToList())
            End Get
        End Property
        Public ReadOnly Property EstdReadings As List(Of Double)
            Get
                Return If(Peaks Is Nothing, Nothing, Peaks.ToList())
            End Get
        End Property
        ''' <summary>
        ''' Reports the Length field as it was set, not a count of any of the sequences.
        ''' </summary>
        Public ReadOnly Property PointCount As Integer
            Get
                Return Length
            End Get
        End Property
    End Structure

    Public Structure LimitSettings
        Dim Lower As Double
        Dim Upper As Double
        Dim Minimum As Double
        Dim Maximum As Double
        Dim Threshold As Double
        Dim Tolerance As Double
        Dim Baseline As Double
        Dim Window As Double
        Dim Shift As Double
        Dim Span As Double
        Dim Margin As Double
        ''' <summary>
        ''' Gates the table-percent stop in BuildSecondaryCurve; when False that walk ends only at
        ''' its bound or at the MinimumBpf test.
        ''' </summary>
        Dim Enabled As Boolean
        Dim Bearing, Mean As Double
        Dim Spread As Double
        ' Start (Lower) and end (Upper) of material under the names the saves, cut points and
        ' reports read; Observed is the end of material that the set-EOM-at-FET button compares.
        Public ReadOnly Property SomValue As Double
            Get
                Return Lower
            End Get
        End Property
        Public ReadOnly Property SomTime As Double
            Get
                Return Lower
            End Get
        End Property
        Public ReadOnly Property LowerBound As Double
            Get
                Return Lower
            End Get
        End Property
        Public ReadOnly Property LowerLimit As Double
            Get
                Return Lower
            End Get
        End Property
        Public ReadOnly Property EomValue As Double
            Get
                Return Upper
            End Get
        End Property
        Public ReadOnly Property EomTime As Double
            Get
                Return Upper
            End Get
        End Property
        Public ReadOnly Property UpperBound As Double
            Get
                Return Upper
            End Get
        End Property
        Public ReadOnly Property UpperLimit As Double
            Get
                Return Upper
            End Get
        End Property
        Public ReadOnly Property Observed As Double
            Get
                Return Upper
            End Get
        End Property
        ' The FET: the time at the BP distribution limit (GetCalibratedOffset), past which an EOM
        ' raises the Tertiary warning.
        Public ReadOnly Property Expected As Double
            Get
                Return Baseline
            End Get
        End Property
        Public ReadOnly Property StartTime As Double
            Get
                Return Lower
            End Get
        End Property
        Public ReadOnly Property EndTime As Double
            Get
                Return Upper
            End Get
        End Property
        ' The values the analysis computes, which the reports read: Maximum the area between the
        ' limits, Span (and Offset) the material balance in percent that the ESTD curve runs to,
        ' Margin the weighted result of the canister sources, Window and Shift the sample and
        ' solvent weights that the sample-weights dialog shows and sets.
        Public ReadOnly Property Offset As Double
            Get
                Return Span
            End Get
        End Property
    End Structure

    Public Structure AuxiliaryProfileData
        Dim Primary As Boolean
        Dim Secondary As Boolean
        Dim Tertiary As Boolean
        Dim Active As Boolean
        Dim CutPointsValid As Boolean
        ' Warns of cut points that failed their check, as HasVisibleCutPoints reads it.
        Public ReadOnly Property CutPointsInvalid As Boolean
            Get
                ' Pure inversion, so no field stores this warning separately; changing
                ' CutPointsValid is the only way to change it.
                Return Not CutPointsValid
            End Get
        End Property
        ' The sections of the cut-point text (BuildCutPointText) follow the calculation's
        ' warnings as HasVisibleCutPoints reads them, the limit section (the cut-point error text)
        ' the failed cut-point check.
        Public ReadOnly Property IncludePeak As Boolean
            Get
                ' These read the module's Calibration value, not this instance's fields, so every
                ' copy of the structure reports the flags ResetFlags and UpdateFlagsFromSettings
                ' last set.
                Return Calibration.Primary
            End Get
        End Property
        Public ReadOnly Property IncludeRoundedPair As Boolean
            Get
                Return Calibration.Secondary
            End Get
        End Property
        Public ReadOnly Property IncludeUnitValue As Boolean
            Get
                Return Calibration.Tertiary
            End Get
        End Property
        Public ReadOnly Property IncludeLimit As Boolean
            Get
                Return Calibration.CutPointsInvalid
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Values run from 1 to 34 with no member for 9. The aliases at the end reuse existing numbers,
    ''' so a Select Case can't tell BlankWC from SampleClosed, and ToString on such a value may give
    ''' either name.
    ''' </summary>
    Public Enum Command
        ProcedureOpened = 1
        ProcedureClosed = 2
        ActiveBlankAppliedNoSampleOpened = 3
        ActiveBlankAppliedWithSampleOpened = 4
        NewBlankAppliedNoSampleOpened = 5
        NewBlankAppliedWithSampleOpened = 6
        BlankClearedNoSampleOpened = 7
        BlankClearedWithSampleOpened = 8
        SampleOpenedFullElutionWithBlank = 10
        SampleOpenedFullElutionNoBlank = 11
        SampleOpenedNonFullElutionWithBlank = 12
        SampleOpenedNonFullElutionNoBlank = 13
        SampleClosed = 14

        SettingsAppliedNoBlank = 15
        SettingsAppliedWithBlank = 16
        ExclusionSettingsAppliedNoBlank = 17
        ExclusionSettingsAppliedWithBlank = 18
        QuenchSettingsAppliedNoBlank = 19
        QuenchSettingsAppliedWithBlank = 20
        ActiveRTMixApplied = 21
        ManualCalculationOfResultsNoBlank = 22
        ManualCalculationOfResultsWithBlank = 23
        ResetSampleSOMNoBlank = 24
        ResetSampleSOMWithBlank = 25
        ResetSampleEOMNoBlank = 26
        ResetSampleEOMWithBlank = 27

        ActiveESTDApplied = 28
        NewESTDApplied = 29
        ESTDCleared = 30
        ESTDSettingsApplied = 31
        ESTDMaterialLineAdjusted = 32
        ESTDOpened = 33
        ESTDCalculateRFRequested = 34
        ' Closing a sample (ApplyDisplayMode's e_TopTabResults).
        BlankWC = SampleClosed
        ' Names of the exclusion and quench steps, each run without or with a blank.
        Input = ExclusionSettingsAppliedNoBlank
        Output = ExclusionSettingsAppliedWithBlank
        UserInput = QuenchSettingsAppliedNoBlank
        Raw = QuenchSettingsAppliedWithBlank
    End Enum

End Module
