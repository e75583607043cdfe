' Turns a raw point series from one of two analysis sources into derived sequences and fitted
' times, then answers lookups against them. Update is the entry point. It copies times and values
' from the OutputFile source (useFirst True) or the LogFile source into the shared Series,
' optionally subtracts a baseline, zeroes excluded times and derives slopes, in that order,
' because each step reads what the one before stored. FindLeftEdge and FindRightEdge scan those
' slopes to set Coefficients.Intercept and LinearTerm, which IntegrateArea uses as time bounds
' when summing Valleys. The Check functions compare Series fields with a setting and leave a
' message only when they return False. The remaining functions map values to times through the
' marked calibration rows and look up stored sample values.
Partial Public Module CurveCalculations

#Region "Startup Funcs"
    ''' <summary>
    ''' Each call begins with ResetSeries and rebuilds Series only from the source that useFirst
    ''' selects. TakeFirst keeps indices 0 to Rank inclusive, so with Rank = PointCount - 1 both
    ''' Intervals and Deltas hold every point.
    ''' </summary>
    Public Sub Update(ByVal useFirst As Boolean)
        ResetSeries()
        If IsNothing(AppContext.AppContext.AnalysisForm.OutputFile) And IsNothing(AppContext.AppContext.AnalysisForm.LogFile) Then Exit Sub
        ' Comparing a Boolean with Nothing tests for False. This branch runs only when
        ' useFirst is set and OutputFile is not Nothing. The branch below runs only when useFirst is
        ' False and LogFile is set.
        If useFirst And IsNothing(AppContext.AppContext.AnalysisForm.OutputFile) = Nothing Then
            ' Math.Round with zero digits rounds halves to even, so a sample rate of 10.5 gives a
            ' Cutoff of 10 and 11.5 gives 12.
            Series.Cutoff = Math.Round(AppContext.AppContext.AnalysisForm.OutputFile.SampleRate, 0)
            Series.Rank = AppContext.AppContext.AnalysisForm.OutputFile.PointCount - 1
            Dim times As IEnumerable(Of Double) = AppContext.AppContext.AnalysisForm.OutputFile.RawTimes
            Dim points As IEnumerable(Of Double) = AppContext.AppContext.AnalysisForm.OutputFile.RawPoints
            Series.Intervals = TakeFirst(times, Series.Rank)
            Series.Deltas = TakeFirst(points, Series.Rank)
        End If
        If useFirst = Nothing And IsNothing(AppContext.AppContext.AnalysisForm.LogFile) = Nothing Then
            Series.Cutoff = Math.Round(AppContext.AppContext.AnalysisForm.LogFile.SampleRate, 0)
            Series.Rank = AppContext.AppContext.AnalysisForm.LogFile.PointCount - 1
            Dim times As IEnumerable(Of Double) = AppContext.AppContext.AnalysisForm.LogFile.RawTimes
            Dim points As IEnumerable(Of Double) = AppContext.AppContext.AnalysisForm.LogFile.RawPoints
            Series.Intervals = TakeFirst(times, Series.Rank)
            Series.Deltas = TakeFirst(points, Series.Rank)
        End If
        ' Weight must be set before ClampResiduals runs, because that function subtracts it from
        ' every Delta.
        Series.Weight = AverageBaseline(useFirst)
        If AppSettings.ActiveOptions.AnalysisCalculateBaslineZeroAndSubtract Then
            Series.Peaks = ClampResiduals()
        Else
            Series.Peaks = Series.Deltas
        End If
        ' Gap is summed before FilterNoise runs and FilterNoise changes only Valleys, so excluded
        ' times still count toward Gap.
        Series.Gap = Series.Peaks.Sum
        ' When ShowFooter equals Nothing (False for a Boolean) or Secondary is Nothing, Valleys
        ' takes Peaks unchanged. Otherwise each Peak is reduced by its matching entry in
        ' Series.Weights.
        If AppSettings.DisplayOptions.ShowFooter = Nothing Or IsNothing(Series.Secondary) Then
            Series.Valleys = Series.Peaks
        Else
            Series.Valleys = ComputeBaselineDeviation()
        End If
        ' FilterNoise must run before ComputeSlopes. In the reverse order, slopes would be
        ' computed from values that are zeroed afterwards.
        FilterNoise()
        ComputeSlopes()
    End Sub
    ''' <summary>
    ''' Produces Intervals.Count - 1 slopes, where slope i is the absolute change from Valleys(i) to
    ''' Valleys(i + 1). Zero or one interval gives an empty list.
    ''' </summary>
    Private Sub ComputeSlopes()
        Series.Ranges = Nothing
        ' Dividing by stepSize is the same as multiplying by Cutoff / 100. With Cutoff 10,
        ' stepSize is 10, and a step from 5 to 25 gives a slope of 2. A Cutoff of 0 makes stepSize
        ' infinite and every finite slope 0.
        Dim stepSize As Double = 100 / Series.Cutoff
        Dim slopes As New List(Of Double)
        For i As Integer = 0 To Series.Intervals.Count - 2
            Dim current As Double = Series.Valleys(i)
            Dim nextValue As Double = Series.Valleys(i + 1)
            slopes.Add(Math.Abs((nextValue - current) / stepSize))
        Next
        Series.Ranges = slopes
        slopes = Nothing
    End Sub
    Private Sub FilterNoise()
        If IsNothing(AppSettings.ExclusionItems) Then Exit Sub
        Dim filtered As New List(Of Double)
        ' Builds a new list with one entry per interval, so Valleys needs at least as many entries
        ' as Intervals. A time that IsExcluded matches becomes 0 and every other value is copied.
        For i As Integer = 0 To Series.Intervals.Count - 1
            If AppSettings.IsExcluded(Series.Intervals(i)) Then
                filtered.Add(0)
            Else
                filtered.Add((Series.Valleys(i)))
            End If
        Next
        Series.Valleys = Nothing
        Series.Valleys = filtered
        filtered = Nothing
    End Sub
    Private Sub FindLeftEdge(ByVal useFirst As Boolean)
        ' An early exit below leaves Intercept at 100. Once options and the source are present, it
        ' starts at StartSearchTime instead.
        Coefficients.Intercept = 100
        If IsNothing(AppSettings.ActiveOptions) Then Exit Sub
        If IsNothing(AppContext.AppContext.AnalysisForm.OutputFile) And useFirst Then Exit Sub
        ' Comparing useFirst with Nothing tests for False, so this exits when the LogFile source
        ' is chosen but absent.
        If IsNothing(AppContext.AppContext.AnalysisForm.LogFile) And useFirst = Nothing Then Exit Sub
        Coefficients.Intercept = AppSettings.ReportTarget.StartSearchTime
        Dim duration As Double
        If useFirst = True Then
            ' The OutputFile source divides by twice the sample rate and the LogFile source by half of it.
            ' For 6000 points at rate 10 this gives 300 for OutputFile and 1200 for LogFile.
            duration = AppContext.AppContext.AnalysisForm.OutputFile.PointCount / (AppContext.AppContext.AnalysisForm.OutputFile.SampleRate * 2)
        Else
            duration = AppContext.AppContext.AnalysisForm.LogFile.PointCount / (AppContext.AppContext.AnalysisForm.LogFile.SampleRate * 0.5)
        End If
        ' The slope threshold is a percentage of the total filtered signal. A sum of 1000 with
        ' AnalysisSlopeStartPercent = 5 gives 50.
        Dim threshold As Double = Series.Valleys.Sum * AppSettings.ActiveOptions.AnalysisSlopeStartPercent / 100
        ' Slope i covers the step from point i to i + 1, so the edge found is the time at the
        ' start of the first step steeper than the threshold.
        For i As Integer = 0 To Series.Intervals.Count
            Dim slope As Double = Series.Ranges(i)
            If slope > threshold Then
                ' An edge counts only if IsExcluded is False for its time and it lies after
                ' ReportTarget.StartSearchTime. If none qualifies, Intercept keeps that value.
                If AppSettings.IsExcluded(Series.Intervals(i)) = Nothing And Series.Intervals(i) > AppSettings.ReportTarget.StartSearchTime Then
                    Coefficients.Intercept = Series.Intervals(i)
                    Exit For
                End If
            End If
        Next
    End Sub
    Private Sub FindRightEdge(ByVal useFirst As Boolean)
        ' An early exit leaves LinearTerm at 100.
        Coefficients.LinearTerm = 100
        If IsNothing(AppSettings.ActiveOptions) Then Exit Sub
        If IsNothing(AppContext.AppContext.AnalysisForm.OutputFile) And useFirst Then Exit Sub
        If IsNothing(AppContext.AppContext.AnalysisForm.LogFile) And useFirst = Nothing Then Exit Sub
        Dim duration As Double
        If useFirst = True Then
            duration = AppContext.AppContext.AnalysisForm.OutputFile.PointCount / (AppContext.AppContext.AnalysisForm.OutputFile.SampleRate * 2)
        Else
            duration = AppContext.AppContext.AnalysisForm.LogFile.PointCount / (AppContext.AppContext.AnalysisForm.LogFile.SampleRate * 0.5)
        End If
        Dim threshold As Double = Series.Valleys.Sum * AppSettings.ActiveOptions.AnalysisSlopeEndPercent / 100
        ' The fallback end sits 15 before the duration. For the OutputFile source, 6000 points at
        ' rate 10 give a duration of 300, so LinearTerm starts at 285.
        Coefficients.LinearTerm = duration - 15
        Dim lastIndex As Integer
        ' The scan starts from the smaller of Length and Rank. Length 900 with Rank 700 starts at
        ' 700, and Length 500 starts at 500.
        If Series.Length > Series.Rank Then
            lastIndex = Series.Rank
        Else
            lastIndex = Series.Length
        End If
        ' Scanning backwards finds the latest steep step that is not excluded. Unlike the left
        ' edge, this scan has no StartSearchTime bound.
        For i As Integer = lastIndex To 0 Step -1
            Dim slope As Double = Series.Ranges(i)
            If slope > threshold Then
                If AppSettings.IsExcluded(Series.Intervals(i)) = Nothing Then
                    Coefficients.LinearTerm = Series.Intervals(i)
                    Exit For
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' With Residual at 0 or below, the user sees an error and QuadraticTerm keeps its earlier
    ''' value.
    ''' </summary>
    Private Sub ComputeWeight()
        If Coefficients.Residual <= 0 Then
            AppContext.AppContext.AnalysisForm.ShowMessage("Invalid time interval", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Scale 3, Bias 1 and Residual 30 give 0.75 × 2 × 126 = 189.
        Coefficients.QuadraticTerm = (Coefficients.Scale / (Coefficients.Scale + Coefficients.Bias)) * (60 / Coefficients.Residual) * 126
    End Sub
    ''' <summary>
    ''' Averages raw points 0 to 300 inclusive, which is 301 values, so the chosen source needs at
    ''' least that many points. Returns 0 when both sources are Nothing.
    ''' </summary>
    Public Function AverageBaseline(ByVal useFirst As Boolean) As Double
        If IsNothing(AppContext.AppContext.AnalysisForm.OutputFile) And IsNothing(AppContext.AppContext.AnalysisForm.LogFile) Then Return 0

        Dim values As New List(Of Double)
        Dim index As Integer = 0
        If useFirst And IsNothing(AppContext.AppContext.AnalysisForm.OutputFile) = Nothing Then
            For index = 0 To 300
                values.Add(AppContext.AppContext.AnalysisForm.OutputFile.RawPoints(index))
            Next
            Return values.Average
        ElseIf useFirst = Nothing And IsNothing(AppContext.AppContext.AnalysisForm.LogFile) = Nothing Then
            For index = 0 To 300
                values.Add(AppContext.AppContext.AnalysisForm.LogFile.RawPoints(index))
            Next
            Return values.Average
        End If
    End Function
    ''' <summary>
    ''' Subtracts Weight from each Delta and floors the result at zero, keeping one output per
    ''' input. With Weight 12, a Delta of 15 gives 3 and a Delta of 10 gives 0.
    ''' </summary>
    Public Function ClampResiduals() As IEnumerable(Of Double)
        Dim result As New List(Of Double)
        For Each value As Double In Series.Deltas
            If value - Series.Weight > 0 Then
                result.Add(value - Series.Weight)
            Else
                result.Add(0)
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Subtracts Series.Weights by position from each Peak and floors the result at zero, so
    ''' Weights needs at least as many entries as Peaks. A Peak of 8 with weight 5 gives 3, and with
    ''' weight 10 gives 0.
    ''' </summary>
    Private Function ComputeBaselineDeviation() As IEnumerable(Of Double)
        Dim result As New List(Of Double)
        Dim difference, weight As Double
        Dim index As Integer = Nothing
        Dim lastWeight As Double
        For Each value As Double In Series.Peaks
            weight = Series.Weights(index)
            If IsNothing(weight) = False Then
                lastWeight = weight
                difference = value - weight
                If difference > 0 Then
                    result.Add(difference)
                Else
                    result.Add(0)
                End If
            End If
            If IsNothing(weight) Then
                difference = value - lastWeight
                If difference > 0 Then
                    result.Add(difference)
                Else
                    result.Add(0)
                End If
            End If
            index += 1
        Next
        Return result
    End Function
    ''' <summary>
    ''' Sums Valleys between the fitted edge times, inclusive at both ends.
    ''' </summary>
    Public Function IntegrateArea() As Double
        Dim area As Double = Nothing
        ' When both edges are 0, the whole filtered series is summed with no time bounds.
        If Coefficients.Intercept = 0 And Coefficients.LinearTerm = 0 Then Return Series.Valleys.Sum
        Dim startIndex, endIndex As Integer
        For i As Integer = 0 To Series.Intervals.Count
            If Series.Intervals(i) >= Coefficients.Intercept Then
                startIndex = i
                Exit For
            End If
        Next
        ' The end index is the last time at or before LinearTerm, skipping a time exactly equal to
        ' 100. With times 0, 1, 2, 3, 4, Intercept 1 and LinearTerm 3, indices 1 to 3 are summed.
        For i As Integer = Series.Intervals.Count - 1 To 0 Step -1
            If Series.Intervals(i) <> 100 And Series.Intervals(i) <= Coefficients.LinearTerm Then
                endIndex = i
                Exit For
            End If
        Next
        ' An index that no time matched stays at 0. If startIndex ends up above endIndex, the loop
        ' does not run and the area is 0.
        For i As Integer = startIndex To endIndex
            area += Series.Valleys(i)
        Next
        Return area
    End Function
    ''' <summary>
    ''' Returns items 0 to lastIndex inclusive, which is lastIndex + 1 values. A lastIndex of -1
    ''' returns an empty list.
    ''' </summary>
    Private Function TakeFirst(ByVal values As IEnumerable(Of Double), ByVal lastIndex As Integer) As IEnumerable(Of Double)
        Dim result As New List(Of Double)
        For i As Integer = 0 To lastIndex
            result.Add(values(i))
        Next
        Return result
    End Function
#End Region
#Region "Stop Check"
    ''' <summary>
    ''' The message is built before the tests so it can be kept on failure. With Length 500 and
    ''' Index 480 the spread is 20, and the check passes when BlankSamplePointDifference is at least
    ''' 20.
    ''' </summary>
    Private Function CheckCount(ByRef message As String) As Boolean
        message = "Distance from highest value (" & Series.Length & ") to lowest value (" & Series.Index & ") = " & Math.Abs(Series.Length - Series.Index) & "."
        ' A Length of 0 fails the check and clears the message, so the caller gets False with no
        ' text.
        If Series.Length = 0 Then
            message = Nothing
            Return False
        End If
        ' The check passes only when the spread is within FileCodeSettings.BlankSamplePointDifference. On failure the message is kept
        ' for display; on success it is cleared.
        If Math.Abs(Series.Length - Series.Index) > AppSettings.FileCodeSettings.BlankSamplePointDifference Then Return False
        message = Nothing
        Return True
    End Function
    ''' <summary>
    ''' Works like CheckCount but measures the spread between Length and Rank. A zero in either
    ''' field fails with no message.
    ''' </summary>
    Private Function CheckRange(ByRef message As String) As Boolean
        message = "Distance from highest value (" & Series.Length & ") and final value (" & Series.Rank & ") = " & Math.Abs(Series.Length - Series.Rank) & "."
        If Series.Length = 0 Or Series.Rank = 0 Then
            message = Nothing
            Return False
        End If
        If Math.Abs(Series.Length - Series.Rank) > AppSettings.FileCodeSettings.BlankSamplePointDifference Then Return False
        message = Nothing
        Return True
    End Function
    Private Function CheckMatch(ByRef message As String) As Boolean
        message = "Lowest value is approximately 0 within toleance."
        ' A Threshold equal to Nothing (0 for a number) passes without comparing.
        If Series.Threshold = Nothing Then
            message = Nothing
            Return True
        End If
        ' Both values are rounded half to even before comparing. A Threshold of 2.5 and a
        ' Tolerance of 2.4 both round to 2 and pass, while 3.5 rounds to 4.
        If Math.Round(Series.Threshold, 0) = Math.Round(Series.Tolerance, 0) Then
            message = Nothing
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same pattern as CheckMatch but compares Threshold with Cutoff. A zero in either field
    ''' passes. The message survives only when the function returns False.
    ''' </summary>
    Private Function CheckBounds(ByRef message As String) As Boolean
        message = "Lowest value is equal or greater than final value."
        If Series.Threshold = Nothing Or Series.Cutoff = Nothing Then
            message = Nothing
            Return True
        End If
        If Math.Round(Series.Threshold, 0) = Math.Round(Series.Cutoff, 0) Then
            message = Nothing
            Return True
        End If
        Return False
    End Function
#End Region
    ''' <summary>
    ''' Returns the sample standard deviation, dividing by count - 1. Values 2, 4, 6 have mean 4 and
    ''' squared deviations summing to 8, so the variance is 4 and the result is 2. One value or none
    ''' returns 0.
    ''' </summary>
    Private Function StandardDeviation(ByVal values As List(Of Double)) As Double
        Dim count As Integer = values.Count
        If count <= 1 Then Return Nothing
        Dim mean As Double = values.Average
        Dim deviation, total, sumOfSquares As Double
        For Each value As Double In values
            deviation = value - mean
            total += deviation
            sumOfSquares += deviation * deviation
        Next
        Dim variance As Double = sumOfSquares / (count - 1)
        Dim result As Double = Math.Sqrt(variance)
        Return result
    End Function
#Region "Contour Params"
    ''' <summary>
    ''' The time is rounded before InterpolateAt fills first and second. The scaled case compares
    ''' second with the limit passed through UnscaleRound, and the unscaled case compares first with
    ''' the raw limit. Reaching or exceeding the limit returns True.
    ''' </summary>
    Public Function IsWithinUpperLimit(ByVal time As Double, ByVal scaled As Boolean) As Boolean
        Dim first As Double = 0
        Dim second As Double = 0
        InterpolateAt(Math.Round(time, 0), first, second)
        Dim limit As Double = CalibrationCalculator.GetFirstCellValue(True)
        Dim unscaledLimit As Double = GeneralHelpers.UnscaleRound(limit, 0)
        If scaled And second >= unscaledLimit Then Return True
        If scaled = Nothing And first >= limit Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Mirrors IsWithinUpperLimit with the last cell value as the limit, returning True at or below
    ''' it.
    ''' </summary>
    Public Function IsWithinLowerLimit(ByVal time As Double, ByVal scaled As Boolean) As Boolean
        Dim first As Double = 0
        Dim second As Double = 0
        InterpolateAt(Math.Round(time, 0), first, second)
        Dim limit As Double = CalibrationCalculator.GetLastCellValue(True)
        Dim unscaledLimit As Double = GeneralHelpers.UnscaleRound(limit, 0)
        If scaled And second <= unscaledLimit Then Return True
        If scaled = Nothing And first <= limit Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Takes the fraction of the way value lies between the timestamps on either side of index.
    ''' Index must be at least 1 and below the last position. Times 10 and 20 with value 15 give
    ''' 0.5, and a Tolerance of 4 makes the offset 0.5 × 1 / 2 = 0.25, which is added to
    ''' Amounts(index - 1).
    ''' </summary>
    Private Function InterpolateLinear(ByVal value As Double, ByVal index As Integer)
        Dim fraction As Double = 0
        Dim previousTime As Double = 0
        Dim nextTime As Double = 0
        previousTime = Series.Timestamps(index - 1)
        nextTime = Series.Timestamps(index + 1)
        fraction = (value - previousTime) / (nextTime - previousTime)
        Dim offset As Double = 0
        Dim factor As Double = 4 / Series.Tolerance
        offset = fraction * factor / 2
        Dim baseAmount As Double = Series.Amounts(index - 1)
        Return baseAmount + offset
    End Function
    ''' <summary>
    ''' Converts a Bpf value into a retention time along the marked calibration rows. Each line
    ''' through two rows is inverted: rows (Bpf 100, time 10) and (Bpf 200, time 20) give 10 Bpf per
    ''' time unit, so a target of 150 maps to 50 / 10 + 10 = 15.
    ''' </summary>
    Public Function InterpolateTime(ByVal value As Double, ByVal scaled As Boolean) As Double
        Dim target As Double
        If scaled Then
            target = GeneralHelpers.ScaleRound(value, 0)
        Else
            target = value
        End If
        Dim result As Double = 0
        Dim lower As CalibrationCalculator.CalibrationPoint = Nothing
        Dim upper As CalibrationCalculator.CalibrationPoint = Nothing
        Dim boundary As Double = 0
        Dim index As Integer = 0
        Dim points As List(Of CalibrationCalculator.CalibrationPoint) = CalibrationCalculator.GetMarkedRows()
        ' Below the first row, the first two rows are extended, so at least two marked rows are
        ' needed. A result under the fixed floor returns a fixed value instead.
        boundary = points(0).Bpf
        If target = boundary Then
            Return points(0).RetentionTime
        ElseIf target < boundary Then
            lower = points(0)
            upper = points(1)
            result = (target - lower.Bpf) / ((upper.Bpf - lower.Bpf) / (upper.RetentionTime - lower.RetentionTime)) + lower.RetentionTime
            If result < 2272 Then Return 2353
            Return result
        End If
        boundary = points(points.Count - 1).Bpf
        If target = boundary Then
            Return points(points.Count - 1).RetentionTime
        ElseIf target > boundary Then
            ' Above the last row, the last row's Bpf is returned as is when there are fewer rows
            ' than the fixed count. Otherwise the line through the last two rows is extended.
            If points.Count < 2352 Then Return boundary
            lower = points(points.Count - 1)
            upper = points(points.Count - 2)
            Return (target - lower.Bpf) / ((upper.Bpf - lower.Bpf) / (upper.RetentionTime - lower.RetentionTime)) + lower.RetentionTime
        Else
            ' Takes the first row whose Bpf reaches the target and interpolates from the row
            ' before it, so the bracket is correct when Bpf rises along the rows.
            For index = 0 To points.Count - 1
                If points(index).Bpf >= target Then
                    upper = points(index)
                    lower = points(index - 1)
                    Exit For
                End If
            Next
            If points(index).Bpf = target Then Return points(index).RetentionTime
            result = (target - lower.Bpf) / ((upper.Bpf - lower.Bpf) / (upper.RetentionTime - lower.RetentionTime)) + lower.RetentionTime
            If result < 2272 Then Return 2353
            Return result
        End If
    End Function
    ''' <summary>
    ''' Maps the value to a time and returns the first timestamp whose matching Baselines entry
    ''' reaches it. Baselines is read by the same position as Timestamps. A fixed value is returned
    ''' when Series is Nothing or no entry qualifies.
    ''' </summary>
    Public Function FindTimeAbove(ByVal value As Double, ByVal scaled As Boolean) As Double
        If IsNothing(Series) Then Return 2273
        Dim result As Double = 2274
        Dim target As Double = InterpolateTime(value, scaled)
        Dim index As Integer = 0
        For Each timestamp As Double In Series.Timestamps
            If Series.Baselines(index) >= target Then
                result = Series.Timestamps(index)
                Exit For
            End If
            index += 1
        Next
        Return result
    End Function
    ''' <summary>
    ''' Finds the first timestamp at or after time and passes that position's Baselines value to
    ''' InterpolateAt. It returns second when useSecond is set and first otherwise.
    ''' </summary>
    Public Function FindNextTime(ByVal time As Double, ByVal useSecond As Boolean) As Double
        If IsNothing(Series) Then Return 2275
        Dim result As Double = 2276
        Dim first As Double = 2277
        Dim second As Double = 2278
        Dim index As Integer = 0
        For Each timestamp As Double In Series.Timestamps
            ' The index stops advancing at the last position, so a time past every timestamp uses
            ' the final entry. For timestamps 0, 5, 10, a time of 7 gives index 2.
            If Series.Timestamps(index) >= time Then Exit For
            If index < Series.Timestamps.Count - 1 Then index += 1
        Next
        InterpolateAt(Series.Baselines(index), first, second)
        If useSecond Then
            Return second
        Else
            Return first
        End If
    End Function
#End Region
#Region "Lissajous Params"
    ''' <summary>
    ''' failed is set to True only when SumUntilLimit returns NaN. A missing name returns 0 with
    ''' failed still False.
    ''' </summary>
    Public Function ComputeMidpoint(ByVal firstName As String, ByVal secondName As String, ByRef failed As Boolean) As Double
        failed = Nothing
        Dim result As Double = 0
        Dim firstMissing, secondMissing As Boolean
        firstMissing = Nothing
        secondMissing = Nothing
        Dim firstTime As Double = CalibrationCalculator.LookupT(firstName, firstMissing)
        Dim secondTime As Double = CalibrationCalculator.LookupT(secondName, secondMissing)
        Dim midpoint As Double = 0
        If firstMissing = True Or secondMissing = True Then Return 0
        ' The midpoint is the mean of the two looked-up times, so times 10 and 30 give 20.
        midpoint = firstTime + (secondTime - firstTime) / 2
        result = SumUntilLimit(Limits.Lower, midpoint)
        If Double.IsNaN(result) = True Then
            failed = True
        End If
        Return result
    End Function
    ''' <summary>
    ''' Matching is by exact Double equality, so a time that differs in the last digit falls through
    ''' to the fixed not-found value. A missing CurrentSample returns a different fixed value.
    ''' </summary>
    Public Function LookupHeight(ByVal time As Double) As Double
        If IsNothing(CurrentSample) Then Return 2279
        ' The AnalysisIBPDefinition and AnalysisFBPDefinition times have stored values. AnalysisFBPDefinition is used only when the source is not
        ' "Levels". Other times must match a stored time exactly.
        If time = AppSettings.ActiveOptions.AnalysisIBPDefinition Then
            Return CurrentSample.EndValue
        ElseIf time = AppSettings.ActiveOptions.AnalysisFBPDefinition And AppSettings.ActiveOptions.SourceName <> "Levels" Then
            Return CurrentSample.MinValue
        End If
        For i As Integer = 0 To CurrentSample.Times.Count - 1
            If CurrentSample.Times(i) = time Then
                Return CurrentSample.Lows(i)
            End If
        Next
        Return 2280
    End Function
    ''' <summary>
    ''' Mirrors LookupHeight but returns Midpoint, MaxValue or Highs(i) in place of EndValue,
    ''' MinValue and Lows(i).
    ''' </summary>
    Public Function LookupOffset(ByVal time As Double) As Double
        If IsNothing(CurrentSample) Then Return 2281
        If time = AppSettings.ActiveOptions.AnalysisIBPDefinition Then
            Return CurrentSample.Midpoint
        ElseIf time = AppSettings.ActiveOptions.AnalysisFBPDefinition And AppSettings.ActiveOptions.SourceName <> "Levels" Then
            Return CurrentSample.MaxValue
        End If
        For i As Integer = 0 To CurrentSample.Times.Count - 1
            If CurrentSample.Times(i) = time Then
                Return CurrentSample.Highs(i)
            End If
        Next
        Return 2282
    End Function
    ''' <summary>
    ''' Ignores all five arguments, and returning Nothing from a Double function yields 0.
    ''' </summary>
    Public Function ZeroResult(ByVal first As Double, ByVal second As Double, ByVal third As Double, ByVal fourth As Double, ByVal fifth As Double) As Double
        Return Nothing
    End Function
#End Region

End Module
