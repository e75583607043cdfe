' Derives signal levels from raw RT-mix data and chart series, and calibration limits and
' correction values from the calibration grid on AppContext.AppContext.AnalysisForm.
' MeasureStableLevel walks backwards through raw points looking for a run of near-equal
' neighbours; when it has no baseline it takes one from AverageOverSampleRate. ReadChartValue maps
' a time in seconds to a point of a chart series. TryValidateCalibration builds a range message
' from the lower and upper grid lookups. ComputeCalibrationCorrection turns grid rows into
' normalized shares and ratios against the HAYABUSA reference row, fitting a least-squares line
' for three band names. Every grid scan runs from row 0 to RowCount - 4, so the last three grid
' rows never take part.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Module CalibrationCalculator

    ''' <summary>
    ''' Returns the mean of the first run of near-equal neighbouring samples found while stepping
    ''' backwards from a start index derived from the band's onset time. If no run completes, it
    ''' returns the lowest sample seen when that is above 20% of the baseline, and otherwise 0.
    ''' </summary>
    Private Function MeasureStableLevel(ByVal mode As AnalysisForm.PlotMode, ByVal bandName As String, ByVal windowLength As Double, ByVal tolerance As Double, Optional ByVal baseline As Double = 0) As Double
        If mode = AnalysisForm.PlotMode.EQUAL And mode = AnalysisForm.PlotMode.OTHER Then Return 0
        If String.IsNullOrEmpty(bandName) Then Return 0
        If windowLength <= 0 Then Return 0
        ' A baseline of 0 or NaN means none was given, so the average of sparse early samples from
        ' the same file stands in as the reference for the fallback test at the end.
        If baseline = 0 Or Double.IsNaN(baseline) Then baseline = AverageOverSampleRate(mode)
        If IsNothing(baseline) Then
            If Double.IsNaN(baseline) Then baseline = AverageOverSampleRate(mode)
        End If
        Dim dataFile As SDFileLib.FileObj = Nothing

        ' Only Active_RTMix and New_RTMix choose a file. Any other mode leaves dataFile as
        ' Nothing, so the mode must be one of these two before SampleRate is read.
        If mode = AnalysisForm.PlotMode.Active_RTMix Then dataFile = AppContext.AppContext.AnalysisForm.ActiveRTMixFile
        If mode = AnalysisForm.PlotMode.New_RTMix Then dataFile = AppContext.AppContext.AnalysisForm.NewRTMixFile
        Dim sampleRate As Double = dataFile.SampleRate

        Dim band As CalibrationPoint
        band = Nothing
        ' A band name with no matching band yields 0 before any samples are read.
        band = FindBandByName(bandName, mode)
        If IsNothing(band) Then Return 0
        Dim previousBand As CalibrationPoint
        previousBand = Nothing
        previousBand = FindPreviousBandByName(bandName, mode)
        Dim startIndex As Integer = 1
        Dim endIndex As Integer = 1
        If IsNothing(previousBand) = False Then
            If Double.IsNaN(band.OnsetTime) And Double.IsNaN(previousBand.PeakHeight) Then
                If band.OnsetTime > previousBand.RetentionTime Then
                    startIndex = band.OnsetTime * sampleRate * 2.5
                    endIndex = previousBand.RetentionTime * sampleRate * 0.5
                End If
            End If
        End If
        If startIndex = 1 Then
            ' The window runs from 4.5 onset-seconds worth of samples back down to a fifth of
            ' that. For example, onset 2 s at 10 samples/s gives startIndex 90 and endIndex 90 -
            ' 72 = 18.
            startIndex = band.OnsetTime * sampleRate * 4.5
            endIndex = startIndex - startIndex * 0.8
        End If
        ' endIndex is at least 1, so the backward loop never reaches index 0.
        If Not endIndex > 0 Then endIndex = 1

        Dim values As New List(Of Double)
        ' One second of samples must be stable. The Double is rounded to an Integer on assignment,
        ' and a rate below 1 still asks for one sample.
        Dim requiredCount As Integer = sampleRate
        If requiredCount < 1 Then requiredCount = 1
        Dim total As Double = 0
        Dim stableValues As New List(Of Double)
        ' startIndex is held within the samples the loop reads, because this read happens before
        ' the range check inside the loop.
        If startIndex > dataFile.PointCount - 2 Then startIndex = dataFile.PointCount - 2
        ' The minimum is seeded from the start sample, so the fallback value is never below a
        ' value the loop could see.
        Dim minimum As Double = dataFile.RawPoints(startIndex)
        ' The first run starts counting at 1, while a run after a reset starts at 0. The first run
        ' therefore completes one stable pair sooner.
        Dim stableCount As Integer = 1
        ' Steps backwards, so previous is the sample just before current in time.
        For index As Integer = startIndex To endIndex Step -1
            ' Keeps both current and index - 1 inside RawPoints and leaves out the final sample.
            If index > 0 And index < dataFile.PointCount - 1 Then
                Dim current As Double = dataFile.RawPoints(index)
                Dim previous As Double = dataFile.RawPoints(index - 1)
                If current < minimum Then
                    minimum = current
                End If
                ''隣り合う値の差が閾値以下であれば
                If Math.Abs(current - previous) <= tolerance Then
                    ' Only the later sample of each stable pair is stored, so the average covers
                    ' the run's samples from newest to oldest.
                    stableValues.Add(current)
                    stableCount += 1
                    ''最小サンプル数に達したら、その平均値を返却
                    If stableCount = requiredCount Then Return stableValues.Average
                    ' Within the first stable pairs of a run, a sample that is lower than the one
                    ' before it in time ends the search early with the short run's average.
                    If previous > current And stableCount < 3 Then
                        Return stableValues.Average
                    End If
                End If
                ''差分が閾値をこえたら、リセット
                If Math.Abs(current - previous) > tolerance Then
                    ' The count goes back to 0, not 1, so a run after a jump needs a full
                    ' requiredCount stable pairs.
                    stableCount = 0
                    stableValues.Clear()
                End If
            End If
        Next

        ' Example: a baseline of 50 gives a threshold of 10, so a minimum of 12 is returned and 8
        ' gives 0.
        If minimum > baseline * 0.2 Then
            Return minimum
        End If

        Return 0
    End Function
    ''' <summary>
    ''' Returns 1.3 times the standard deviation of the first 1001 raw points, rounded up. For
    ''' example, a deviation of 4 gives 5.2, so 6. Modes other than the two RT-mix runs return 0.
    ''' </summary>
    Public Function ComputeCeilingLevel(ByVal mode As AnalysisForm.PlotMode) As Double
        If mode <> AnalysisForm.PlotMode.Active_RTMix And mode <> AnalysisForm.PlotMode.New_RTMix Then Return 0

        Dim dataFile As SDFileLib.FileObj = Nothing

        If mode = AnalysisForm.PlotMode.Active_RTMix Then dataFile = AppContext.AppContext.AnalysisForm.ActiveRTMixFile
        If mode = AnalysisForm.PlotMode.New_RTMix Then dataFile = AppContext.AppContext.AnalysisForm.NewRTMixFile

        Dim samples As New List(Of Double)
        Dim deviation As Double
        Dim level As Double
        ' Reads indices 0 to 1000 inclusive, so the file must hold at least 1001 points.
        For index As Integer = 0 To 1000
            samples.Add(dataFile.RawPoints(index))
        Next
        deviation = GeneralHelpers.StandardDeviation(samples)
        level = 1.3 * deviation
        If level < 0 Then Return 0

        Return Math.Ceiling(level)
    End Function
    ''' <summary>
    ''' Averages every twentieth raw point from index 0 up to the sample rate, using at least 1000
    ''' as that limit. MeasureStableLevel uses the result as its default baseline.
    ''' </summary>
    Public Function AverageOverSampleRate(ByVal mode As AnalysisForm.PlotMode) As Double
        If mode <> AnalysisForm.PlotMode.Active_RTMix And mode <> AnalysisForm.PlotMode.New_RTMix Then Return 0

        Dim dataFile As SDFileLib.FileObj = Nothing

        If mode = AnalysisForm.PlotMode.Active_RTMix Then dataFile = AppContext.AppContext.AnalysisForm.ActiveRTMixFile
        If mode = AnalysisForm.PlotMode.New_RTMix Then dataFile = AppContext.AppContext.AnalysisForm.NewRTMixFile

        Dim samples As New List(Of Double)
        Dim sampleCount As Integer = dataFile.SampleRate
        If sampleCount < 1000 Then sampleCount = 1000
        ' Example: a rate of 500 is raised to 1000, so indices 0, 20 … 1000 give 51 samples. A
        ' rate of 2000 gives 101.
        For index As Integer = 0 To sampleCount Step 20
            samples.Add(dataFile.RawPoints(index))
        Next
        Return samples.Average
    End Function
    Private Function ZeroLevel(ByVal value As Double) As Double
    End Function
    ''' <summary>
    ''' 指定した時間でのデータの値を返します
    ''' </summary>
    ''' <param name="seconds">指定する時間（秒）</param>
    ''' <param name="mode">データの値がとれるモード</param>
    ''' <returns></returns>
    Public Function ReadChartValue(ByVal seconds As Double, ByVal mode As AnalysisForm.PlotMode) As Double
        Dim seriesName As String = Nothing
        Dim point As DataPoint = Nothing
        Dim rate As Double = 0
        Dim pointIndex As Long = 0
        If mode = AnalysisForm.PlotMode.Active_RTMix Then
            ' Each RT-mix mode chooses its own series by resource string and its own
            ' points-per-unit rate from the chart styles. This method also accepts Second_RTMix,
            ' which the file-based methods here turn away.
            seriesName = ResourceStrings.GetString(18098)
            rate = ChartStyles.PrimaryColors.Rate
        End If
        If mode = AnalysisForm.PlotMode.New_RTMix Then
            seriesName = ResourceStrings.GetString(18125)
            rate = ChartStyles.SecondaryColors.Rate
        End If
        If mode = AnalysisForm.PlotMode.Second_RTMix Then
            seriesName = ResourceStrings.GetString(129259)
            rate = ChartStyles.TertiaryColors.Rate
        End If
        ' Modes other than the three RT-mix runs leave rate at 0 and return 0.
        If rate <= 0 Then Return 0

        ' Time is held within 0 and the X axis maximum, so NaN and negative values read the first
        ' point.
        If Double.IsNaN(seconds) Then seconds = 0
        If seconds < 0 Then seconds = 0
        If seconds > AppContext.AppContext.AnalysisForm.Chart1.ChartAreas(0).AxisX.Maximum Then seconds = AppContext.AppContext.AnalysisForm.Chart1.ChartAreas(0).AxisX.Maximum

        Dim pointCount As Long = AppContext.AppContext.AnalysisForm.Chart1.Series(seriesName).Points.Count
        ' The index is rate × seconds × 2000, rounded when stored in the Long. For example, rate
        ' 0.005 at 10 s gives point 100.
        pointIndex = rate * seconds * 2000
        If pointIndex < pointCount Then
            point = AppContext.AppContext.AnalysisForm.Chart1.Series(seriesName).Points(pointIndex)
            Return point.YValues(0)
        Else
            ' A time past the series end reads the last point, so the series needs at least one
            ' point.
            point = AppContext.AppContext.AnalysisForm.Chart1.Series(seriesName).Points(pointCount - 1)
            Return point.YValues(0)
        End If

    End Function
    ''' <summary>
    ''' Looks up the calibration rows bracketing point.Bpf and compares point.RetentionTime with
    ''' them. Every branch returns True; the result lies in message, which stays Nothing when the
    ''' value is in range and otherwise states the bracketing range(s).
    ''' </summary>
    Public Function TryValidateCalibration(ByVal point As CalibrationPoint, ByRef message As String) As Boolean
        Dim lower As Dictionary(Of String, Double) = GetLowerCalibrationEntries(point.Bpf)
        Dim upper As Dictionary(Of String, Double) = GetUpperCalibrationEntry(point.Bpf)
        message = Nothing
        Dim lowerLimit As Double
        Dim upperLimit As Double
        ' Keys(0) on a dictionary uses ElementAtOrDefault, so an empty lookup gives a Nothing name
        ' and a limit of 0 instead of throwing.
        Dim lowerName As String = lower.Keys(0)
        Dim upperName As String = upper.Keys(0)
        lowerLimit = lower.Values(0)
        upperLimit = upper.Values(0)
        ' With no row on either side there is nothing to check against.
        If IsNothing(lower.Keys(0)) And IsNothing(upper.Keys(0)) Then
            Return True
        End If
        ' Only an upper row: the value must be below its limit.
        If IsNothing(lower.Keys(0)) And IsNothing(upper.Keys(0)) = False Then
            If point.RetentionTime < upperLimit Then
                Return True
            Else
                message = "【" & upperName & "】以上" & Math.Round(upperLimit, 0).ToString & "nA未満"
                Return True
            End If
        End If
        ' Both rows: the value must lie strictly between the two limits.
        If IsNothing(lower.Keys(0)) = False And IsNothing(upper.Keys(0)) = False Then
            If point.RetentionTime > lowerLimit And point.RetentionTime < upperLimit Then
                Return True
            Else
                message = "【" & lowerName & "】以上" & Math.Round(lowerLimit, 0).ToString & "nA未満" & "　【" & upperName & "】以上" & Math.Round(upperLimit, 0).ToString & "nA未満"
                Return True
            End If
        End If
        ' Only a lower row: the value must be above its limit.
        If IsNothing(lower.Keys(0)) = False And IsNothing(upper.Keys(0)) Then
            If point.RetentionTime > lowerLimit Then
                Return True
            Else
                message = "【" & lowerName & "】以上" & Math.Round(lowerLimit, 0).ToString & "nA未満"
                Return True
            End If
        End If
    End Function
    ''' <remarks>同じキーが複数含まれる場合は置き換えられる</remarks>
    Public Function GetLowerCalibrationEntries(ByVal limit As Double) As Dictionary(Of String, Double)
        ' Keeps only the last row whose upper value is below limit before the first row whose
        ' upper value exceeds it. This assumes rows are ordered by rising upper value. Example:
        ' upper values 10, 20, 30 with limit 25 keep the row with 20 and stop at 30.
        Dim entries As New Dictionary(Of String, Double)
        Dim upperValue As Double
        Dim rangeName As String
        Dim lowerValue As Double
        For rowIndex As Integer = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 4
            rangeName = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(0).Value.ToString
            ' A cell that fails to parse leaves 0, so that row fails the lowerValue > 0 test.
            Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(1).Value, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, lowerValue)
            Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(2).Value, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, upperValue)
            ' A row whose upper value equals limit neither qualifies nor stops the scan.
            If upperValue < limit And lowerValue > 0 Then
                entries.Clear()
                entries.Add(rangeName, lowerValue)
            End If
            '最大値超えていたら脱出
            If upperValue > limit Then
                Exit For
            End If
        Next
        Return entries
    End Function
    ''' <summary>
    ''' Returns the first row whose upper value exceeds limit. The row's lower value, not its upper
    ''' value, is stored under its name. The result is empty when no row qualifies.
    ''' </summary>
    Public Function GetUpperCalibrationEntry(ByVal limit As Double) As Dictionary(Of String, Double)
        Dim entries As New Dictionary(Of String, Double)
        Dim upperValue As Double
        Dim rangeName As String
        Dim lowerValue As Double
        For rowIndex As Integer = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 4
            rangeName = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(0).Value.ToString
            Dim parsed As Boolean = Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(1).Value, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, lowerValue)
            Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(2).Value, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, upperValue)
            If upperValue > limit And lowerValue > 0 Then
                ''最初に該当するものを採用
                entries.Add(rangeName, lowerValue)
                Exit For
            End If
        Next
        Return entries
    End Function
    ''' <param name="lowerBound">下限</param>
    ''' <param name="upperBound">上限</param>
    Public Function SelectCalibrationByLevelRange(ByVal lowerBound As Double, ByVal upperBound As Double) As Dictionary(Of String, Double)
        ' Collects every row whose lower value lies strictly between the bounds, storing that
        ' row's upper value. Dictionary.Add throws if two such rows share a name.
        Dim entries As New Dictionary(Of String, Double)
        Dim upperValue As Double
        Dim rangeName As String
        Dim lowerValue As Double
        For rowIndex As Integer = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 4
            rangeName = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(0).Value.ToString
            Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(1).Value, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, lowerValue)
            Dim parsed As Boolean = Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(2).Value, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, upperValue)
            If lowerValue > lowerBound And lowerValue < upperBound Then
                entries.Add(rangeName, upperValue)
            End If
        Next
        Return entries
    End Function
    ''' <param name="lowerBound">下限</param>
    ''' <param name="upperBound">上限</param>
    Public Function SelectCalibrationByValueRange(ByVal lowerBound As Double, ByVal upperBound As Double) As Dictionary(Of String, Double)
        ' Collects every row whose upper value lies strictly between the bounds, storing that
        ' upper value under the row name.
        Dim entries As New Dictionary(Of String, Double)
        Dim rangeName As String
        Dim value As Double
        For rowIndex As Integer = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 4
            rangeName = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(0).Value.ToString
            Dim parsed As Boolean = Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(2).Value, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, value)
            If value > lowerBound And value < upperBound Then
                entries.Add(rangeName, value)
            End If
        Next
        Return entries
    End Function
    ''' <summary>
    ''' Compares the upper-cased text with "HAYABUSA"; with no declared return type the Boolean is
    ''' returned as an Object.
    ''' </summary>
    Public Function IsAffirmative(ByVal text As String)
        If text.ToUpper = "HAYABUSA" Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Computes a correction and a factor for one band, each rounded to one decimal place. Results
    ''' are relative to the row named by PlotMode.HAYABUSA. A row in no list reaches its values by
    ''' direct ratios, while HAYABUSA2, MIO and EQUAL take a value from a least-squares line.
    ''' recalculated is True whenever a result or a zero was written after the reference was found.
    ''' </summary>
    Public Sub ComputeCalibrationCorrection(ByVal bandName As String, ByVal xValue As Double, ByVal yValue As Double, ByRef correction As Double, ByRef factor As Double, ByRef recalculated As Boolean)
        recalculated = False
        Dim referenceIndex As Integer = IndexOfName(AnalysisForm.PlotMode.HAYABUSA.ToString())
        Dim referencePoint As CalibrationPoint = ReadRow(referenceIndex)
        ' An index of 0 counts as no reference. Both outputs become 0 and recalculated stays
        ' False.
        If referenceIndex = 0 Then
            correction = 0
            factor = 0
        Else
            Dim rowIndex As Integer = 0
            Dim rowCount As Integer = AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount
            ' Only indices 0 to rowCount - 4 are filled; the extra elements stay at their
            ' defaults.
            Dim summaries(rowCount + 4) As CalibrationSummary
            Dim point As CalibrationPoint
            point = Nothing
            Dim total As Double = 0
            Dim normalizedTotal As Double
            For rowIndex = 0 To rowCount - 4
                point = ReadRow(rowIndex)
                ' Grid values are moved into differently named fields: area into RetentionTime,
                ' volume into Weight, density into Bpf and molecular weight into Bpc. Volume then
                ' holds volume × density.
                summaries(rowIndex).Name = point.Name
                summaries(rowIndex).RetentionTime = point.Area
                summaries(rowIndex).Weight = point.Volume
                summaries(rowIndex).Bpf = point.Density
                summaries(rowIndex).Bpc = point.MolecularWeight
                summaries(rowIndex).Density = 0 ''計算結果
                summaries(rowIndex).Area = 0 ''計算結果
                summaries(rowIndex).Volume = point.Volume * summaries(rowIndex).Bpf
                total += summaries(rowIndex).Volume
            Next
            ' With a zero total the shares below would divide by zero, so the outputs are zeroed
            ' instead.
            If total = 0 Then
                recalculated = True
                correction = 0
                factor = 0
                Exit Sub
            End If
            normalizedTotal = 0
            For rowIndex = 0 To rowCount - 4
                ' Each row's share of the total is scaled to parts per million, then divided by
                ' its Bpc.
                summaries(rowIndex).ResponseFactor = summaries(rowIndex).Volume / total * 1000000
                summaries(rowIndex).Rmr = summaries(rowIndex).ResponseFactor / summaries(rowIndex).Bpc
                normalizedTotal += summaries(rowIndex).Rmr
            Next
            For rowIndex = 0 To rowCount - 4
                ' Shares are scaled to sum to 2280. Example: shares 250000 and 750000 over Bpc 10
                ' and 30 give 25000 each, so each row becomes 1140.
                summaries(rowIndex).MolecularWeight = summaries(rowIndex).Rmr / normalizedTotal * 2280
            Next
            ' When the band matches no row in this branch, correction and factor keep their
            ' incoming values and recalculated stays False.
            If bandName.ToUpper <> "HAYABUSA2" And bandName.ToUpper <> "MIO" And bandName.ToUpper <> "EQUAL" Then
                For rowIndex = 0 To rowCount - 4
                    If summaries(rowIndex).Name.ToUpper = bandName.ToUpper Then
                        ' Correction is the band's area over scaled share, divided by the same
                        ' ratio for the reference row, so the reference itself scores 1.
                        summaries(rowIndex).Density = summaries(rowIndex).RetentionTime * summaries(referenceIndex).MolecularWeight / (summaries(referenceIndex).RetentionTime * summaries(rowIndex).MolecularWeight)
                        ' Factor is the band's volume over area, divided by the same ratio for the
                        ' reference row.
                        summaries(rowIndex).Area = summaries(rowIndex).Weight * summaries(referenceIndex).RetentionTime / (summaries(referenceIndex).Weight * summaries(rowIndex).RetentionTime)
                        ' A 0/0 ratio gives NaN, which is reported as zeros.
                        If Double.IsNaN(summaries(rowIndex).Density) Then
                            recalculated = True
                            correction = 0
                            factor = 0
                            Exit Sub
                        End If
                        If Double.IsNaN(summaries(rowIndex).Area) Then
                            recalculated = True
                            correction = 0
                            factor = 0
                            Exit Sub
                        End If
                        recalculated = True
                        correction = Math.Round(summaries(rowIndex).Density, 1)
                        factor = Math.Round(summaries(rowIndex).Area, 1)
                        Exit Sub
                    End If
                Next
            End If

            If bandName.ToUpper = "HAYABUSA2" Or bandName.ToUpper = "MIO" Or bandName.ToUpper = "EQUAL" Then
                Dim slope As Double
                Dim intercept As Double
                Dim sumX As Double
                Dim sumY As Double
                Dim sumXY As Double
                Dim sumXX As Double
                Dim count As Integer
                For rowIndex = 0 To rowCount - 4
                    ' Ratios for all rows are needed first, because the fit below uses them as its
                    ' Y values.
                    summaries(rowIndex).Density = summaries(rowIndex).RetentionTime * summaries(referenceIndex).MolecularWeight / (summaries(referenceIndex).RetentionTime * summaries(rowIndex).MolecularWeight)
                    summaries(rowIndex).Area = summaries(rowIndex).Weight * summaries(referenceIndex).RetentionTime / (summaries(referenceIndex).Weight * summaries(rowIndex).RetentionTime)
                Next
                sumX = 0
                sumY = 0
                sumXY = 0
                sumXX = 0
                count = 0
                slope = 0
                intercept = 0
                ''最小2乗法による近似直線の傾き・切片計算
                For rowIndex = 0 To rowCount - 4
                    ' Only rows whose names pass IsSupportedUnit feed the fit, with Bpc as X and
                    ' the correction ratio as Y.
                    If IsSupportedUnit(summaries(rowIndex).Name.ToUpper) Then
                        count += 1
                        sumX += summaries(rowIndex).Bpc
                        sumXX += summaries(rowIndex).Bpc * summaries(rowIndex).Bpc
                        sumY += summaries(rowIndex).Density
                        sumXY += summaries(rowIndex).Bpc * summaries(rowIndex).Density
                    End If
                Next
                ' Ordinary least squares. Example: points (10,1), (20,2) and (30,3) give slope
                ' (420 - 360) / (4200 - 3600) = 0.1 and intercept 0. With no qualifying rows both
                ' come out NaN, and the checks below turn that into zeros.
                slope = (count * sumXY - sumX * sumY) / (count * sumXX - sumX * sumX)
                intercept = (sumY - slope * sumX) / count
                For rowIndex = 0 To rowCount - 4
                    If summaries(rowIndex).Name.ToUpper = bandName.ToUpper Then
                        ' The band's correction is read off the fitted line at its Bpc, replacing
                        ' the ratio computed above.
                        summaries(rowIndex).Density = summaries(rowIndex).Bpc * slope + intercept
                        If Double.IsNaN(summaries(rowIndex).Density) Then
                            recalculated = True
                            correction = 0
                            factor = 0
                            Exit For
                        End If
                        ' Factor scales the band's Bpc against the reference's, weighted by each
                        ' row's correction and density.
                        summaries(rowIndex).Area = summaries(rowIndex).Bpc * summaries(referenceIndex).Density * summaries(referenceIndex).Bpf / (summaries(referenceIndex).Bpc * summaries(rowIndex).Density * summaries(rowIndex).Bpf)
                        If Double.IsNaN(summaries(rowIndex).Area) Then
                            recalculated = True
                            correction = 0
                            factor = 0
                            Exit For
                        End If
                        recalculated = True
                        correction = Math.Round(summaries(rowIndex).Density, 1)
                        factor = Math.Round(summaries(rowIndex).Area, 1)
                        Exit For
                    End If

                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' 計算を行うレベルになります
    ''' </summary>
    ''' <param name="unit"></param>
    ''' <returns></returns>
    Public Function IsSupportedUnit(ByVal unit As String) As Boolean
        ' The name is upper-cased again here, so callers may pass any case. The twelve listed
        ' names return True and any other returns False.
        Select Case unit.ToUpper
            Case "MUSES"
                Return True
            Case "ASUKA"
                Return True
            Case "HIDEN2"
                Return True
            Case "HIDEN_I"
                Return True
            Case "HIDEN_II"
                Return True
            Case "HIDENIII"
                Return True
            Case "BUNSHI"
                Return True
            Case "LSPM"
                Return True
            Case "CORDELL"
                Return True
            Case "NOZZLE6"
                Return True
            Case "NOZZLE7"
                Return True
            Case "OTHER"
                Return True
            Case Else
                Return False
        End Select

    End Function

End Module
