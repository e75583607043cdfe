' Builds the text and data for an analysis report: a table of cut points, lists of breakpoint
' lines, and calibration result rows with a text table for them. Cut points come from
' CutPointProcessor or the analysis form grid. They are measured for the widest name, then each is
' formatted by FormatDetailLine, which pads columns and uses AlignDecimalPoint to align the times.
' The two breakpoint collectors walk ReportSettingsCache.SavedCustomBps against
' CurveCalculations.CurrentSample and read one of two sets of sample fields. ResolveResults picks
' LoadResults or LoadResultsFromSource from the saved model settings, and LoadResults can reach
' ComputeResultRows, which gets its records from ReadSampleRows. Most limits, indexes, flags and
' texts are read at run time from ResourceData and ResourceStrings rather than written as
' literals.
Imports System.IO

Partial Module ReportWriter

#Region "Bookmarks"

    ''' <summary>
    ''' Works in two passes over the same array. The first pass finds the widest name and the second
    ''' writes one line per item, so every name is padded to the final width. It returns Nothing
    ''' only when no cut-point array was obtained. An array whose items are all Nothing gives an
    ''' empty string.
    ''' </summary>
    Public Function BuildCutPointReport(ByVal isCustom As Boolean) As String

        ' Starts as Nothing so that a single IsNothing test below covers a Nothing result from
        ' either source.
        Dim cutPoints() As SDProcLib.CutPointItem = Nothing
        ' isCustom takes the cut points by carbon number, with their times and percents.
        If isCustom Then
            cutPoints = CutPointProcessor.LoadCutPoints(False)
        Else
            ' The non-custom path reads the rows shown in the analysis form's grid through
            ' AppContext, not stored cut points.
            cutPoints = AppContext.AppContext.AnalysisForm.ReadCutPointsFromGrid()
        End If

        ' Returns Nothing when no list was obtained.
        If IsNothing(cutPoints) Then Return Nothing

        Dim report As String = String.Empty
        Dim item As SDProcLib.CutPointItem = Nothing

        Dim name As String
        ' The name column starts at a width read from ResourceData and only grows. For example,
        ' with a stored width of 10, names of 2 and 7 characters leave it at 10, while a
        ' 14-character name raises it to 14 for every row.
        Dim nameWidth As Integer = ResourceData.ReadInt32(147632)

        Dim cp1, cp2 As String
        Dim time1, time2 As Double
        Dim percent As String

        Dim index As Integer

        ' Only measures names. The start, end offset and step all come from ResourceData, and
        ' Nothing entries are skipped. This pass must finish before the second loop because every
        ' line depends on the final nameWidth.
        For index = ResourceData.ReadInt32(147640) To cutPoints.Count - ResourceData.ReadInt32(147636) Step ResourceData.ReadInt32(147644)

            If IsNothing(cutPoints(index)) Then Continue For
            item = cutPoints(index)
            ' Name must be set on each non-Nothing item, because its Length is read without a
            ' check.
            If item.Name.Length > nameWidth Then
                nameWidth = item.Name.Length
            End If

        Next

        ' Uses its own ResourceData bounds and step, separate from the first pass. It applies the
        ' same rule that Nothing entries are skipped and produce no line.
        For position As Integer = ResourceData.ReadInt32(147652) To cutPoints.Count - ResourceData.ReadInt32(147648) Step ResourceData.ReadInt32(147656)

            If IsNothing(cutPoints(position)) Then Continue For
            item = cutPoints(position)

            name = item.Name
            cp1 = item.CP1
            cp2 = item.CP2
            time1 = item.Time1
            time2 = item.Time2
            ' Only the percent is formatted here, with a format text from ResourceStrings. The two
            ' times keep the default ToString form and get their fraction digits from
            ' AlignDecimalPoint inside FormatDetailLine.
            percent = item.Percent.ToString(ResourceStrings.GetString(17194))

            ' A separator text from ResourceStrings follows every line, including the last one.
            ' That trailing separator is why the result is trimmed before it is returned.
            report &= FormatDetailLine(name, nameWidth, cp1, cp2, time1.ToString(), time2.ToString(), percent) & ResourceStrings.GetString(62650)
        Next

        ' The array holds default characters, and its length is read from ResourceData.
        ' String.TrimEnd removes trailing characters found in that array, and an empty array makes
        ' it remove trailing white space instead.
        Return report.TrimEnd(New Char(ResourceData.ReadInt32(147660) - 1) {})

    End Function

    ''' <summary>
    ''' Turns one cut point into a fixed-layout text row. It pads the name to nameWidth, aligns both
    ''' times to fixed fraction digits, right-pads cp1, cp2 and percent with spaces, and joins them
    ''' with separator texts and the current unit label. The separators and layout are shared by
    ''' every source, and only the closing text depends on the source name.
    ''' </summary>
    Private Function FormatDetailLine(ByVal name As String, ByVal nameWidth As Integer, ByVal cp1 As String, ByVal cp2 As String, ByVal time1 As String, ByVal time2 As String, ByVal percent As String) As String

        Dim unit As String = AppSettings.GetUnitLabel()

        ' Padding only ever adds spaces. A name longer than nameWidth is kept whole and widens its
        ' row. BuildCutPointReport avoids this by passing the widest name found.
        If name.Length < nameWidth Then name &= Space(nameWidth - name.Length)

        ' The two times get their own digit counts from ResourceData, so the two columns can be
        ' aligned to different numbers of fraction places.
        time1 = AlignDecimalPoint(time1, ResourceData.ReadInt32(147664))
        time2 = AlignDecimalPoint(time2, ResourceData.ReadInt32(147668))

        ' The length test and the target width are separate ResourceData entries. Text at or above
        ' the tested length is left unchanged, and shorter text gets spaces up to the target
        ' width.
        If cp1.Length < ResourceData.ReadInt32(147672) Then cp1 &= Space(ResourceData.ReadInt32(147676) - cp1.Length)
        If cp2.Length < ResourceData.ReadInt32(147680) Then cp2 &= Space(ResourceData.ReadInt32(147684) - cp2.Length)
        If percent.Length < ResourceData.ReadInt32(147688) Then percent &= Space(ResourceData.ReadInt32(147692) - percent.Length)

        ' Two source names share one closing text, and every other source name gets the
        ' alternative. VB's Or evaluates both comparisons every time.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Then
            Return name & ResourceStrings.GetString(196688) & cp1 & ResourceStrings.GetString(4942) & cp2 & unit & ResourceStrings.GetString(196695) & time1 & ResourceStrings.GetString(4942) & time2 & ResourceStrings.GetString(196702) & percent & ResourceStrings.GetString(196719)
        Else

            Return name & ResourceStrings.GetString(196688) & cp1 & ResourceStrings.GetString(4942) & cp2 & unit & ResourceStrings.GetString(196695) & time1 & ResourceStrings.GetString(4942) & time2 & ResourceStrings.GetString(196702) & percent & ResourceStrings.GetString(196740)
        End If

    End Function

    ''' <summary>
    ''' Follows the same padding steps as FormatDetailLine but with its own widths and separator
    ''' texts. The returned line has a single fixed ending whatever the source name.
    ''' </summary>
    Private Function FormatSummaryLine(ByVal name As String, ByVal nameWidth As Integer, ByVal cp1 As String, ByVal cp2 As String, ByVal time1 As String, ByVal time2 As String, ByVal percent As String) As String
        Dim unit As String = AppSettings.GetUnitLabel()

        If name.Length < nameWidth Then name &= Space(nameWidth - name.Length)

        time1 = AlignDecimalPoint(time1, ResourceData.ReadInt32(147824))
        time2 = AlignDecimalPoint(time2, ResourceData.ReadInt32(147828))

        If cp1.Length < ResourceData.ReadInt32(147832) Then cp1 &= Space(ResourceData.ReadInt32(147836) - cp1.Length)
        If cp2.Length < ResourceData.ReadInt32(147840) Then cp2 &= Space(ResourceData.ReadInt32(147844) - cp2.Length)
        If percent.Length < ResourceData.ReadInt32(147848) Then percent &= Space(ResourceData.ReadInt32(147852) - percent.Length)

        Return name & ResourceStrings.GetString(196761) & cp1 & ResourceStrings.GetString(160659) & cp2 & ResourceStrings.GetString(196770) & time1 & ResourceStrings.GetString(160659) & time2 & ResourceStrings.GetString(196777) & percent & ResourceStrings.GetString(66841)
    End Function
    ''' <summary>
    ''' Returns one formatted line per saved custom breakpoint that has a value. isDetailed picks
    ''' the sample fields: IbpCelsius, AltFbpCelsius and PrimaryValues when True, IbpFahrenheit, AltFbpFahrenheit and SecondaryValues when False. The two branches are
    ''' otherwise identical and must be kept in step.
    ''' </summary>
    Public Function CollectBreakpointLines(isDetailed As Boolean, decimals As Integer) As List(Of String)

        ' The For loops below reset itemIndex and pointIndex themselves. Only startIndex's initial
        ' value matters, as the first position searched in Percents, and it is not reset between
        ' breakpoints.
        Dim itemIndex As Integer = ResourceData.ReadInt32(147908)
        Dim pointIndex As Integer = ResourceData.ReadInt32(147912)
        Dim startIndex As Integer = ResourceData.ReadInt32(147916)

        Dim lines As New List(Of String)
        Dim value As String = Nothing
        Dim line As String = Nothing

        ' Only one of the two branches runs per call, so the startIndex position carried between
        ' breakpoints never passes from one field set to the other.
        Select Case isDetailed

            Case True

                ' In this branch isDetailed is already True, so the test compares 1 with a stored
                ' value and returns the still-empty list if they differ. The False branch has no
                ' such guard.
                If If(isDetailed, 1, 0) <> ResourceData.ReadInt32(147920) Then Return lines

                ' SavedCustomBps must be an array, not Nothing, because GetUpperBound is called on
                ' it with a dimension read from ResourceData. Every saved breakpoint from the
                ' stored start index up to that bound is visited.
                For itemIndex = ResourceData.ReadInt32(147928) To ReportSettingsCache.SavedCustomBps.GetUpperBound(ResourceData.ReadInt32(147924)) Step ResourceData.ReadInt32(147996)

                    Dim item As SDProcLib.CustomBPItem = ReportSettingsCache.SavedCustomBps(itemIndex)

                    ' Percents equal to AnalysisIBPDefinition or AnalysisFBPDefinition take a single sample value instead of a lookup in
                    ' the Percents series. For one source name the AnalysisFBPDefinition value is not written here.
                    If item.Percent = AppSettings.ActiveOptions.AnalysisIBPDefinition Then
                        ' FormatRounded receives the sample's IBP Celsius value, the caller's
                        ' decimals and a flag made from a ResourceData integer, where any nonzero
                        ' value means True.
                        value = FormatRounded(CurveCalculations.CurrentSample.IbpCelsius, decimals, ResourceData.ReadInt32(147932) <> 0)
                        ' The line is labelled with the breakpoint's own percent, not with a fixed
                        ' IBP text.
                        line = FormatLine(item.Percent, value, ResourceData.ReadInt32(147936) <> 0)
                        lines.Add(line)
                    End If
                    ' The IBP and FBP tests are independent. If AnalysisIBPDefinition and
                    ' AnalysisFBPDefinition hold the same percent, one breakpoint adds two lines,
                    ' IBP first.
                    If item.Percent = AppSettings.ActiveOptions.AnalysisFBPDefinition And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
                        value = FormatRounded(CurveCalculations.CurrentSample.AltFbpCelsius, decimals, ResourceData.ReadInt32(147948) <> 0)
                        line = FormatLine(item.Percent, value, ResourceData.ReadInt32(147952) <> 0)
                        lines.Add(line)
                    End If
                    ' For that one source name, the first breakpoint above CutPercent adds the CutPercent and Remainder
                    ' lines and ends the loop, so no later breakpoint is reported.
                    If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) And item.Percent > CurveCalculations.CurrentSample.CutPercent Then
                        ' Lines already added for this same breakpoint, such as its IBP line, stay
                        ' in the list ahead of these two. Both values use the same format text
                        ' from ResourceStrings.
                        lines.Add(FormatLine(ResourceStrings.GetString(196616), CurveCalculations.CurrentSample.CutPercent.ToString(ResourceStrings.GetString(16511)), ResourceData.ReadInt32(147964) <> 0))
                        lines.Add(FormatLine(ResourceStrings.GetString(170651), CurveCalculations.CurrentSample.Remainder.ToString(ResourceStrings.GetString(16511)), ResourceData.ReadInt32(147968) <> 0))
                        Exit For
                    End If
                    ' Each equality test becomes 1 or 0 and is compared with a stored value. Which
                    ' breakpoints reach the Percents search therefore depends on those two stored
                    ' values.
                    If If(item.Percent = AppSettings.ActiveOptions.AnalysisIBPDefinition, 1, 0) = ResourceData.ReadInt32(147972) And If(item.Percent = AppSettings.ActiveOptions.AnalysisFBPDefinition, 1, 0) = ResourceData.ReadInt32(147976) Then
                        ' The search resumes at the last matched position and never goes back.
                        ' Saved breakpoints must therefore follow the order of Percents: a percent found
                        ' earlier in Percents than the previous match gets no line. Because startIndex is
                        ' the match itself, a repeated percent maps to the same point again.
                        ' Matching is exact Double equality, so a percent that differs only in its
                        ' last digits is not found.
                        For pointIndex = startIndex To CurveCalculations.CurrentSample.Percents.Count - ResourceData.ReadInt32(147980) Step ResourceData.ReadInt32(147992)
                            If CurveCalculations.CurrentSample.Percents(pointIndex) = item.Percent Then
                                ' PrimaryValues is read at the position matched in Percents, so it
                                ' must have at least as many entries as Percents.
                                value = FormatRounded(CurveCalculations.CurrentSample.PrimaryValues(pointIndex), decimals, ResourceData.ReadInt32(147984) <> 0)
                                line = FormatLine(item.Percent, value, ResourceData.ReadInt32(147988) <> 0)
                                lines.Add(line)
                                startIndex = pointIndex
                                Exit For
                            End If
                        Next
                    End If

                    item = Nothing

                Next

            ' Same steps as the True branch, reading IbpFahrenheit, AltFbpFahrenheit and SecondaryValues instead of IbpCelsius, AltFbpCelsius and PrimaryValues.
            Case False

                ' Unlike the True branch, this loop has no guard and runs whenever isDetailed is
                ' False. It uses its own ResourceData start, dimension and step.
                For itemIndex = ResourceData.ReadInt32(148004) To ReportSettingsCache.SavedCustomBps.GetUpperBound(ResourceData.ReadInt32(148000)) Step ResourceData.ReadInt32(148072)

                    Dim item As SDProcLib.CustomBPItem = ReportSettingsCache.SavedCustomBps(itemIndex)

                    If item.Percent = AppSettings.ActiveOptions.AnalysisIBPDefinition Then
                        ' The Fahrenheit IBP goes through the same FormatRounded call pattern as
                        ' the Celsius branch, with its own flag entries.
                        value = FormatRounded(CurveCalculations.CurrentSample.IbpFahrenheit, decimals, ResourceData.ReadInt32(148008) <> 0)
                        line = FormatLine(item.Percent, value, ResourceData.ReadInt32(148012) <> 0)
                        lines.Add(line)
                    End If

                    If item.Percent = AppSettings.ActiveOptions.AnalysisFBPDefinition And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
                        value = FormatRounded(CurveCalculations.CurrentSample.AltFbpFahrenheit, decimals, ResourceData.ReadInt32(148024) <> 0)
                        line = FormatLine(item.Percent, value, ResourceData.ReadInt32(148028) <> 0)
                        lines.Add(line)
                    End If
                    ' As in the True branch, the cut lines come after any IBP or FBP line already
                    ' added for this breakpoint, and the loop then ends.
                    If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) And item.Percent > CurveCalculations.CurrentSample.CutPercent Then
                        lines.Add(FormatLine(ResourceStrings.GetString(196616), CurveCalculations.CurrentSample.CutPercent.ToString(ResourceStrings.GetString(16511)), ResourceData.ReadInt32(148040) <> 0))
                        lines.Add(FormatLine(ResourceStrings.GetString(170651), CurveCalculations.CurrentSample.Remainder.ToString(ResourceStrings.GetString(16511)), ResourceData.ReadInt32(148044) <> 0))
                        Exit For
                    End If
                    If If(item.Percent = AppSettings.ActiveOptions.AnalysisIBPDefinition, 1, 0) = ResourceData.ReadInt32(148048) And If(item.Percent = AppSettings.ActiveOptions.AnalysisFBPDefinition, 1, 0) = ResourceData.ReadInt32(148052) Then
                        ' startIndex begins at its stored initial value in this branch as well,
                        ' because only one branch runs per call.
                        For pointIndex = startIndex To CurveCalculations.CurrentSample.Percents.Count - ResourceData.ReadInt32(148056) Step ResourceData.ReadInt32(148068)
                            If CurveCalculations.CurrentSample.Percents(pointIndex) = item.Percent Then
                                ' SecondaryValues is indexed by the position matched in Percents,
                                ' so it must be at least as long as Percents.
                                value = FormatRounded(CurveCalculations.CurrentSample.SecondaryValues(pointIndex), decimals, ResourceData.ReadInt32(148060) <> 0)
                                line = FormatLine(item.Percent, value, ResourceData.ReadInt32(148064) <> 0)
                                lines.Add(line)
                                startIndex = pointIndex
                                Exit For
                            End If
                        Next
                    End If

                    item = Nothing

                Next

        End Select

        ' Always returns a list, which is empty when nothing matched or the guard returned early,
        ' and never Nothing.
        Return lines

    End Function

    ''' <summary>
    ''' Works like CollectBreakpointLines except for one source name. For that source the loop stops
    ''' silently at the first breakpoint above CutPercent. The AnalysisFBPDefinition, CutPercent and Remainder lines are then added after the
    ''' loop, so they always come last.
    ''' </summary>
    Public Function CollectBreakpointLinesDetailed(isDetailed As Boolean, decimals As Integer) As List(Of String)

        ' As in CollectBreakpointLines, only startIndex's initial value matters, as the first
        ' position searched in Percents.
        Dim itemIndex As Integer = ResourceData.ReadInt32(148076)
        Dim pointIndex As Integer = ResourceData.ReadInt32(148080)
        Dim startIndex As Integer = ResourceData.ReadInt32(148084)

        Dim lines As New List(Of String)
        Dim value As String = Nothing
        Dim line As String = Nothing

        Select Case isDetailed

            Case True

                ' This guard has the same form as in CollectBreakpointLines and applies only to
                ' the True branch.
                If If(isDetailed, 1, 0) <> ResourceData.ReadInt32(148088) Then Return lines

                ' The loop shape is the same as in CollectBreakpointLines. The difference lies in
                ' the handling for the one source name, not in how breakpoints are visited.
                For itemIndex = ResourceData.ReadInt32(148096) To ReportSettingsCache.SavedCustomBps.GetUpperBound(ResourceData.ReadInt32(148092)) Step ResourceData.ReadInt32(148156)

                    Dim item As SDProcLib.CustomBPItem = ReportSettingsCache.SavedCustomBps(itemIndex)

                    If item.Percent = AppSettings.ActiveOptions.AnalysisIBPDefinition Then
                        value = FormatRounded(CurveCalculations.CurrentSample.IbpCelsius, decimals, ResourceData.ReadInt32(148100) <> 0)
                        line = FormatLine(item.Percent, value, ResourceData.ReadInt32(148104) <> 0)
                        lines.Add(line)
                    End If
                    ' An FBP breakpoint for the named source adds no line inside the loop, because
                    ' the named source gets its FBP line after the loop.
                    If item.Percent = AppSettings.ActiveOptions.AnalysisFBPDefinition And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
                        value = FormatRounded(CurveCalculations.CurrentSample.AltFbpCelsius, decimals, ResourceData.ReadInt32(148116) <> 0)
                        line = FormatLine(item.Percent, value, ResourceData.ReadInt32(148120) <> 0)
                        lines.Add(line)
                    End If
                    ' Stops without writing CutPercent and Remainder here, because they are appended after the
                    ' loop.
                    If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) And item.Percent > CurveCalculations.CurrentSample.CutPercent Then Exit For
                    ' The Percents search that follows is forward-only and uses exact Double
                    ' equality, as in CollectBreakpointLines.
                    If If(item.Percent = AppSettings.ActiveOptions.AnalysisIBPDefinition, 1, 0) = ResourceData.ReadInt32(148132) And If(item.Percent = AppSettings.ActiveOptions.AnalysisFBPDefinition, 1, 0) = ResourceData.ReadInt32(148136) Then
                        For pointIndex = startIndex To CurveCalculations.CurrentSample.Percents.Count - ResourceData.ReadInt32(148140) Step ResourceData.ReadInt32(148152)
                            If CurveCalculations.CurrentSample.Percents(pointIndex) = item.Percent Then
                                value = FormatRounded(CurveCalculations.CurrentSample.PrimaryValues(pointIndex), decimals, ResourceData.ReadInt32(148144) <> 0)
                                line = FormatLine(item.Percent, value, ResourceData.ReadInt32(148148) <> 0)
                                lines.Add(line)
                                startIndex = pointIndex
                                Exit For
                            End If
                        Next
                    End If

                    item = Nothing

                Next

                ' The AnalysisFBPDefinition value is found by searching Percents for AnalysisFBPDefinition rather than taken from a sample field.
                ' It is labelled with a fixed text instead of its percent. It is added only when
                ' AppSettings.FileCodeSettings.IncludeFBP has one stored value and the found position passes the bound
                ' check. CutPercent and Remainder are appended whether or not that line was written.
                If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then

                    ' IncludeFBP is compared with an integer read from ResourceData, so the FBP
                    ' line depends on that one setting.
                    If AppSettings.FileCodeSettings.IncludeFBP = ResourceData.ReadInt32(148168) Then

                        Dim target, found As Double

                        target = AppSettings.ActiveOptions.AnalysisFBPDefinition
                        ' IndexOfValue's result is held as a Double and turned into an index with
                        ' CInt only after it passes the bound check. A result that fails the check
                        ' never indexes PrimaryValues.
                        found = IndexOfValue(CurveCalculations.CurrentSample.Percents, target)

                        If found > ResourceData.ReadDouble(148172) Then
                            value = ""
                            value = FormatRounded(CurveCalculations.CurrentSample.PrimaryValues(CInt(found)), decimals, ResourceData.ReadInt32(148180) <> 0)
                            lines.Add(FormatLine(ResourceStrings.GetString(71452), value, ResourceData.ReadInt32(148184) <> 0))
                        End If
                    End If

                    ' Unlike CollectBreakpointLines, the cut lines here do not depend on any
                    ' breakpoint exceeding CutPercent. For example, with saved percents up to 90
                    ' and a CutPercent of 95, the loop runs to the end and these two lines are
                    ' still added last.
                    lines.Add(FormatLine(ResourceStrings.GetString(196616), CurveCalculations.CurrentSample.CutPercent.ToString(ResourceStrings.GetString(16511)), ResourceData.ReadInt32(148188) <> 0))
                    lines.Add(FormatLine(ResourceStrings.GetString(170651), CurveCalculations.CurrentSample.Remainder.ToString(ResourceStrings.GetString(16511)), ResourceData.ReadInt32(148192) <> 0))

                End If

            ' Same as the True branch, with IbpFahrenheit, AltFbpFahrenheit and SecondaryValues in place of IbpCelsius, AltFbpCelsius and PrimaryValues.
            Case False

                ' This False branch has no isDetailed guard, matching the False branch of
                ' CollectBreakpointLines.
                For itemIndex = ResourceData.ReadInt32(148200) To ReportSettingsCache.SavedCustomBps.GetUpperBound(ResourceData.ReadInt32(148196)) Step ResourceData.ReadInt32(148260)

                    Dim item As SDProcLib.CustomBPItem = ReportSettingsCache.SavedCustomBps(itemIndex)

                    If item.Percent = AppSettings.ActiveOptions.AnalysisIBPDefinition Then
                        value = FormatRounded(CurveCalculations.CurrentSample.IbpFahrenheit, decimals, ResourceData.ReadInt32(148204) <> 0)
                        line = FormatLine(item.Percent, value, ResourceData.ReadInt32(148208) <> 0)
                        lines.Add(line)
                    End If
                    If item.Percent = AppSettings.ActiveOptions.AnalysisFBPDefinition And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
                        value = FormatRounded(CurveCalculations.CurrentSample.AltFbpFahrenheit, decimals, ResourceData.ReadInt32(148220) <> 0)
                        line = FormatLine(item.Percent, value, ResourceData.ReadInt32(148224) <> 0)
                        lines.Add(line)
                    End If
                    ' Exits at the first breakpoint above CutPercent, and the cut lines are added
                    ' after the loop.
                    If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) And item.Percent > CurveCalculations.CurrentSample.CutPercent Then Exit For
                    If If(item.Percent = AppSettings.ActiveOptions.AnalysisIBPDefinition, 1, 0) = ResourceData.ReadInt32(148236) And If(item.Percent = AppSettings.ActiveOptions.AnalysisFBPDefinition, 1, 0) = ResourceData.ReadInt32(148240) Then
                        For pointIndex = startIndex To CurveCalculations.CurrentSample.Percents.Count - ResourceData.ReadInt32(148244) Step ResourceData.ReadInt32(148256)
                            If CurveCalculations.CurrentSample.Percents(pointIndex) = item.Percent Then
                                value = FormatRounded(CurveCalculations.CurrentSample.SecondaryValues(pointIndex), decimals, ResourceData.ReadInt32(148248) <> 0)
                                line = FormatLine(item.Percent, value, ResourceData.ReadInt32(148252) <> 0)
                                lines.Add(line)
                                startIndex = pointIndex
                                Exit For
                            End If
                        Next
                    End If

                    item = Nothing

                Next

                ' Reached after the loop in every case, whether it ended normally or through Exit
                ' For.
                If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then

                    If AppSettings.FileCodeSettings.IncludeFBP = ResourceData.ReadInt32(148272) Then

                        Dim target, found As Double

                        target = AppSettings.ActiveOptions.AnalysisFBPDefinition
                        ' The FBP position is found by value in Percents, independent of
                        ' startIndex, so it does not depend on the order of the saved breakpoints.
                        found = IndexOfValue(CurveCalculations.CurrentSample.Percents, target)

                        If found > ResourceData.ReadDouble(148276) Then
                            value = ""
                            ' SecondaryValues must cover the position returned for the FBP
                            ' percent.
                            value = FormatRounded(CurveCalculations.CurrentSample.SecondaryValues(CInt(found)), decimals, ResourceData.ReadInt32(148284) <> 0)
                            lines.Add(FormatLine(ResourceStrings.GetString(71452), value, ResourceData.ReadInt32(148288) <> 0))
                        End If
                    End If

                    ' Added for the named source whether or not the IncludeFBP line above was
                    ' written.
                    lines.Add(FormatLine(ResourceStrings.GetString(196616), CurveCalculations.CurrentSample.CutPercent.ToString(ResourceStrings.GetString(16511)), ResourceData.ReadInt32(148292) <> 0))
                    lines.Add(FormatLine(ResourceStrings.GetString(170651), CurveCalculations.CurrentSample.Remainder.ToString(ResourceStrings.GetString(16511)), ResourceData.ReadInt32(148296) <> 0))

                End If

        End Select

        ' Returns the list, possibly empty, and never Nothing.
        Return lines

    End Function

    ''' <summary>
    ''' Adjusts a numeric text so it has a given count of digits after the separator text from
    ''' ResourceStrings. Three checks may first append fixed texts when the separator sits at a
    ''' stored position and digits equals a stored value. The text is then right-padded with a
    ''' stored character. The padded length is Length + digits − fractionLength. For example, a
    ''' 6-character text whose fractionLength works out to 2, with digits 4, becomes 8 characters.
    ''' </summary>
    Private Function AlignDecimalPoint(ByVal text As String, ByVal digits As Integer) As String

        Dim result As String = text

        ' Nothing in gives Nothing out, so callers passing a missing time get Nothing back rather
        ' than an exception here.
        If IsNothing(result) Then Return Nothing
        ' Each check calls IndexOf again on the current result. A text appended by an earlier
        ' check can change whether a later check matches.
        If result.IndexOf(ResourceStrings.GetString(112476)) = ResourceData.ReadInt32(148300) And digits = ResourceData.ReadInt32(148304) Then
            result &= ResourceStrings.GetString(196637)
        End If
        If result.IndexOf(ResourceStrings.GetString(112476)) = ResourceData.ReadInt32(148308) And digits = ResourceData.ReadInt32(148312) Then
            result &= ResourceStrings.GetString(196642)
        End If

        If result.IndexOf(ResourceStrings.GetString(112476)) = ResourceData.ReadInt32(148316) And digits = ResourceData.ReadInt32(148320) Then
            result &= ResourceStrings.GetString(196649)
        End If

        ' Padding runs only when the separator is found past a stored position. PadRight leaves
        ' the text unchanged if the target width is not greater than the current length, so extra
        ' fraction digits are never cut.
        If result.IndexOf(ResourceStrings.GetString(112476)) > ResourceData.ReadInt32(148324) Then

            Dim fractionLength As Integer = result.Length - result.IndexOf(ResourceStrings.GetString(112476)) - ResourceData.ReadInt32(148328)
            result = result.PadRight(result.Length + digits - fractionLength, ChrW(ResourceData.ReadInt32(148332)))

        End If

        Return result

    End Function

#End Region

#Region "Window Template"

    ''' <summary>
    ''' Returns the stored value or a fixed fallback text, chosen by whether AppSettings.ExpectedIbpText()
    ''' returned Nothing.
    ''' </summary>
    Public Function GetPrimaryValue() As String
        Dim value As String = AppSettings.ExpectedIbpText()
        ' Whether the stored text or the fallback is returned depends on comparing the Nothing
        ' test, as 1 or 0, with a stored value.
        If If(IsNothing(value), 1, 0) = ResourceData.ReadInt32(148336) Then Return value
        Return ResourceStrings.GetString(26761)
    End Function

    ''' <summary>
    ''' Follows the same pattern as GetPrimaryValue, reading AppSettings.ExpectedFbpText and
    ''' returning the same fallback text.
    ''' </summary>
    Public Function GetSecondaryValue() As String
        Dim value As String = AppSettings.ExpectedFbpText()
        If If(IsNothing(value), 1, 0) = ResourceData.ReadInt32(148340) Then Return value
        Return ResourceStrings.GetString(26761)
    End Function

#End Region

    ''' <summary>
    ''' Each of the two fixed keys returns from inside its case, through ComputeResultRows or
    ''' LoadEntries. Any other key becomes a path through BuildDataPath and is read by
    ''' ReadAdjustedSeries only if that file exists. Every failure gives Nothing.
    ''' </summary>
    Private Function LoadResults(ByVal key As String) As ResultRow()

        Select Case key
            Case ResourceStrings.GetString(111662)
                Dim rows As ResultRow() = ComputeResultRows()
                If If(IsNothing(rows), 1, 0) = ResourceData.ReadInt32(148352) Then Return rows
                Return Nothing

            Case ResourceStrings.GetString(111756)
                Dim rows As ResultRow() = LoadEntries()
                If If(IsNothing(rows), 1, 0) = ResourceData.ReadInt32(148356) Then Return rows
                Return Nothing

        End Select

        ' Reached only when the key matched neither fixed case, because both cases return.
        Dim dataPath As String = BuildDataPath(key)

        ' System.IO.File.Exists returns False for a Nothing or empty path, so a path that
        ' BuildDataPath could not build also leads to Nothing.
        If File.Exists(dataPath) Then

            Dim rows As ResultRow() = ReadAdjustedSeries(dataPath)
            If If(IsNothing(rows), 1, 0) = ResourceData.ReadInt32(148360) Then Return rows
            Return Nothing
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' For the fixed key, the sample name is mapped through LookupByAltType and the resulting name
    ''' is passed straight to ReadAdjustedSeries, without a File.Exists check. Other keys go through
    ''' BuildAltPath and an existence check. Any branch that does not return rows falls through to
    ''' the final Return Nothing.
    ''' </summary>
    Private Function LoadResultsFromSource(ByVal key As String) As ResultRow()

        Select Case key

            Case ResourceStrings.GetString(111639)
                Dim sampleName As String = GetSampleNameOrNull()
                If IsNothing(sampleName) Then Return Nothing
                Dim altName As String = LookupByAltType(sampleName)
                If IsNothing(altName) Then Return Nothing
                Dim rows As ResultRow() = ReadAdjustedSeries(altName)
                If If(IsNothing(rows), 1, 0) = ResourceData.ReadInt32(148368) Then Return rows

            Case Else

                Dim altPath As String = BuildAltPath(key)
                If File.Exists(altPath) Then
                    Dim rows As ResultRow() = ReadAdjustedSeries(altPath)
                    If If(IsNothing(rows), 1, 0) = ResourceData.ReadInt32(148372) Then Return rows
                End If

        End Select
        ' This single exit covers a missing name, a missing file and rows that fail the check in
        ' either case.
        Return Nothing

    End Function

#Region "Templates"

    ''' <summary>
    ''' Builds one row per calibration record: Level from Value1, Value from the offset or height lookup,
    ''' and Position from EvaluateWithGrade. All roundings use SavedSettings.TempPrecision places.
    ''' </summary>
    Private Function ComputeResultRows() As ResultRow()

        ' Every variable starts from a ResourceData value. The five index variables keep their
        ' stored start unless a record's level equals the matching stored level. The checks after
        ' the loop compare them with stored bounds to tell whether that level was found.
        Dim level As Double = ResourceData.ReadDouble(148376)
        Dim height As Double = ResourceData.ReadDouble(148384)
        Dim offset As Double = ResourceData.ReadDouble(148392)
        Dim shown As Double = ResourceData.ReadDouble(148400)
        Dim evaluated As Double = ResourceData.ReadDouble(148408)
        Dim rounded As Double = ResourceData.ReadDouble(148416)
        Dim inputA As Double = ResourceData.ReadDouble(148424)
        Dim inputB As Double = ResourceData.ReadDouble(148432)
        Dim inputC As Double = ResourceData.ReadDouble(148440)
        Dim inputD As Double = ResourceData.ReadDouble(148448)
        Dim firstIndex As Integer = ResourceData.ReadInt32(148456)
        Dim secondIndex As Integer = ResourceData.ReadInt32(148460)
        Dim thirdIndex As Integer = ResourceData.ReadInt32(148464)
        Dim fourthIndex As Integer = ResourceData.ReadInt32(148468)
        Dim fifthIndex As Integer = ResourceData.ReadInt32(148472)

        Dim samples() As RawRecord = ReadSampleRows()

        ' No ini file, or no readable records, gives Nothing and no rows.
        If IsNothing(samples) Then Return Nothing

        ' The row count is the sample upper bound plus a stored extra. The rows array is indexed
        ' with the same indexes as samples.
        Dim rows(samples.GetUpperBound(ResourceData.ReadInt32(148476)) + ResourceData.ReadInt32(148480) - 1) As ResultRow

        For index As Integer = ResourceData.ReadInt32(148488) To samples.GetUpperBound(ResourceData.ReadInt32(148484)) Step ResourceData.ReadInt32(148600)

            ' These resets run every iteration but are immediately replaced by the record fields
            ' and the lookups below. Each row is built only from its own record.
            level = ResourceData.ReadDouble(148492)
            offset = ResourceData.ReadDouble(148500)
            height = ResourceData.ReadDouble(148508)
            evaluated = ResourceData.ReadDouble(148516)
            level = samples(index).Value1
            inputA = samples(index).Value2
            inputB = samples(index).Value3
            inputC = samples(index).Value4
            inputD = samples(index).Value5

            ' If several records share one of these levels, the index keeps the last one, because
            ' later matches overwrite earlier ones.
            If level = ResourceData.ReadDouble(148524) Then firstIndex = index
            If level = ResourceData.ReadDouble(148532) Then secondIndex = index
            If level = ResourceData.ReadDouble(148540) Then thirdIndex = index
            If level = ResourceData.ReadDouble(148548) Then fourthIndex = index
            If level = ResourceData.ReadDouble(148556) Then fifthIndex = index

            ' Both offset and height are looked up and rounded for every record, even though only
            ' one of them is shown.
            offset = Math.Round(CurveCalculations.LookupOffset(level), ReportSettingsCache.SavedSettings.TempPrecision)
            height = Math.Round(CurveCalculations.LookupHeight(level), ReportSettingsCache.SavedSettings.TempPrecision)
            ' EvaluateWithGrade receives the level and the four other record values in order. Its
            ' result is rounded below in a way chosen by the unit option.
            evaluated = CurveCalculations.EvaluateWithGrade(level, inputA, inputB, inputC, inputD)

            ' Option AnalysisUseCelcius shows the offset and rounds with Math.Round. Otherwise the height is shown
            ' and GeneralHelpers.ScaleRound is used.
            If AppSettings.ActiveOptions.AnalysisUseCelcius Then

                shown = offset
                rounded = Math.Round(evaluated, ReportSettingsCache.SavedSettings.TempPrecision)

            Else

                shown = height
                rounded = GeneralHelpers.ScaleRound(evaluated, ReportSettingsCache.SavedSettings.TempPrecision)

            End If

            rows(index).Level = level
            rows(index).Value = shown
            ' Position takes the rounded value only when all three 1-or-0 tests equal their stored
            ' values, covering two stored levels and the NaN state of rounded. Otherwise it takes
            ' a stored default.
            If If(rows(index).Level = ResourceData.ReadDouble(148564), 1, 0) = ResourceData.ReadInt32(148572) And If(rows(index).Level = ResourceData.ReadDouble(148576), 1, 0) = ResourceData.ReadInt32(148584) And If(Double.IsNaN(rounded), 1, 0) = ResourceData.ReadInt32(148588) Then
                rows(index).Position = rounded
            Else
                rows(index).Position = ResourceData.ReadDouble(148592)
            End If

        Next

        ' Replaces the second fixed level's position with the sum of the first and third
        ' positions, divided by a stored value and rounded to TempPrecision places. This runs only when all
        ' three indexes pass the bound check and both neighbouring positions pass the NaN check.
        If firstIndex > ResourceData.ReadInt32(148604) And secondIndex > ResourceData.ReadInt32(148608) And thirdIndex > ResourceData.ReadInt32(148612) Then
            If If(Double.IsNaN(rows(firstIndex).Position), 1, 0) = ResourceData.ReadInt32(148616) And If(Double.IsNaN(rows(thirdIndex).Position), 1, 0) = ResourceData.ReadInt32(148620) Then
                rows(secondIndex).Position = Math.Round((rows(firstIndex).Position + rows(thirdIndex).Position) / ResourceData.ReadDouble(148624), ReportSettingsCache.SavedSettings.TempPrecision)
            End If
        End If

        ' This runs after the first replacement, with the same checks on the third, fourth and
        ' fifth indexes. For example, third and fifth positions of 100 and 120 give 220, divided
        ' by the stored value and rounded to TempPrecision places.
        If thirdIndex > ResourceData.ReadInt32(148632) And fourthIndex > ResourceData.ReadInt32(148636) And fifthIndex > ResourceData.ReadInt32(148640) Then
            If If(Double.IsNaN(rows(thirdIndex).Position), 1, 0) = ResourceData.ReadInt32(148644) And If(Double.IsNaN(rows(fifthIndex).Position), 1, 0) = ResourceData.ReadInt32(148648) Then
                With rows(fourthIndex)
                    .Position = Math.Round((rows(thirdIndex).Position + rows(fifthIndex).Position) / ResourceData.ReadDouble(148652), ReportSettingsCache.SavedSettings.TempPrecision)
                End With
            End If
        End If

        ' Rows come back in record order, and the second and fourth fixed levels may hold the
        ' averaged values set above.
        Return rows

    End Function

    ''' <summary>
    ''' Reads calibration records from the ini file at AnalysisForm.OperatorName. Whether it stops early with Nothing
    ''' depends on File.Exists for that path.
    ''' </summary>
    Private Function ReadSampleRows() As RawRecord()

        If If(File.Exists(AppContext.AppContext.AnalysisForm.OperatorName), 1, 0) = ResourceData.ReadInt32(148660) Then Return Nothing

        ' The ini file is opened once and shared by all GetCalibrationDouble calls in the loop.
        Dim settings As New IniFile(AppContext.AppContext.AnalysisForm.OperatorName)

        ' count is increased before each record is stored, so the first kept record is written at
        ' the stored start plus the stored increment, not at the start itself.
        Dim index As Integer = ResourceData.ReadInt32(148664)
        Dim count As Integer = ResourceData.ReadInt32(148668)
        ' The initial array size comes from ResourceData, and the array then grows by ReDim
        ' Preserve as records are kept.
        Dim records As RawRecord() = New RawRecord(ResourceData.ReadInt32(148672) - 1) {}

        ' Record numbers run over a fixed stored range. Each number, as text, identifies the
        ' record for GetCalibrationDouble, so records outside that range are never read.
        For index = ResourceData.ReadInt32(148676) To ResourceData.ReadInt32(148808) Step ResourceData.ReadInt32(148804)

            Dim marker As Double = ResourceData.ReadDouble(148680)
            Dim valueQ As Double
            Dim valueF As Double = ResourceData.ReadDouble(148688)
            Dim valueV As Double = ResourceData.ReadDouble(148696)
            Dim valueT As Double = ResourceData.ReadDouble(148704)
            Dim valueG As Double = ResourceData.ReadDouble(148712)

            ' Six settings are read per record number. Each one is chosen by casting a stored
            ' integer to SettingsStore.CalibrationSetting.
            marker = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(148720), SettingsStore.CalibrationSetting), settings)
            valueQ = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(148724), SettingsStore.CalibrationSetting), settings)
            valueF = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(148728), SettingsStore.CalibrationSetting), settings)
            valueV = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(148732), SettingsStore.CalibrationSetting), settings)
            valueT = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(148736), SettingsStore.CalibrationSetting), settings)
            valueG = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(148740), SettingsStore.CalibrationSetting), settings)

            ' A record is kept only when marker equals a stored value and the combined test of all
            ' five values, as 1 or 0, equals a stored integer. VB's And evaluates every
            ' comparison. marker is used only for this test and is not stored.
            If marker = ResourceData.ReadDouble(148744) And If(valueQ = ResourceData.ReadDouble(148752) And valueF = ResourceData.ReadDouble(148760) And valueV = ResourceData.ReadDouble(148768) And valueT = ResourceData.ReadDouble(148776) And valueG = ResourceData.ReadDouble(148784), 1, 0) = ResourceData.ReadInt32(148792) Then
                count = count + ResourceData.ReadInt32(148796)
                ' ReDim Preserve keeps earlier records while resizing to fit the new count, so
                ' each kept record costs one array copy.
                ReDim Preserve records(count + ResourceData.ReadInt32(148800) - 1)
                With records(count)
                    .Value1 = valueQ
                    .Value2 = valueF
                    .Value3 = valueV
                    .Value4 = valueT
                    .Value5 = valueG
                End With
            End If
        Next

        settings = Nothing

        ' Records come back in record-number order. Only slots reached by count hold read values.
        Return records

    End Function

    ''' <summary>
    ''' Picks where result rows come from. One source value uses SavedSettings.D86Model with LoadResults,
    ''' the other uses SavedSettings.D1160Model with LoadResultsFromSource. rows stays Nothing when source
    ''' matches neither value or a lookup returns nothing.
    ''' </summary>
    Public Function ResolveResults(ByVal source As DataSource) As Object

        Dim rows As ResultRow() = Nothing

        ' The two source tests are separate Ifs on stored integers. If both stored values were
        ' equal, the second block's result would replace the first.
        If source = ResourceData.ReadInt32(148812) Then

            Select Case ReportSettingsCache.SavedSettings.D86Model

                ' Both model texts load through the same first fixed key, so they produce
                ' identical rows.
                Case ResourceStrings.GetString(111662), ResourceStrings.GetString(111689)
                    rows = LoadResults(ResourceStrings.GetString(111662))

                Case ResourceStrings.GetString(111756)
                    rows = LoadResults(ResourceStrings.GetString(111756))

                ' The sample name is mapped through LookupByFileType. LoadResults then treats that
                ' file name like any other key, building a path from it and checking that the file
                ' exists.
                Case ResourceStrings.GetString(111639)

                    Dim sampleName As String = GetSampleNameOrNull()
                    If If(IsNothing(sampleName), 1, 0) = ResourceData.ReadInt32(148832) Then
                        Dim fileName As String = LookupByFileType(sampleName)
                        If If(IsNothing(fileName), 1, 0) = ResourceData.ReadInt32(148836) Then
                            rows = LoadResults(fileName)
                        End If
                    End If

                Case Else

                    ' BuildDataPath here only tests whether a path can be built. LoadResults
                    ' builds the same path again from the model text itself.
                    Dim dataPath As String = BuildDataPath(ReportSettingsCache.SavedSettings.D86Model)

                    If If(IsNothing(dataPath), 1, 0) = ResourceData.ReadInt32(148840) Then
                        rows = LoadResults(ReportSettingsCache.SavedSettings.D86Model)
                    End If

            End Select

        End If

        If source = ResourceData.ReadInt32(148844) Then

            Select Case ReportSettingsCache.SavedSettings.D1160Model

                ' The name from LookupByAltType is passed to LoadResultsFromSource as a key.
                ' Unless it equals the fixed key, it goes through BuildAltPath and a File.Exists
                ' check there.
                Case ResourceStrings.GetString(111639)
                    Dim sampleName As String = GetSampleNameOrNull()
                    If If(IsNothing(sampleName), 1, 0) = ResourceData.ReadInt32(148852) Then
                        Dim altName As String = LookupByAltType(sampleName)
                        If If(IsNothing(altName), 1, 0) = ResourceData.ReadInt32(148856) Then
                            rows = LoadResultsFromSource(altName)
                        End If
                    End If

                Case Else
                    ' As above, this path is only tested here. LoadResultsFromSource builds it
                    ' again from the model text.
                    Dim altPath As String = BuildAltPath(ReportSettingsCache.SavedSettings.D1160Model)

                    If If(IsNothing(altPath), 1, 0) = ResourceData.ReadInt32(148860) Then
                        rows = LoadResultsFromSource(ReportSettingsCache.SavedSettings.D1160Model)

                    End If
            End Select

        End If

        ' Returns a ResultRow array typed as Object, or Nothing, so callers must cast the result
        ' and check for Nothing before use.
        Return rows

    End Function

    ''' <summary>
    ''' Writes a header row with the unit label, then one row per result whose level passes the NaN
    ''' test. NaN value or position cells are shown with a placeholder text from ResourceStrings.
    ''' </summary>
    Private Function BuildSummaryText(ByVal rows() As ResultRow) As String

        Dim text As String = Nothing
        Dim unit As String = AppSettings.GetUnitLabel()

        ' Column widths come from ResourceData and the unit label appears in two column titles.
        ' The header ends with the same line separator as the data rows.
        text = ResourceStrings.GetString(196794).PadRight(ResourceData.ReadInt32(148872)) & ResourceStrings.GetString(66766) & unit.PadRight(ResourceData.ReadInt32(148884)) & ResourceStrings.GetString(55345) & unit & ResourceStrings.GetString(62650)

        Dim level As Double = ResourceData.ReadDouble(148900)
        Dim value As Double = ResourceData.ReadDouble(148908)
        Dim position As Double = ResourceData.ReadDouble(148916)

        ' rows must not be Nothing, because GetUpperBound is called directly. ResolveResults can
        ' return Nothing, so callers check first.
        For index As Integer = ResourceData.ReadInt32(148928) To rows.GetUpperBound(ResourceData.ReadInt32(148924)) Step ResourceData.ReadInt32(148972)

            level = ResourceData.ReadDouble(148932)
            value = ResourceData.ReadDouble(148940)
            position = ResourceData.ReadDouble(148948)

            level = rows(index).Level
            value = rows(index).Value
            position = rows(index).Position

            ' The row is written or skipped by comparing the level's NaN state, as 1 or 0, with a
            ' stored value.
            If If(Double.IsNaN(level), 1, 0) = ResourceData.ReadInt32(148956) Then
                ' A NaN value puts the placeholder in both columns, whatever position holds. The
                ' level uses the default ToString form for the current culture.
                If Double.IsNaN(value) Then
                    text &= FormatTwoColumnRow(level.ToString(), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                End If
                ' This row covers a present value with a NaN position, though the value test is
                ' compared with a stored value.
                If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(148960) And Double.IsNaN(position) Then
                    text &= FormatTwoColumnRow(level.ToString(), value.ToString(), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                End If
                ' Writes both numbers with default ToString when their NaN tests match the stored
                ' values.
                If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(148964) And If(Double.IsNaN(position), 1, 0) = ResourceData.ReadInt32(148968) Then
                    text &= FormatTwoColumnRow(level.ToString(), value.ToString(), position.ToString()) & ResourceStrings.GetString(62650)
                End If
            End If

        Next

        ' Returns the header alone when no row passes the level test.
        Return text

    End Function

#End Region

End Module
