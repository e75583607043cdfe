' Computes values from the active procedure file's peaks and raw points, and from the module-level
' Series, Limits and Coefficients objects. Peak lookups read
' AppContext.AppContext.AnalysisForm.ProcedureFile and AppSettings.ActiveOptions, report a match
' through a ByRef flag, and return 0 when nothing qualifies. The series helpers walk Series
' collections with a position counter that is incremented before use, so the first item read is at
' index 1. The range functions turn a value into an array index as value * 1000 *
' Series.Tolerance, and ComputeScaledRange passes InterpolateTime results into
' ComputeRangeDifference. The two reset routines return the shared Series fields to Nothing or 0.
Imports DragonBaseLib
Imports SDFileLib

Partial Public Module CurveCalculations

    ''' <summary>
    ''' Sets found to False first, so every Return 0 path, including a missing file or a zero
    ''' PeakCount, leaves it False. Callers must check found, because 0 can also be a real start.
    ''' The SOM options choose how the first peak start is picked.
    ''' </summary>
    Private Function FindFirstPeakStart(ByRef found As Boolean) As Double
        found = 0
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile) Then
            Return 0
        ElseIf AppContext.AppContext.AnalysisForm.ProcedureFile.PeakCount = 0 Then
            Return 0
        Else
            Dim lastIndex As Integer = AppContext.AppContext.AnalysisForm.ProcedureFile.PeakCount
            ' The ElseIf tests treat any nonzero option as True, so the time restriction wins when
            ' both are set. For example, with SOMRestrictTime = 1 and SOMRestrictTemp = 1, only
            ' the time scan runs.
            If AppSettings.ActiveOptions.SOMRestrictTime = 0 And AppSettings.ActiveOptions.SOMRestrictTemp = 0 Then
                Dim peak As New SDFileLib.PeakItem
                peak = AppContext.AppContext.AnalysisForm.ProcedureFile.Peaks(0)
                ' In this unrestricted branch the test is on Time, not PeakStart. A NaN or
                ' non-positive Time gives 0 with found False, even when PeakStart holds a value.
                If Double.IsNaN(peak.Time) Then
                    Return 0
                ElseIf peak.Time > 0 Then
                    found = 1
                    Return peak.PeakStart
                Else
                    Return 0
                End If
            ElseIf AppSettings.ActiveOptions.SOMRestrictTime Then
                ' Returns the start of the first peak in order whose start exceeds SOMRestrictValue. Peaks with
                ' a NaN start are skipped.
                For index = 0 To lastIndex
                    Dim peak As New SDFileLib.PeakItem
                    peak = AppContext.AppContext.AnalysisForm.ProcedureFile.Peaks(index)
                    If Double.IsNaN(peak.PeakStart) Then
                        Continue For
                    End If
                    ' The comparison is strict. With SOMRestrictValue 120 and peak starts 100, 120
                    ' and 150, the result is 150.
                    If peak.PeakStart > AppSettings.ActiveOptions.SOMRestrictValue Then
                        found = 1
                        Return peak.PeakStart
                    End If
                Next
                Return 0
            ElseIf AppSettings.ActiveOptions.SOMRestrictTemp Then
                For index = 0 To lastIndex
                    Dim peak As New SDFileLib.PeakItem
                    peak = AppContext.AppContext.AnalysisForm.ProcedureFile.Peaks(index)
                    If Double.IsNaN(peak.PeakStart) Then
                        Continue For
                    End If
                    Dim lowValue As Double = -1, highValue As Double = -1
                    ' For SOMRestrictTemp the threshold is compared against the value interpolated at the peak
                    ' start, not against the time. AnalysisUseCelcius selects the high output instead of the low
                    ' one.
                    InterpolateAt(peak.PeakStart, lowValue, highValue)
                    ' For example, with AnalysisUseCelcius 0, SOMRestrictValue 200 and
                    ' interpolated low values of 180 and then 210, the start of the second non-NaN
                    ' peak is returned.
                    If AppSettings.ActiveOptions.AnalysisUseCelcius = 0 And lowValue > AppSettings.ActiveOptions.SOMRestrictValue Then
                        found = 1
                        Return peak.PeakStart
                    ElseIf AppSettings.ActiveOptions.AnalysisUseCelcius And highValue > AppSettings.ActiveOptions.SOMRestrictValue Then
                        found = 1
                        Return peak.PeakStart
                    End If
                Next
                Return 0
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns 0 and never assigns found, so the caller's flag keeps whatever value it had before
    ''' the call.
    ''' </summary>
    Private Function DefaultStart(ByRef found As Boolean) As Double
        Return 0
    End Function

    ''' <summary>
    ''' Mirrors FindFirstPeakStart, but uses the EOM options and returns a peak end, searching from
    ''' index PeakCount down to 0. found is cleared first, so each Return 0 path reports no match.
    ''' </summary>
    Private Function FindLastPeakEnd(ByRef found As Boolean) As Double
        found = 0
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile) Then
            Return 0
        ElseIf AppContext.AppContext.AnalysisForm.ProcedureFile.PeakCount = 0 Then
            Return 0
        Else
            Dim lastIndex As Integer = AppContext.AppContext.AnalysisForm.ProcedureFile.PeakCount
            ' With neither EOM option set, the end of the peak at index PeakCount is returned when
            ' its Time is positive. A NaN or non-positive Time gives 0.
            If AppSettings.ActiveOptions.EOMRestrictTime = 0 And AppSettings.ActiveOptions.EOMRestrictTemp = 0 Then
                Dim peak As New SDFileLib.PeakItem
                peak = AppContext.AppContext.AnalysisForm.ProcedureFile.Peaks(lastIndex)
                If Double.IsNaN(peak.Time) Then
                    Return 0
                ElseIf peak.Time > 0 Then
                    found = 1
                    Return peak.PeakEnd
                Else
                    Return 0
                End If
            Else
                ' When EOMRestrictTime is set it scans backward from the last peak. If that scan finds nothing
                ' and EOMRestrictTemp is also set, the EOMRestrictTemp scan runs next.
                If AppSettings.ActiveOptions.EOMRestrictTime Then
                    For index = lastIndex To 0 Step -1
                        Dim peak As New SDFileLib.PeakItem
                        peak = AppContext.AppContext.AnalysisForm.ProcedureFile.Peaks(index)
                        If Double.IsNaN(peak.PeakEnd) Then
                            Continue For
                        End If
                        ' Returns the end of the last peak whose end lies below EOMRestrictValue.
                        If peak.PeakEnd < AppSettings.ActiveOptions.EOMRestrictValue Then
                            found = 1
                            Return peak.PeakEnd
                        End If
                    Next
                End If
                If AppSettings.ActiveOptions.EOMRestrictTemp Then
                    For index = lastIndex To 0 Step -1
                        Dim peak As New SDFileLib.PeakItem
                        peak = AppContext.AppContext.AnalysisForm.ProcedureFile.Peaks(index)
                        If Double.IsNaN(peak.PeakEnd) Then
                            Continue For
                        End If
                        Dim lowValue As Double = -1, highValue As Double = -1
                        InterpolateAt(peak.PeakEnd, lowValue, highValue)
                        ' The comparison is strict. For example, with AnalysisUseCelcius set,
                        ' EOMRestrictValue 500 and high values of 520 and then 480 while walking
                        ' back, the second peak visited supplies the end.
                        If AppSettings.ActiveOptions.AnalysisUseCelcius = 0 And lowValue < AppSettings.ActiveOptions.EOMRestrictValue Then
                            found = 1
                            Return peak.PeakEnd
                        ElseIf AppSettings.ActiveOptions.AnalysisUseCelcius And highValue < AppSettings.ActiveOptions.EOMRestrictValue Then
                            found = 1
                            Return peak.PeakEnd
                        End If
                    Next
                End If
                ' Reached when neither enabled scan matched, with found still False.
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' SourceName picks the averaging rule. "Average" takes the plain mean of RawPoints 0 to 3.
    ''' "Rolling Average" and "Standard Deviation" average only those four points that lie within
    ''' the mean plus or minus one StandardDeviation. Any other name applies the same filter over a
    ''' longer, sample-rate-based span.
    ''' </summary>
    Private Function ComputeAverageRawPoints() As Double
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile) Then
            Return 0
        Else
            Dim values As New List(Of Double)
            Dim index As Integer = 0
            Select Case AppSettings.ActiveOptions.SourceName
                Case "Average"
                    For index = 0 To 3
                        values.Add(AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints(index))
                    Next
                    Return values.Average
                Case "Rolling Average", "Standard Deviation"
                    For index = 0 To 3
                        values.Add(AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints(index))
                    Next
                    ' For example, with points 10, 10, 10 and 30, the mean is 15 and the deviation
                    ' is below 15. The 30 is dropped and 10 is returned.
                    Dim mean As Double = values.Average, deviation As Double = StandardDeviation(values)
                    Dim filtered As New List(Of Double)
                    For index = 0 To 3
                        If AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints(index) >= mean - deviation And AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints(index) <= mean + deviation Then
                            filtered.Add(AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints(index))
                        End If
                    Next
                    Return filtered.Average
                Case Else
                    ' CInt rounds SampleRate to the nearest integer, and the loops below are
                    ' inclusive. A SampleRate of 4.6 reads RawPoints 0 to 5, six values. A
                    ' SampleRate of 0 or less reads RawPoints 0 to 3, four values.
                    Dim pointCount As Integer = 0
                    If AppContext.AppContext.AnalysisForm.ProcedureFile.SampleRate > 0 Then
                        pointCount = CInt(AppContext.AppContext.AnalysisForm.ProcedureFile.SampleRate)
                    Else
                        pointCount = 3
                    End If
                    Dim mean As Double, deviation As Double
                    Dim filtered As List(Of Double)
                    For index = 0 To pointCount
                        values.Add(AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints(index))
                    Next
                    mean = values.Average
                    deviation = StandardDeviation(values)
                    filtered = New List(Of Double)
                    For index = 0 To pointCount
                        If AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints(index) >= mean - deviation And AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints(index) <= mean + deviation Then
                            filtered.Add(AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints(index))
                        End If
                    Next
                    Return filtered.Average
            End Select
        End If
    End Function

    ''' <summary>
    ''' Pairs each Samples entry with Weights at the running position, starting at 1, and records
    ''' sample minus weight. lastWeight holds the most recent weight taken by the first branch and
    ''' is the value subtracted in the second.
    ''' </summary>
    Private Function CollectDecayDifferences() As IEnumerable(Of Double)
        Dim result As New List(Of Double)
        Dim weight As Double, difference As Double
        Dim index As Integer = 0
        Dim lastWeight As Double
        For Each sample In Series.Samples
            index += 1
            weight = Series.Weights(index)
            If IsNothing(weight) = 0 Then
                lastWeight = weight
                difference = sample - weight
                ' Non-positive differences become 1e-15 rather than 0 or being skipped, so each
                ' recorded entry stays strictly positive. For example, sample 5.2 with weight 5.0
                ' gives 0.2, and sample 4.9 with weight 5.0 gives 1e-15.
                If difference > 0 Then
                    result.Add(difference)
                Else
                    result.Add(0.000000000000001)
                End If
            End If
            If IsNothing(weight) Then
                difference = sample - lastWeight
                If difference > 0 Then
                    result.Add(difference)
                Else
                    result.Add(0.000000000000001)
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Multiplies each reading by CalibrationCalculator.InterpolateValue of the Baselines entry at
    ''' the same 1-based position. For example, reading 2 with an interpolated rate of 0.5 adds 1.
    ''' </summary>
    Private Function ComputeWeightedRates() As IEnumerable(Of Double)
        Dim result As New List(Of Double), index As Integer = 0, baseline As Double = 0, rate As Double = 0
        For Each reading In Series.Readings
            index += 1
            baseline = Series.Baselines(index)
            rate = CalibrationCalculator.InterpolateValue(baseline)
            result.Add(reading * rate)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Produces margin minus Series.Ratio, floored at 1e-15, for each margin. With Ratio 0.3, a
    ''' margin of 0.5 gives 0.2, and a margin of 0.2 gives 1e-15.
    ''' </summary>
    Private Function ComputeExcessOverBaseline() As IEnumerable(Of Double)
        Dim result As New List(Of Double)
        For Each margin In Series.Margins
            If margin - Series.Ratio > 0 Then
                result.Add(margin - Series.Ratio)
            Else : result.Add(0.000000000000001)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' SourceName selects both the source collection and the scaling. Values are read by the
    ''' 1-based position counter rather than the loop variable. Out-of-range entries become 1e-15,
    ''' which keeps them as positive placeholders.
    ''' </summary>
    Private Function ComputeScaledSeries() As IEnumerable(Of Double)
        Dim result As New List(Of Double), index As Integer = 0, value As Double
        Select Case AppSettings.ActiveOptions.SourceName
            Case "Average"
                ' For example, with Limits.Enabled and Maximum 4, the factor is 250, so a reading
                ' of 0.02 becomes 5. When Limits.Enabled is off, the factor is Span divided by
                ' Maximum.
                Dim factor As Double = 1000
                If Limits.Enabled Then
                    factor = 1000 / Limits.Maximum
                Else
                    factor = Limits.Span / Limits.Maximum
                End If
                For Each reading In Series.Readings
                    index += 1
                    If IsNothing(Series.Readings(index)) = 0 Then
                        value = Series.Readings(index) * factor
                        result.Add(value)
                    Else
                        result.Add(0.000000000000001)
                    End If
                Next
            Case "Standard Deviation", "Rolling Average"
                For Each observation In Series.Observations
                    index += 1
                    If IsNothing(Series.Observations(index)) = 0 Then
                        ' Only entries whose Amounts lie within Limits.Lower to Limits.Upper,
                        ' inclusive, are scaled. For example, an observation of 0.5 with Period 2
                        ' becomes 250.
                        If Series.Amounts(index) >= Limits.Lower And Series.Amounts(index) <= Limits.Upper Then
                            value = Series.Observations(index) / Series.Period * 1000
                            result.Add(value)
                        Else
                            result.Add(0.000000000000001)
                        End If
                    End If
                Next
            Case Else
                For Each reading In Series.Readings
                    index += 1
                    If IsNothing(Series.Readings(index)) = 0 Then
                        If Series.Amounts(index) >= Limits.Lower And Series.Amounts(index) <= Limits.Upper Then
                            value = Series.Readings(index) / Series.Interval * 1000
                            result.Add(value)
                        Else
                            result.Add(0.000000000000001)
                        End If
                    End If
                Next
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Returns a running total, not the individual ticks. Each in-range tick adds the cumulative
    ''' sum so far, and an out-of-range tick adds 1e-15 without changing the total. For example,
    ''' ticks 1, 2 and 3 with amounts 5, 50 and 6 over 0 to 10 give 1, 1e-15 and 4.
    ''' </summary>
    Private Function SumSeriesInRange(ByVal lower As Double, ByVal upper As Double) As IEnumerable(Of Double)
        Dim result As New List(Of Double), index As Integer = 0, total As Double = 0
        For Each tick In Series.Ticks
            index += 1
            If IsNothing(Series.Ticks(index)) = 0 Then
                If Series.Amounts(index) >= lower And Series.Amounts(index) <= upper Then
                    total += Series.Ticks(index)
                    result.Add(total)
                Else
                    result.Add(0.000000000000001)
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Adds ticks whose Amounts lie in lower to upper, but stops at the first amount above upper,
    ''' so later in-range ticks are ignored. For example, amounts 5, 12 and 6 with ticks 1, 2 and 3
    ''' over 0 to 10 give 1.
    ''' </summary>
    Private Function SumUntilLimit(ByVal lower As Double, ByVal upper As Double) As Double
        Dim total As Double = 0, index As Integer = 0
        For Each tick In Series.Ticks
            index += 1
            If IsNothing(Series.Ticks(index)) = 0 Then
                If Series.Amounts(index) >= lower And Series.Amounts(index) <= upper Then
                    total += Series.Ticks(index)
                End If
                If Series.Amounts(index) > upper Then : Exit For : End If
            End If
        Next
        Return total
    End Function

    ''' <summary>
    ''' Index bounds are Limits times 1000 times Series.Tolerance, rounded to Integer, and the sum
    ''' includes both ends. For example, Lower 0.5, Upper 1.2 and Tolerance 2 sum Readings 1000
    ''' through 2400. Only the non-"Average" path treats two zero limits as a request for the whole
    ''' Readings sum.
    ''' </summary>
    Public Function SumRangeIndices() As Double
        Dim total As Double = 0, startIndex As Integer = 0, endIndex As Integer = 0
        Dim scale As Double = Series.Tolerance
        Select Case AppSettings.ActiveOptions.SourceName
            Case "Average"
                startIndex = Limits.Lower * 1000 * scale
                endIndex = Limits.Upper * 1000 * scale
                For index = startIndex To endIndex
                    total += Series.Readings(index)
                Next
                Return total
            Case Else
                If Limits.Lower = 0 And Limits.Upper = 0 Then
                    Return Series.Readings.Sum
                Else
                    startIndex = Limits.Lower * 1000 * scale
                    endIndex = Limits.Upper * 1000 * scale
                    For index = startIndex To endIndex
                        total += Series.Readings(index)
                    Next
                    Return total
                End If
        End Select
    End Function

    ''' <summary>
    ''' Uses the same index conversion as SumRangeIndices but over Observations, with no SourceName
    ''' split. Two zero limits return the sum of every observation.
    ''' </summary>
    Public Function SumPeakRange() As Double
        Dim total As Double = 0, startIndex As Integer = 0, endIndex As Integer = 0
        Dim scale As Double = Series.Tolerance
        If Limits.Lower = 0 And Limits.Upper = 0 Then
            Return Series.Observations.Sum
        Else
            startIndex = Limits.Lower * 1000 * scale
            endIndex = Limits.Upper * 1000 * scale
            For index = startIndex To endIndex
                total += Series.Observations(index)
            Next
            Return total
        End If
    End Function

    ''' <summary>
    ''' The message is built before the test, so it is available when False is returned. The 0 and 1
    ''' returns convert to False and True.
    ''' </summary>
    Private Function BuildRangeMessage(ByRef message As String) As Boolean
        message = "The weight of the collect is " & Math.Round(Series.Margins.Sum, 8) & " g, which is above the collect criteria of " & AppSettings.ActiveOptions.AnalysisMinValidSampleArea & " g. Aborting TGA integration."
        ' Returns False and keeps the message when the sum is below AnalysisMinValidSampleArea. Returns True and clears the
        ' message when the sum is at or above AnalysisMinValidSampleArea, so equality counts as True.
        If Series.Margins.Sum < AppSettings.ActiveOptions.AnalysisMinValidSampleArea Then : Return 0 : Else : message = Nothing : Return 1 : End If
    End Function

    ''' <summary>
    ''' Uses the same pattern as BuildRangeMessage, but tests Series.Interval. For example, an
    ''' Interval of 0.002 against a minimum of 0.005 returns False and keeps the message.
    ''' </summary>
    Private Function BuildSeriesMessage(ByRef message As String) As Boolean
        message = "The change in mass is " & Math.Round(Series.Interval, 8) & " g, which is above the collect criteria of " & AppSettings.ActiveOptions.AnalysisMinValidSampleArea & " g. Aborting TGA integration."
        If Series.Interval < AppSettings.ActiveOptions.AnalysisMinValidSampleArea Then : Return 0 : Else : message = Nothing : Return 1 : End If
    End Function

    ''' <summary>
    ''' Passes the report's BPDistributionLimit to InterpolateTime with a second argument of 1,
    ''' while ComputeScaledRange passes 0.
    ''' </summary>
    Private Function GetCalibratedOffset() As Double
        Dim target As Double = AppSettings.ReportTarget.BPDistributionLimit
        Return InterpolateTime(target, 1)
    End Function

    ''' <summary>
    ''' Checks run in order, and the first failure sets message and returns 0 with success 0. For
    ''' example, Scale 10, Bias 30, Window 60, Shift 60, Maximum 2 and Residual 1 give 0.25 * 2 * 2
    ''' * 3600 = 3600.
    ''' </summary>
    Private Function ValidateParameters(ByRef message As String, ByRef success As Double) As Double
        Dim result As Double = 0
        success = 0
        message = Nothing
        If IsNothing(Coefficients) Then : message = "Calibration object not yet defined." : Return result : End If
        If Coefficients.Scale <= 0 Then : message = "The weight of the dry reference material cannot be 0 mg or less. A valid dry reference material mass must be provided." : Return result : End If
        If Coefficients.Bias <= 0 Then : message = "The weight of the wet reference material cannot be 0 mg or less. To use the calibration function, a wet reference weight must be present." : Return result : End If
        If Coefficients.Residual <= 0 Then : message = "The dry specific enthalpy of the steam at the top of the tabulated table below has not been set. Please set that value in order to run the calibration function." : Return result : End If
        If Limits.Window <= 0 Then : message = "Length of N2 start segment is 0 sec or less. to use the calibration function, a valid length of the N2 start segment must be present." : Return result : End If
        If Limits.Shift <= 0 Then : message = "Length of N2 end segment is 0 sec or less. to use the calibration function, a valid length of the N2 end segment must be present." : Return result : End If
        If Limits.Maximum <= 0 Then : message = "Sampling rate must be positive and at least 1." : Return result : End If
        result = Coefficients.Scale / (Coefficients.Scale + Coefficients.Bias) * ((Limits.Window + Limits.Shift) / Limits.Window) * (Limits.Maximum / Coefficients.Residual) * 3600
        ' A valid result is rounded to 4 decimals and sets success. A NaN result returns 0.2 while
        ' success stays 0.
        If Double.IsNaN(result) = 0 Then : success = 1 : Return Math.Round(result, 4) : Else : Return 0.2 : End If
    End Function

    ''' <summary>
    ''' Needs an active ProcedureFile, then takes the first value read by ResultFileIO for the
    ''' formula. success is set only when readOk stays True and the value is not NaN.
    ''' </summary>
    Private Function ComputeQValue(ByVal formula As String, ByRef message As String, ByRef success As Boolean) As Double
        success = 0
        Dim value As Double = 0
        message = Nothing
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile) Then
            message = "No integration Active."
            Return value
        Else
            Dim readOk As Boolean = 1
            value = ResultFileIO.ReadFirstValueFromFile(formula, readOk)
            If readOk And Double.IsNaN(value) = 0 Then
                success = 1
                Return value
            Else
                ' success was cleared at entry and not changed on this path, so every failure here
                ' sets the formula message.
                If success = 0 Then
                    message = "Please provide a working formula in the formula text box."
                End If
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Works like ComputeQValue, but takes the second value through
    ''' ResultFileIO.ReadSecondValueFromFile.
    ''' </summary>
    Private Function ComputeFValue(ByVal formula As String, ByRef message As String, ByRef success As Boolean) As Double
        success = 0
        Dim value As Double = 0
        message = Nothing
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile) Then
            message = "No integration Active."
            Return value
        Else
            Dim readOk As Boolean = 1
            value = ResultFileIO.ReadSecondValueFromFile(formula, readOk)
            If readOk And Double.IsNaN(value) = 0 Then
                success = 1
                Return value
            Else
                If success = 0 Then
                    message = "Please provide a working formula in the formula text box."
                End If
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Clamps the start to Limits.Lower and the end to Limits.Upper, converts both to Timestamps
    ''' indices, and returns the end timestamp minus the start timestamp rounded to 8 decimals. For
    ''' example, with Lower 0, Upper 10, Tolerance 1, start 2 and end 12, the indices are 2000 and
    ''' 9999.
    ''' </summary>
    Public Function ComputeRangeDifference(ByVal startTime As Double, ByVal endTime As Double) As Double
        Dim result As Double = 0, startIndex As Integer = 0, endIndex As Integer = 0
        Dim scale As Double = Series.Tolerance
        ' When Limits.Maximum is 0 the function falls through to End Function and returns the
        ' Double default of 0.
        If Limits.Maximum = 0 Then
        ElseIf endTime <= Limits.Lower Then
            Return 0
        Else
            If startTime < Limits.Lower Then : startTime = Limits.Lower : End If
            If startTime >= Limits.Upper Then
                Return 0
            Else
                startIndex = startTime * 1000 * scale
                If endTime >= Limits.Upper Then
                    endTime = Limits.Upper
                    endIndex = endTime * 1000 * scale - 1
                Else
                    endIndex = endTime * 1000 * scale
                End If
                Dim difference As Double = Series.Timestamps(endIndex) - Series.Timestamps(startIndex)
                result = Math.Round(difference, 8)
                Return result
            End If
        End If
    End Function

    ''' <summary>
    ''' Maps both values to times with InterpolateTime(…, 0), then takes the clamped timestamp
    ''' difference.
    ''' </summary>
    Public Function ComputeScaledRange(ByVal startValue As Double, ByVal endValue As Double) As Double
        Dim result As Double = 0, startTime As Double = 0, endTime As Double = 0
        startTime = InterpolateTime(startValue, 0)
        endTime = InterpolateTime(endValue, 0)
        result = ComputeRangeDifference(startTime, endTime)
        Return result
    End Function

    ''' <summary>
    ''' Clears the same twelve Series fields as ResetSeries and also sets Coefficients to Nothing.
    ''' Until Coefficients is assigned again, ValidateParameters reports that the calibration object
    ''' is not defined.
    ''' </summary>
    Public Sub ResetDisplayOptions()
        Series.Echoes = Nothing
        Series.Valleys = Nothing
        Series.Ranges = Nothing
        Series.Peaks = Nothing
        Series.Cutoff = 0
        Series.Shadows = Nothing
        Series.Weight = 0
        Series.Deltas = Nothing
        Series.Intervals = Nothing
        Series.Rank = 0
        Series.Factor = 0
        Series.Gap = 0
        Coefficients = Nothing
    End Sub

    ''' <summary>
    ''' Resets the same twelve Series fields as ResetDisplayOptions, but leaves Coefficients
    ''' untouched.
    ''' </summary>
    Private Sub ResetSeries()
        With Series
            .Cutoff = 0
            .Intervals = Nothing
            .Deltas = Nothing
            .Rank = 0
            .Weight = 0
            .Peaks = Nothing
            .Gap = 0
            .Valleys = Nothing
            .Ranges = Nothing
            .Factor = 0
            .Shadows = Nothing
            .Echoes = Nothing
        End With
    End Sub
End Module
