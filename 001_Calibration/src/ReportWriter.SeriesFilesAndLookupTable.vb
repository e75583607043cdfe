' Finds a matching line in the file at AnalysisForm.ReportFooter, builds paths to regression
' files, reads per-index regression settings into samples, converts them into result rows, and
' turns those rows into a position-to-level lookup that is printed in one of two text layouts.
' FindBestLine scans the file, filters each line by its suffix kind and by the tokens on the line
' after it, and relies on ChooseKey and ContainsName to test those tokens against a name.
' ReadAdjustedSeries calls ReadSeries, then maps each sample through CurveCalculations lookups and
' GeneralHelpers rounding, chosen by the unit and enabled flags. BuildLookup interpolates each
' number from NumberFileIO against those rows through InterpolateValue, and FormatTable or
' FormatGrid turns the resulting dictionary into text.
Option Explicit On
Option Infer Off
Imports System.IO

Partial Friend Module ReportWriter
    Private _pageCount%

    ''' <summary>
    ''' Returns the trimmed text of the line whose next line gives the longest token fragment
    ''' contained in name$, or an empty string when the file is missing, cannot be read, or no line
    ''' qualifies. A line that ends in one of the two suffixes is kept only when kind$ names that
    ''' suffix's kind. filter$ picks lines whose stripped text ends with one of two fixed markers,
    ''' and when filter$ is empty those marked lines are skipped instead.
    ''' </summary>
    Private Function FindBestLine$(ByVal name$, ByVal filter$, ByVal kind$)
        If File.Exists(AppContext.AppContext.AnalysisForm.ReportFooter) = False Then Return String.Empty

        Dim lines() As String
        ' A read error returns the same empty result as a missing file, so callers cannot tell the
        ' two apart.
        Try
            lines = File.ReadAllLines(AppContext.AppContext.AnalysisForm.ReportFooter)
        Catch ex As Exception
            Return String.Empty
        End Try

        Dim line$ = String.Empty
        Dim tokens$() = Nothing
        Dim i%
        Dim candidates As New System.Collections.Generic.List(Of Candidate)
        ' Each line i% is judged together with line i%+1, which holds its tokens.
        For i% = 0 To lines.GetUpperBound(0)
            line$ = String.Empty
            ' Lines framed by a fixed start and end marker are skipped, as are lines under 15
            ' characters.
            If lines(i%).StartsWith(ResourceStrings.GetString(59930)) = True And lines(i%).EndsWith(ResourceStrings.GetString(59933)) = True Then
                Continue For
            End If
            If lines(i%).Length < 15 Then Continue For

            line$ = lines(i%)
            ' TrimStart and TrimEnd strip every repeat of the configured character at each end,
            ' not just one.
            line$ = line$.TrimStart(ChrW(ResourceData.ReadInt32(150364)))
            line$ = line$.TrimEnd(ChrW(ResourceData.ReadInt32(150376)))

            ' VB compares left to right, so this reads (kind$ = X) = False. The pairing of suffix
            ' and kind matches GetSuffixKind. Lines with neither suffix pass both checks.
            If line$.ToUpper.EndsWith(ResourceStrings.GetString(61519)) And (kind$ = ResourceStrings.GetString(55345) = False) Then Continue For
            If line$.ToUpper.EndsWith(ResourceStrings.GetString(62293)) And (kind$ = ResourceStrings.GetString(55277) = False) Then Continue For

            ' StripSuffix gives the text before the suffix, so the filter checks below look only
            ' at that part of the line.
            Dim stripped$ = StripSuffix(line$)

            ' With a filter equal to one of the two markers, only lines whose stripped text ends
            ' with that same marker survive. A filter equal to neither marker leaves lines
            ' unfiltered here.
            If String.IsNullOrEmpty(filter$) = False Then
                If filter$ = ResourceStrings.GetString(196848) And stripped$.ToUpper.EndsWith(ResourceStrings.GetString(196848)) = False Then Continue For
                If filter$ = ResourceStrings.GetString(196863) And stripped$.ToUpper.EndsWith(ResourceStrings.GetString(196863)) = False Then Continue For
            End If

            ' With no filter, lines whose stripped text ends with either marker are excluded, so
            ' marked lines appear only when they are asked for.
            If String.IsNullOrEmpty(filter$) = True And stripped$.ToUpper.EndsWith(ResourceStrings.GetString(196848)) = True Then Continue For
            If String.IsNullOrEmpty(filter$) = True And stripped$.ToUpper.EndsWith(ResourceStrings.GetString(196863)) = True Then Continue For


            ' A candidate needs a following line, so reaching the last line ends the scan.
            If (i% + 1) > lines.GetUpperBound(0) Then Exit For

            ' The following line must start with a fixed prefix and must hold more than that
            ' prefix alone.
            If lines(i% + 1).ToUpper.StartsWith(ResourceStrings.GetString(197048)) = False Then Continue For

            If lines(i% + 1).ToUpper = ResourceStrings.GetString(197048) Then Continue For

            ' Drops a fixed 28-character lead before splitting; a following line shorter than 28
            ' characters carries no tokens either.
            If lines(i% + 1).Length < 28 Then Continue For
            Dim rest$ = lines(i% + 1).Remove(0, 28)


            ' Splits what is left after the lead on one configured separator character.
            tokens$ = rest$.Split(ChrW(ResourceData.ReadInt32(150472)))
            If IsNothing(tokens$) = True Then Continue For
            If tokens$.Length = 0 Then Continue For

            ' A token equal to name$, ignoring case, rejects the line even if another token would
            ' match. ContainsName also returns True for an empty name$, so an empty name excludes
            ' every line.
            Dim excluded As Boolean = ContainsName(tokens$, name$, True)
            If excluded = True Then Continue For

            ' Only lines with at least one token fragment found inside name$ become candidates.
            ' Each candidate keeps its trimmed line and that fragment.
            Dim matchKey$ = ChooseKey(tokens$, name$)
            If String.IsNullOrEmpty(matchKey$) Then Continue For

            Dim entry As New Candidate
            entry.Line = line$
            entry.Key = matchKey$

            candidates.Add(entry)

        Next

        If candidates.Count = 0 Then Return String.Empty

        ' Keeps the candidate with the longest key. Among keys of equal length, the one found
        ' earliest in name$ wins, and on a full tie the earlier line stays. Example: for the name
        ' ABCDE, keys BCD and ABC both have length 3; IndexOf gives 1 and 0, so ABC replaces BCD.
        ' Every stored key is non-empty, so the first candidate always takes the longer-than
        ' branch, and best is set before any comparison uses it.
        Dim best As Candidate = Nothing
        Dim bestLength% = 0

        For Each item As Candidate In candidates
            If item.Key.Length = bestLength% Then
                Dim bestIndex As Integer = name$.ToUpper.IndexOf(best.Key.ToUpper)
                Dim index As Integer = name$.ToUpper.IndexOf(item.Key.ToUpper)

                If index < bestIndex Then best = item
            End If

            If item.Key.Length > bestLength% Then
                best = item
                bestLength% = item.Key.Length
            End If
        Next

        If IsNothing(best) = True Then Return String.Empty

        Return best.Line
    End Function

    ''' <summary>
    ''' Returns the longest fragment that occurs in name$ (ignoring case), cut from tokens framed by
    ''' a fixed opening and closing marker. Ties in length go to the fragment found earliest in
    ''' name$. With no match, or with empty tokens or an empty name, it returns an empty string.
    ''' </summary>
    Private Function ChooseKey$(ByVal tokens$(), ByVal name$)
        If IsNothing(tokens$) Then Return String.Empty
        If tokens$.Length = 0 Then Return String.Empty
        If String.IsNullOrEmpty(name$) Then Return String.Empty
        Dim best$ = String.Empty
        Dim i%

        For i% = 0 To tokens$.GetUpperBound(0)
            Dim token$ = tokens$(i%)
            If token$.StartsWith(ResourceStrings.GetString(108718)) = False Then Continue For
            If token$.EndsWith(ResourceStrings.GetString(108721)) = False Then Continue For

            ' Tokens of 18 characters or fewer are skipped. Longer tokens lose their first 8
            ' characters and their last 1. Example: a 20-character token gives Substring(8, 11),
            ' the characters at positions 8 through 18.
            If (token$.Length > 18) = False Then Continue For

            Dim part$ = token$.Substring(8, token$.Length - 9)
            If name$.ToUpper.Contains(part$.ToUpper) = False Then Continue For

            ' A fragment here is at least 10 characters long, so the first match always wins
            ' through the longer-than test. Later fragments of equal length are compared by where
            ' they first occur in name$.
            If part$.Length = best$.Length Then
                Dim bestIndex As Integer = name$.ToUpper.IndexOf(best$.ToUpper)
                Dim index As Integer = name$.ToUpper.IndexOf(part$.ToUpper)

                If index < bestIndex Then best$ = part$
            End If
            If part$.Length > best$.Length Then best$ = part$
        Next

        Return best$
    End Function

    Private Function StubMatch(ByVal tokens$(), ByVal name$) As Boolean

    End Function

    ''' <summary>
    ''' In exact mode, reports whether any token equals name$ ignoring case. Otherwise, reports
    ''' whether any framed token's inner fragment, cut as in ChooseKey, appears inside name$.
    ''' Missing tokens or an empty name count as a match in both modes, and FindBestLine then skips
    ''' the line.
    ''' </summary>
    Private Function ContainsName(ByVal tokens$(), ByVal name$, ByVal exact As Boolean) As Boolean
        If IsNothing(tokens$) = True Then Return True
        If tokens$.Length = 0 Then Return True
        If String.IsNullOrEmpty(name$) = True Then Return True
        Dim i%
        Select Case exact
            Case True
                For i% = 0 To tokens$.GetUpperBound(0)
                    Dim token$ = tokens$(i%)
                    If token$.ToUpper = name$.ToUpper Then Return True
                Next
            Case Else

                For i% = 0 To tokens$.GetUpperBound(0)
                    Dim token$ = tokens$(i%)

                    If token$.StartsWith(ResourceStrings.GetString(108718)) = True And token$.EndsWith(ResourceStrings.GetString(108721)) = True Then
                        If token$.Length > 18 Then
                            Dim part$ = token$.Substring(8, token$.Length - 9)
                            If name$.ToUpper.Contains(part$.ToUpper) = True Then Return True
                        End If
                    End If

                Next
        End Select

        Return False
    End Function

    ''' <summary>
    ''' Returns the line without its suffix by cutting a fixed count of characters: 14 for the first
    ''' suffix and 21 for the second. A line that ends in both suffixes, in neither, or is too short
    ''' gives an empty string. Example: a 30-character line ending in the first suffix returns its
    ''' first 16 characters.
    ''' </summary>
    Private Function StripSuffix$(ByVal line$)
        If String.IsNullOrEmpty(line$) Then Return String.Empty

        ' This check runs first so that a line ending in both suffixes is treated as neither kind.
        ' Both can end one line only when one suffix ends with the other.
        If line$.ToUpper.EndsWith(ResourceStrings.GetString(61519)) = True And line$.ToUpper.EndsWith(ResourceStrings.GetString(62293)) = True Then Return String.Empty


        If line$.Length > 13 And line$.ToUpper.EndsWith(ResourceStrings.GetString(61519)) Then
            Return line$.Substring(0, line$.Length - 14)
        End If

        If line$.Length > 20 And line$.ToUpper.EndsWith(ResourceStrings.GetString(62293)) Then
            Return line$.Substring(0, line$.Length - 21)
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Maps a line's suffix to the same kind values that FindBestLine compares kind$ against. A
    ''' line with neither suffix, or with both, gives an empty string.
    ''' </summary>
    Private Function GetSuffixKind$(ByVal line$)
        If String.IsNullOrEmpty(line$) Then Return String.Empty

        If line$.ToUpper.EndsWith(ResourceStrings.GetString(61519)) = True And line$.ToUpper.EndsWith(ResourceStrings.GetString(62293)) = True Then Return String.Empty

        If line$.ToUpper.EndsWith(ResourceStrings.GetString(61519)) = True Then Return ResourceStrings.GetString(55345)
        If line$.ToUpper.EndsWith(ResourceStrings.GetString(62293)) = True Then Return ResourceStrings.GetString(55277)

        Return String.Empty
    End Function

    ''' <summary>
    ''' Joins ProcedureModifiedDate, a fixed separator, name$ and a fixed ending. Returns the path
    ''' only if that file exists, and Nothing otherwise, including for an empty name.
    ''' </summary>
    Private Function BuildDataPath$(ByVal name$)
        Dim path$ = Nothing

        If IsNothing(name$) Then Return Nothing
        If name$.Length = 0 Then Return Nothing
        ' ProcedureModifiedDate is the leading part of the path, so it must be set before any path
        ' is built.
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureModifiedDate) Then Return Nothing

        path$ = AppContext.AppContext.AnalysisForm.ProcedureModifiedDate & ResourceStrings.GetString(64726) & name$ & ResourceStrings.GetString(64663)
        If File.Exists(path$) = False Then Return Nothing

        Return path$
    End Function

    ''' <summary>
    ''' Follows the same rules as BuildDataPath, with a different fixed ending.
    ''' </summary>
    Private Function BuildAltPath$(ByVal name$)
        Dim path$ = Nothing

        If IsNothing(name$) Then Return Nothing
        If name$.Length = 0 Then Return Nothing
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureModifiedDate) Then Return Nothing

        path$ = AppContext.AppContext.AnalysisForm.ProcedureModifiedDate & ResourceStrings.GetString(64726) & name$ & ResourceStrings.GetString(64682)
        If File.Exists(path$) = False Then Return Nothing

        Return path$
    End Function

    ''' <summary>
    ''' Reads numbered regression entries 0 through 100 from the file through IniFile and
    ''' SettingsStore. It stores time, lower and upper for each entry whose five values are not all
    ''' equal to fixed defaults. Returns Nothing when the path is missing, the file cannot be read,
    ''' or no entry is kept.
    ''' </summary>
    Private Function ReadSeries(ByVal path$, ByVal marked As Boolean) As Sample2()
        If IsNothing(path$) Then Return Nothing
        If path$.Length = 0 Then Return Nothing
        If File.Exists(path$) = False Then Return Nothing
        Dim lines() As String
        ' Reading the whole file first makes an unreadable file return Nothing before IniFile is
        ' opened on it.
        Try
            lines = File.ReadAllLines(path$)
        Catch ex As Exception
            Return Nothing
        End Try

        Dim ini As New IniFile(path$)

        Dim index% = 0
        Dim count% = 0
        Dim samples() As Sample2 = Nothing

        For index = 0 To 100
            ' These starting values are replaced by the SettingsStore reads below; the keep test
            ' compares against its own set of fixed values.
            Dim time# = ResourceData.ReadDouble(150696)
            Dim lower# = ResourceData.ReadDouble(150704)
            Dim upper# = ResourceData.ReadDouble(150712)
            Dim coefficientA# = ResourceData.ReadDouble(150720)
            Dim coefficientB# = ResourceData.ReadDouble(150728)

            ' The index text is passed as the entry key for every setting read in this pass.
            time = SettingsStore.GetRegressionDouble(index.ToString, SettingsStore.RegressionSetting.PercentOff, ini)
            lower = SettingsStore.GetRegressionDouble(index.ToString, SettingsStore.RegressionSetting.Simdis_F, ini)
            upper = SettingsStore.GetRegressionDouble(index.ToString, SettingsStore.RegressionSetting.D86_F, ini)

            ' marked chooses the MarkedPredicted/MarkedResidual coefficient pair; otherwise Predicted/Residual is used.
            Select Case marked
                Case True
                    coefficientA = SettingsStore.GetRegressionDouble(index.ToString, SettingsStore.RegressionSetting.MarkedPredicted, ini)
                    coefficientB = SettingsStore.GetRegressionDouble(index.ToString, SettingsStore.RegressionSetting.MarkedResidual, ini)
                Case Else
                    coefficientA = SettingsStore.GetRegressionDouble(index.ToString, SettingsStore.RegressionSetting.Predicted, ini)
                    coefficientB = SettingsStore.GetRegressionDouble(index.ToString, SettingsStore.RegressionSetting.Residual, ini)
            End Select

            ' An entry is dropped only when all five values equal their fixed values. The two
            ' coefficients take part in this test but are not stored in the sample.
            If (time = ResourceData.ReadDouble(150768) And lower = ResourceData.ReadDouble(150776) And upper = ResourceData.ReadDouble(150784) And coefficientA = ResourceData.ReadDouble(150792) And coefficientB = ResourceData.ReadDouble(150800)) = False Then
                count% += 1
                ' The array grows by one per kept entry. count% rises before the write, so kept
                ' entries fill indices 1 through count% and index 0 keeps default fields.
                ReDim Preserve samples(count% + 0)
                samples(count%).Time = time
                samples(count%).Upper = upper
                samples(count%).Lower = lower
            End If
        Next

        ini = Nothing

        If count% = 0 Then Return Nothing
        Return samples
    End Function

    ''' <summary>
    ''' Turns each sample from ReadSeries into a ResultRow with Level, Value and Position. Returns
    ''' Nothing when the file is missing or cannot be read, or when ReadSeries keeps nothing.
    ''' EntryFileEditor supplies the marked flag, which picks the coefficient pair, and the enabled
    ''' flag, which picks ScaleCurrent over ScaleNormalized.
    ''' </summary>
    Private Function ReadAdjustedSeries(ByVal path$) As ResultRow()
        Dim index%
        If IsNothing(path$) Then Return Nothing
        If path$.Length = 0 Then Return Nothing
        If File.Exists(path$) = False Then Return Nothing
        Dim lines() As String
        Try
            lines = File.ReadAllLines(path$)
        Catch ex As Exception
            Return Nothing
        End Try

        ' enabled is forced to False for unmarked files, so those always go through
        ' ScaleNormalized.
        Dim marked As Boolean = EntryFileEditor.IsMarkedLine(path$)
        Dim enabled As Boolean
        If marked = False Then
            enabled = False
        Else
            enabled = EntryFileEditor.IsEnabledFlag(path$)
        End If
        Dim samples() As Sample2 = ReadSeries(path$, marked)
        If IsNothing(samples) Then Return Nothing

        ' results has the same bounds as samples, so row i% always describes sample i%.
        Dim results(samples.GetUpperBound(0) + 0) As ResultRow
        Dim time# = 0
        Dim height# = 0
        Dim offset# = 0
        Dim chosen# = 0
        Dim scaled# = 0
        Dim result# = 0
        Dim upper# = 0
        Dim lower# = 0

        ' VB reads this as (SourceName = X) = True. The two loops below differ only in the
        ' Limits.Span cap, which applies when the source matches this fixed name; changing one
        ' loop's steps means checking the other.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) = True Then
            For index% = 0 To samples.GetUpperBound(0)
                ' The per-sample inputs are cleared on each pass. chosen and result are not
                ' cleared, and the flag note below explains why that is enough.
                time = 0
                upper = 0
                lower = 0
                offset = 0
                height = 0
                scaled = 0

                time = samples(index%).Time
                upper = samples(index%).Upper
                lower = samples(index%).Lower

                ' Samples above Limits.Span get fixed Value and Position and skip the curve lookups;
                ' this cap applies only in this source branch.
                If time > CurveCalculations.Limits.Span Then
                    results(index%).Level = time
                    results(index%).Value = ResourceData.ReadDouble(150984)
                    results(index%).Position = ResourceData.ReadDouble(150992)
                End If

                If time <= CurveCalculations.Limits.Span = True Then
                    ' Both curve values are looked up and rounded to TempPrecision, but the flags
                    ' below put only one of them into Value.
                    offset = Math.Round(CurveCalculations.LookupOffset(time), ReportSettingsCache.ActiveFilter.TempPrecision)
                    height = Math.Round(CurveCalculations.LookupHeight(time), ReportSettingsCache.ActiveFilter.TempPrecision)
                    If enabled = True Then
                        scaled = CurveCalculations.ScaleCurrent(time, upper, lower)
                    Else
                        scaled = CurveCalculations.ScaleNormalized(time, upper, lower)
                    End If
                    ' The four flag combinations cover every case, so chosen and result are set on
                    ' every pass and nothing carries over from the previous sample. offset is used
                    ' when AnalysisUseCelcius is set, height otherwise. The scaled value is only rounded when AnalysisUseCelcius and
                    ' enabled differ, goes through ScaleRound when both are False and through
                    ' UnscaleRound when both are True.
                    If AppSettings.ActiveOptions.AnalysisUseCelcius And enabled = False Then
                        chosen = offset
                        result = Math.Round(scaled, ReportSettingsCache.ActiveFilter.TempPrecision)
                    End If
                    If AppSettings.ActiveOptions.AnalysisUseCelcius = False And enabled Then
                        chosen = height
                        result = Math.Round(scaled, ReportSettingsCache.ActiveFilter.TempPrecision)
                    End If

                    If AppSettings.ActiveOptions.AnalysisUseCelcius = False And enabled = False Then
                        chosen = height
                        result = GeneralHelpers.ScaleRound(scaled, ReportSettingsCache.ActiveFilter.TempPrecision)
                    End If

                    If AppSettings.ActiveOptions.AnalysisUseCelcius And enabled Then
                        chosen = offset
                        result = GeneralHelpers.UnscaleRound(scaled, ReportSettingsCache.ActiveFilter.TempPrecision)
                    End If
                    results(index%).Level = time
                    results(index%).Value = chosen
                    results(index%).Position = result
                End If

            Next
        End If

        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) = False Then
            For index% = 0 To samples.GetUpperBound(0)
                time = 0
                upper = 0
                lower = 0
                offset = 0
                height = 0
                scaled = 0

                time = samples(index%).Time
                upper = samples(index%).Upper
                lower = samples(index%).Lower

                ' Same steps as the capped branch, applied to every sample whatever its time.
                offset = Math.Round(CurveCalculations.LookupOffset(time), ReportSettingsCache.ActiveFilter.TempPrecision)
                height = Math.Round(CurveCalculations.LookupHeight(time), ReportSettingsCache.ActiveFilter.TempPrecision)
                If enabled = True Then
                    scaled = CurveCalculations.ScaleCurrent(time, upper, lower)
                Else
                    scaled = CurveCalculations.ScaleNormalized(time, upper, lower)
                End If

                If AppSettings.ActiveOptions.AnalysisUseCelcius And enabled = False Then
                    chosen = offset
                    result = Math.Round(scaled, ReportSettingsCache.ActiveFilter.TempPrecision)
                End If
                If AppSettings.ActiveOptions.AnalysisUseCelcius = False And enabled Then
                    chosen = height
                    result = Math.Round(scaled, ReportSettingsCache.ActiveFilter.TempPrecision)
                End If

                If AppSettings.ActiveOptions.AnalysisUseCelcius = False And enabled = False Then
                    chosen = height
                    result = GeneralHelpers.ScaleRound(scaled, ReportSettingsCache.ActiveFilter.TempPrecision)
                End If

                If AppSettings.ActiveOptions.AnalysisUseCelcius And enabled Then
                    chosen = offset
                    result = GeneralHelpers.UnscaleRound(scaled, ReportSettingsCache.ActiveFilter.TempPrecision)
                End If

                results(index%).Level = time
                results(index%).Value = chosen
                results(index%).Position = result
            Next
        End If

        Return results
    End Function

    ''' <summary>
    ''' Maps each number from NumberFileIO.ReadNumbers to the level interpolated from rows. NaN
    ''' inputs are skipped and NaN results are stored as 0. Keys are rounded to TempPrecision and
    ''' values to ReportPrecision. Missing or empty rows return Nothing.
    ''' </summary>
    Public Function BuildLookup(ByVal rows() As ResultRow, ByVal scaled As Boolean) As Dictionary(Of Double, Double)
        If IsNothing(rows) Then Return Nothing
        If (rows.Length > 0) = False Then Return Nothing
        Dim lookup As New System.Collections.Generic.Dictionary(Of Double, Double)

        Dim readError As Boolean = True
        Dim numbers As System.Collections.Generic.List(Of Double) = NumberFileIO.ReadNumbers(readError, scaled)
        ' A read error, a null list or an empty list all yield Nothing rather than an empty
        ' dictionary. ReadNumbers sets its flag True when a number was read.
        If readError = False Then Return Nothing
        If IsNothing(numbers) = True Then Return Nothing
        If (numbers.Count > 0) = False Then Return Nothing

        For Each number As Double In numbers
            Dim result# = 0

            If Double.IsNaN(number) = False Then
                ' Interpolation uses the unrounded number; only the dictionary key is rounded.
                result# = InterpolateValue(number, rows)

                number = Math.Round(number, ReportSettingsCache.ActiveFilter.TempPrecision)
                If Double.IsNaN(result#) = False Then
                    result# = Math.Round(result#, ReportSettingsCache.ActiveFilter.ReportPrecision)
                    ' Keys are rounded to TempPrecision digits, so two input numbers that round to the same
                    ' key share one entry, which keeps the later number's value.
                    lookup(number) = result#

                Else
                    lookup(number) = 0
                End If
            End If
        Next

        Return lookup
    End Function

    ''' <summary>
    ''' Interpolates Level linearly against Position. The last row at or below position# gives the
    ''' lower point, ignoring rows with Level &lt;= 0, and the first row at or above it gives the
    ''' upper point. The early exit in the first loop assumes rows are in rising Position order.
    ''' Example: lower (10, 100), upper (20, 200) and position 15 give 100 + 5 * (100 / 10) = 150.
    ''' </summary>
    Private Function InterpolateValue#(ByVal position#, ByVal rows() As ResultRow)
        Dim result# = 0

        ' A position of exactly 0 returns 0 without looking at the rows.
        If position# = 0 Then Return result#
        If IsNothing(rows) Then Return result#

        If (rows.Count > 0) = False Then Return result#

        Dim lowerPosition# = 0
        Dim lowerLevel# = 0
        For Each row As ResultRow In rows
            If row.Level <= 0 Then
                Continue For
            End If

            ' The first row above position# ends the search. If no row qualifies, the lower point
            ' stays (0, 0).
            If row.Position <= position# Then
                lowerPosition# = row.Position
                lowerLevel# = row.Level
            Else
                Exit For
            End If
        Next

        If Double.IsNaN(lowerPosition#) Then Return ResourceData.ReadDouble(151220)

        Dim upperPosition# = 0
        Dim upperLevel# = 0

        ' Unlike the lower search, this one does not skip rows with Level <= 0. If no row reaches
        ' position#, the upper point stays (0, 0), and the check below then returns 0 whenever the
        ' lower position is positive.
        For Each row As ResultRow In rows
            If row.Position >= position# = True Then
                upperPosition# = row.Position
                upperLevel# = row.Level
                Exit For
            End If
        Next

        If Double.IsNaN(lowerPosition#) Or Double.IsNaN(lowerLevel#) Or Double.IsNaN(upperPosition#) Or Double.IsNaN(upperLevel#) Then Return result#

        If upperPosition# < lowerPosition# Then Return result#
        ' When both searches land on the same Position, as on an exact hit, the lower row's Level
        ' is returned without dividing.
        If lowerPosition# = upperPosition# Then Return lowerLevel#

        Dim offset# = position# - lowerPosition#
        Dim levelSpan# = upperLevel# - lowerLevel#
        Dim positionSpan# = upperPosition# - lowerPosition#

        If positionSpan# = 0 Then Return result#

        result# = lowerLevel# + offset# * (levelSpan# / positionSpan#)

        Return result#
    End Function

    ''' <summary>
    ''' Turns the lookup into text: a fixed opening string, a header whose labels depend on scaled,
    ''' then one entry per key in the dictionary's enumeration order. Each key is padded to
    ''' TempPrecision decimals in a 10-wide column, followed by the value padded to ReportPrecision
    ''' and a fixed terminator. Keys that are NaN are skipped, and a NaN value prints the key alone.
    ''' </summary>
    Private Function FormatTable$(ByVal table As System.Collections.Generic.Dictionary(Of Double, Double), ByVal scaled As Boolean)
        If IsNothing(table) Then Return String.Empty
        If (table.Count > 0) = False Then Return String.Empty

        Dim text$ = Nothing
        Dim header$ = Nothing
        If scaled = True Then
            header$ = ResourceStrings.GetString(197065) & Chr(2) & ResourceStrings.GetString(4390)
        Else
            header$ = ResourceStrings.GetString(197065) & Chr(7) & ResourceStrings.GetString(4387)
        End If
        text$ = ResourceStrings.GetString(197080)
        text$ &= header$.PadRight(3) & ResourceStrings.GetString(197129)

        For Each pair As KeyValuePair(Of Double, Double) In table
            Dim position# = ResourceData.ReadDouble(151284)
            Dim level# = ResourceData.ReadDouble(151292)

            position# = pair.Key
            level# = pair.Value

            If Double.IsNaN(position#) Then
                Continue For
            End If
            If Double.IsNaN(level#) Then
                text$ &= PadDecimalString(position#.ToString, ReportSettingsCache.ActiveFilter.TempPrecision) & ResourceStrings.GetString(62650)
                Continue For
            End If
            text$ &= PadDecimalString(position#.ToString, ReportSettingsCache.ActiveFilter.TempPrecision).PadRight(10) & PadLabel(level#.ToString, ReportSettingsCache.ActiveFilter.ReportPrecision) & ResourceStrings.GetString(62650)
        Next

        Return text$
    End Function

    ''' <summary>
    ''' Works like FormatTable but prints each key twice, as given and converted. With scaled set,
    ''' ScaleRound makes the second column; otherwise UnscaleRound does, and the header order swaps
    ''' to match. Either way the raw key comes first, and each key column is 12 characters wide.
    ''' Returns an empty string for a missing or empty table.
    ''' </summary>
    Private Function FormatGrid$(ByVal table As System.Collections.Generic.Dictionary(Of Double, Double), ByVal scaled As Boolean)
        If IsNothing(table) Then Return String.Empty
        If (table.Count > 0) = False Then Return String.Empty

        Dim text$ = Nothing
        Dim firstHeader$ = ResourceStrings.GetString(197065) & Chr(2) & ResourceStrings.GetString(4390)
        Dim secondHeader$ = ResourceStrings.GetString(197065) & Chr(7) & ResourceStrings.GetString(4387)
        Dim header$ = String.Empty
        If scaled = True Then
            header$ = firstHeader$.PadRight(7) & secondHeader$.PadRight(8)
        Else
            header$ = secondHeader$.PadRight(8) & firstHeader$.PadRight(7)
        End If
        text$ = ResourceStrings.GetString(197080)
        text$ &= header$ & ResourceStrings.GetString(197129)

        For Each pair As KeyValuePair(Of Double, Double) In table
            Dim position As Double = ResourceData.ReadDouble(151336)
            Dim level# = ResourceData.ReadDouble(151344)
            position = pair.Key
            level# = pair.Value

            If Double.IsNaN(position) Then
                Continue For
            End If

            Dim plainText$ = String.Empty
            Dim convertedText$ = String.Empty
            If scaled = True Then
                plainText$ = position.ToString
                convertedText$ = GeneralHelpers.ScaleRound(position, ReportSettingsCache.ActiveFilter.TempPrecision).ToString
                text$ &= PadDecimalString(plainText$, ReportSettingsCache.ActiveFilter.TempPrecision).PadRight(12) & PadDecimalString(convertedText$, ReportSettingsCache.ActiveFilter.TempPrecision).PadRight(12)
            Else
                convertedText$ = position.ToString
                plainText$ = GeneralHelpers.UnscaleRound(position, ReportSettingsCache.ActiveFilter.TempPrecision).ToString
                text$ &= PadDecimalString(convertedText$, ReportSettingsCache.ActiveFilter.TempPrecision).PadRight(12) & PadDecimalString(plainText$, ReportSettingsCache.ActiveFilter.TempPrecision).PadRight(12)
            End If

            ' A NaN level leaves the row with its two key columns and the terminator only.
            If Double.IsNaN(level#) Then
                text$ &= ResourceStrings.GetString(62650)
                Continue For
            End If
            text$ &= PadLabel(level#.ToString, ReportSettingsCache.ActiveFilter.ReportPrecision) & ResourceStrings.GetString(62650)
        Next

        Return text$
    End Function
End Module
