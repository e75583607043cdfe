' Builds the working curves of a calibration analysis in the shared Series record from the data
' files held by the analysis form. LoadSeries takes the reference or target file, chosen by its
' flag, and copies that file's times and points into Series. It then derives Weights by taking
' away the baseline that ComputeBaseline returns. ProcessPrimary and ProcessSecondary reset the
' per-run fields and load the procedure file, then pass its readings through baseline handling,
' noise masking, optional gain scaling and slope computation, in that order. Neither reset touches
' what LoadSeries stored, so the last LoadSeries call decides which branch the processing takes
' and which time axis the later loops walk.
Partial Public Module CurveCalculations
#Region "Variables"
#End Region
#Region "Initialize"
    ''' <summary>
    ''' Resets only the fields LoadSeries fills. Scalars come from ResourceData at fixed offsets and
    ''' the three lists are dropped, so a call that finds no file leaves no curve from an earlier
    ''' file behind.
    ''' </summary>
    Public Sub InitializeState()
        With Series
            .Threshold = ResourceData.ReadDouble(65440)
            .Primary = Nothing
            .Secondary = Nothing
            .Length = ResourceData.ReadInt32(65448)
            .Offset = ResourceData.ReadDouble(65452)
            .Weights = Nothing
        End With
    End Sub
#End Region

#Region "Del"
    ''' <summary>
    ''' The flag e picks the source file. The chosen file's times go into Primary and its points
    ''' into Secondary, both passed to TakeFirst with Length. Weights then holds each point less the
    ''' baseline.
    ''' </summary>
    Public Sub LoadSeries(ByVal e As [Boolean])
        InitializeState()
        ' This returns after InitializeState has run, so with both files missing Series is left in
        ' its reset state. VB's And evaluates both sides.
        If IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) And IsNothing(AppContext.AppContext.AnalysisForm.TargetFile) Then
            Return
        End If
        ' In VB, = binds tighter than And, so this reads as e And (IsNothing(...) = flag). The
        ' reference block can therefore run only when e is True.
        If (e And IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) = CBool(ResourceData.ReadInt32(65460))) Then
            Series.Threshold = Math.Round(AppContext.AppContext.AnalysisForm.ReferenceFile.SampleRate, ResourceData.ReadInt32(65464))
            ' Length is PointCount less a fixed count read from ResourceData. The same Length caps
            ' both lists, so times and points stay paired index for index.
            Series.Length = AppContext.AppContext.AnalysisForm.ReferenceFile.PointCount - ResourceData.ReadInt32(65468)
            Dim t = CType(AppContext.AppContext.AnalysisForm.ReferenceFile.RawTimes, IEnumerable(Of [Double]))
            Dim y = CType(AppContext.AppContext.AnalysisForm.ReferenceFile.RawPoints, IEnumerable(Of [Double]))
            Series.Primary = TakeFirst(t, Series.Length)
            Series.Secondary = TakeFirst(y, Series.Length)
        End If

        ' This mirrors the reference block. When both conditions hold, this block runs second and
        ' its values overwrite the reference ones.
        If (e = CBool(ResourceData.ReadInt32(65472)) And IsNothing(AppContext.AppContext.AnalysisForm.TargetFile) = CBool(ResourceData.ReadInt32(65476))) Then
            Series.Threshold = Math.Round(AppContext.AppContext.AnalysisForm.TargetFile.SampleRate, ResourceData.ReadInt32(65480))
            Series.Length = AppContext.AppContext.AnalysisForm.TargetFile.PointCount - ResourceData.ReadInt32(65484)
            Dim t = CType(AppContext.AppContext.AnalysisForm.TargetFile.RawTimes, IEnumerable(Of [Double]))
            Dim y = CType(AppContext.AppContext.AnalysisForm.TargetFile.RawPoints, IEnumerable(Of [Double]))
            Series.Primary = TakeFirst(t, Series.Length)
            Series.Secondary = TakeFirst(y, Series.Length)
        End If
        Series.Amounts = Nothing
        ' Amounts now refers to the loaded times. The mask, gain and slope loops use it as their
        ' time axis unless ProcessPrimary or ProcessSecondary switch it to Baselines.
        Series.Amounts = Series.Primary
        ' When neither block ran, Secondary is still Nothing from InitializeState. Offset and
        ' Weights then keep their reset values.
        If IsNothing(Series.Secondary) Then
            Return
        End If
        ' ComputeBaseline gets the same e, so it averages the same file that filled Secondary.
        Series.Offset = ComputeBaseline(e)
        Dim r As New List(Of [Double])
        For Each v In Series.Secondary
            ' For example, with Offset 5 a point of 7 is stored as 2 when 2 exceeds the bound from
            ' ResourceData, and as the fixed replacement value otherwise. Either way Weights keeps
            ' one entry per Secondary point.
            If (v - Series.Offset > ResourceData.ReadDouble(65488)) Then
                r.Add(v - Series.Offset)
            Else
                r.Add(ResourceData.ReadDouble(65496))
            End If
        Next
        Series.Weights = r
    End Sub

    ''' <summary>
    ''' Returns a baseline level of the chosen file's RawPoints, using an averaging rule picked by
    ''' ActiveOptions.SourceName. As a VB Double local, r starts at 0, so when no block applies the
    ''' final Return gives 0.
    ''' </summary>
    Public Function ComputeBaseline(ByVal e As [Boolean]) As [Double]
        Dim r As [Double]
        Select Case AppSettings.ActiveOptions.SourceName
            ' This case takes the plain mean of RawPoints sampled from a start index to an end
            ' index with a step, all three read from ResourceData.
            Case ResourceStrings.GetString(5550)
                If (IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) And IsNothing(AppContext.AppContext.AnalysisForm.TargetFile)) Then
                    r = ResourceData.ReadDouble(65516)
                    Return r
                End If
                Dim v As [Double] = ResourceData.ReadDouble(65524)
                Dim x As New List(Of [Double])
                Dim b As Integer = ResourceData.ReadInt32(65532)
                If (e And IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) = CBool(ResourceData.ReadInt32(65536))) Then
                    b = ResourceData.ReadInt32(65540)
                    ' Do...Loop While tests at the bottom, so the first index is always read, even
                    ' when it already lies past the end bound.
                    Do
                        x.Add(AppContext.AppContext.AnalysisForm.ReferenceFile.RawPoints(b))
                        b += ResourceData.ReadInt32(65552)
                    Loop While b <= ResourceData.ReadInt32(65556)
                    r = x.Average()
                    Return r
                End If
                If (e = CBool(ResourceData.ReadInt32(65560)) And IsNothing(AppContext.AppContext.AnalysisForm.TargetFile) = CBool(ResourceData.ReadInt32(65564))) Then
                    b = ResourceData.ReadInt32(65568)
                    Do
                        x.Add(AppContext.AppContext.AnalysisForm.TargetFile.RawPoints(b))
                        b += ResourceData.ReadInt32(65580)
                    Loop While b <= ResourceData.ReadInt32(65584)
                    r = x.Average()
                    Return r
                End If
            ' This case averages the stepped window, then averages again over only the points
            ' within one standard deviation of that mean, so spikes don't pull the baseline. For
            ' example, with 10, 10, 10, 10, 20 the mean is 12 and the deviation is about 4 to 4.5
            ' (divisor n or n−1). The 20 falls outside the band, so the baseline is 10 instead of
            ' 12.
            Case ResourceStrings.GetString(6194), ResourceStrings.GetString(5539)
                If (IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) And IsNothing(AppContext.AppContext.AnalysisForm.TargetFile)) Then
                    r = ResourceData.ReadDouble(65588)
                    Return r
                End If
                Dim v As [Double] = ResourceData.ReadDouble(65596)
                Dim x As New List(Of [Double])
                Dim b As Integer = ResourceData.ReadInt32(65604)
                If (e And IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) = CBool(ResourceData.ReadInt32(65608))) Then
                    b = ResourceData.ReadInt32(65612)
                    Do
                        x.Add(AppContext.AppContext.AnalysisForm.ReferenceFile.RawPoints(b))
                        b += ResourceData.ReadInt32(65624)
                    Loop While b <= ResourceData.ReadInt32(65628)
                    Dim avg As [Double] = x.Average()
                    Dim idv As [Double] = StandardDeviation(x)
                    Dim xF = New List(Of [Double])()
                    ' The filtering pass restarts at its own ResourceData start index and reads
                    ' RawPoints again rather than reusing x, so its window need not match the
                    ' first pass.
                    b = ResourceData.ReadInt32(65632)
                    Do
                        If (AppContext.AppContext.AnalysisForm.ReferenceFile.RawPoints(b) >= (avg - idv) And AppContext.AppContext.AnalysisForm.ReferenceFile.RawPoints(b) <= (avg + idv)) Then
                            xF.Add(AppContext.AppContext.AnalysisForm.ReferenceFile.RawPoints(b))
                        End If
                        b += ResourceData.ReadInt32(65668)
                    Loop While b <= ResourceData.ReadInt32(65672)
                    r = xF.Average()
                    Return r
                End If
                If (e = CBool(ResourceData.ReadInt32(65676)) And IsNothing(AppContext.AppContext.AnalysisForm.TargetFile) = CBool(ResourceData.ReadInt32(65680))) Then
                    b = ResourceData.ReadInt32(65684)
                    Do
                        x.Add(AppContext.AppContext.AnalysisForm.TargetFile.RawPoints(b))
                        b += ResourceData.ReadInt32(65696)
                    Loop While b <= ResourceData.ReadInt32(65700)
                    Dim avg As [Double] = x.Average()
                    Dim idv As [Double] = StandardDeviation(x)
                    Dim xF = New List(Of [Double])()
                    b = ResourceData.ReadInt32(65704)
                    Do
                        If (AppContext.AppContext.AnalysisForm.TargetFile.RawPoints(b) >= (avg - idv) And AppContext.AppContext.AnalysisForm.TargetFile.RawPoints(b) <= (avg + idv)) Then
                            xF.Add(AppContext.AppContext.AnalysisForm.TargetFile.RawPoints(b))
                        End If
                        b += ResourceData.ReadInt32(65740)
                    Loop While b <= ResourceData.ReadInt32(65744)
                    r = xF.Average()
                    Return r
                End If
            ' The default case uses the same one-sigma filter, but the window ends at an index
            ' taken from the file's SampleRate. When SampleRate is not above a bound from
            ' ResourceData, a fixed end index is used instead.
            Case Else
                If (IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) And IsNothing(AppContext.AppContext.AnalysisForm.TargetFile)) Then
                    r = ResourceData.ReadDouble(65748)
                    Return r
                End If
                Dim sRate As Integer = ResourceData.ReadInt32(65756)
                Dim sTime As [Double] = ResourceData.ReadDouble(65760)
                Dim x As New List(Of [Double])
                Dim b As Integer = ResourceData.ReadInt32(65768)
                If (e And IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) = CBool(ResourceData.ReadInt32(65772))) Then
                    If (AppContext.AppContext.AnalysisForm.ReferenceFile.SampleRate > ResourceData.ReadDouble(65776)) Then
                        ' CInt rounds to the nearest integer rather than truncating, so a
                        ' SampleRate of 250.6 ends the window at index 251.
                        sRate = CInt(AppContext.AppContext.AnalysisForm.ReferenceFile.SampleRate)
                    Else
                        sRate = ResourceData.ReadInt32(65784)
                    End If
                    ' For...Next tests before its first pass, unlike the Do loops above, so a
                    ' start index past sRate leaves x empty.
                    For b = ResourceData.ReadInt32(65788) To sRate Step ResourceData.ReadInt32(65800)
                        x.Add(AppContext.AppContext.AnalysisForm.ReferenceFile.RawPoints(b))
                    Next
                    Dim avg As [Double] = x.Average()
                    Dim idv As [Double] = StandardDeviation(x)
                    Dim xF = New List(Of [Double])()
                    For b = ResourceData.ReadInt32(65804) To sRate Step ResourceData.ReadInt32(65840)
                        If (AppContext.AppContext.AnalysisForm.ReferenceFile.RawPoints(b) >= (avg - idv) And AppContext.AppContext.AnalysisForm.ReferenceFile.RawPoints(b) <= (avg + idv)) Then
                            xF.Add(AppContext.AppContext.AnalysisForm.ReferenceFile.RawPoints(b))
                        End If
                    Next
                    r = xF.Average()
                    Return r
                End If
                If (e = CBool(ResourceData.ReadInt32(65844)) And IsNothing(AppContext.AppContext.AnalysisForm.TargetFile) = CBool(ResourceData.ReadInt32(65848))) Then
                    If (AppContext.AppContext.AnalysisForm.TargetFile.SampleRate > ResourceData.ReadDouble(65852)) Then
                        sRate = CInt(AppContext.AppContext.AnalysisForm.TargetFile.SampleRate)
                    Else
                        sRate = ResourceData.ReadInt32(65860)
                    End If
                    For b = ResourceData.ReadInt32(65864) To sRate Step ResourceData.ReadInt32(65876)
                        x.Add(AppContext.AppContext.AnalysisForm.TargetFile.RawPoints(b))
                    Next
                    Dim avg As [Double] = x.Average()
                    Dim idv As [Double] = StandardDeviation(x)
                    Dim xF = New List(Of [Double])()
                    For b = ResourceData.ReadInt32(65880) To sRate Step ResourceData.ReadInt32(65916)
                        If (AppContext.AppContext.AnalysisForm.TargetFile.RawPoints(b) >= (avg - idv) And AppContext.AppContext.AnalysisForm.TargetFile.RawPoints(b) <= (avg + idv)) Then
                            xF.Add(AppContext.AppContext.AnalysisForm.TargetFile.RawPoints(b))
                        End If
                    Next
                    r = xF.Average()
                    Return r
                End If
        End Select
        Return r
    End Function
    ''' <summary>
    ''' Uses the same stepped averaging as the first ComputeBaseline case, but over OutputFile or
    ''' LogFile chosen by e. With both files missing it returns a fixed ResourceData value; when
    ''' neither block applies it returns 0.
    ''' </summary>
    Public Function ComputeMean(ByVal e As [Boolean]) As [Double]
        Dim r As [Double]
        If (IsNothing(AppContext.AppContext.AnalysisForm.OutputFile) And IsNothing(AppContext.AppContext.AnalysisForm.LogFile)) Then
            r = ResourceData.ReadDouble(65920)
            Return r
        End If
        Dim x As New List(Of [Double])
        If (e And IsNothing(AppContext.AppContext.AnalysisForm.OutputFile) = CBool(ResourceData.ReadInt32(65928))) Then
            Dim b As Integer = ResourceData.ReadInt32(65932)
            Do
                x.Add(AppContext.AppContext.AnalysisForm.OutputFile.RawPoints(b))
                b += ResourceData.ReadInt32(65944)
            Loop While b <= ResourceData.ReadInt32(65948)
            r = x.Average()
            Return r
        End If
        If (e = CBool(ResourceData.ReadInt32(65952)) And IsNothing(AppContext.AppContext.AnalysisForm.LogFile) = CBool(ResourceData.ReadInt32(65956))) Then
            Dim b As Integer = ResourceData.ReadInt32(65960)
            Do
                x.Add(AppContext.AppContext.AnalysisForm.LogFile.RawPoints(b))
                b += ResourceData.ReadInt32(65972)
            Loop While b <= ResourceData.ReadInt32(65976)
            r = x.Average()
            Return r
        End If
        Return r
    End Function
    ''' <summary>
    ''' Resets the same fourteen processing fields as ResetValues and also replaces Limits with a
    ''' new LimitSettings. Primary, Secondary, Amounts, Weights and Offset from LoadSeries are left
    ''' as they are.
    ''' </summary>
    Public Sub ClearState()
        Series.Timestamps = Nothing
        Series.Readings = Nothing
        Series.Levels = Nothing
        Series.Samples = Nothing
        Series.Tolerance = ResourceData.ReadDouble(65980)
        Series.Ticks = Nothing
        Series.Ratio = ResourceData.ReadDouble(65988)
        Series.Margins = Nothing
        Series.Baselines = Nothing
        Series.Index = ResourceData.ReadInt32(65996)
        Series.Interval = ResourceData.ReadDouble(66000)
        Series.Scale = ResourceData.ReadDouble(66008)
        Series.Observations = Nothing
        Series.Period = ResourceData.ReadDouble(66016)
        Limits = New LimitSettings
    End Sub
#End Region
#Region "Others"
    ''' <summary>
    ''' Runs at the start of each processing pass, so lists from an earlier run can't mix into the
    ''' next one. Unlike ClearState, it keeps Limits.
    ''' </summary>
    Private Sub ResetValues()
        With Series
            .Tolerance = ResourceData.ReadDouble(66024)
            .Scale = ResourceData.ReadDouble(66032)
            .Baselines = Nothing
            .Margins = Nothing
            .Index = ResourceData.ReadInt32(66040)
            .Ratio = ResourceData.ReadDouble(66044)
            .Samples = Nothing
            .Readings = Nothing
            .Levels = Nothing
            .Ticks = Nothing
            .Interval = ResourceData.ReadDouble(66052)
            .Timestamps = Nothing
            .Period = ResourceData.ReadDouble(66060)
            .Observations = Nothing
        End With
    End Sub

    ''' <summary>
    ''' The order of steps matters here. Samples must exist before Scale is summed, Readings before
    ''' the mask, and ComputeSlopes2 comes last because it reads the final Readings.
    ''' </summary>
    Public Sub ProcessPrimary()
        ResetValues()
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile) Then
            Return
        End If
        Series.Tolerance = Math.Round(AppContext.AppContext.AnalysisForm.ProcedureFile.SampleRate, ResourceData.ReadInt32(66068))
        Dim t = CType(AppContext.AppContext.AnalysisForm.ProcedureFile.RawTimes, IEnumerable(Of [Double]))
        Dim v = CType(AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints, IEnumerable(Of [Double]))
        ' Index is PointCount less a fixed count. It caps both Baselines (times) and Margins
        ' (points), so the two stay aligned.
        Series.Index = AppContext.AppContext.AnalysisForm.ProcedureFile.PointCount - ResourceData.ReadInt32(66072)
        Series.Baselines = TakeFirst(t, Series.Index)
        Series.Margins = TakeFirst(v, Series.Index)
        t = Nothing
        v = Nothing
        Series.Ratio = ComputeAverageRawPoints()
        ' With SubtractBaseline off, Samples refers to the same list as Margins.
        If (AppSettings.ActiveOptions.SubtractBaseline) Then
            Series.Samples = ComputeExcessOverBaseline()
        Else
            Series.Samples = Series.Margins
        End If
        ' Scale is summed before masking and gain, so masked or scaled points still count at their
        ' earlier value.
        Series.Scale = Series.Samples.Sum()
        ' When the footer flag matches or nothing was loaded into Secondary, Readings are the
        ' Samples and Amounts switches to the procedure file's times, so the time axis matches the
        ' readings. Otherwise CollectDecayDifferences supplies Readings and Amounts keeps the
        ' times from LoadSeries.
        If (AppSettings.DisplayOptions.ShowFooter = CBool(ResourceData.ReadInt32(66076)) Or IsNothing(Series.Secondary)) Then
            Series.Readings = Series.Samples
            Series.Amounts = Nothing
            Series.Amounts = Series.Baselines
        Else
            Series.Readings = CollectDecayDifferences()
        End If
        ApplyNoiseMask()
        ComputeSlopes2()
        ' Observations is filled only for these two source names; otherwise it stays Nothing from
        ' ResetValues.
        If (AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539)) Then
            Series.Observations = ComputeWeightedRates()
        End If
    End Sub
    ''' <summary>
    ''' Runs the same steps as ProcessPrimary up to masking, then ApplyGainWindow before the slopes,
    ''' so Levels reflect the scaled readings. It never sets Observations.
    ''' </summary>
    Public Sub ProcessSecondary()
        ResetValues()
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile) Then
            Return
        End If
        Series.Tolerance = Math.Round(AppContext.AppContext.AnalysisForm.ProcedureFile.SampleRate, ResourceData.ReadInt32(66096))
        Dim t = CType(AppContext.AppContext.AnalysisForm.ProcedureFile.RawTimes, IEnumerable(Of [Double]))
        Dim v = CType(AppContext.AppContext.AnalysisForm.ProcedureFile.RawPoints, IEnumerable(Of [Double]))
        Series.Index = AppContext.AppContext.AnalysisForm.ProcedureFile.PointCount - ResourceData.ReadInt32(66100)
        Series.Baselines = TakeFirst(t, Series.Index)
        Series.Margins = TakeFirst(v, Series.Index)
        t = Nothing
        v = Nothing
        Series.Ratio = ComputeAverageRawPoints()
        If (AppSettings.ActiveOptions.SubtractBaseline) Then
            Series.Samples = ComputeExcessOverBaseline()
        Else
            Series.Samples = Series.Margins
        End If
        Series.Scale = Series.Samples.Sum()
        If (AppSettings.DisplayOptions.ShowFooter = CBool(ResourceData.ReadInt32(66104)) Or IsNothing(Series.Secondary)) Then
            Series.Readings = Series.Samples
            Series.Amounts = Nothing
            Series.Amounts = Series.Baselines
        Else
            Series.Readings = CollectDecayDifferences()
        End If
        ApplyNoiseMask()
        ' Gain runs after the mask, so a masked point already holds the mask value when it is
        ' scaled.
        ApplyGainWindow()
        ComputeSlopes2()
    End Sub

    ''' <summary>
    ''' Builds a new Readings list with some values scaled. It walks by Amounts index, so Readings
    ''' and Amounts must stay aligned.
    ''' </summary>
    Private Sub ApplyGainWindow()
        Dim sMinT As [Double] = ResourceData.ReadDouble(66108), sMaxT As [Double] = ResourceData.ReadDouble(66116), sMinV As [Double] = ResourceData.ReadDouble(66124), sScalar As [Double] = ResourceData.ReadDouble(66132), x As Integer = ResourceData.ReadInt32(66140)
        Dim bV As New List(Of [Double])
        If (AppSettings.OptionState.Enabled) Then
            sMinT = AppSettings.OptionState.StartTime
            sMaxT = AppSettings.OptionState.EndTime
            sMinV = AppSettings.OptionState.MinLevel
            sScalar = AppSettings.OptionState.Factor
            For x = ResourceData.ReadInt32(66144) To Series.Amounts.Count() Step ResourceData.ReadInt32(66156)
                ' A reading is multiplied by Factor when both comparisons against StartTime and
                ' EndTime equal their ResourceData flags and the reading exceeds MinLevel. For
                ' example, a Factor of 2 turns 3 into 6.
                If ((Not Series.Amounts(x) >= sMinT) = CBool(ResourceData.ReadInt32(66148)) And (Not Series.Amounts(x) <= sMaxT) = CBool(ResourceData.ReadInt32(66152)) And Series.Readings(x) > sMinV) Then
                    bV.Add(Series.Readings(x) * sScalar)
                Else
                    bV.Add(Series.Readings(x))
                End If
                ' Exit For leaves x on the element just added, so x moves one step first. Without
                ' that step, the tail loop would add this reading a second time.
                If (Series.Amounts(x) > sMaxT) Then
                    x += ResourceData.ReadInt32(66156)
                    Exit For
                End If
            Next
            ' Continues from where the first loop stopped, copying the remaining readings
            ' unscaled, so bV keeps one entry per index.
            For x = x To Series.Amounts.Count() Step ResourceData.ReadInt32(66160)
                bV.Add(Series.Readings(x))
            Next
            Series.Readings = Nothing
            Series.Readings = bV
            bV = Nothing
        End If
        ' This pass uses GainProfile: each point whose time IsInGainWindow is multiplied by the
        ' factor GetGainFactor gives for that time.
        If (AppSettings.OptionState.Enabled = CBool(ResourceData.ReadInt32(66164)) And IsNothing(AppSettings.GainProfile) = CBool(ResourceData.ReadInt32(66168))) Then
            For x = ResourceData.ReadInt32(66172) To Series.Amounts.Count() Step ResourceData.ReadInt32(66176)
                If (AppSettings.IsInGainWindow(Series.Amounts(x))) Then
                    sScalar = AppSettings.GetGainFactor(Series.Amounts(x))
                    bV.Add(Series.Readings(x) * sScalar)
                Else
                    bV.Add(Series.Readings(x))
                End If
            Next
            Series.Readings = Nothing
            Series.Readings = bV
            bV = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Replaces each reading whose time IsMasked with a fixed ResourceData value and keeps the
    ''' rest, so the count and alignment with Amounts are unchanged. With NoiseWindows Nothing,
    ''' Readings are left untouched.
    ''' </summary>
    Private Sub ApplyNoiseMask()
        If IsNothing(AppSettings.NoiseWindows) Then
            Return
        End If
        Dim bZ As New List(Of [Double])
        For bV As Integer = ResourceData.ReadInt32(66180) To Series.Amounts.Count() Step ResourceData.ReadInt32(66192)
            If (AppSettings.IsMasked(Series.Amounts(bV)) = True) Then
                bZ.Add(ResourceData.ReadDouble(66184))
            Else
                bZ.Add(Series.Readings(bV))
            End If
        Next
        Series.Readings = Nothing
        Series.Readings = bZ
        bZ = Nothing
    End Sub
    ''' <summary>
    ''' Each level is |Readings(i+d) − Readings(i)| / k, with k a ResourceData constant divided by
    ''' Tolerance. That makes each level the difference times Tolerance over the constant. For
    ''' example, if k works out to 0.5, readings 4 then 7 give a level of 6.
    ''' </summary>
    Private Sub ComputeSlopes2()
        Series.Levels = Nothing
        ' Tolerance is the rounded SampleRate set during processing. Double division does not
        ' throw here: a zero Tolerance makes k infinite or NaN, and the levels 0 or NaN.
        Dim k As [Double] = ResourceData.ReadDouble(66196) / Series.Tolerance
        Dim xx As New List(Of [Double])
        For i As Integer = ResourceData.ReadInt32(66204) To Series.Amounts.Count() Step ResourceData.ReadInt32(66212)
            Dim n1 As [Double] = Series.Readings(i)
            Dim n2 As [Double] = Series.Readings(i + ResourceData.ReadInt32(66208))
            xx.Add(Math.Abs((n2 - n1) / k))
        Next
        Series.Levels = xx
        xx = Nothing
    End Sub
#End Region
End Module
