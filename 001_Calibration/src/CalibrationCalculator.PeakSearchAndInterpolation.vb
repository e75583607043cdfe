Imports Calibration.AnalysisForm

Partial Public Module CalibrationCalculator

    ''' <summary>
    ''' Returns the first point in array order whose RetentionTime exceeds e, which is the next
    ''' point in time only when the array is time-ordered. Every miss, including zero or negative
    ''' times, returns a new empty point rather than Nothing.
    ''' </summary>
    Public Function FindPeakAfter(ByVal e As Double, ByVal o As PlotMode) As CalibrationPoint
        'PURPOSE: Get the point after this time
        'INPUTS: e - Time Value
        '        o - Section to get point from
        'RETURNS: Point after input time

        If Double.IsNaN(e) Then Return New CalibrationPoint
        If e <= 0 Then Return New CalibrationPoint
        If IsNothing(o) Then Return New CalibrationPoint

        Dim p As New CalibrationPoint

        Select Case o
            Case PlotMode.B
                If IsNothing(ActivePoints) Then Return New CalibrationPoint
                If ActivePoints.GetUpperBound(0) = -1 Then Return New CalibrationPoint

                For a As Integer = 0 To ActivePoints.GetUpperBound(0)
                    If ActivePoints(a).RetentionTime > e Then
                        p = ActivePoints(a)
                        Exit For
                    End If
                Next

            Case PlotMode.F
                If IsNothing(BackupPoints) Then Return New CalibrationPoint
                If BackupPoints.GetUpperBound(0) = -1 Then Return New CalibrationPoint

                For a As Integer = 0 To BackupPoints.GetUpperBound(0)
                    If BackupPoints(a).RetentionTime > e Then
                        p = BackupPoints(a)
                        Exit For
                    End If
                Next

            Case PlotMode.L
                If IsNothing(ChannelThreePeaks) Then Return New CalibrationPoint
                If ChannelThreePeaks.GetUpperBound(0) = -1 Then Return New CalibrationPoint

                For a As Integer = 0 To ChannelThreePeaks.GetUpperBound(0)
                    If ChannelThreePeaks(a).RetentionTime > e Then
                        p = ChannelThreePeaks(a)
                        Exit For
                    End If
                Next

            Case Else
                Return New CalibrationPoint

        End Select

        Return p

    End Function

    Public Function IndexOfPeak(ByVal e() As CalibrationPoint, ByVal o As String) As Integer
        'PURPOSE: Get an index for a point
        'Inputs: e - Points
        '        o - name to find
        'Returns: Index of the point with the name, -1 if not found

        If IsNothing(e) Then Return -1

        For a As Integer = 0 To e.GetUpperBound(0)
            ' Entries without a name are skipped. The comparison ignores case, and the first match
            ' wins.
            If IsNothing(e(a).Name) = False Then
                If e(a).Name.ToUpper = o.ToUpper Then
                    Return a
                End If
            End If
        Next

        Return -1

    End Function

    Public Function IndexOfLabel(ByVal e() As CalibrationRow, ByVal o As String) As Integer
        'PURPOSE: Get an index for a row
        'Inputs: e - Rows
        '        o - label to find
        'Returns: Index of the row with the label, -1 if not found

        If IsNothing(e) Then Return -1

        For a As Integer = 0 To e.GetUpperBound(0)
            ' Rows without a label are skipped. The comparison ignores case, and the first match
            ' wins.
            If IsNothing(e(a).Label) = False Then
                If e(a).Label.ToUpper = o.ToUpper Then
                    Return a
                End If
            End If
        Next

        Return -1

    End Function

    Public Function GetPeakAt(ByVal e As Integer, ByVal o As PlotMode) As CalibrationPoint
        'PURPOSE: Get a point from graph type
        'Inputs: e - index of point
        '        o - graph type
        'Returns: point

        Dim p As CalibrationPoint = Nothing
        Dim r As New CalibrationPoint

        Select Case o
            Case PlotMode.B
                ' Unlike FindPeakAfter, misses here return Nothing. Any mode other than B, F or L
                ' also returns Nothing.
                If IsNothing(ActivePoints) Then Return Nothing
                If e > ActivePoints.GetUpperBound(0) Then Return Nothing
                r = ActivePoints(e)
                p = r

            Case PlotMode.F
                If IsNothing(BackupPoints) Then Return Nothing
                If e > BackupPoints.GetUpperBound(0) Then Return Nothing
                r = BackupPoints(e)
                p = r

            Case PlotMode.L
                If IsNothing(ChannelThreePeaks) Then Return Nothing
                If e > ChannelThreePeaks.GetUpperBound(0) Then Return Nothing
                r = ChannelThreePeaks(e)
                p = r

        End Select

        Return p

    End Function

    Public Function Channels(ByVal e As PlotMode, ByVal o As Double, ByVal p As Double) As CalibrationPoint()
        'PURPOSE: Get the points in range
        Dim r() As CalibrationPoint
        Dim a As Integer = 0
        Select Case e
            Case PlotMode.B
                ' Matches are stored from index 1, so slot 0 of the result stays empty. The array
                ' is sized one past the source to leave room for that shift, and callers read from
                ' 1 to the upper bound.
                ReDim r(ActivePoints.GetUpperBound(0) + 1)
                For b As Integer = 0 To ActivePoints.GetUpperBound(0)
                    If ActivePoints(b).RetentionTime > o And ActivePoints(b).RetentionTime < p Then
                        a = a + 1
                        r(a) = ActivePoints(b)
                    End If
                Next
            Case PlotMode.F
                ReDim r(BackupPoints.GetUpperBound(0) + 1)
                For b As Integer = 0 To BackupPoints.GetUpperBound(0)
                    If BackupPoints(b).RetentionTime > o And BackupPoints(b).RetentionTime < p Then
                        a = a + 1
                        r(a) = BackupPoints(b)
                    End If
                Next
            Case PlotMode.L
                ReDim r(ChannelThreePeaks.GetUpperBound(0) + 1)
                For b As Integer = 0 To ChannelThreePeaks.GetUpperBound(0)
                    If ChannelThreePeaks(b).RetentionTime > o And ChannelThreePeaks(b).RetentionTime < p Then
                        a = a + 1
                        r(a) = ChannelThreePeaks(b)
                    End If
                Next
        End Select
        ' Only points strictly between o and p count. With no match, or with a mode other than B,
        ' F or L, Nothing is returned rather than an empty array.
        If a > 0 Then
            ReDim Preserve r(a)
            Return r
        Else
            Return Nothing
        End If
    End Function

    Public Function FindNearestPeakIndex(ByVal e As Double, ByVal o As Double, ByVal p As PlotMode) As Integer
        'PURPOSE: Get the index of the point closest to the input time
        'INPUTS: e - Time to find closest value
        '        o - Largest distance accepted
        'RETURNS: Index of array, -1 if not found.
        Dim r As Double = Nothing
        Dim a As Double = Double.MaxValue
        Dim b As Integer = -1

        ' Nothing equals 0 for a Double, so a limit of 0 means no limit.
        If o = Nothing Then o = Double.MaxValue

        Select Case p
            Case PlotMode.B
                If IsNothing(ActivePoints) Then Return b

                For c As Integer = 0 To ActivePoints.GetUpperBound(0)
                    r = Math.Abs(ActivePoints(c).RetentionTime - e)
                    ' The strict < keeps the earliest point when distances are equal.
                    If r < a Then
                        a = r
                        b = c
                    End If
                Next

            Case PlotMode.F
                If IsNothing(BackupPoints) Then Return b

                For c As Integer = 0 To BackupPoints.GetUpperBound(0)
                    r = Math.Abs(BackupPoints(c).RetentionTime - e)
                    If r < a Then
                        a = r
                        b = c
                    End If
                Next

            Case PlotMode.L
                If IsNothing(ChannelThreePeaks) Then Return b

                For c As Integer = 0 To ChannelThreePeaks.GetUpperBound(0)
                    r = Math.Abs(ChannelThreePeaks(c).RetentionTime - e)
                    If r < a Then
                        a = r
                        b = c
                    End If
                Next

        End Select

        ' The best match must be strictly closer than o. An empty array also ends at -1.
        If a < o Then
            Return b
        Else
            Return -1
        End If

    End Function

    Public Function GetPeakValue(ByVal e As PlotMode, ByVal o As String) As Double
        'PURPOSE: Get the scale of the named point
        Select Case e
            Case PlotMode.B
                ' Nothing in a Double function returns 0, so 0 means not found. Only B and F are
                ' searched; L always gives 0.
                If IsNothing(ActivePoints) Then Return Nothing

                For a As Integer = 0 To ActivePoints.GetUpperBound(0)
                    ' Names compare without regard to case, and the first match wins.
                    If ActivePoints(a).Name.ToUpper = o.ToUpper Then
                        Return ActivePoints(a).Scale
                    End If
                Next

                Return Nothing

            Case PlotMode.F

                If IsNothing(BackupPoints) Then Return Nothing

                For a As Integer = 0 To BackupPoints.GetUpperBound(0)
                    If BackupPoints(a).Name.ToUpper = o.ToUpper Then
                        Return BackupPoints(a).Scale
                    End If
                Next

                Return Nothing

            Case Else
                Return Nothing

        End Select

    End Function

    Public Function GetChartValue(ByVal e As PlotMode, ByVal o As String) As Double
        'PURPOSE: Get the chart value at the named point
        Dim p As String = Nothing

        Select Case e
            Case PlotMode.B
                If IsNothing(ActivePoints) Then Return Nothing
                If IsNothing(ChartStyles.PrimaryColors) Then Return Nothing
                If ChartStyles.PrimaryColors.SampleRate <= 0 Then Return Nothing
                p = ResourceStrings.GetString(18098)
                Dim r As Double = ChartStyles.PrimaryColors.SampleRate
                If r <= 0 Then Return Nothing
                For a As Integer = 0 To ActivePoints.GetUpperBound(0)
                    If ActivePoints(a).Name.ToUpper = o.ToUpper Then
                        ' The series point index is SampleRate × Scale × 2, rounded to a whole index.
                        ' Example: SampleRate 4 and Scale 1.5 give point 12.
                        Return AppContext.AppContext.AnalysisForm.Chart1.Series(p).Points(r * ActivePoints(a).Scale * 2).YValues(0)
                    End If
                Next

                ' 0 is returned for no match, for missing chart colours, or for SampleRate not above zero.
                Return Nothing

            Case PlotMode.F
                If IsNothing(BackupPoints) Then Return Nothing
                If IsNothing(ChartStyles.SecondaryColors) Then Return Nothing
                If ChartStyles.SecondaryColors.SampleRate <= 0 Then Return Nothing
                p = ResourceStrings.GetString(18125)
                Dim r As Double = ChartStyles.SecondaryColors.SampleRate
                If r <= 0 Then Return Nothing
                For a As Integer = 0 To BackupPoints.GetUpperBound(0)
                    If BackupPoints(a).Name.ToUpper = o.ToUpper Then
                        Return AppContext.AppContext.AnalysisForm.Chart1.Series(p).Points(r * BackupPoints(a).Scale * 2).YValues(0)
                    End If
                Next

                Return Nothing

            Case Else
                Return Nothing

        End Select

    End Function

    Public Function InterpolateRawTime(ByVal e As PlotMode, ByVal o As String, ByVal p As Double, ByVal r As Boolean, ByVal a As Double) As Double
        'PURPOSE: Get the time where the raw data crosses a threshold
        'INPUTS: e - file to use
        '        o - name of the point
        '        p - fraction between the stable level and the chart value
        '        r - search towards the beginning
        '        a - value passed on to MeasureStableLevel
        'RETURNS: interpolated time, -1 if the data keeps falling

        Dim b As Integer
        If IsNothing(e) Then Return Nothing
        If e = PlotMode.Active_RTMix = False And e = PlotMode.New_RTMix = False Then Return Nothing
        If String.IsNullOrEmpty(o) Then Return Nothing
        If o.Length = 0 Then Return Nothing
        If p <= 0 Then Return Nothing
        If a <= 0 Then Return Nothing

        Dim s As Double = Nothing
        Dim q As Double = Nothing
        Dim w As Double = Nothing
        Dim t As Double = Nothing
        Dim x As Double = Nothing
        Dim u As Integer
        Dim v As Integer
        Dim span As Integer
        Dim direction As Integer = 1
        Dim z As Byte = 0
        Dim y As SDFileLib.FileObj = Nothing

        ' Active_RTMix reads ActiveRTMixFile and New_RTMix reads NewRTMixFile; every other mode was
        ' rejected above.
        If e = PlotMode.Active_RTMix Then
            If IsNothing(AppContext.AppContext.AnalysisForm.ActiveRTMixFile) Then Return Nothing
            y = AppContext.AppContext.AnalysisForm.ActiveRTMixFile
        End If

        If e = PlotMode.New_RTMix Then
            If IsNothing(AppContext.AppContext.AnalysisForm.NewRTMixFile) Then Return Nothing
            y = AppContext.AppContext.AnalysisForm.NewRTMixFile
        End If

        t = y.SampleRate
        u = y.PointCount
        If t <= 0 Then Return Nothing
        If u <= 0 Then Return Nothing

        s = GetPeakValue(e, o)
        q = GetChartValue(e, o)
        x = MeasureStableLevel(e, o, s, a, Double.NaN)
        ' A stable level that is NaN, or that CInt rounds to 0 (anything from -0.5 to 0.5), aborts
        ' with 0.
        If Double.IsNaN(x) Then Return Nothing
        If Double.IsNaN(x) = False Then
            If CInt(x) = 0 Then Return Nothing
        End If

        ' Both values are rounded into Integers. Example: sample rate 10 and Scale 2.3 give span 2
        ' and start index 23, so a backward search ends at index 3.
        span = s * 1 * 1
        v = t * s * 1 'index of the point

        If r = True Then 'Find the beginning point.
            b = v - (t * span)
            ' The walk also reads the point before b, so it stops at index 1.
            If b < 1 Then b = 1
            direction = -1
        End If

        If r = True = False Then 'Find the end point.
            b = v + (t * span)
            ' The walk also reads the point after b, so it stops one before the last point.
            If b > u - 2 Then b = u - 2
        End If

        ' The threshold sits the fraction p of the way from the stable level up to the chart
        ' value. Example: stable level 100, chart value 500 and p 0.25 give 200.
        w = (q - x) * p
        w = w + x

        ' z counts consecutive steps where the next point in the walk is higher than the current
        ' one. Fifteen in a row return -1, and any other step resets the count. A window with no
        ' crossing returns 0, which is distinct from -1.
        For d As Integer = v To b Step direction
            Dim j As Double = y.RawPoints(d) 'This point
            Dim k As Double = y.RawPoints(d + direction) 'Neighbouring point
            If k > j Then
                z = z + 1
                If z = 15 Then Return -1
            Else
                z = 0
            End If

            ' The threshold is crossed when this point is at or above it and the next point in the
            ' walk is at or below it. The first such pair ends the search.
            If w <= j And w >= k = True Then
                Dim c As Double = y.RawTimes(d) 'the time of this point
                Dim n As Double = y.RawTimes(d + direction) 'time of neighbouring point
                Return GeneralHelpers.Interpolate(w, k, n, j, c) 'Interpolate Between
            End If
        Next

        Return Nothing

    End Function

    Public Sub InterpolateRange(ByVal e As PlotMode, ByVal o As String, ByVal p As Double, ByVal r As Double, ByRef a As Double, ByRef b As Double)
        'PURPOSE: Get the times where the raw data crosses a threshold on both sides of a band
        'INPUTS: e - file to use
        '        o - name of the band
        '        p - fraction between the stable level and the chart value
        '        r - value passed on to MeasureStableLevel
        '        a - filled with low time
        '        b - filled with high time
        a = Nothing
        ' Both outputs start at 0, so every early exit leaves 0, meaning no crossing was found.
        b = Nothing
        If IsNothing(e) Then Exit Sub
        If e = PlotMode.Active_RTMix = False And e = PlotMode.New_RTMix = False Then Exit Sub
        If String.IsNullOrEmpty(o) Then Exit Sub
        If o.Length = 0 Then Exit Sub
        If p <= 0 Then Exit Sub
        If r <= 0 Then Exit Sub

        Dim d As CalibrationPoint
        d = Nothing
        d = FindBandByName(o, e)
        If IsNothing(d) Then Exit Sub

        'Setup needed variables
        Dim s As Double = Nothing 'value of the point
        Dim x As Double = Nothing 'chart value of the point
        Dim t As Double = Nothing 'threshold
        Dim u As Double = Nothing 'the sample rate of the file
        Dim v As Double = Nothing 'stable level
        Dim w As Double = Nothing
        Dim y As Integer
        Dim z As Integer
        Dim low As Integer
        Dim start As Integer
        Dim high As Integer
        Dim fell As Byte = 0 'How many times in a row the data falls
        Dim source As SDFileLib.FileObj = Nothing

        'Get file
        If e = PlotMode.Active_RTMix Then
            If IsNothing(AppContext.AppContext.AnalysisForm.ActiveRTMixFile) Then Exit Sub
            source = AppContext.AppContext.AnalysisForm.ActiveRTMixFile
        End If

        If e = PlotMode.New_RTMix Then
            If IsNothing(AppContext.AppContext.AnalysisForm.NewRTMixFile) Then Exit Sub
            source = AppContext.AppContext.AnalysisForm.NewRTMixFile
        End If

        u = source.SampleRate
        y = source.PointCount
        If u <= 0 Then Exit Sub 'Need a valid sample rate
        If y <= 0 Then Exit Sub 'Need to have data points

        s = GetPeakValue(e, o)
        If Double.IsNaN(s) Then Exit Sub
        x = GetChartValue(e, o)
        v = MeasureStableLevel(e, o, s, r, w)
        If Double.IsNaN(v) Then Exit Sub
        If Double.IsNaN(v) = False Then
            If CInt(v) = 0 Then Exit Sub
        End If

        t = (x - v) * p
        t = t + v

        ' Both walks start at Scale × 1.5 × sample rate. Example: Scale 4 and rate 10 start at
        ' index 60.
        z = s * 1.5 * u
        low = 1

        Dim r1 As CalibrationPoint
        r1 = Nothing
        r1 = FindPreviousBandByName(o, e)
        If IsNothing(r1) = False Then
            If Double.IsNaN(r1.K) = False Then low = r1.K * 1.5 * u
        End If

        Dim r2 As CalibrationPoint
        Dim f As Double
        ' low = 1 also marks that no usable previous band was found. The fallback then reaches
        ' back Scale × sample rate points from the start, clamped at 1, as the walk also reads the
        ' point before. A previous band whose bound maps exactly to index 1 takes this fallback too.
        If low = 1 Then
            f = s * 1 * 1
            low = z - u * f
            If low < 1 Then low = 1
        End If

        ' This walk does not stop at a crossing, so a ends with the crossing reached last, the one
        ' nearest low. Nine consecutive rises end the walk but keep any time already found.
        For i As Integer = z To low Step -1
            Dim j As Double = source.RawPoints(i)
            Dim k As Double = source.RawPoints(i - 1)

            If k > j Then
                fell = fell + 1
                If fell = 9 Then Exit For 'Fell a lot
            Else
                fell = 0
            End If

            If t <= j And t >= k Then
                Dim h As Double = source.RawTimes(i)
                Dim m As Double = source.RawTimes(i - 1)
                a = GeneralHelpers.Interpolate(t, k, m, j, h)
            End If
        Next

        ' fell is not reset here, so a run left over from the backward walk counts toward the 9 in
        ' this walk.
        start = s * 1.5 * u
        high = 1

        r2 = Nothing
        r2 = FindNextBandByName(o, e)
        If IsNothing(r2) = False Then
            If Double.IsNaN(r2.Z) = False Then high = r2.Z * 1.5 * u
        End If

        Dim g As Double
        ' high = 1 marks that no usable next band was found. The fallback reaches Scale × sample
        ' rate points past the start, held within the file.
        If high = 1 Then
            g = s * 1 * 1
            high = start + u * g
            If high >= y Then high = y - 1
        End If

        ' As in the backward walk, b ends with the last crossing found, the one nearest high.
        For i As Integer = start To high
            Dim j As Double = source.RawPoints(i)
            Dim k As Double = source.RawPoints(i + 1)
            If k > j Then
                fell = fell + 1
                If fell = 9 Then Exit For
            Else
                fell = 0
            End If

            If t <= j And t >= k Then
                Dim h As Double = source.RawTimes(i)
                Dim m As Double = source.RawTimes(i + 1)
                b = GeneralHelpers.Interpolate(t, k, m, j, h)
            End If
        Next

    End Sub

    Private Function TryFindPeakAt(ByVal e As Double, ByRef o As CalibrationPoint) As Boolean
        'PURPOSE: get the fixed point whose span holds the time
        'INPUTS: e - time to look at
        '        o - point to fill
        'RETURNS: False if no point holds the time
        o = Nothing

        ' A missing ActivePoints returns True with o still Nothing, so callers must check o as
        ' well as the result.
        If IsNothing(ActivePoints) Then Return True
        For a As Integer = 0 To ActivePoints.GetUpperBound(0)
            ' Only fixed points count. The span Z to K is inclusive at both ends, and the first
            ' match wins.
            If e >= ActivePoints(a).Z And e <= ActivePoints(a).K And ActivePoints(a).IsFixed = True Then
                o = ActivePoints(a)
                Return True
            End If
        Next

        Return False

    End Function

    Private Function IsAboveLocalMaximum(ByVal e As Double, ByVal o As CalibrationPoint) As Boolean
        'PURPOSE: get the highest area inside the span of a point
        'INPUTS: e - value to check
        '        o - point giving the span
        'RETURNS: True if lower than all points in the span
        If IsNothing(o) Then Return True
        Dim p As Double = -Double.MaxValue

        ' The early exit assumes BackupPoints is ordered by RetentionTime. Points listed after the
        ' first one past o.K are never looked at.
        For a As Integer = 0 To BackupPoints.GetUpperBound(0)
            If BackupPoints(a).RetentionTime >= o.Z = True And BackupPoints(a).RetentionTime <= o.K = True Then
                If BackupPoints(a).Area > p Then
                    p = BackupPoints(a).Area
                End If
            End If
            If BackupPoints(a).RetentionTime > o.K Then Exit For
        Next

        ' Returns True when e is below the largest Area in the span and False when it reaches it.
        ' With no point in the span the maximum stays at -Double.MaxValue, so the result is False.
        If e >= p = False Then Return True
        'Else it's fine
        Return False

    End Function

    Private Function IsPeakAtPosition(ByVal e As CalibrationPoint, ByVal o As Double) As Boolean
        'PURPOSE: See if the highest point in a window is at the time
        'INPUTS: e - Point to check
        '        o - time to check
        'RETURNS: True if the highest point is not at the time

        If IsNothing(e) Then Return True
        If o <= 0 Then Return True
        If IsNothing(BackupPoints) Then Return True
        ' The window is RetentionTime ± Window, inclusive at both ends. On equal areas the
        ' earliest point in array order is kept.
        Dim p As Double = e.RetentionTime - e.Window
        Dim a As Double = e.RetentionTime + e.Window
        Dim b As Double = -Double.MaxValue
        Dim c As Double = Nothing

        For d As Integer = 0 To BackupPoints.GetUpperBound(0)
            If BackupPoints(d).RetentionTime >= p = True And BackupPoints(d).RetentionTime <= a = True Then
                If BackupPoints(d).Area > b Then
                    b = BackupPoints(d).Area
                    c = BackupPoints(d).RetentionTime
                End If
            End If
        Next

        ' This is an exact Double comparison, so o must be the stored RetentionTime itself. The
        ' result is False when the largest point sits at o. With no point in the window c stays 0,
        ' and since o > 0 the result is True.
        If c = o Then Return False
        Return True

    End Function

    Private Function TryFindMatchingPeak(ByVal e As CalibrationPoint, ByRef o As CalibrationPoint) As Boolean
        'PURPOSE: get the active point with the same retention time
        'INPUTS: e - point to match
        '        o - point to fill
        'RETURNS: False if no point matches
        o = Nothing

        ' Missing input returns True with o left as Nothing.
        If IsNothing(e) Then Return True
        If IsNothing(ActivePoints) Then Return True

        For a As Integer = 0 To ActivePoints.GetUpperBound(0)
            ' Times are compared after rounding to six decimal places, so values that differ only
            ' beyond that count as a match.
            If Math.Round(ActivePoints(a).RetentionTime, 6) = Math.Round(e.RetentionTime, 6) Then
                o = ActivePoints(a)
                Return True
            End If
        Next

        Return False

    End Function

    Private Sub SetPeakAt(ByVal e As Integer, ByVal o As CalibrationPoint)
        'PURPOSE: Copy a point into the backup points
        'INPUTS: e - where to put it
        '        o - point to copy
        If IsNothing(o) Then Exit Sub
        If IsNothing(BackupPoints) Then Exit Sub
        If e < 0 Then Exit Sub
        ' Only these identity and quantity fields are copied. The target keeps its own
        ' RetentionTime, Area and span, and is marked fixed.
        BackupPoints(e).Name = o.Name
        BackupPoints(e).Bpc = o.Bpc
        BackupPoints(e).Bpf = o.Bpf
        BackupPoints(e).Density = o.Density
        BackupPoints(e).MolecularWeight = o.MolecularWeight
        BackupPoints(e).ResponseFactor = o.ResponseFactor
        BackupPoints(e).Rmr = o.Rmr
        BackupPoints(e).Weight = o.Weight
        BackupPoints(e).Volume = o.Volume
        BackupPoints(e).IsFixed = True

    End Sub

    Public Sub FindChartPeak(ByVal e As PlotMode, ByVal o As Double, ByRef p As Double, ByRef r As Double)
        'PURPOSE: Get the highest chart value around a time
        'INPUTS: e - Which file to use
        '        o - Time to start from
        'OUTPUT: p - Value
        '        r - Time
        Dim a As Double = Nothing
        Dim b As Double = Nothing
        Dim c As String = Nothing
        p = Nothing
        r = Nothing
        Dim d As Long
        Dim x() As CalibrationPoint = Nothing

        Select Case e
            Case PlotMode.B
                If IsNothing(ActivePoints) Then Exit Sub
                If IsNothing(ChartStyles.PrimaryColors) Then Exit Sub
                If ChartStyles.PrimaryColors.SampleRate <= 0 Then Exit Sub
                c = ResourceStrings.GetString(18098)
                a = ChartStyles.PrimaryColors.SampleRate
                ' b limits the rightward walk to the point count of the file for this mode: B uses
                ' ActiveRTMixFile, F uses NewRTMixFile and L uses ResultFile.
                b = AppContext.AppContext.AnalysisForm.ActiveRTMixFile.PointCount
            Case PlotMode.F
                If IsNothing(BackupPoints) Then Exit Sub
                If IsNothing(ChartStyles.SecondaryColors) Then Exit Sub
                If ChartStyles.SecondaryColors.SampleRate <= 0 Then Exit Sub
                c = ResourceStrings.GetString(18125)
                a = ChartStyles.SecondaryColors.SampleRate
                b = AppContext.AppContext.AnalysisForm.NewRTMixFile.PointCount
            Case PlotMode.L
                If IsNothing(ChannelThreePeaks) Then Exit Sub
                If IsNothing(ChartStyles.TertiaryColors) Then Exit Sub
                If ChartStyles.TertiaryColors.SampleRate <= 0 Then Exit Sub
                c = ResourceStrings.GetString(129259)
                a = ChartStyles.TertiaryColors.SampleRate
                b = AppContext.AppContext.AnalysisForm.ResultFile.PointCount
        End Select

        ' a stays 0 for any other mode, so the sub ends here with both outputs at 0.
        If a <= 0 Then Exit Sub

        ' The chart index is SampleRate × time × 2, rounded into a Long. Example: SampleRate 5 and time 3.2 give
        ' point 32.
        d = a * o * 2
        p = AppContext.AppContext.AnalysisForm.Chart1.Series(c).Points(d).YValues(0)
        r = AppContext.AppContext.AnalysisForm.Chart1.Series(c).Points(d).XValue

        ' The first walk climbs left while values do not drop, and >= lets it cross flat
        ' stretches. The second walk compares against the value the first walk reached, so it only
        ' moves right while values stay at or above that.
        For i As Integer = d To 0 Step -1
            Dim z As Double = AppContext.AppContext.AnalysisForm.Chart1.Series(c).Points(i).YValues(0)
            If z >= p = True Then
                p = z
                r = AppContext.AppContext.AnalysisForm.Chart1.Series(c).Points(i).XValue
            Else
                Exit For
            End If
        Next

        For i As Integer = d To b - 1
            Dim z As Double = AppContext.AppContext.AnalysisForm.Chart1.Series(c).Points(i).YValues(0)
            If z >= p = True Then
                p = z
                r = AppContext.AppContext.AnalysisForm.Chart1.Series(c).Points(i).XValue
            Else
                Exit For
            End If
        Next

    End Sub

End Module
