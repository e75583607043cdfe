' Builds the text blocks of a calibration report: summary lines for the current sample, cut point
' tables read from the analysis form's grid, and a results section chosen by the saved D86 model
' setting. The cut point and results builders take an isExport flag and produce either a quoted,
' delimiter-joined export layout or a padded column layout built by FormatDetailLine,
' FormatSummaryLine or FormatTwoColumnRow. Settings are read from
' ReportSettingsCache.SavedSettings and AppSettings.ActiveOptions at call time, and sample data
' from CurveCalculations.CurrentSample, so all of these must be populated before any builder runs.
' MergeCutPoints copies grid items into a renumbered array, which FormatCutPointRows and
' FormatCutPointLines then walk while skipping empty slots.
Imports System.IO
Imports SDProcLib

Partial Module ReportWriter

    ''' <summary>
    ''' Picks a starting list from BuildSeriesLabels, BuildAxisLabels or BuildPercentRows, then may
    ''' append the final boiling point, cut percent and remainder lines for the current sample.
    ''' </summary>
    Private Function BuildSummaryRows(isExport As Boolean) As List(Of String)
        ' Starts as an empty list rather than Nothing, so the appends further down still have a
        ' target when no label builder runs.
        Dim lines As New List(Of String)
        Dim selected As Boolean = isExport
        If selected Then
            ' An extra gate compares the export flag, as 1 or 0, with a stored value. When they
            ' differ, no label builder runs and only the trailing lines can be added.
            If If(selected, 1, 0) = ResourceData.ReadInt32(153400) Then
                If ReportSettingsCache.SavedSettings.ReportBpEveryOnePercent = True Then lines = BuildSeriesLabels(AppSettings.ActiveOptions.AnalysisUseCelcius, CBool(ResourceData.ReadInt32(153404)), CBool(ResourceData.ReadInt32(153408)), ResourceData.ReadDouble(153412), ReportSettingsCache.SavedSettings.TempPrecision)
                ' This runs after the per-percent check, so when ReportBpEveryOnePercent and
                ' ReportBpForMerge are both on, the axis labels replace the series labels.
                If ReportSettingsCache.SavedSettings.ReportBpForMerge = True Then lines = BuildAxisLabels(AppSettings.ActiveOptions.AnalysisUseCelcius, ReportSettingsCache.SavedSettings.TempPrecision)
                ' The fallback case runs only when both flags, as 1 or 0, match their stored
                ' values. It then chooses between the ReportPercOff series and BuildPercentRows.
                If If(ReportSettingsCache.SavedSettings.ReportBpEveryOnePercent, 1, 0) = ResourceData.ReadInt32(153420) And If(ReportSettingsCache.SavedSettings.ReportBpForMerge, 1, 0) = ResourceData.ReadInt32(153424) Then
                    ' A non-Nothing SavedCustomBps switches to BuildPercentRows, which takes no
                    ' percent offset.
                    If IsNothing(ReportSettingsCache.SavedCustomBps) = True Then
                        lines = BuildSeriesLabels(AppSettings.ActiveOptions.AnalysisUseCelcius, CBool(ResourceData.ReadInt32(153428)), CBool(ResourceData.ReadInt32(153432)), ReportSettingsCache.SavedSettings.ReportPercOff, ReportSettingsCache.SavedSettings.TempPrecision)
                    Else
                        lines = BuildPercentRows(AppSettings.ActiveOptions.AnalysisUseCelcius, ReportSettingsCache.SavedSettings.TempPrecision)
                    End If
                End If
            End If
        Else
            ' The non-export path ignores the per-percent and merge options and chooses only on
            ' whether SavedCustomBps is set.
            If IsNothing(ReportSettingsCache.SavedCustomBps) = True Then
                lines = BuildSeriesLabels(AppSettings.ActiveOptions.AnalysisUseCelcius, CBool(ResourceData.ReadInt32(153436)), CBool(ResourceData.ReadInt32(153440)), ReportSettingsCache.SavedSettings.ReportPercOff, ReportSettingsCache.SavedSettings.TempPrecision)
            Else
                lines = BuildPercentRows(AppSettings.ActiveOptions.AnalysisUseCelcius, ReportSettingsCache.SavedSettings.TempPrecision)
            End If
        End If
        ' The trailing lines depend only on the source name matching a resource string. A stored
        ' flag selects text or binary comparison, so case sensitivity is not fixed in code.
        If StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), If(CBool(ResourceData.ReadInt32(153444)), CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(153448) Then
            ' IncludeFBP is compared as a number against a stored value, not tested as a Boolean.
            If AppSettings.FileCodeSettings.IncludeFBP = ResourceData.ReadInt32(153452) Then
                Dim target As Double = AppSettings.ActiveOptions.AnalysisFBPDefinition
                ' IndexOfValue returns a Double position within Percents. Only positions above a
                ' stored threshold produce a line, so a not-found result must fall at or below
                ' that threshold.
                Dim position As Double = IndexOfValue(CurveCalculations.CurrentSample.Percents, target)
                If position > ResourceData.ReadDouble(153456) Then
                    Dim valueText As String = ""
                    ' The AnalysisUseCelcius option picks which series is read at that same position, PrimaryValues or SecondaryValues.
                    If AppSettings.ActiveOptions.AnalysisUseCelcius = True Then
                        ' CInt rounds the Double position to the nearest index, for example 12.5
                        ' to 12 and 13.5 to 14 under banker's rounding. PrimaryValues and
                        ' SecondaryValues must therefore line up element for element with
                        ' Percents.
                        valueText = FormatRounded(CurveCalculations.CurrentSample.PrimaryValues(CInt(position)), ReportSettingsCache.SavedSettings.TempPrecision, CBool(ResourceData.ReadInt32(153464)))
                    Else
                        valueText = FormatRounded(CurveCalculations.CurrentSample.SecondaryValues(CInt(position)), ReportSettingsCache.SavedSettings.TempPrecision, CBool(ResourceData.ReadInt32(153468)))
                    End If
                    lines.Add(FormatLine(ResourceStrings.GetString(71452), valueText, CBool(ResourceData.ReadInt32(153472))))
                End If
            End If
            ' Cut percent and remainder use the same format string and are appended whether or not
            ' the final boiling point line was added.
            lines.Add(FormatLine(ResourceStrings.GetString(196616), CurveCalculations.CurrentSample.CutPercent.ToString(ResourceStrings.GetString(18093)), CBool(ResourceData.ReadInt32(153476))))
            lines.Add(FormatLine(ResourceStrings.GetString(170651), CurveCalculations.CurrentSample.Remainder.ToString(ResourceStrings.GetString(18093)), CBool(ResourceData.ReadInt32(153480))))
        End If
        Return lines
    End Function

    ''' <summary>
    ''' Reads the grid on every call and returns Nothing when the grid yields Nothing. Because
    ''' result starts as Nothing and only grows by concatenation, a call that appends no row also
    ''' returns Nothing rather than an empty string.
    ''' </summary>
    Private Function FormatCutPointTable(isExport As Boolean) As String
        Dim cutPoints As CutPointItem() = AppContext.AppContext.AnalysisForm.ReadCutPointsFromGrid()
        If IsNothing(cutPoints) Then Return Nothing
        Dim result As String = Nothing
        Dim item As CutPointItem = Nothing
        Dim name, cutPoint1, cutPoint2, time1, time2, percent As String
        Dim quote As String = ResourceStrings.GetString(22168)
        Dim selected As Boolean = isExport
        If selected Then
            If If(selected, 1, 0) = ResourceData.ReadInt32(153484) Then
                ' The loop bounds and step come from ResourceData, and the last index is the item
                ' count minus a stored offset.
                Dim lastIndex = cutPoints.Count - ResourceData.ReadInt32(153488)
                For index As Integer = ResourceData.ReadInt32(153492) To lastIndex Step ResourceData.ReadInt32(153584)
                    item = cutPoints(index)
                    name = item.Name
                    ' This table appends a resource suffix to CP1 and CP2. FormatCutPointRows and
                    ' FormatCutPointLines use them unchanged.
                    cutPoint1 = item.CP1 & ResourceStrings.GetString(196642)
                    cutPoint2 = item.CP2 & ResourceStrings.GetString(196642)
                    ' AlignDecimalPoint lines up the time text on its decimal point using a stored
                    ' width, so values with different digit counts share a column.
                    time1 = AlignDecimalPoint(item.Time1.ToString, ResourceData.ReadInt32(153496))
                    time2 = AlignDecimalPoint(item.Time2.ToString, ResourceData.ReadInt32(153500))
                    percent = item.Percent.ToString(ResourceStrings.GetString(18093))
                    ' An export row has the quoted name, the two cut points and the two times,
                    ' each pair joined by separator strings, then the percent and the line
                    ' terminator held in resource string 62650.
                    result &= quote & name & quote & ResourceStrings.GetString(66361) & quote & ResourceStrings.GetString(59930) & cutPoint1 & ResourceStrings.GetString(160659) & cutPoint2 & ResourceStrings.GetString(196770) & time1 & ResourceStrings.GetString(160659) & time2 & ResourceStrings.GetString(202345) & quote & ResourceStrings.GetString(66361) & percent & ResourceStrings.GetString(62650)
                Next
            End If
        Else
            ' The screen layout needs two passes. The first finds the widest name, which the
            ' second passes to FormatDetailLine. Because the width starts from a stored value, it
            ' acts as a minimum: with names "A1" and "Heavy Naphtha", longestName ends as the
            ' larger of that value and 13.
            Dim longestName As Integer = ResourceData.ReadInt32(153588)
            Dim lastIndex = cutPoints.Count - ResourceData.ReadInt32(153592)
            For index As Integer = ResourceData.ReadInt32(153596) To lastIndex Step ResourceData.ReadInt32(153600)
                item = cutPoints(index)
                ' Every grid item must have a non-null Name here, because reading Length on
                ' Nothing throws a NullReferenceException.
                If item.Name.Length > longestName Then longestName = item.Name.Length
            Next
            Dim lastRow = cutPoints.Count - ResourceData.ReadInt32(153604)
            For row As Integer = ResourceData.ReadInt32(153608) To lastRow Step ResourceData.ReadInt32(153620)
                item = cutPoints(row)
                name = item.Name
                cutPoint1 = item.CP1 & ResourceStrings.GetString(196642)
                cutPoint2 = item.CP2 & ResourceStrings.GetString(196642)
                time1 = AlignDecimalPoint(item.Time1.ToString, ResourceData.ReadInt32(153612))
                time2 = AlignDecimalPoint(item.Time2.ToString, ResourceData.ReadInt32(153616))
                percent = item.Percent.ToString(ResourceStrings.GetString(18093))
                ' Calling ToString on these String variables returns the same text, so
                ' FormatDetailLine receives the values as built above.
                result &= FormatDetailLine(name, longestName, cutPoint1, cutPoint2, time1.ToString, time2.ToString, percent.ToString) & ResourceStrings.GetString(62650)
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Cut points come from the grid only when CutPointsReport is on, and they pass through
    ''' MergeCutPoints before formatting. Unlike FormatCutPointTable, CP1 and CP2 carry no suffix
    ''' and the percent uses format string 17194.
    ''' </summary>
    Private Function FormatCutPointRows(isExport As Boolean) As String
        Dim primary As CutPointItem() = Nothing
        Dim secondary As CutPointItem() = Nothing
        Dim merged As CutPointItem() = Nothing
        ' With CutPointsReport off, both arguments to MergeCutPoints are Nothing, so it returns
        ' Nothing and this method returns Nothing.
        If ReportSettingsCache.SavedSettings.CutPointsReport = True Then primary = AppContext.AppContext.AnalysisForm.ReadCutPointsFromGrid()
        merged = MergeCutPoints(primary, secondary)
        If IsNothing(merged) Then Return Nothing
        Dim result As String = Nothing
        Dim item As CutPointItem = Nothing
        Dim quote As String = ResourceStrings.GetString(22168)
        Dim name, cutPoint1, cutPoint2, time1, time2, percent As String
        Dim selected As Boolean = isExport
        If selected Then
            If If(selected, 1, 0) = ResourceData.ReadInt32(153624) Then
                Dim lastIndex = merged.Count - ResourceData.ReadInt32(153628)
                For index As Integer = ResourceData.ReadInt32(153632) To lastIndex Step ResourceData.ReadInt32(153724)
                    ' The merged array can hold empty slots, because MergeCutPoints places items
                    ' by a running counter and may size the array past the last item.
                    If IsNothing(merged(index)) = True Then Continue For
                    item = merged(index)
                    name = item.Name
                    cutPoint1 = item.CP1
                    cutPoint2 = item.CP2
                    time1 = AlignDecimalPoint(item.Time1.ToString, ResourceData.ReadInt32(153636))
                    time2 = AlignDecimalPoint(item.Time2.ToString, ResourceData.ReadInt32(153640))
                    ' Percent uses format 17194, not the 18093 used in FormatCutPointTable, so the
                    ' same item can show differently in the two tables.
                    percent = item.Percent.ToString(ResourceStrings.GetString(17194))
                    result &= quote & name & quote & ResourceStrings.GetString(66361) & quote & ResourceStrings.GetString(59930) & cutPoint1 & ResourceStrings.GetString(160659) & cutPoint2 & ResourceStrings.GetString(196770) & time1 & ResourceStrings.GetString(160659) & time2 & ResourceStrings.GetString(202345) & quote & ResourceStrings.GetString(66361) & percent & ResourceStrings.GetString(62650)
                Next
            End If
        Else
            ' This is the same widest-name pass as in FormatCutPointTable, except that empty slots
            ' are skipped so their Name is never read.
            Dim longestName = ResourceData.ReadInt32(153728)
            Dim lastIndex = merged.Count - ResourceData.ReadInt32(153732)
            For index As Integer = ResourceData.ReadInt32(153736) To lastIndex Step ResourceData.ReadInt32(153740)
                If IsNothing(merged(index)) = True Then Continue For
                item = merged(index)
                If item.Name.Length > longestName Then longestName = item.Name.Length
            Next
            Dim lastRow = merged.Count - ResourceData.ReadInt32(153744)
            For row As Integer = ResourceData.ReadInt32(153748) To lastRow Step ResourceData.ReadInt32(153760)
                If IsNothing(merged(row)) = True Then Continue For
                item = merged(row)
                name = item.Name
                cutPoint1 = item.CP1
                cutPoint2 = item.CP2
                time1 = AlignDecimalPoint(item.Time1.ToString, ResourceData.ReadInt32(153752))
                time2 = AlignDecimalPoint(item.Time2.ToString, ResourceData.ReadInt32(153756))
                percent = item.Percent.ToString(ResourceStrings.GetString(17194))
                result &= FormatDetailLine(name, longestName, cutPoint1, cutPoint2, time1.ToString, time2.ToString, percent.ToString) & ResourceStrings.GetString(62650)
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Matches FormatCutPointRows step for step, including merging, slot skipping and the percent
    ''' format. The only difference is that screen rows go through FormatSummaryLine instead of
    ''' FormatDetailLine.
    ''' </summary>
    Private Function FormatCutPointLines(isExport As Boolean) As String
        Dim primary As CutPointItem() = Nothing
        Dim secondary As CutPointItem() = Nothing
        Dim merged As CutPointItem() = Nothing
        If ReportSettingsCache.SavedSettings.CutPointsReport = True Then primary = AppContext.AppContext.AnalysisForm.ReadCutPointsFromGrid()
        merged = MergeCutPoints(primary, secondary)
        If IsNothing(merged) Then Return Nothing
        Dim result As String = Nothing
        Dim item As CutPointItem = Nothing
        Dim quote As String = ResourceStrings.GetString(22168)
        Dim name, cutPoint1, cutPoint2, time1, time2, percent As String
        Dim selected As Boolean = isExport
        If selected Then
            If If(selected, 1, 0) = ResourceData.ReadInt32(153764) Then
                Dim lastIndex = merged.Count - ResourceData.ReadInt32(153768)
                For index As Integer = ResourceData.ReadInt32(153772) To lastIndex Step ResourceData.ReadInt32(153864)
                    If IsNothing(merged(index)) = True Then Continue For
                    item = merged(index)
                    name = item.Name
                    cutPoint1 = item.CP1
                    cutPoint2 = item.CP2
                    time1 = AlignDecimalPoint(item.Time1.ToString, ResourceData.ReadInt32(153776))
                    time2 = AlignDecimalPoint(item.Time2.ToString, ResourceData.ReadInt32(153780))
                    percent = item.Percent.ToString(ResourceStrings.GetString(17194))
                    result &= quote & name & quote & ResourceStrings.GetString(66361) & quote & ResourceStrings.GetString(59930) & cutPoint1 & ResourceStrings.GetString(160659) & cutPoint2 & ResourceStrings.GetString(196770) & time1 & ResourceStrings.GetString(160659) & time2 & ResourceStrings.GetString(202345) & quote & ResourceStrings.GetString(66361) & percent & ResourceStrings.GetString(62650)
                Next
            End If
        Else
            Dim longestName = ResourceData.ReadInt32(153868)
            Dim lastIndex = merged.Count - ResourceData.ReadInt32(153872)
            For index As Integer = ResourceData.ReadInt32(153876) To lastIndex Step ResourceData.ReadInt32(153880)
                If IsNothing(merged(index)) = True Then Continue For
                item = merged(index)
                If item.Name.Length > longestName Then longestName = item.Name.Length
            Next
            Dim lastRow = merged.Count - ResourceData.ReadInt32(153884)
            For row As Integer = ResourceData.ReadInt32(153888) To lastRow Step ResourceData.ReadInt32(153900)
                If IsNothing(merged(row)) = True Then Continue For
                item = merged(row)
                name = item.Name
                cutPoint1 = item.CP1
                cutPoint2 = item.CP2
                time1 = AlignDecimalPoint(item.Time1.ToString, ResourceData.ReadInt32(153892))
                time2 = AlignDecimalPoint(item.Time2.ToString, ResourceData.ReadInt32(153896))
                percent = item.Percent.ToString(ResourceStrings.GetString(17194))
                ' FormatSummaryLine receives the same arguments that FormatDetailLine gets in
                ' FormatCutPointRows, so only the row layout differs.
                result &= FormatSummaryLine(name, longestName, cutPoint1, cutPoint2, time1.ToString, time2.ToString, percent.ToString) & ResourceStrings.GetString(62650)
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Copies the entries of two cut point arrays into one renumbered array. When both inputs are
    ''' Nothing it returns Nothing. When only one is Nothing, stored-value gates can return the
    ''' other array as it is, without copying or renumbering.
    ''' </summary>
    Private Function MergeCutPoints(first As CutPointItem(), second As CutPointItem()) As CutPointItem()
        If IsNothing(first) And IsNothing(second) Then Return Nothing
        If If(IsNothing(first), 1, 0) = ResourceData.ReadInt32(153904) And IsNothing(second) Then
            Return first
        ElseIf IsNothing(first) And If(IsNothing(second), 1, 0) = ResourceData.ReadInt32(153908) Then
            Return second
        End If
        Dim total, index, counter As Integer
        Dim item As CutPointItem
        Dim merged() As CutPointItem
        ' Both inputs must be non-null here, because Count is read from each one.
        total = first.Count + second.Count
        ' A combined count equal to a stored value yields Nothing instead of an empty array.
        If total = ResourceData.ReadInt32(153912) Then Return Nothing
        index = ResourceData.ReadInt32(153916)
        counter = ResourceData.ReadInt32(153920)
        ' The array is sized from the combined input count plus a stored extra. This leaves room
        ' for every input item even though null entries are not copied.
        ReDim merged(total + ResourceData.ReadInt32(153924) - 1)
        For index = ResourceData.ReadInt32(153932) To first.Count - ResourceData.ReadInt32(153928) Step ResourceData.ReadInt32(153940)
            If IsNothing(first(index)) = True Then Continue For
            If IsNothing(first(index).Name) = True Then Continue For
            ' Each kept entry becomes a new CutPointItem with its fields copied, so changing
            ' merged items leaves the source arrays' items unchanged.
            item = New CutPointItem
            ' The counter advances only for kept entries. Entries that are null or have a null
            ' Name leave no gap in the numbering.
            counter += ResourceData.ReadInt32(153936)
            ' IDs continue across both arrays instead of restarting for the second one. For
            ' example, if first keeps 3 items, the second array's items get the IDs that follow on
            ' from the third.
            item.ID = CStr(counter)
            item.Name = first(index).Name
            item.CP1 = first(index).CP1
            item.CP2 = first(index).CP2
            item.Time1 = first(index).Time1
            item.Time2 = first(index).Time2
            item.Percent = first(index).Percent
            ' Storing at the counter after it advances makes each slot index equal to the item's
            ' ID. Slots the counter never reaches stay Nothing, which is why callers skip empty
            ' slots.
            merged.SetValue(item, counter)
        Next
        For index = ResourceData.ReadInt32(153948) To second.Count - ResourceData.ReadInt32(153944) Step ResourceData.ReadInt32(153956)
            If IsNothing(second(index)) = True Then Continue For
            If IsNothing(second(index).Name) = True Then Continue For
            item = New CutPointItem
            counter += ResourceData.ReadInt32(153952)
            item.ID = CStr(counter)
            item.Name = second(index).Name
            item.CP1 = second(index).CP1
            item.CP2 = second(index).CP2
            item.Time1 = second(index).Time1
            item.Time2 = second(index).Time2
            item.Percent = second(index).Percent
            merged.SetValue(item, counter)
        Next
        ' Trimming to the final counter plus a stored offset drops the unused tail left by skipped
        ' entries. For example, 5 input slots with one null Name leave 4 items before the trim.
        ReDim Preserve merged(counter + ResourceData.ReadInt32(153960) - 1)
        Return merged
    End Function

    ''' <summary>
    ''' Returns Nothing when the D86Report flag, as 1 or 0, equals a stored value. Otherwise it
    ''' loads result rows by comparing D86Model with four resource strings, then hands them to a
    ''' section builder chosen from the model name in an IniFile.
    ''' </summary>
    Private Function BuildReport(isExport As Boolean) As String
        If If(ReportSettingsCache.SavedSettings.D86Report, 1, 0) = ResourceData.ReadInt32(153964) Then Return Nothing
        Dim rows() As ResultRow = Nothing
        Dim sourceName As String = Nothing
        Dim settingsFile As IniFile
        Dim modelName, report As String
        Dim fileType As String = ReportSettingsCache.SavedSettings.D86Model
        ' The first two model strings share the ComputeResultRows path and use D86Model itself as
        ' the source name.
        If StrComp(fileType, ResourceStrings.GetString(111662), If(CBool(ResourceData.ReadInt32(153968)), CompareMethod.Text, CompareMethod.Binary)) = 0 OrElse StrComp(fileType, ResourceStrings.GetString(111689), If(CBool(ResourceData.ReadInt32(153972)), CompareMethod.Text, CompareMethod.Binary)) = 0 Then
            sourceName = ReportSettingsCache.SavedSettings.D86Model
            rows = ComputeResultRows()
        ElseIf StrComp(fileType, ResourceStrings.GetString(111756), If(CBool(ResourceData.ReadInt32(153976)), CompareMethod.Text, CompareMethod.Binary)) = 0 Then
            sourceName = ReportSettingsCache.SavedSettings.D86Model
            rows = LoadEntries()
        ElseIf StrComp(fileType, ResourceStrings.GetString(111639), If(CBool(ResourceData.ReadInt32(153980)), CompareMethod.Text, CompareMethod.Binary)) = 0 Then
            ' The sample path needs both a sample name and a LookupByFileType result. If either
            ' gate fails, rows stays Nothing and the method returns Nothing.
            Dim sampleName As String = GetSampleNameOrNull()
            If If(IsNothing(sampleName), 1, 0) = ResourceData.ReadInt32(153984) Then
                sourceName = LookupByFileType(sampleName)
                If If(IsNothing(sourceName), 1, 0) = ResourceData.ReadInt32(153988) Then
                    rows = LoadResults(sourceName)
                End If
            End If
        Else
            ' The data path serves only as a gate. LoadResults receives the model setting, not the
            ' path.
            Dim dataPath As String = BuildDataPath(ReportSettingsCache.SavedSettings.D86Model)
            If If(IsNothing(dataPath), 1, 0) = ResourceData.ReadInt32(153992) Then
                sourceName = ReportSettingsCache.SavedSettings.D86Model
                rows = LoadResults(ReportSettingsCache.SavedSettings.D86Model)
            End If
        End If
        If IsNothing(rows) Then Return Nothing
        ' The IniFile is opened on the analysis form's ActiveTitle, and the model name read from
        ' it decides which section builder runs.
        settingsFile = New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
        modelName = ReportSettingsCache.ModelName(settingsFile).ToString
        report = String.Empty
        Dim model As String = modelName
        ' Every model except one goes to BuildDetailSection, and an unrecognised model falls
        ' back to it as well. Only the second branch uses BuildFullTableSection.
        If StrComp(model, CType(ResourceData.ReadInt32(153996), Codes.ReferenceModel).ToString, If(CBool(ResourceData.ReadInt32(154000)), CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(154004) Then
            ' BuildDetailSection returns Object, so CStr converts its String result for the
            ' report.
            report = CStr(BuildDetailSection(rows, sourceName, isExport))
        ElseIf StrComp(model, CType(ResourceData.ReadInt32(154008), Codes.ReferenceModel).ToString, If(CBool(ResourceData.ReadInt32(154012)), CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(154016) Then
            report = BuildFullTableSection(rows, sourceName, isExport)
        ElseIf StrComp(model, CType(ResourceData.ReadInt32(154020), Codes.ReferenceModel).ToString, If(CBool(ResourceData.ReadInt32(154024)), CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(154028) Then
            report = CStr(BuildDetailSection(rows, sourceName, isExport))
        Else
            report = CStr(BuildDetailSection(rows, sourceName, isExport))
        End If
        Return report
    End Function

    ''' <summary>
    ''' Writes a header for the source, one row per ResultRow with missing values handled as NaN,
    ''' then an optional lookup table. Export rows are quoted and joined with a separator, while
    ''' screen rows go through FormatTwoColumnRow.
    ''' </summary>
    Private Function BuildDetailSection(rows() As ResultRow, sourceName As String, isExport As Boolean) As Object
        Dim text As String = String.Empty
        Dim unitLabel As String = AppSettings.GetUnitLabel()
        ' These starting values are replaced by each row's fields before they are read.
        Dim level As Double = ResourceData.ReadDouble(154032)
        Dim value As Double = ResourceData.ReadDouble(154040)
        Dim position As Double = ResourceData.ReadDouble(154048)
        Dim quote As String = ResourceStrings.GetString(22168)
        If isExport Then
            ' The export header wraps sourceName in resource strings and then lists the quoted
            ' column titles.
            text = ResourceStrings.GetString(202358) & sourceName & ResourceStrings.GetString(202395)
            text = text & quote & ResourceStrings.GetString(55557) & quote & ResourceStrings.GetString(66361) & quote & ResourceStrings.GetString(202402) & quote & ResourceStrings.GetString(202417)
        Else
            text = ResourceStrings.GetString(202430) & sourceName & ResourceStrings.GetString(202395)
            ' The screen header pads each title to a stored width so it lines up with the rows
            ' from FormatTwoColumnRow.
            text = text & ResourceStrings.GetString(202481).PadRight(ResourceData.ReadInt32(154096)) & ResourceStrings.GetString(202402).PadRight(ResourceData.ReadInt32(154100)) & ResourceStrings.GetString(202498)
        End If
        ' The upper bound is taken along a dimension read from ResourceData. BuildReport returns
        ' before this call when rows is Nothing.
        Dim lastIndex As Integer = rows.GetUpperBound(ResourceData.ReadInt32(154104))
        For index As Integer = ResourceData.ReadInt32(154108) To lastIndex Step ResourceData.ReadInt32(154284)
            level = ResourceData.ReadDouble(154112)
            value = ResourceData.ReadDouble(154120)
            position = ResourceData.ReadDouble(154128)
            level = rows(index).Level
            value = rows(index).Value
            position = rows(index).Position
            ' Rows are written only when the level's NaN test matches a stored value. The three
            ' value and position checks that follow are mutually exclusive: a NaN value writes the
            ' level alone, a value with a NaN position writes two fields, and otherwise all three
            ' fields are written. For example, level 10, value 250.5 and a NaN position give two
            ' quoted fields closed by resource string 202518.
            If If(Double.IsNaN(level), 1, 0) = ResourceData.ReadInt32(154136) And isExport Then
                If Double.IsNaN(value) Then text &= quote & level.ToString & quote & ResourceStrings.GetString(202509)
                If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(154164) And Double.IsNaN(position) Then text &= quote & level.ToString & quote & ResourceStrings.GetString(66361) & quote & value.ToString & quote & ResourceStrings.GetString(202518)
                If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(154208) And If(Double.IsNaN(position), 1, 0) = ResourceData.ReadInt32(154212) Then text &= quote & level.ToString & quote & ResourceStrings.GetString(66361) & quote & value.ToString & quote & ResourceStrings.GetString(66361) & position.ToString & ResourceStrings.GetString(62650)
            End If
            If If(Double.IsNaN(level), 1, 0) = ResourceData.ReadInt32(154264) And If(isExport, 1, 0) = ResourceData.ReadInt32(154268) Then
                ' Screen rows fill each missing column with resource string 16504, so every row
                ' keeps three columns.
                If Double.IsNaN(value) Then text &= FormatTwoColumnRow(level.ToString, ResourceStrings.GetString(16504), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(154272) And Double.IsNaN(position) Then text &= FormatTwoColumnRow(level.ToString, value.ToString, ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(154276) And If(Double.IsNaN(position), 1, 0) = ResourceData.ReadInt32(154280) Then text &= FormatTwoColumnRow(level.ToString, value.ToString, position.ToString) & ResourceStrings.GetString(62650)
            End If
        Next
        ' The export lookup block needs D86Model to compare against resource string 111689 with
        ' the stored result, plus two more stored-value gates on rows and the export flag.
        If StrComp(ReportSettingsCache.SavedSettings.D86Model, ResourceStrings.GetString(111689), If(CBool(ResourceData.ReadInt32(154288)), CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(154292) And If(IsNothing(rows), 1, 0) = ResourceData.ReadInt32(154296) And isExport Then
            text &= ResourceStrings.GetString(62650)
            text &= ResourceStrings.GetString(202525)
            text = text & quote & unitLabel & quote & ResourceStrings.GetString(66361) & quote & ResourceStrings.GetString(28167) & quote & ResourceStrings.GetString(62650)
            ' BuildLookup maps keys to amounts using the Celsius option. A lookup that does not
            ' meet the stored gate adds only the heading lines.
            Dim lookup As Dictionary(Of Double, Double) = BuildLookup(rows, AppSettings.ActiveOptions.AnalysisUseCelcius)
            If If(IsNothing(lookup), 1, 0) = ResourceData.ReadInt32(154340) Then
                For Each entry As KeyValuePair(Of Double, Double) In lookup
                    Dim key As Double = ResourceData.ReadDouble(154344)
                    Dim amount As Double = ResourceData.ReadDouble(154352)
                    key = entry.Key
                    amount = entry.Value
                    ' Entries with a NaN key are skipped, and a NaN amount writes the padded key
                    ' alone.
                    If Double.IsNaN(key) Then
                    ElseIf Double.IsNaN(amount) Then
                        text &= quote & PadDecimalString(key.ToString, ReportSettingsCache.SavedSettings.TempPrecision) & quote & ResourceStrings.GetString(62650)
                    Else
                        ' Keys are padded using the TempPrecision setting and amounts using the ReportPrecision
                        ' setting, so the two columns are formatted independently.
                        text &= quote & PadDecimalString(key.ToString, ReportSettingsCache.SavedSettings.TempPrecision) & quote & ResourceStrings.GetString(66361) & quote & PadLabel(amount.ToString, ReportSettingsCache.SavedSettings.ReportPrecision) & quote & ResourceStrings.GetString(62650)
                    End If
                Next
            End If
        End If
        ' This is the screen counterpart of the export block. It uses the same D86Model and rows
        ' gates but renders the lookup through FormatTable.
        If StrComp(ReportSettingsCache.SavedSettings.D86Model, ResourceStrings.GetString(111689), If(CBool(ResourceData.ReadInt32(154400)), CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(154404) And If(IsNothing(rows), 1, 0) = ResourceData.ReadInt32(154408) And If(isExport, 1, 0) = ResourceData.ReadInt32(154412) Then
            text &= ResourceStrings.GetString(62650)
            Dim lookup As Dictionary(Of Double, Double) = BuildLookup(rows, AppSettings.ActiveOptions.AnalysisUseCelcius)
            If If(IsNothing(lookup), 1, 0) = ResourceData.ReadInt32(154416) Then
                Dim tableText As String = FormatTable(lookup, AppSettings.ActiveOptions.AnalysisUseCelcius)
                text &= tableText
            End If
        End If
        ' The result always begins with the header, even when no row passes the gates.
        Return text
    End Function

End Module
