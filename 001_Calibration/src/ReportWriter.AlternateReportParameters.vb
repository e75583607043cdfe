' Assembles every parameter that a Microsoft Reporting WinForms report needs from the current
' analysis, in one function. It reads the active options, the report filter, curve calculation
' results and the analysis form, and appends ReportParameter entries to a single collection in a
' fixed order. Parameter names, labels, format strings and fixed texts come from ResourceStrings
' by number, while default flags, thresholds, offsets and counts come from ResourceData. Most
' on/off parameters take one of two texts, 61353 or 61344. Several sections can add the same name
' again, so the collection can hold repeated names in the order they were added.
Option Compare Text

Imports Microsoft.Reporting.WinForms

Partial Module ReportWriter

    ''' <summary>
    ''' Returns a newly built ReportParameterCollection. Each text value joins a label string with a
    ''' value. Numbers are turned into text either with a format string from ResourceStrings or with
    ''' CStr, which takes no format string. There is no error handling here, so an exception from
    ''' any helper, conversion or lookup reaches the caller and no collection is returned.
    ''' </summary>
    Public Function BuildParameters() As ReportParameterCollection

        ' Scratch text reused for every value. Each block assigns it before reading it and clears
        ' it afterwards, so no text carries over from one parameter to the next.
        Dim lvs_thisValue As String = vbNullString
        ' Entries keep the order in which they are added. Several sections below add a name that
        ' was already added earlier, so the same name can appear more than once.
        Dim lrpc_listofRPC As New ReportParameterCollection

        ' These three flags start from stored values and may be overwritten further down: the
        ' first by the breakpoint slices, the second by a D86Model result, the third by a D1160Model
        ' result. The PlotGraph section near the end reads all three, and the first is also read just
        ' after the slices, so any code that changes them must stay above those reads.
        Dim lb_lldInYards As Boolean = ResourceData.ReadInt32(157604) <> 0
        Dim lb_centerInYards As Boolean = ResourceData.ReadInt32(157608) <> 0
        Dim lb_rldInYards As Boolean = ResourceData.ReadInt32(157612) <> 0

        ' Add the SampleName
        lvs_thisValue = AppSettings.ActiveOptions.SourceName & ResourceStrings.GetString(206831) & AppContext.AppContext.AnalysisForm.ProcedureFile.SampleName
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(206872), lvs_thisValue))
        lvs_thisValue = vbNullString

        ' From here to the cut-point text, each parameter follows one pattern: a helper or
        ' calculation supplies the value, and the report receives the label from the second
        ' GetString call followed by that value. When a helper returns Nothing, the & operator
        ' treats it as empty text, so the parameter shows its label alone.
        lvs_thisValue = GetOperatorOrDefault()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(206905), ResourceStrings.GetString(206932) & lvs_thisValue))
        lvs_thisValue = vbNullString

        lvs_thisValue = GetCurrentProcFileName()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(206965), ResourceStrings.GetString(129668) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' GetFileNameOrEmpty, GetSelectedFileName and GetFFileName each feed their own parameter
        ' name and label. Their results are used as returned, with no trimming or checks here.
        lvs_thisValue = GetFileNameOrEmpty()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207002), ResourceStrings.GetString(207031) & lvs_thisValue))
        lvs_thisValue = vbNullString

        lvs_thisValue = GetSelectedFileName()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207064), ResourceStrings.GetString(207101) & lvs_thisValue))
        lvs_thisValue = vbNullString

        lvs_thisValue = GetFFileName()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207134), ResourceStrings.GetString(207165) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' GetSampleNameOrNull can return Nothing, as the IsNothing tests on its result in the
        ' model sections show. Here that only leaves the label on its own.
        lvs_thisValue = GetSampleNameOrNull()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207198), ResourceStrings.GetString(207229) & lvs_thisValue))
        lvs_thisValue = vbNullString

        lvs_thisValue = GetRqDisplayName()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207262), ResourceStrings.GetString(207307) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' CStr converts the GetOqValue result without a format string, so its digits are not fixed
        ' the way the Series and Limits values below are.
        lvs_thisValue = CStr(GetOqValue())
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207354), ResourceStrings.GetString(207389) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' Scale and Interval share format 199104, while Ratio uses format 61514. Changing the
        ' shared format string therefore changes both of the first two lines.
        lvs_thisValue = CurveCalculations.Series.Scale.ToString(ResourceStrings.GetString(199104))
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207436), ResourceStrings.GetString(207477) & lvs_thisValue))
        lvs_thisValue = vbNullString

        lvs_thisValue = CurveCalculations.Series.Interval.ToString(ResourceStrings.GetString(199104))
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207524), ResourceStrings.GetString(207561) & lvs_thisValue))
        lvs_thisValue = vbNullString

        lvs_thisValue = CurveCalculations.Series.Ratio.ToString(ResourceStrings.GetString(61514))
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207608), ResourceStrings.GetString(207643) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' The lower limit and the upper limit both use format 17194 and suffix 207680, so the two
        ' render with matching precision and unit text.
        lvs_thisValue = CurveCalculations.Limits.Lower.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(207680)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207697), ResourceStrings.GetString(207714) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' The start and end slope percents both use format 207761 with suffix 66841. The same
        ' suffix also closes the breakpoint-definition text and the source report strings further
        ' down.
        lvs_thisValue = AppSettings.ActiveOptions.AnalysisSlopeStartPercent.ToString(ResourceStrings.GetString(207761)) & ResourceStrings.GetString(66841)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207766), ResourceStrings.GetString(207801) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' The expected initial point and the primary line arrive as finished text from their
        ' helpers; only the label is put in front.
        lvs_thisValue = BuildExpectedIbpLine()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207848), ResourceStrings.GetString(207881) & lvs_thisValue))
        lvs_thisValue = vbNullString

        lvs_thisValue = BuildPrimaryFqLine()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(207928), ResourceStrings.GetString(207955) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' The upper-side values (upper limit, end slope percent, expected final point) follow the
        ' lower-side group in the same order the lower group used.
        lvs_thisValue = CurveCalculations.Limits.Upper.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(207680)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208002), ResourceStrings.GetString(208019) & lvs_thisValue))
        lvs_thisValue = vbNullString

        lvs_thisValue = AppSettings.ActiveOptions.AnalysisSlopeEndPercent.ToString(ResourceStrings.GetString(207761)) & ResourceStrings.GetString(66841)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208056), ResourceStrings.GetString(208091) & lvs_thisValue))
        lvs_thisValue = vbNullString

        lvs_thisValue = BuildExpectedFbpLine()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208128), ResourceStrings.GetString(208161) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' BuildRangeSummary supplies the whole value text, and only the label is added here.
        lvs_thisValue = BuildRangeSummary()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208198), ResourceStrings.GetString(208225) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' The FormatOValue and FormatLValue results share suffix 208262, and each has its own name
        ' and label.
        lvs_thisValue = FormatOValue() & ResourceStrings.GetString(208262)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208275), ResourceStrings.GetString(208310) & lvs_thisValue))
        lvs_thisValue = vbNullString

        lvs_thisValue = FormatLValue() & ResourceStrings.GetString(208262)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208347), ResourceStrings.GetString(208384) & lvs_thisValue))
        lvs_thisValue = vbNullString

        ' Like the sample parameter, the cut-point text goes in without a label prefix.
        lvs_thisValue = BuildCutPointText()
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208421), lvs_thisValue))
        lvs_thisValue = vbNullString

        ' The file sets Option Compare Text, so this test, the source test further down and
        ' the Select Case tests on D86Model and D1160Model ignore letter case. These three parameters are
        ' added only for this source and are absent for any other.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
            ' The three values in this block are converted with CStr, so no format string fixes
            ' their digits.
            lvs_thisValue = CStr(AppSettings.ReportTarget.ResponseFactor)
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208448), ResourceStrings.GetString(208487) & lvs_thisValue))
            lvs_thisValue = vbNullString

            lvs_thisValue = CStr(CurveCalculations.CurrentSample.CutPercent)
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208524), ResourceStrings.GetString(208565) & lvs_thisValue))
            lvs_thisValue = vbNullString

            lvs_thisValue = CStr(CurveCalculations.Limits.Span)
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208602), ResourceStrings.GetString(208639) & lvs_thisValue))
            lvs_thisValue = vbNullString
        End If

        ' When the filter is enabled, switches 208676 and 208717 are turned on. A third parameter
        ' shows label 208795 followed by the analysis form's ExtraValueText, and the PlotGraph
        ' section reuses the same label and text under another name.
        If ReportSettingsCache.ActiveFilter.IsEnabled Then
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208676), ResourceStrings.GetString(61353)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208717), ResourceStrings.GetString(61353)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208746), ResourceStrings.GetString(208795) & AppContext.AppContext.AnalysisForm.ExtraValueText))
        End If

        ' If(flag, 1, 0) turns the Boolean into 0 or 1 so it can be compared with a stored
        ' integer, and the same pattern is used throughout this method. Depending on that integer,
        ' this block either adds the off entries when the block above did not run, or adds them
        ' after that block's on entries, which gives both switches two entries.
        If If(ReportSettingsCache.ActiveFilter.IsEnabled, 1, 0) = ResourceData.ReadInt32(157624) Then
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208676), ResourceStrings.GetString(61344)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208717), ResourceStrings.GetString(61344)))
        End If

        ' The PrintSimDis section further down can add this switch again with the 61344 value.
        If ReportSettingsCache.ActiveFilter.PrintSimDis Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208806), ResourceStrings.GetString(61353)))

        ' The breakpoint definition text joins prefix 205582, the initial definition, separator
        ' 208853, the final definition and suffix 66841. Both definitions go through CStr without
        ' a format string.
        lvs_thisValue = ResourceStrings.GetString(205582) & CStr(AppSettings.ActiveOptions.AnalysisIBPDefinition) & ResourceStrings.GetString(208853) & CStr(AppSettings.ActiveOptions.AnalysisFBPDefinition) & ResourceStrings.GetString(66841)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208872), lvs_thisValue))

        Dim primaryLines As List(Of String)
        Dim secondaryLines As List(Of String)
        ' Without saved custom breakpoints, both lists come from BuildReportLines. Each list is
        ' steered by three stored flags, and both share the filter's percent offset and
        ' temperature precision. With saved breakpoints, CollectBreakpointLinesDetailed builds
        ' each list from one stored flag and the precision alone. Either way, the two lists travel
        ' together into every slice below.
        If IsNothing(ReportSettingsCache.SavedCustomBps) Then
            primaryLines = BuildReportLines(ResourceData.ReadInt32(157652) <> 0, ResourceData.ReadInt32(157656) <> 0, ResourceData.ReadInt32(157660) <> 0, ReportSettingsCache.ActiveFilter.ReportPercOff, ReportSettingsCache.ActiveFilter.TempPrecision)
            secondaryLines = BuildReportLines(ResourceData.ReadInt32(157664) <> 0, ResourceData.ReadInt32(157668) <> 0, ResourceData.ReadInt32(157672) <> 0, ReportSettingsCache.ActiveFilter.ReportPercOff, ReportSettingsCache.ActiveFilter.TempPrecision)
        Else
            primaryLines = CollectBreakpointLinesDetailed(ResourceData.ReadInt32(157676) <> 0, ReportSettingsCache.ActiveFilter.TempPrecision)
            secondaryLines = CollectBreakpointLinesDetailed(ResourceData.ReadInt32(157680) <> 0, ReportSettingsCache.ActiveFilter.TempPrecision)
        End If

        ' The window size comes only from primaryLines: its count less a stored offset, divided by
        ' a stored divisor. The / operator yields a Double, and CInt rounds it to the nearest
        ' integer with halves going to the even neighbour, so 2.5 becomes 2 and 3.5 becomes 4. A
        ' list shorter than the offset gives a negative size.
        Dim evenNum As Integer = CInt((primaryLines.Count - ResourceData.ReadInt32(157684)) / ResourceData.ReadDouble(157688))
        ' The first window starts at a stored index and ends at evenNum. Each later window starts
        ' a stored step past the previous end and spans evenNum more. So the second window runs
        ' from evenNum plus that step to twice evenNum plus that step, and so on up to the fifth.
        Dim start1 As Integer = ResourceData.ReadInt32(157696)
        Dim stop1 As Integer = evenNum
        ' FormatLabelledRows receives the same bounds for both lists, even though the bounds were
        ' worked out from primaryLines alone.
        lvs_thisValue = FormatLabelledRows(primaryLines, secondaryLines, start1, stop1)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208923), lvs_thisValue))
        ' InStr looks for text 16521 in this slice's text, starting from a stored position and
        ' using a stored compare method, which here takes precedence over Option Compare Text. It
        ' returns a 1-based position, or 0 when the text is absent or the slice is empty. A
        ' position past the stored threshold sets the first flag to a stored value. InStr raises
        ' an error for a start position below 1.
        If InStr(ResourceData.ReadInt32(157700), lvs_thisValue, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(157704), CompareMethod)) > ResourceData.ReadInt32(157708) Then lb_lldInYards = ResourceData.ReadInt32(157712) <> 0
        lvs_thisValue = vbNullString

        start1 = stop1 + ResourceData.ReadInt32(157716)
        stop1 = start1 + evenNum
        lvs_thisValue = FormatLabelledRows(primaryLines, secondaryLines, start1, stop1)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208958), lvs_thisValue))
        ' Each of the five slices repeats this test with its own stored values. A later slice's
        ' match overwrites what an earlier one set, so when several match, the last matching slice
        ' decides the flag.
        If InStr(ResourceData.ReadInt32(157720), lvs_thisValue, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(157724), CompareMethod)) > ResourceData.ReadInt32(157728) Then lb_lldInYards = ResourceData.ReadInt32(157732) <> 0
        lvs_thisValue = vbNullString

        start1 = stop1 + ResourceData.ReadInt32(157736)
        stop1 = start1 + evenNum
        lvs_thisValue = FormatLabelledRows(primaryLines, secondaryLines, start1, stop1)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208993), lvs_thisValue))
        If InStr(ResourceData.ReadInt32(157740), lvs_thisValue, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(157744), CompareMethod)) > ResourceData.ReadInt32(157748) Then lb_lldInYards = ResourceData.ReadInt32(157752) <> 0
        lvs_thisValue = vbNullString

        start1 = stop1 + ResourceData.ReadInt32(157756)
        stop1 = start1 + evenNum
        lvs_thisValue = FormatLabelledRows(primaryLines, secondaryLines, start1, stop1)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209028), lvs_thisValue))
        If InStr(ResourceData.ReadInt32(157760), lvs_thisValue, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(157764), CompareMethod)) > ResourceData.ReadInt32(157768) Then lb_lldInYards = ResourceData.ReadInt32(157772) <> 0
        lvs_thisValue = vbNullString

        start1 = stop1 + ResourceData.ReadInt32(157776)
        stop1 = start1 + evenNum
        lvs_thisValue = FormatLabelledRows(primaryLines, secondaryLines, start1, stop1)
        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209063), lvs_thisValue))
        If InStr(ResourceData.ReadInt32(157780), lvs_thisValue, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(157784), CompareMethod)) > ResourceData.ReadInt32(157788) Then lb_lldInYards = ResourceData.ReadInt32(157792) <> 0
        lvs_thisValue = vbNullString

        ' This switch is always added once here. The PrintSimDis and PrintSimDis2 tests below can add it a second
        ' and a third time.
        If lb_lldInYards Then
            ' By this point all five slice tests have run, so the switch reflects the flag after
            ' the last of them.
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209168), ResourceStrings.GetString(61353)))
        Else
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209168), ResourceStrings.GetString(61344)))
        End If

        ' When PrintSimDis matches the stored value, the PrintSimDis switch and the switch above both get another
        ' entry with the 61344 value, after the entries already added.
        If If(ReportSettingsCache.ActiveFilter.PrintSimDis, 1, 0) = ResourceData.ReadInt32(157796) Then
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(208806), ResourceStrings.GetString(61344)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209168), ResourceStrings.GetString(61344)))
        End If

        If ReportSettingsCache.ActiveFilter.PrintSimDis2 Then
            ' Inside the PrintSimDis2 section, switch 209168 can get yet another off entry when
            ' PrintSimDis matches a stored value. This test is separate from the similar one just
            ' above.
            If If(ReportSettingsCache.ActiveFilter.PrintSimDis, 1, 0) = ResourceData.ReadInt32(157800) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209168), ResourceStrings.GetString(61344)))
            ' Switch 209223 is turned on whenever PrintSimDis2 is set, even when no cut-point rows
            ' are added below.
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209223), ResourceStrings.GetString(61353)))

            ' The cut-point lines depend on the Celsius option and the temperature precision, with
            ' a stored flag as the third argument. The same Celsius option is passed again to each
            ' FormatNumericRows call.
            Dim ptsToPlot_A As List(Of String) = BuildCutPointLines(AppSettings.ActiveOptions.AnalysisUseCelcius, ReportSettingsCache.ActiveFilter.TempPrecision, ResourceData.ReadInt32(157804) <> 0)
            ' The null test and the count test both compare against stored values. The four window
            ' parameters are added only when both pass; otherwise none of them is added in this
            ' call.
            If If(IsNothing(ptsToPlot_A), 1, 0) = ResourceData.ReadInt32(157808) Then
                If ptsToPlot_A.Count > ResourceData.ReadInt32(157812) Then
                    ' This uses the same window sizing as the breakpoint slices, with its own
                    ' stored offset and divisor, but with four windows instead of five. Each next
                    ' start is a stored step past the previous end.
                    Dim evenNumA As Integer = CInt((ptsToPlot_A.Count - ResourceData.ReadInt32(157816)) / ResourceData.ReadDouble(157820))
                    Dim st As Integer = ResourceData.ReadInt32(157828)
                    Dim nd As Integer = evenNumA
                    lvs_thisValue = FormatNumericRows(ptsToPlot_A, AppSettings.ActiveOptions.AnalysisUseCelcius, st, nd)
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209284), lvs_thisValue))
                    lvs_thisValue = vbNullString

                    st = nd + ResourceData.ReadInt32(157832)
                    nd = st + evenNumA
                    lvs_thisValue = FormatNumericRows(ptsToPlot_A, AppSettings.ActiveOptions.AnalysisUseCelcius, st, nd)
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209333), lvs_thisValue))
                    lvs_thisValue = vbNullString

                    st = nd + ResourceData.ReadInt32(157836)
                    nd = st + evenNumA
                    lvs_thisValue = FormatNumericRows(ptsToPlot_A, AppSettings.ActiveOptions.AnalysisUseCelcius, st, nd)
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209382), lvs_thisValue))
                    lvs_thisValue = vbNullString

                    st = nd + ResourceData.ReadInt32(157840)
                    nd = st + evenNumA
                    lvs_thisValue = FormatNumericRows(ptsToPlot_A, AppSettings.ActiveOptions.AnalysisUseCelcius, st, nd)
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209431), lvs_thisValue))
                    lvs_thisValue = vbNullString
                End If
            End If
        End If

        ' This second test on PrintSimDis2 can add the 209223 switch with the 61344 value even after the
        ' PrintSimDis2 section has added it.
        If If(ReportSettingsCache.ActiveFilter.PrintSimDis2, 1, 0) = ResourceData.ReadInt32(157844) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209223), ResourceStrings.GetString(61344)))

        ' firstReport is built only when CutPointsReport is set, secondReport only when
        ' CarbonNumberDistributionWeight is set. The three tests below choose combinedReport
        ' by which of the two parts are empty. If none of them matches, combinedReport stays
        ' empty and the switch gets the 61344 value.
        If ReportSettingsCache.ActiveFilter.CutPointsReport Or ReportSettingsCache.ActiveFilter.CarbonNumberDistributionWeight Then
            ' All three start empty, so a part whose filter flag is off stays empty and counts as
            ' empty in the tests below.
            Dim firstReport As String = String.Empty
            Dim secondReport As String = String.Empty
            Dim combinedReport As String = String.Empty
            ' Both parts come from BuildCutPointReport: the cut-point part with a stored flag, and
            ' the carbon-number part with True.
            If ReportSettingsCache.ActiveFilter.CutPointsReport Then firstReport = BuildCutPointReport(ResourceData.ReadInt32(157848) <> 0)
            If ReportSettingsCache.ActiveFilter.CarbonNumberDistributionWeight Then secondReport = BuildCutPointReport(True)
            ' In VB, = binds tighter than And, so each side compares its 0 or 1 with a stored
            ' integer before the two results are combined. This arm joins both parts with
            ' separator 209627. The next arm puts prefix 209694 before the second part, and the
            ' third takes the first part alone. If more than one arm matches, the later one
            ' overwrites combinedReport.
            If If(String.IsNullOrEmpty(firstReport), 1, 0) = ResourceData.ReadInt32(157852) And If(String.IsNullOrEmpty(secondReport), 1, 0) = ResourceData.ReadInt32(157856) Then combinedReport = firstReport & ResourceStrings.GetString(209627) & secondReport
            If String.IsNullOrEmpty(firstReport) And If(String.IsNullOrEmpty(secondReport), 1, 0) = ResourceData.ReadInt32(157860) Then combinedReport = ResourceStrings.GetString(209694) & secondReport
            If If(String.IsNullOrEmpty(firstReport), 1, 0) = ResourceData.ReadInt32(157864) And String.IsNullOrEmpty(secondReport) Then combinedReport = firstReport
            ' When combinedReport passes this stored test, switch 209753 is turned on and the
            ' combined text goes into 209790.
            If If(String.IsNullOrEmpty(combinedReport), 1, 0) = ResourceData.ReadInt32(157868) Then
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209753), ResourceStrings.GetString(61353)))
                lvs_thisValue = combinedReport
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209790), lvs_thisValue))
                lvs_thisValue = vbNullString
            End If
            ' This direct emptiness test does not depend on the stored comparison above. An empty
            ' combinedReport therefore adds the off entry here even if the block above also ran.
            If String.IsNullOrEmpty(combinedReport) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209753), ResourceStrings.GetString(61344)))
        End If

        ' This test runs whether or not the block above did, comparing each flag's 0 or 1 with its
        ' own stored integer.
        If If(ReportSettingsCache.ActiveFilter.CutPointsReport, 1, 0) = ResourceData.ReadInt32(157872) And If(ReportSettingsCache.ActiveFilter.CarbonNumberDistributionWeight, 1, 0) = ResourceData.ReadInt32(157876) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209753), ResourceStrings.GetString(61344)))

        ' Or does not short-circuit, so both resource strings are fetched and compared every time.
        ' Under Option Compare Text both comparisons ignore letter case.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Then
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209819), ResourceStrings.GetString(61353)))
            ' Each string starts empty, so any that BuildReportStrings leaves unassigned reaches
            ' the report as empty text between its label and suffix.
            Dim tmp_x, tmp_y, tmp_z, tmp_w, tmp_m, tmp_b As String
            Dim base_for_percent As Double
            tmp_x = String.Empty
            tmp_y = String.Empty
            tmp_z = String.Empty
            tmp_w = String.Empty
            tmp_m = String.Empty
            tmp_b = String.Empty
            base_for_percent = ResourceData.ReadDouble(157896)

            CurveCalculations.BuildReportStrings(tmp_x, tmp_y, tmp_z, tmp_w, tmp_m, tmp_b)

            ' x, y, z, m and b each go between their own label and the shared suffix 66841.
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209846), ResourceStrings.GetString(209867) & tmp_x & ResourceStrings.GetString(66841)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209874), ResourceStrings.GetString(209897) & tmp_y & ResourceStrings.GetString(66841)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209906), ResourceStrings.GetString(209927) & tmp_z & ResourceStrings.GetString(66841)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209934), ResourceStrings.GetString(209957) & tmp_m & ResourceStrings.GetString(66841)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209966), ResourceStrings.GetString(209987) & tmp_b & ResourceStrings.GetString(66841)))
            ' Margin is read from the limits, not from the strings filled by BuildReportStrings.
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209994), ResourceStrings.GetString(210019) & CStr(CurveCalculations.Limits.Margin) & ResourceStrings.GetString(210032)))
        Else
            ' For any other source, 209819 is turned off and none of the text parameters in the
            ' block above is added.
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(209819), ResourceStrings.GetString(61344)))
        End If

        ' 210041 is added here first on every path. Each D86Model case below can add it again
        ' according to whether results were found, so the last entry reflects that case.
        If If(ReportSettingsCache.ActiveFilter.D86Report, 1, 0) = ResourceData.ReadInt32(157904) Then
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
        Else
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
        End If

        ' D86Model is compared with each case string under Option Compare Text. Each named case sets
        ' the heading 210090 and looks up results from a fixed source. When results are found
        ' it adds the table 210200 and sets the flag read by the second PlotGraph switch.
        Select Case ReportSettingsCache.ActiveFilter.D86Model

            Case ResourceStrings.GetString(111662)
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210090), ResourceStrings.GetString(210147)))

                ' The DataSource is a stored integer cast with CType, so this case reads a fixed
                ' source; D86Model only chooses which case runs.
                Dim lva_List As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157924), DataSource))
                ' When the results pass the stored null test, the switch gets an on entry and the
                ' summary table goes into 210200. Otherwise the switch gets one more off entry.
                If If(IsNothing(lva_List), 1, 0) = ResourceData.ReadInt32(157928) Then
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210200), RenderSummaryTable(lva_List)))
                    lb_centerInYards = ResourceData.ReadInt32(157932) <> 0
                Else
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
                End If

            ' This case adds more than the summary. BuildLookup turns the results into a
            ' Double-to-Double dictionary using the Celsius option, FormatGrid renders that
            ' dictionary, and separator 62650 joins the summary and the grid into one 210200
            ' value.
            Case ResourceStrings.GetString(111689)
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210090), ResourceStrings.GetString(210251)))

                Dim lva_List As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157936), DataSource))
                Dim valueToplot As String
                Dim lvo_tmpReadOnly As Dictionary(Of Double, Double)
                Dim FP As String
                Dim lvs_combined As String
                If If(IsNothing(lva_List), 1, 0) = ResourceData.ReadInt32(157940) Then
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
                    valueToplot = RenderSummaryTable(lva_List)
                    lvo_tmpReadOnly = BuildLookup(lva_List, AppSettings.ActiveOptions.AnalysisUseCelcius)
                    FP = FormatGrid(lvo_tmpReadOnly, AppSettings.ActiveOptions.AnalysisUseCelcius)
                    lvs_combined = valueToplot & ResourceStrings.GetString(62650) & FP
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210200), lvs_combined))
                    lb_centerInYards = ResourceData.ReadInt32(157944) <> 0
                Else
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
                End If

            Case ResourceStrings.GetString(111756)
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210090), ResourceStrings.GetString(210344)))

                Dim lva_List As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157948), DataSource))
                If If(IsNothing(lva_List), 1, 0) = ResourceData.ReadInt32(157952) Then
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210200), RenderSummaryTable(lva_List)))
                    lb_centerInYards = ResourceData.ReadInt32(157956) <> 0
                Else
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
                End If

            Case ResourceStrings.GetString(111639)
                ' Unlike the other named cases, this one first needs a sample name and then a name
                ' from LookupByFileType, which appears after prefix 210385 in the heading. The
                ' sample-name test has no Else, so when it fails this case adds neither a heading
                ' nor a switch entry, and the default entry added above stands alone.
                Dim lvs_sampleName As String = GetSampleNameOrNull()
                If If(IsNothing(lvs_sampleName), 1, 0) = ResourceData.ReadInt32(157960) Then
                    Dim rp_validEventName As String = LookupByFileType(lvs_sampleName)
                    If If(IsNothing(rp_validEventName), 1, 0) = ResourceData.ReadInt32(157964) Then
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210090), ResourceStrings.GetString(210385) & rp_validEventName))

                        Dim lva_List As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157968), DataSource))
                        If If(IsNothing(lva_List), 1, 0) = ResourceData.ReadInt32(157972) Then
                            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
                            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210200), RenderSummaryTable(lva_List)))
                            lb_centerInYards = ResourceData.ReadInt32(157976) <> 0
                        Else
                            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
                        End If
                    Else
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
                    End If
                End If

            ' Any other D86Model is handled as a path source. The heading shows D86Model itself rather
            ' than a looked-up name.
            Case Else
                ' Only the presence of the BuildDataPath result matters here. The results still
                ' come from a fixed DataSource, not from D86Model.
                Dim lvs_validEventName As String = BuildDataPath(ReportSettingsCache.ActiveFilter.D86Model)
                If If(IsNothing(lvs_validEventName), 1, 0) = ResourceData.ReadInt32(157980) Then
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210090), ResourceStrings.GetString(210385) & ReportSettingsCache.ActiveFilter.D86Model))
                    Dim lva_List As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157984), DataSource))

                    If If(IsNothing(lva_List), 1, 0) = ResourceData.ReadInt32(157988) Then
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210200), RenderSummaryTable(lva_List)))
                        lb_centerInYards = ResourceData.ReadInt32(157992) <> 0
                    Else
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
                    End If
                Else
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
                End If

        End Select

        ' Same pattern as the D86Model section: a default switch first, which the D1160Model cases may add
        ' again.
        If If(ReportSettingsCache.ActiveFilter.D1160Report, 1, 0) = ResourceData.ReadInt32(157996) Then
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61344)))
        Else
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61353)))
        End If

        ' Only two cases here. Results go through RenderFullTable rather than the summary, and
        ' a hit sets the flag read by the third PlotGraph switch.
        Select Case ReportSettingsCache.ActiveFilter.D1160Model

            Case ResourceStrings.GetString(111639)
                ' This follows the same sample-name route as the matching D86Model case, which
                ' uses the same case string. Here the name comes from LookupByAltType and the
                ' heading goes into 210467. As there, a failed sample-name test adds nothing in
                ' this case.
                Dim lvo_res As String = GetSampleNameOrNull()

                If If(IsNothing(lvo_res), 1, 0) = ResourceData.ReadInt32(158004) Then
                    Dim lvs_validEventName As String = LookupByAltType(lvo_res)
                    If If(IsNothing(lvs_validEventName), 1, 0) = ResourceData.ReadInt32(158008) Then
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210467), ResourceStrings.GetString(210385) & lvs_validEventName))

                        Dim lva_List As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(158012), DataSource))
                        If If(IsNothing(lva_List), 1, 0) = ResourceData.ReadInt32(158016) Then
                            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61353)))
                            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210528), RenderFullTable(lva_List)))
                            lb_rldInYards = ResourceData.ReadInt32(158020) <> 0
                        Else
                            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61344)))
                        End If
                    Else
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61344)))
                    End If
                End If

            Case Else
                ' The BuildAltPath result only decides whether this branch runs. The heading shows
                ' D1160Model after the same prefix 210385 used by the D86Model headings.
                Dim lvs_validEventName As String = BuildAltPath(ReportSettingsCache.ActiveFilter.D1160Model)
                If If(IsNothing(lvs_validEventName), 1, 0) = ResourceData.ReadInt32(158024) Then
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210467), ResourceStrings.GetString(210385) & ReportSettingsCache.ActiveFilter.D1160Model))

                    ' This is the only branch that loads results by the D1160Model value itself rather
                    ' than by a fixed DataSource.
                    Dim lva_List As ResultRow() = LoadResultsFromSource(ReportSettingsCache.ActiveFilter.D1160Model)
                    If If(IsNothing(lva_List), 1, 0) = ResourceData.ReadInt32(158028) Then
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61353)))
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210528), RenderFullTable(lva_List)))
                        lb_rldInYards = ResourceData.ReadInt32(158032) <> 0
                    Else
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61344)))
                    End If
                Else
                    lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61344)))
                End If

        End Select

        ' Inside this block NoAck is true, and inside the next test lvb_checkStatus is true. The
        ' If(…, 1, 0) comparisons on those two values therefore see 1 and pass only when their
        ' stored integer is 1.
        If ReportSettingsCache.ActiveFilter.NoAck Then
            Dim lvb_checkStatus As Boolean = CurveCalculations.IsNarrowRange()
            If lvb_checkStatus Then
                If If(lvb_checkStatus, 1, 0) = ResourceData.ReadInt32(158036) Then
                    ' ComputeWeightedSum is tested twice. Above a stored threshold, it is shown
                    ' with format 16511 and suffix 199587. Exactly equal to another stored value,
                    ' it is replaced by fixed text 210653. The equality is an exact Double
                    ' comparison. A value that meets neither test adds no entry from these two.
                    Dim timeValAsDouble As Double = CurveCalculations.ComputeWeightedSum()
                    If timeValAsDouble > ResourceData.ReadDouble(158040) Then
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210583), ResourceStrings.GetString(61353)))
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210612), timeValAsDouble.ToString(ResourceStrings.GetString(16511)) & ResourceStrings.GetString(199587)))
                    End If

                    If timeValAsDouble = ResourceData.ReadDouble(158048) Then
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210583), ResourceStrings.GetString(61353)))
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210612), ResourceStrings.GetString(210653)))
                    End If

                    If If(ReportSettingsCache.ActiveFilter.NoAck, 1, 0) = ResourceData.ReadInt32(158056) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210583), ResourceStrings.GetString(61344)))
                End If
            Else
                ' When IsNarrowRange is false, the switch is turned on with fixed text 210718 in
                ' place of a number, so the section still appears even though no sum was computed.
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210583), ResourceStrings.GetString(61353)))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210612), ResourceStrings.GetString(210718)))
            End If
        End If
        ' This runs whether or not NoAck is set, adding another off entry when NoAck's 0 or 1
        ' matches the stored integer.
        If If(ReportSettingsCache.ActiveFilter.NoAck, 1, 0) = ResourceData.ReadInt32(158060) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210583), ResourceStrings.GetString(61344)))

        ' Mirrors the NoAck section without the equality branch. A value at or below the threshold
        ' adds nothing here apart from the stored-flag test.
        If ReportSettingsCache.ActiveFilter.MovD6417 Then
            Dim lvbn_checkStatus As Boolean = CurveCalculations.IsWithinLimits()
            If lvbn_checkStatus Then
                If If(lvbn_checkStatus, 1, 0) = ResourceData.ReadInt32(158064) Then
                    ' CDbl converts the ComputeOptionalResult value to Double before the threshold
                    ' test. A shown value uses the same format and suffix as the NoAck sum.
                    Dim ln_yAxisPlacement As Double = CDbl(CurveCalculations.ComputeOptionalResult())
                    If ln_yAxisPlacement > ResourceData.ReadDouble(158068) Then
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210835), ResourceStrings.GetString(61353)))
                        lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210860), ln_yAxisPlacement.ToString(ResourceStrings.GetString(16511)) & ResourceStrings.GetString(199587)))
                    End If
                    ' MovD6417 is true inside this block, so this comparison sees 1 and adds the
                    ' off entry only when its stored integer is 1.
                    If If(ReportSettingsCache.ActiveFilter.MovD6417, 1, 0) = ResourceData.ReadInt32(158076) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210835), ResourceStrings.GetString(61344)))
                End If
            Else
                ' As in the NoAck section, a false check turns the switch on with fixed text
                ' 210877 instead of a number.
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210835), ResourceStrings.GetString(61353)))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210860), ResourceStrings.GetString(210877)))
            End If
        End If

        If If(ReportSettingsCache.ActiveFilter.MovD6417, 1, 0) = ResourceData.ReadInt32(158080) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210835), ResourceStrings.GetString(61344)))

        ' The 210984 and 211023 pair follows FlashD56, FlashD93 and FlashD3828 together. One combination of the three
        ' sends 61344 for both, and any other sends 61353.
        If If(ReportSettingsCache.ActiveFilter.FlashD56, 1, 0) = ResourceData.ReadInt32(158084) And If(ReportSettingsCache.ActiveFilter.FlashD93, 1, 0) = ResourceData.ReadInt32(158088) And If(ReportSettingsCache.ActiveFilter.FlashD3828, 1, 0) = ResourceData.ReadInt32(158092) Then
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210984), ResourceStrings.GetString(61344)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211023), ResourceStrings.GetString(61344)))
        Else
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(210984), ResourceStrings.GetString(61353)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211023), ResourceStrings.GetString(61353)))
        End If

        ' R and S are stored flags. R is required by both shown outcomes of each line below. S is
        ' passed to the three model calculations and is also required by the first outcome.
        ' ln_dUnits is appended after each number shown in these lines.
        Dim lvb_R As Boolean = ResourceData.ReadInt32(158096) <> 0
        Dim lvb_S As Boolean = ResourceData.ReadInt32(158100) <> 0
        Dim mdrvScale As Double = ResourceData.ReadDouble(158104)
        Dim ln_dUnits As String = AppSettings.GetUnitLabel()
        ' The stored default scale is replaced when AnalysisUseCelcius is set, and again when the second AnalysisUseCelcius test
        ' matches. When both hold, the second assignment wins.
        If AppSettings.ActiveOptions.AnalysisUseCelcius Then mdrvScale = ResourceData.ReadDouble(158112)
        If If(AppSettings.ActiveOptions.AnalysisUseCelcius, 1, 0) = ResourceData.ReadInt32(158120) Then mdrvScale = ResourceData.ReadDouble(158124)
        ' rss is computed once, rounded, and then reused by all three lines. Math.Round with a
        ' digit count sends halves to the even neighbour and raises ArgumentOutOfRangeException
        ' outside 0 to 15 digits. Rounding happens before the comparison with mdrvScale: with two
        ' digits, 1.004 becomes 1.0 and no longer exceeds a limit of 1.0.
        Dim rss As Double = Math.Round(CurveCalculations.ComputeEuclideanDistance(AppSettings.ActiveOptions.AnalysisUseCelcius, lvb_R), ResourceData.ReadInt32(158132))

        If ReportSettingsCache.ActiveFilter.FlashD56 Then
            ' ComputeModelHigh runs whenever FlashD56 is set, before the outcome is chosen, so it
            ' is called even when the line ends up switched off.
            Dim ln_lineValue As Double = CurveCalculations.ComputeModelHigh(AppSettings.ActiveOptions.AnalysisUseCelcius, lvb_S)
            ' Three outcomes, repeated for the FlashD56, FlashD93 and FlashD3828 lines. With R and S set and the rss
            ' test passing, the computed line value and the first note are shown. With R set
            ' and rss above the scale, fixed text 204054 and the second note are shown.
            ' Otherwise the line is switched off. And does not short-circuit, so every operand
            ' is evaluated. Not (rss <= mdrvScale) is true for NaN, while rss > mdrvScale is
            ' false, so the two tests disagree only for NaN.
            If lvb_R And If(Not (rss <= mdrvScale), 1, 0) = ResourceData.ReadInt32(158136) And lvb_S Then
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211052), ResourceStrings.GetString(61353)))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211087), ln_lineValue.ToString(ResourceStrings.GetString(16511)) & ln_dUnits))
                ' rss is formatted with format 18093, but the scale goes through CStr with no
                ' fixed format, so the two numbers can show different precision. Note 211114
                ' is shared by FlashD56, FlashD93 and FlashD3828, so it can be added up to three times with the same
                ' text.
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & rss.ToString(ResourceStrings.GetString(18093)) & ln_dUnits & ResourceStrings.GetString(203860) & CStr(mdrvScale) & ln_dUnits & ResourceStrings.GetString(203937)))
            ElseIf lvb_R And rss > mdrvScale Then
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211052), ResourceStrings.GetString(61353)))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211087), ResourceStrings.GetString(204054)))
                ' The note texts differ from the first arm: 204161 and 204236 surround the scale
                ' instead of 203860 and 203937.
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & rss.ToString(ResourceStrings.GetString(18093)) & ln_dUnits & ResourceStrings.GetString(204161) & CStr(mdrvScale) & ln_dUnits & ResourceStrings.GetString(204236)))
            Else
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211052), ResourceStrings.GetString(61344)))
            End If
        End If

        ' Can add the off entry after the FlashD56 section has already added one.
        If If(ReportSettingsCache.ActiveFilter.FlashD56, 1, 0) = ResourceData.ReadInt32(158204) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211052), ResourceStrings.GetString(61344)))

        If ReportSettingsCache.ActiveFilter.FlashD93 Then
            ' Same three outcomes as the FlashD56 line, using the model maximum.
            Dim ln_lineValue As Double = CurveCalculations.ComputeModelMax(AppSettings.ActiveOptions.AnalysisUseCelcius, lvb_S)
            ' The FlashD93 line reuses rss, mdrvScale, R and S from above, so all three lines
            ' compare the same rounded distance with the same limit.
            If lvb_R And If(Not (rss <= mdrvScale), 1, 0) = ResourceData.ReadInt32(158208) And lvb_S Then
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211145), ResourceStrings.GetString(61353)))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211180), ln_lineValue.ToString(ResourceStrings.GetString(16511)) & ln_dUnits))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & rss.ToString(ResourceStrings.GetString(18093)) & ln_dUnits & ResourceStrings.GetString(203860) & CStr(mdrvScale) & ln_dUnits & ResourceStrings.GetString(203937)))
            ElseIf lvb_R And rss > mdrvScale Then
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211145), ResourceStrings.GetString(61353)))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211180), ResourceStrings.GetString(204054)))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & rss.ToString(ResourceStrings.GetString(18093)) & ln_dUnits & ResourceStrings.GetString(204161) & CStr(mdrvScale) & ln_dUnits & ResourceStrings.GetString(204236)))
            Else
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211145), ResourceStrings.GetString(61344)))
            End If
        End If

        ' Can add the off entry after the FlashD93 section has already added one.
        If If(ReportSettingsCache.ActiveFilter.FlashD93, 1, 0) = ResourceData.ReadInt32(158276) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211145), ResourceStrings.GetString(61344)))

        If ReportSettingsCache.ActiveFilter.FlashD3828 Then
            ' Same three outcomes as the FlashD56 line, using the model slope.
            Dim ln_lineValue As Double = CurveCalculations.ComputeModelSlope(AppSettings.ActiveOptions.AnalysisUseCelcius, lvb_S)
            ' The note here again goes into the shared name 211114, after any notes the FlashD56
            ' and FlashD93 lines added.
            If lvb_R And If(Not (rss <= mdrvScale), 1, 0) = ResourceData.ReadInt32(158280) And lvb_S Then
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211207), ResourceStrings.GetString(61353)))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211246), ln_lineValue.ToString(ResourceStrings.GetString(16511)) & ln_dUnits))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & rss.ToString(ResourceStrings.GetString(18093)) & ln_dUnits & ResourceStrings.GetString(203860) & CStr(mdrvScale) & ln_dUnits & ResourceStrings.GetString(203937)))
            ElseIf lvb_R And rss > mdrvScale Then
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211207), ResourceStrings.GetString(61353)))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211246), ResourceStrings.GetString(204054)))
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & rss.ToString(ResourceStrings.GetString(18093)) & ln_dUnits & ResourceStrings.GetString(204161) & CStr(mdrvScale) & ln_dUnits & ResourceStrings.GetString(204236)))
            Else
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211207), ResourceStrings.GetString(61344)))
            End If
        End If

        ' Can add the off entry after the FlashD3828 section has already added one.
        If If(ReportSettingsCache.ActiveFilter.FlashD3828, 1, 0) = ResourceData.ReadInt32(158348) Then lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211207), ResourceStrings.GetString(61344)))

        ' When PlotGraph matches the stored value, all four PlotGraph switches get 61344. When PlotGraph is set,
        ' the block below adds them again.
        If If(ReportSettingsCache.ActiveFilter.PlotGraph, 1, 0) = ResourceData.ReadInt32(158352) Then
            ' These four off entries come before any entries the PlotGraph block adds, so when
            ' both run, each switch holds an off entry followed by the block's entry.
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211277), ResourceStrings.GetString(61344)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211344), ResourceStrings.GetString(61344)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211451), ResourceStrings.GetString(61344)))
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211546), ResourceStrings.GetString(61344)))
        End If

        If ReportSettingsCache.ActiveFilter.PlotGraph Then
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211277), ResourceStrings.GetString(61353)))
            ' 211645 repeats the label and ExtraValueText used by the enabled-filter section,
            ' under a different parameter name.
            lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211645), ResourceStrings.GetString(208795) & AppContext.AppContext.AnalysisForm.ExtraValueText))

            ' The remaining three switches turn on or off by the flags left by the slice tests,
            ' the D86Model section and the D1160Model section respectively.
            If lb_lldInYards Then
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211344), ResourceStrings.GetString(61353)))
            Else
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211344), ResourceStrings.GetString(61344)))
            End If

            If lb_centerInYards Then
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211451), ResourceStrings.GetString(61353)))
            Else
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211451), ResourceStrings.GetString(61344)))
            End If

            If lb_rldInYards Then
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211546), ResourceStrings.GetString(61353)))
            Else
                lrpc_listofRPC.Add(New ReportParameter(ResourceStrings.GetString(211546), ResourceStrings.GetString(61344)))
            End If
        End If

        ' Repeated names remain as separate entries in the order added; nothing here removes
        ' earlier ones.
        Return lrpc_listofRPC

    End Function

End Module
