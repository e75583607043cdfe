
' Finds the lower and upper bounds (Limits.Lower, Limits.Upper) on a sampled series by trying
' configured strategies in a fixed order, then runs a primary or a secondary analysis that builds
' a curve from that state. All work goes through module-level state: Series holds Amounts and
' Levels indexed together plus derived sums, Limits holds the bounds and derived results,
' Calibration holds warning flags, and AppSettings.ActiveOptions and controls on the analysis form
' supply the options. Each analysis runner checks its inputs through message builders, computes
' range sums, refreshes the derived series values from the current bounds and then builds its
' curve. For the two canister sources, the primary run also computes a weighted margin from a
' fixed 28-entry channel table.
Partial Public Module CurveCalculations
#Region "Multiple Level Data Structures (DS)"
#End Region

    ''' <summary>
    ''' Sets Limits.Lower by trying strategies in order and stopping at the first that succeeds:
    ''' fixed time, interpolated temperature, peak detection, a threshold scan inside an expected
    ''' window, a threshold scan from a lower limit, and finally a threshold scan from the first
    ''' sample. found is set True only when a strategy succeeds. The peak branch returns without
    ''' setting it, even when it moves Limits.Lower.
    ''' </summary>
    Private Sub SolveIbpThreshold(Optional ByRef found As Object = False)
        found = False
        If IsNothing(AppSettings.ActiveOptions) Then
            Return
        End If
        Limits.Lower = 0.0#
        ' maxTime is the point count divided by half the sample rate. For example, 1000 points at
        ' rate 10 gives 1000 / 5 = 200. It is the ceiling that every time-based option is checked
        ' against.
        Dim maxTime As Double = AppContext.AppContext.AnalysisForm.ProcedureFile.PointCount / (AppContext.AppContext.AnalysisForm.ProcedureFile.SampleRate * .5)
        Limits.Lower = 0.0#
        ' If the fixed time is too large, the error is shown, found stays False and the search
        ' goes on. Limits.Lower keeps the rejected value unless a later branch overwrites it.
        If AppSettings.UseIbpTime() Then
            Limits.Lower = AppSettings.ActiveOptions.IbpValue
            If Limits.Lower > maxTime Then
                AppContext.AppContext.AnalysisForm.ShowMessage("Invalid Test Time Expected Operating Pressure! The nozzle total impulse is not calculated!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                found = True
            End If
        End If
        If found = True Then Return
        If AppSettings.UseIbpTemperature() Then
            ' The option is rounded to 3 decimals before interpolation, so 1.23456 becomes 1.235.
            ' A result beyond maxTime shows a warning and falls through to the next strategies,
            ' like the time branch does.
            Dim ibpTemperature As Double = Math.Round(AppSettings.ActiveOptions.IbpValue, 3)
            Limits.Lower = InterpolateTime(ibpTemperature, AppSettings.ActiveOptions.TemperatureFlag)
            If Limits.Lower > maxTime Then
                AppContext.AppContext.AnalysisForm.ShowMessage("Invalid (Test Time Expected Operating Pressure & Epsilon) Combination! Check this nozzle geometry. The nozzle total impulse is not calculated!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                found = True
            End If
        End If
        If found = True Then Return
        ' Peak detection ends the method whether or not a peak is found. With no peak,
        ' Limits.Lower keeps 0 or whatever out-of-range value an earlier branch wrote.
        If AppSettings.ActiveOptions.UsePeakDetection Then
            Dim peakFound As Boolean = False
            Dim peakStart As Double = FindFirstPeakStart(peakFound)
            If peakFound Then Limits.Lower = peakStart
            Return
        End If
        ' The threshold scales the total of Readings by IbpThreshold over 500,000. For example, a
        ' sum of 2,000,000 with IbpThreshold 5 gives 20. A level must be strictly greater than
        ' this value to count as a crossing.
        Dim threshold As Double = Series.Readings.Sum * AppSettings.ActiveOptions.IbpThreshold / (.5 * 1000000.0#)
        Dim index As Integer = 0
        Dim startIndex As Integer = 0
        Dim level As Double
        If AppSettings.UseIbpWindow() Then
            Dim expectedIbp As Double = 0.0#
            Dim ibpWindow As Double = 1.0#
            ' Double.TryParse writes 0 when the text does not parse. An unparsable window entry
            ' therefore gives a window of 0, not the 1.0 default. windowParsed is not consulted
            ' afterwards.
            Double.TryParse(AppContext.AppContext.AnalysisForm.txtAnalysisBaselineExpectedIBP.Text, expectedIbp)
            Dim windowParsed As Boolean = Double.TryParse(AppContext.AppContext.AnalysisForm.txtAnalysisBaselineIBPWindow.Text, ibpWindow)
            Dim windowStart As Double = 0.0#
            Dim windowEnd As Double = 0.0#
            ' The window runs from the time interpolated at expectedIbp to the time interpolated
            ' at expectedIbp plus the window, so the window extends forward from the expected
            ' point.
            windowStart = InterpolateTime(expectedIbp, AppSettings.ActiveOptions.TemperatureFlag)
            windowEnd = InterpolateTime(expectedIbp + ibpWindow, AppSettings.ActiveOptions.TemperatureFlag)
            ' The error does not end the method. The next If skips the window search, so control
            ' falls through to the lower-limit search.
            If (windowEnd < maxTime) = False Then
                AppContext.AppContext.AnalysisForm.ShowMessage("Invalid (Expected IBP  & Window) Combination!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If windowEnd < maxTime Then
                Dim endIndex As Integer = 0
                ' A VB For variable keeps its value after Exit For, so the second loop resumes
                ' where the first stopped. If no amount reaches windowStart, index ends at Count,
                ' the second loop does not run and endIndex stays 0.
                For index = 0 To Series.Amounts.Count - 1
                    If (Series.Amounts(index) < windowStart) = False Then
                        startIndex = index
                        Exit For
                    End If
                Next
                For index = index To Series.Amounts.Count - 1
                    If (Series.Amounts(index) < windowEnd) = False Then
                        endIndex = index
                        Exit For
                    End If
                Next
                ' The scan goes forward, so the earliest crossing that is not excluded wins. When
                ' endIndex stayed 0, the loop runs only if startIndex is also 0.
                For index = startIndex To endIndex
                    level = Series.Levels(index)
                    If level > threshold Then
                        If AppSettings.IsExcluded(Series.Amounts(index)) = False Then
                            Limits.Lower = Series.Amounts(index)
                            found = True
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
        If found = True Then Return
        ' The value 200 is used when no lower-limit option is on, and also when an option's value
        ' lies beyond maxTime.
        Dim lowerLimit As Double = 200.0#
        If AppSettings.UseLowerLimitTime() Then
            lowerLimit = AppSettings.ActiveOptions.LowerLimit
            If lowerLimit > maxTime Then
                lowerLimit = 200.0#
                AppContext.AppContext.AnalysisForm.ShowMessage("Invalid Operating Pressure Window Lower Limit! The default value 200 (psia) is set!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
        Dim lowerTemperature As Double = 0.98
        ' When both lower-limit options are on, this temperature branch overrides the time value
        ' set just above. Its option is rounded to 2 decimals before interpolation.
        If AppSettings.UseLowerLimitTemperature() Then
            lowerTemperature = Math.Round(AppSettings.ActiveOptions.LowerLimit, 2)
            lowerLimit = InterpolateTime(lowerTemperature, AppSettings.ActiveOptions.TemperatureFlag)
            If lowerLimit > maxTime Then
                lowerLimit = 200.0#
                AppContext.AppContext.AnalysisForm.ShowMessage("Invalid (Operating Pressure Window Lower Limit & Epsilon) Combination! The default value 200 (psia) is set instead!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
        ' startIndex is shared with the window search. If no amount reaches lowerLimit, it keeps
        ' the value the window search left, or 0.
        For index = 0 To Series.Amounts.Count - 1
            If (Series.Amounts(index) < lowerLimit) = False Then
                startIndex = index
                Exit For
            End If
        Next
        For index = startIndex To Series.Amounts.Count - 1
            level = Series.Levels(index)
            If level > threshold Then
                If AppSettings.IsExcluded(Series.Amounts(index)) = False Then
                    Limits.Lower = Series.Amounts(index)
                    found = True
                    Exit For
                End If
            End If
        Next
        If found = True Then Return
        ' With a lower-limit option on and no crossing after it, the limit itself becomes
        ' Limits.Lower. found stays False and the whole-series scan is skipped.
        If found = False And (AppSettings.UseLowerLimitTime() Or AppSettings.UseLowerLimitTemperature()) Then
            Limits.Lower = lowerLimit
            Return
        End If
        ' This last resort ignores every limit and scans from the first sample. If nothing exceeds
        ' the threshold, Limits.Lower keeps 0 or a value an earlier branch wrote.
        For index = 0 To Series.Amounts.Count - 1
            level = Series.Levels(index)
            If level > threshold Then
                If AppSettings.IsExcluded(Series.Amounts(index)) = False Then
                    Limits.Lower = Series.Amounts(index)
                    found = True
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets Limits.Upper by a cascade like the lower-bound search, but it scans backward so the
    ''' latest crossing wins. The order is fixed time, interpolated temperature, the calibrated
    ''' offset for Manual_Input at method level 0, peak detection, the expected window, the upper
    ''' limit, and then the last positive sample. Out-of-range time and temperature values are
    ''' clamped to maxTime rather than rejected.
    ''' </summary>
    Private Sub SolveFbpThreshold(Optional ByRef found As Object = False)
        found = False
        If IsNothing(AppSettings.ActiveOptions) Then
            Return
        End If
        Limits.Upper = .5
        Dim maxTime As Double = AppContext.AppContext.AnalysisForm.ProcedureFile.PointCount / (AppContext.AppContext.AnalysisForm.ProcedureFile.SampleRate * .5)
        ' Starting at maxTime means any path that finds nothing leaves the full record length as
        ' the upper bound.
        Limits.Upper = maxTime
        If AppSettings.UseFbpTime() Then
            Limits.Upper = AppSettings.ActiveOptions.FbpValue
            If Limits.Upper > maxTime Then Limits.Upper = maxTime
            found = True
            Return
        End If
        If AppSettings.UseFbpTemperature() Then
            Dim fbpTemperature As Double = Math.Round(AppSettings.ActiveOptions.FbpValue, 2)
            Limits.Upper = InterpolateTime(fbpTemperature, AppSettings.ActiveOptions.TemperatureFlag)
            If Limits.Upper > maxTime Then Limits.Upper = maxTime
            found = True
            Return
        End If
        ' For Manual_Input at method level 0, the calibrated offset is used unless it is NaN.
        ' found is still set True when it is NaN, which leaves Limits.Upper at maxTime.
        If (AppSettings.ActiveOptions.SourceName = "Manual_Input" And AppSettings.CurrentMethod.Level = 0) Then
            Dim offset As Double = GetCalibratedOffset()
            If (Double.IsNaN(offset) = False) Then
                Limits.Upper = offset
            End If
            found = True
            Return
        End If
        ' As in the lower-bound search, this branch returns even when no peak end is found, and
        ' found stays False.
        If AppSettings.ActiveOptions.UsePeakDetection Then
            Dim peakFound As Boolean = False
            Dim peakEnd As Double = FindLastPeakEnd(peakFound)
            If peakFound Then Limits.Upper = peakEnd
            Return
        End If
        Dim threshold As Double = Series.Readings.Sum * AppSettings.ActiveOptions.FbpThreshold / (.5 * 1000000.0#)
        Dim index As Integer = 0
        Dim startIndex As Integer = 0
        Dim level As Double
        If AppSettings.UseFbpWindow() Then
            Dim expectedFbp As Double = 0.0#
            Dim fbpWindow As Double = 1.0#
            Double.TryParse(AppContext.AppContext.AnalysisForm.txtAnalysisBaselineExpectedFBP.Text, expectedFbp)
            ' The window lies before the expected value, from expectedFbp minus the window up to
            ' expectedFbp. An unparsable entry is read as 0, as in the lower-bound search.
            Double.TryParse(AppContext.AppContext.AnalysisForm.txtAnalysisBaselineFBPWindow.Text, fbpWindow)
            Dim windowStart As Double = 0.0#
            Dim windowEnd As Double = 0.0#
            windowStart = InterpolateTime(expectedFbp - fbpWindow, AppSettings.ActiveOptions.TemperatureFlag)
            windowEnd = InterpolateTime(expectedFbp, AppSettings.ActiveOptions.TemperatureFlag)
            If (windowEnd < maxTime) = False Then
                AppContext.AppContext.AnalysisForm.ShowMessage("Invalid (Expected IBP  & Window) Combination!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If windowEnd < maxTime Then
                Dim endIndex As Integer = 0
                For index = 0 To Series.Amounts.Count - 1
                    If (Series.Amounts(index) < windowStart) = False Then
                        startIndex = index
                        Exit For
                    End If
                Next
                For index = index To Series.Amounts.Count - 1
                    If (Series.Amounts(index) < windowEnd) = False Then
                        endIndex = index
                        Exit For
                    End If
                Next
                ' The window is walked from endIndex down to startIndex, so the latest crossing
                ' that is not excluded inside the window sets Limits.Upper.
                For index = endIndex To startIndex Step -1
                    level = Series.Levels(index)
                    If level > threshold Then
                        If AppSettings.IsExcluded(Series.Amounts(index)) = False Then
                            Limits.Upper = Series.Amounts(index)
                            found = True
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
        If found = True Then Return
        ' upperLimit defaults to maxTime. The temperature option, rounded to 4 decimals, overrides
        ' the time option when both are on.
        Dim upperLimit As Double = maxTime
        If AppSettings.UseUpperLimitTime() Then
            upperLimit = AppSettings.ActiveOptions.UpperLimit
            If upperLimit > maxTime Then
                upperLimit = maxTime
                AppContext.AppContext.AnalysisForm.ShowMessage("Invalid Operating Pressure Window Uppder Limit! The default value is set!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
        Dim upperTemperature As Double = 2000.0#
        If AppSettings.UseUpperLimitTemperature() Then
            upperTemperature = Math.Round(AppSettings.ActiveOptions.UpperLimit, 4)
            upperLimit = InterpolateTime(upperTemperature, AppSettings.ActiveOptions.TemperatureFlag)
            If upperLimit > maxTime Then
                upperLimit = maxTime
                AppContext.AppContext.AnalysisForm.ShowMessage("Invalid (Operating Pressure Window Uppder Limit  & Epsilon) Combination! The default value is set instead!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
        ' Takes the last index whose amount is positive and not above upperLimit. Zero and
        ' negative amounts are skipped. If no index qualifies, startIndex keeps its earlier value.
        For index = Series.Amounts.Count - 1 To 0 Step -1
            If Series.Amounts(index) > 0.0# And (Series.Amounts(index) > upperLimit) = False Then
                startIndex = index
                Exit For
            End If
        Next
        ' When upperLimit equals maxTime exactly (no option set, or a value clamped), the scan
        ' starts one sample earlier, so an index of 499 becomes 498. From index 0 this gives -1
        ' and the scan below does not run.
        If upperLimit = maxTime Then
            startIndex = startIndex - 1
        End If
        For index = startIndex To 0 Step -1
            level = Series.Levels(index)
            If level > threshold Then
                If AppSettings.IsExcluded(Series.Amounts(index)) = False Then
                    Limits.Upper = Series.Amounts(index)
                    found = True
                    Exit For
                End If
            End If
        Next
        ' When an upper-limit option is on and no crossing is found, the limit itself becomes
        ' Limits.Upper with found still False.
        If found = False And (AppSettings.UseUpperLimitTime() Or AppSettings.UseUpperLimitTemperature()) Then
            Limits.Upper = upperLimit
            Return
        End If
        If found = True Then Return
        ' This fallback scans back from the last positive amount with no upper bound. If nothing
        ' exceeds the threshold, Limits.Upper stays at maxTime.
        For index = Series.Amounts.Count - 1 To 0 Step -1
            If Series.Amounts(index) > 0.0# Then
                startIndex = index
                Exit For
            End If
        Next
        For index = startIndex To 0 Step -1
            level = Series.Levels(index)
            If level > threshold Then
                If AppSettings.IsExcluded(Series.Amounts(index)) = False Then
                    Limits.Upper = Series.Amounts(index)
                    found = True
                    Exit For
                End If
            End If
        Next
    End Sub

    Private Sub RefreshSeriesMetrics()
        Series.Ticks = ComputeScaledSeries()
    End Sub

    ''' <summary>
    ''' Sums the series between the bounds as they stand when called, so Limits.Lower and
    ''' Limits.Upper must already hold the intended values.
    ''' </summary>
    Private Sub RefreshDerivedValue()
        Series.Timestamps = SumSeriesInRange(Limits.Lower, Limits.Upper)
    End Sub

    ''' <summary>
    ''' success becomes True only after every step has run. On an early return, message carries
    ''' whatever text the failing builder wrote and success stays False.
    ''' </summary>
    Public Sub RunAnalysis(ByRef message As String, ByRef success As Boolean)
        message = (Nothing)
        success = False

        If (BuildRangeMessage(message) = False) Then
            Return
        End If

        Series.Interval = SumRangeIndices()
        Limits.Maximum = Series.Interval
        If (BuildSeriesMessage(message) = False) Then
            Return
        End If
        ' Only Tertiary is cleared on this path. Secondary keeps the value left by an earlier
        ' secondary run.
        Calibration.Tertiary = False
        ' For the two canister sources, the peak range sum goes into both Period and Tolerance
        ' before the curve is built. The same sources get the weighted margin after the curve.
        If (AppSettings.ActiveOptions.SourceName = "Canister_Fuel" Or AppSettings.ActiveOptions.SourceName = "Canister_seed") Then
            Series.Period = SumPeakRange()
            Limits.Tolerance = Series.Period
        End If
        ' The order is scaled ticks, then the sum over the current bounds, then flags from
        ' settings. The last cell value, read with False, is passed to BuildPrimaryCurve.
        RefreshSeriesMetrics()
        RefreshDerivedValue()
        UpdateFlagsFromSettings()
        Dim lastValue As Double = CalibrationCalculator.GetLastCellValue(False)
        BuildPrimaryCurve(lastValue)
        If (AppSettings.ActiveOptions.SourceName = "Canister_Fuel" Or AppSettings.ActiveOptions.SourceName = "Canister_seed") Then
            ComputeWeightedResult()
        End If

        success = True

    End Sub

    ''' <summary>
    ''' Clears both Tertiary and Secondary first; each warning is set again under its own
    ''' condition below.
    ''' </summary>
    Public Sub RunSecondaryAnalysis(ByRef message As String, ByRef success As Boolean)
        message = (Nothing)
        success = False
        Calibration.Tertiary = False
        Calibration.Secondary = False
        If (BuildRangeMessage(message) = False) Then
            Return
        End If

        Series.Interval = SumRangeIndices()
        Limits.Maximum = Series.Interval
        If (BuildSeriesMessage(message) = False) Then
            Return
        End If
        ' The two sides are rounded differently. An upper bound of 12.46 rounds to 12.5 and a
        ' baseline of 12.456 rounds to 12.46, so Tertiary is set. A NaN baseline makes the
        ' comparison False, so Tertiary stays cleared.
        Limits.Baseline = GetCalibratedOffset()
        If (Math.Round(Limits.Upper, 1) > Math.Round(Limits.Baseline, 2)) Then
            Calibration.Tertiary = True
        End If
        ' If ValidateParameters reports a failure, the method ends here with its message and no
        ' curve is built; success stays False for the caller.
        Limits.Span = ValidateParameters(message, success)
        If (success = False) Then
            Return
        End If
        ' The comparison is strict: a span of 10.0 sets Secondary, while 9.999 does not.
        If (Limits.Span > 9.999) Then
            Calibration.Secondary = True
        End If
        ' Limits.Enabled ends False only when the external standard is in use, the checkbox is
        ' ticked and Span is at or above BalanceLimit. With the box ticked and Span NaN, neither
        ' comparison holds, so Enabled keeps its previous value.
        If (AppSettings.ReportTarget.UseExternalStandard = True) Then
            If (AppContext.AppContext.AnalysisForm.chkESTDForceTo100IfMatBalGreaterThan.Checked And Limits.Span < AppSettings.ReportTarget.BalanceLimit) Then
                Limits.Enabled = True
            End If
            If ((AppContext.AppContext.AnalysisForm.chkESTDForceTo100IfMatBalGreaterThan.Checked) And Limits.Span >= AppSettings.ReportTarget.BalanceLimit) Then
                Limits.Enabled = False
            End If
            If AppContext.AppContext.AnalysisForm.chkESTDForceTo100IfMatBalGreaterThan.Checked = False Then
                Limits.Enabled = True
            End If
        End If
        If AppSettings.ReportTarget.UseExternalStandard = False Then
            Limits.Enabled = True
        End If

        RefreshSeriesMetrics()
        RefreshDerivedValue()
        UpdateFlagsFromSettings()
        ' When Enabled is True, the curve is built with 100 instead of the computed span.
        If Limits.Enabled = True Then
            BuildSecondaryCurve(100)
        Else
            BuildSecondaryCurve(Limits.Span)
        End If

        success = True

    End Sub

    ''' <summary>
    ''' Shows the range dialog centred on its parent. The two ByRef values are written whenever the
    ''' user presses OK, but accepted is True only if both pass their checks. On any other result,
    ''' the values are left untouched.
    ''' </summary>
    Private Sub PromptForRange(ByRef accepted As Boolean, ByRef percentValue As Double, ByRef cutoffValue As Double)
        accepted = False
        Dim result As DialogResult = Nothing
        AppContext.AppContext.RangeDialog.StartPosition = FormStartPosition.CenterParent
        result = AppContext.AppContext.RangeDialog.ShowDialog()
        If result = DialogResult.OK Then
            percentValue = AppContext.AppContext.RangeDialog.Percentage
            cutoffValue = AppContext.AppContext.RangeDialog.Cutoff
            ' Both tests are strict. A percentage of 120 with a cutoff of 0.5 is accepted, while a
            ' percentage of exactly 100 or a cutoff of exactly 0.1 is rejected.
            If percentValue > 100 And cutoffValue > 0.1 Then accepted = True
        End If
        ' The dialog is disposed after every showing, whether the user pressed OK or cancelled.
        AppContext.AppContext.RangeDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the channel table, then weights each channel's Low and High by its Step taken as a
    ''' percentage. The Low total is scaled by a factor that depends on the High total, and the
    ''' result is stored in Limits.Margin, rounded to 4 decimals.
    ''' </summary>
    Private Sub ComputeWeightedResult()
        Limits.Margin = 100.0#
        InitializeSamples()
        Dim highSum As Double = 0.0#
        Dim lowSum As Double = 0.0#
        Dim factor As Double
        Dim index As Integer
        For index = 0 To Channels.GetUpperBound(0)
            lowSum += Channels(index).Low * (Channels(index).[Step] / 100.0#)
            highSum += Channels(index).High * (Channels(index).[Step] / 100.0#)
        Next
        ' The factor is 0.83 at a High total of 11,600 and shifts by 1.75E-06 per unit away from
        ' it. For example, a High total of 11,600 with a Low total of 500 gives a Margin of 415.
        factor = 0.83 + 1.75E-06 * (highSum - 11600.0#)
        Limits.Margin = Math.Round(factor * lowSum, 4)
    End Sub

    ''' <summary>
    ''' Replaces Channels with a new 28-element array (indices 0 to 27) and fills each entry. Every
    ''' entry has High 200; only Time, Value and Low differ. Step is computed from Time and Value,
    ''' so those two fields must be assigned before it in each case.
    ''' </summary>
    Private Sub InitializeSamples()
        Channels = Nothing
        Channels = New ChannelInfo(27) {}
        Dim index As Integer = 0
        ' The Do...Loop While body runs for indices 0 through 27, matching the array bound. Adding
        ' a channel needs a new Case, a larger array and a higher loop limit together.
        Do
            Select Case index
                Case 0
                    Channels(index).Index = index
                    Channels(index).Time = 11.05
                    Channels(index).Value = 1586.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 1
                    Channels(index).Index = index
                    Channels(index).Time = 11.05
                    Channels(index).Value = 1586.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 150.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 2
                    Channels(index).Index = index
                    Channels(index).Time = 11.3
                    Channels(index).Value = 1657.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 30.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 3
                    Channels(index).Index = index
                    Channels(index).Time = 8.5
                    Channels(index).Value = 2230.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 4
                    Channels(index).Index = index
                    Channels(index).Time = 11.0
                    Channels(index).Value = 1656.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 90.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 5
                    Channels(index).Index = index
                    Channels(index).Time = 11.0
                    Channels(index).Value = 1800.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 6
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 1950.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 7
                    Channels(index).Index = index
                    Channels(index).Time = 11.05
                    Channels(index).Value = 1586.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 8
                    Channels(index).Index = index
                    Channels(index).Time = 11.05
                    Channels(index).Value = 1586.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 50.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 9
                    Channels(index).Index = index
                    Channels(index).Time = 11.2
                    Channels(index).Value = 1600.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 10
                    Channels(index).Index = index
                    Channels(index).Time = 10.0
                    Channels(index).Value = 1600.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 120.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 11
                    Channels(index).Index = index
                    Channels(index).Time = 10.0
                    Channels(index).Value = 1600.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 12
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 1900.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 13
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 1900.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 14
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 1900.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 15
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 2000.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 16
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 1900.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 17
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 1900.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 18
                    Channels(index).Index = index
                    Channels(index).Time = 11.0
                    Channels(index).Value = 1800.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 50.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 19
                    Channels(index).Index = index
                    Channels(index).Time = 11.0
                    Channels(index).Value = 1800.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 20
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 1950.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 50.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 21
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 1950.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 22
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 1950.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 50.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 23
                    Channels(index).Index = index
                    Channels(index).Time = 11.5
                    Channels(index).Value = 2300.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 24
                    Channels(index).Index = index
                    Channels(index).Time = 11.0
                    Channels(index).Value = 1700.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 25
                    Channels(index).Index = index
                    Channels(index).Time = 11.0
                    Channels(index).Value = 1700.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 100.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 26
                    Channels(index).Index = index
                    Channels(index).Time = 11.0
                    Channels(index).Value = 2000.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 10.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
                Case 27
                    Channels(index).Index = index
                    Channels(index).Time = 11.0
                    Channels(index).Value = 2000.0#
                    Channels(index).High = 200.0#
                    Channels(index).Low = 10.0#
                    Channels(index).[Step] = ComputeScaledRange(Channels(index).Time, Channels(index).Value)
            End Select
            index = index + 1
        Loop While (index <= 27)
    End Sub

    ''' <summary>
    ''' Returns 0 regardless of input and leaves flag unchanged.
    ''' </summary>
    Private Function ComputeDefaultValue(ByRef flag As Boolean) As Double
        Return 0.0#
    End Function
End Module
