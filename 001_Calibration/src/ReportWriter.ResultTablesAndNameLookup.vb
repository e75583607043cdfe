' Builds plain-text result tables for a calibration report and looks up named values in a report
' footer file. LoadEntries gets raw records from ReadRecords, which reads five calibration doubles
' per index from an INI file, and turns them into ResultRow values whose Value and Position depend
' on the AnalysisUseCelcius option. The three Render functions then write those rows as padded,
' line-separated text. LookupByFileType and LookupByAltType pick a suffix from the current
' procedure description and pass it, with a kind string, to FindValue. FindValue searches the
' footer file line by line through SearchFileLines before trying FindBestLine. Shared state is
' only read here: the active options, the cached TempPrecision setting and the file paths held by
' the analysis form.
Imports System.IO
Imports System.Text

Partial Module ReportWriter

    ''' <summary>
    ''' Builds a header and one line per row, with raw and scaled value and position. Column order
    ''' and scaling direction depend on the AnalysisUseCelcius option.
    ''' </summary>
    Private Function RenderSummaryTable(ByVal rows() As ResultRow) As String
        ' The two header texts share one resource prefix and differ in the joined character and
        ' the resource suffix. The two option branches below put them in opposite orders.
        Dim firstHeader As String
        Dim secondHeader As String
        Dim result As String

        Dim level As Double
        Dim value As Double
        Dim position As Double

        Dim scaledValue As Double
        Dim scaledPosition As Double

        ' Chr turns a stored character code into the single character placed between the shared
        ' prefix and each header's own suffix.
        firstHeader = ResourceStrings.GetString(161701) & Chr(ResourceData.ReadInt32(148976)) & ResourceStrings.GetString(4390)
        secondHeader = ResourceStrings.GetString(161701) & Chr(ResourceData.ReadInt32(148980)) & ResourceStrings.GetString(4387)

        ' result starts as Nothing. VB string concatenation treats Nothing as empty, so the first
        ' append works. If neither option branch runs, the function returns Nothing rather than an
        ' empty string.
        result = Nothing

        level = ResourceData.ReadDouble(148984)
        value = ResourceData.ReadDouble(148992)
        position = ResourceData.ReadDouble(149000)

        scaledValue = ResourceData.ReadDouble(149008)
        scaledPosition = ResourceData.ReadDouble(149016)

        ' The two option branches are separate If statements, not If/Else. The second assigns
        ' result afresh with its own header, so it would replace anything the first had built if
        ' both conditions held.
        If AppSettings.ActiveOptions.AnalysisUseCelcius = True Then

            ' PadRight pads each header cell with spaces up to a stored width but never cuts a
            ' longer text. For example, "Level".PadRight(8) gives five letters and three spaces,
            ' while a ten-letter text stays ten letters and pushes the later cells right.
            result = ResourceStrings.GetString(196794).PadRight(ResourceData.ReadInt32(149032)) & ResourceStrings.GetString(196811) & firstHeader.PadRight(ResourceData.ReadInt32(149044)) & ResourceStrings.GetString(196826) _
                               & firstHeader.PadRight(ResourceData.ReadInt32(149056)) & ResourceStrings.GetString(196811) & secondHeader.PadRight(ResourceData.ReadInt32(149068)) & ResourceStrings.GetString(196826) _
                               & secondHeader & ResourceStrings.GetString(62650)

            ' The start index, the dimension passed to GetUpperBound and the step all come from
            ' stored values. rows must not be Nothing, because GetUpperBound is called on it.
            For i As Integer = ResourceData.ReadInt32(149088) To rows.GetUpperBound(ResourceData.ReadInt32(149084)) Step ResourceData.ReadInt32(149148)

                level = ResourceData.ReadDouble(149092)
                value = ResourceData.ReadDouble(149100)
                position = ResourceData.ReadDouble(149108)

                scaledValue = ResourceData.ReadDouble(149116)
                scaledPosition = ResourceData.ReadDouble(149124)

                level = rows(i).Level
                value = rows(i).Value
                position = rows(i).Position

                ' Value and position use the same TempPrecision setting, so the two scaled columns share one
                ' precision.
                scaledValue = GeneralHelpers.ScaleRound(value, ReportSettingsCache.SavedSettings.TempPrecision)
                scaledPosition = GeneralHelpers.ScaleRound(position, ReportSettingsCache.SavedSettings.TempPrecision)

                ' A row is written only when its level's NaN flag, as 1 or 0, equals a stored
                ' flag. Inside, three separate If checks, not an ElseIf chain, choose the row
                ' shape mainly by which of value and position are NaN. Each check is tested for
                ' every row.
                If If(Double.IsNaN(level), 1, 0) = ResourceData.ReadInt32(149132) Then
                    If Double.IsNaN(value) = True Then
                        ' When value is NaN, all four data cells get the same resource string in
                        ' place of numbers. Double.ToString() uses the current culture, so the
                        ' level's decimal separator follows the machine's regional settings.
                        result = result & FormatFiveColumnRow(level.ToString(), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                    End If

                    If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(149136) And Double.IsNaN(position) = True Then
                        ' This shape prints the value and its scaled form and puts the filler
                        ' string in both position cells.
                        result = result & FormatFiveColumnRow(level.ToString(), value.ToString(), ResourceStrings.GetString(16504), scaledValue.ToString(), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                    End If

                    If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(149140) And If(Double.IsNaN(position), 1, 0) = ResourceData.ReadInt32(149144) Then
                        result = result & FormatFiveColumnRow(level.ToString(), value.ToString(), position.ToString(), scaledValue.ToString(), scaledPosition.ToString()) & ResourceStrings.GetString(62650)
                    End If
                End If
            Next
        End If

        ' This branch runs when the option's flag, as 1 or 0, equals a stored value. It swaps the
        ' header order and fills the scaled cells through UnscaleRound instead of ScaleRound, with
        ' the same TempPrecision.
        If If(AppSettings.ActiveOptions.AnalysisUseCelcius, 1, 0) = ResourceData.ReadInt32(149152) Then

            result = ResourceStrings.GetString(196794).PadRight(ResourceData.ReadInt32(149164)) & ResourceStrings.GetString(196811) & secondHeader.PadRight(ResourceData.ReadInt32(149176)) & ResourceStrings.GetString(196826) _
                          & secondHeader.PadRight(ResourceData.ReadInt32(149188)) & ResourceStrings.GetString(196811) & firstHeader.PadRight(ResourceData.ReadInt32(149200)) & ResourceStrings.GetString(196826) _
                          & firstHeader & ResourceStrings.GetString(62650)

            For i As Integer = ResourceData.ReadInt32(149220) To rows.GetUpperBound(ResourceData.ReadInt32(149216)) Step ResourceData.ReadInt32(149280)

                level = ResourceData.ReadDouble(149224)
                value = ResourceData.ReadDouble(149232)
                position = ResourceData.ReadDouble(149240)

                scaledValue = ResourceData.ReadDouble(149248)
                scaledPosition = ResourceData.ReadDouble(149256)

                level = rows(i).Level
                value = rows(i).Value
                position = rows(i).Position

                ' UnscaleRound here against ScaleRound in the branch above is the only difference
                ' in row content. The row filters and cell layout are the same in both branches.
                scaledValue = GeneralHelpers.UnscaleRound(value, ReportSettingsCache.SavedSettings.TempPrecision)
                scaledPosition = GeneralHelpers.UnscaleRound(position, ReportSettingsCache.SavedSettings.TempPrecision)

                If If(Double.IsNaN(level), 1, 0) = ResourceData.ReadInt32(149264) Then
                    If Double.IsNaN(value) = True Then
                        result = result & FormatFiveColumnRow(level.ToString(), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                    End If

                    If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(149268) And Double.IsNaN(position) = True Then
                        result = result & FormatFiveColumnRow(level.ToString(), value.ToString(), ResourceStrings.GetString(16504), scaledValue.ToString(), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                    End If

                    If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(149272) And If(Double.IsNaN(position), 1, 0) = ResourceData.ReadInt32(149276) Then
                        result = result & FormatFiveColumnRow(level.ToString(), value.ToString(), position.ToString(), scaledValue.ToString(), scaledPosition.ToString()) & ResourceStrings.GetString(62650)
                    End If
                End If
            Next

        End If

        Return result
    End Function

    ''' <summary>
    ''' Writes a header holding the unit label twice, then one line per row with level, value and
    ''' position exactly as held in the row. There is no scaling and no dependence on
    ''' AnalysisUseCelcius.
    ''' </summary>
    Private Function RenderShortRows(ByVal rows() As ResultRow) As String
        Dim result As String
        Dim unitName As String
        Dim level As Double
        Dim value As Double
        Dim position As Double

        result = Nothing

        ' The unit label is read at call time, so a change to the unit setting between calls
        ' changes this header. The numbers below are printed as they are, not converted.
        unitName = AppSettings.GetUnitLabel()

        ' The header joins a padded resource text, a separator, the padded unit label, a second
        ' separator and the unpadded unit label. It ends with the same resource string appended
        ' after every data line.
        result = ResourceStrings.GetString(196794).PadRight(ResourceData.ReadInt32(149292)) & ResourceStrings.GetString(66766) & unitName.PadRight(ResourceData.ReadInt32(149304)) & ResourceStrings.GetString(55277) _
                                        & unitName & ResourceStrings.GetString(62650)

        level = ResourceData.ReadDouble(149320)
        value = ResourceData.ReadDouble(149328)
        position = ResourceData.ReadDouble(149336)

        For i As Integer = ResourceData.ReadInt32(149348) To rows.GetUpperBound(ResourceData.ReadInt32(149344)) Step ResourceData.ReadInt32(149392)

            level = ResourceData.ReadDouble(149352)
            value = ResourceData.ReadDouble(149360)
            position = ResourceData.ReadDouble(149368)

            level = rows(i).Level
            value = rows(i).Value
            position = rows(i).Position

            ' This uses the same filter as the five-column tables: the level's NaN flag is tested
            ' against a stored flag, then separate checks pick the all-filler, value-only or full
            ' line.
            If If(Double.IsNaN(level), 1, 0) = ResourceData.ReadInt32(149376) Then

                If Double.IsNaN(value) = True Then
                    result = result & FormatTwoColumnRow(level.ToString(), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                End If

                If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(149380) And Double.IsNaN(position) = True Then
                    result = result & FormatTwoColumnRow(level.ToString(), value.ToString(), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                End If

                If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(149384) And If(Double.IsNaN(position), 1, 0) = ResourceData.ReadInt32(149388) Then
                    result = result & FormatTwoColumnRow(level.ToString(), value.ToString(), position.ToString()) & ResourceStrings.GetString(62650)
                End If

            End If

        Next

        Return result
    End Function

    ''' <summary>
    ''' Matches RenderSummaryTable in scaling, filters and row shapes. Only the separator resource
    ''' string placed in the header differs, so a change to the row logic has to be made in all
    ''' three render functions.
    ''' </summary>
    Private Function RenderFullTable(ByVal rows() As ResultRow) As String
        Dim firstHeader As String
        Dim secondHeader As String
        Dim result As String

        Dim level As Double
        Dim value As Double
        Dim position As Double

        Dim scaledValue As Double
        Dim scaledPosition As Double

        firstHeader = ResourceStrings.GetString(161701) & Chr(ResourceData.ReadInt32(149396)) & ResourceStrings.GetString(4390)
        secondHeader = ResourceStrings.GetString(161701) & Chr(ResourceData.ReadInt32(149400)) & ResourceStrings.GetString(4387)

        result = Nothing

        level = ResourceData.ReadDouble(149404)
        value = ResourceData.ReadDouble(149412)
        position = ResourceData.ReadDouble(149420)

        scaledValue = ResourceData.ReadDouble(149428)
        scaledPosition = ResourceData.ReadDouble(149436)

        If AppSettings.ActiveOptions.AnalysisUseCelcius = True Then

            result = ResourceStrings.GetString(196794).PadRight(ResourceData.ReadInt32(149452)) & ResourceStrings.GetString(196811) & firstHeader.PadRight(ResourceData.ReadInt32(149464)) & ResourceStrings.GetString(196835) _
                               & firstHeader.PadRight(ResourceData.ReadInt32(149476)) & ResourceStrings.GetString(196811) & secondHeader.PadRight(ResourceData.ReadInt32(149488)) & ResourceStrings.GetString(196835) _
                               & secondHeader & ResourceStrings.GetString(62650)

            For i As Integer = ResourceData.ReadInt32(149508) To rows.GetUpperBound(ResourceData.ReadInt32(149504)) Step ResourceData.ReadInt32(149568)

                level = ResourceData.ReadDouble(149512)
                value = ResourceData.ReadDouble(149520)
                position = ResourceData.ReadDouble(149528)

                scaledValue = ResourceData.ReadDouble(149536)
                scaledPosition = ResourceData.ReadDouble(149544)

                level = rows(i).Level
                value = rows(i).Value
                position = rows(i).Position

                ' Both scaled cells use TempPrecision, so changing that setting changes the
                ' precision of both scaled columns of this table together.
                scaledValue = GeneralHelpers.ScaleRound(value, ReportSettingsCache.SavedSettings.TempPrecision)
                scaledPosition = GeneralHelpers.ScaleRound(position, ReportSettingsCache.SavedSettings.TempPrecision)

                If If(Double.IsNaN(level), 1, 0) = ResourceData.ReadInt32(149552) Then
                    If Double.IsNaN(value) = True Then
                        result = result & FormatFiveColumnRow(level.ToString(), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                    End If

                    If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(149556) And Double.IsNaN(position) = True Then
                        result = result & FormatFiveColumnRow(level.ToString(), value.ToString(), ResourceStrings.GetString(16504), scaledValue.ToString(), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                    End If

                    If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(149560) And If(Double.IsNaN(position), 1, 0) = ResourceData.ReadInt32(149564) Then
                        result = result & FormatFiveColumnRow(level.ToString(), value.ToString(), position.ToString(), scaledValue.ToString(), scaledPosition.ToString()) & ResourceStrings.GetString(62650)
                    End If
                End If

            Next

        End If

        ' As in RenderSummaryTable, this second branch swaps the header order and fills the scaled
        ' cells through UnscaleRound.
        If If(AppSettings.ActiveOptions.AnalysisUseCelcius, 1, 0) = ResourceData.ReadInt32(149572) Then

            result = ResourceStrings.GetString(196794).PadRight(ResourceData.ReadInt32(149584)) & ResourceStrings.GetString(196811) & secondHeader.PadRight(ResourceData.ReadInt32(149596)) & ResourceStrings.GetString(196835) _
                         & secondHeader.PadRight(ResourceData.ReadInt32(149608)) & ResourceStrings.GetString(196811) & firstHeader.PadRight(ResourceData.ReadInt32(149620)) & ResourceStrings.GetString(196835) _
                         & firstHeader & ResourceStrings.GetString(62650)

            For i As Integer = ResourceData.ReadInt32(149640) To rows.GetUpperBound(ResourceData.ReadInt32(149636)) Step ResourceData.ReadInt32(149700)

                level = ResourceData.ReadDouble(149644)
                value = ResourceData.ReadDouble(149652)
                position = ResourceData.ReadDouble(149660)

                scaledValue = ResourceData.ReadDouble(149668)
                scaledPosition = ResourceData.ReadDouble(149676)

                level = rows(i).Level
                value = rows(i).Value
                position = rows(i).Position

                scaledValue = GeneralHelpers.UnscaleRound(value, ReportSettingsCache.SavedSettings.TempPrecision)
                scaledPosition = GeneralHelpers.UnscaleRound(position, ReportSettingsCache.SavedSettings.TempPrecision)

                If If(Double.IsNaN(level), 1, 0) = ResourceData.ReadInt32(149684) Then
                    If Double.IsNaN(value) = True Then
                        result = result & FormatFiveColumnRow(level.ToString(), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                    End If

                    If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(149688) And Double.IsNaN(position) = True Then
                        result = result & FormatFiveColumnRow(level.ToString(), value.ToString(), ResourceStrings.GetString(16504), scaledValue.ToString(), ResourceStrings.GetString(16504)) & ResourceStrings.GetString(62650)
                    End If

                    If If(Double.IsNaN(value), 1, 0) = ResourceData.ReadInt32(149692) And If(Double.IsNaN(position), 1, 0) = ResourceData.ReadInt32(149696) Then
                        result = result & FormatFiveColumnRow(level.ToString(), value.ToString(), position.ToString(), scaledValue.ToString(), scaledPosition.ToString()) & ResourceStrings.GetString(62650)
                    End If
                End If

            Next

        End If

        Return result
    End Function

    ''' <summary>
    ''' Turns raw calibration records into display rows in the units chosen by the AnalysisUseCelcius option. It then
    ''' fills two positions from their neighbours.
    ''' </summary>
    Private Function LoadEntries() As ResultRow()
        ' Each local starts from a stored value. The five indices keep their stored start unless a
        ' record's level equals one of five stored levels, and the neighbour fills below use them
        ' only after testing them against stored limits.
        Dim level As Double
        Dim height As Double
        Dim offset As Double
        Dim shown As Double
        Dim evaluated As Double
        Dim rounded As Double
        Dim firstParam As Double
        Dim secondParam As Double
        Dim thirdParam As Double
        Dim fourthParam As Double
        Dim firstIndex As Integer
        Dim secondIndex As Integer
        Dim thirdIndex As Integer
        Dim fourthIndex As Integer
        Dim fifthIndex As Integer

        Dim records() As RawRecord

        Dim entries() As ResultRow

        level = ResourceData.ReadDouble(149704)
        height = ResourceData.ReadDouble(149712)
        offset = ResourceData.ReadDouble(149720)
        shown = ResourceData.ReadDouble(149728)

        evaluated = ResourceData.ReadDouble(149736)
        rounded = ResourceData.ReadDouble(149744)
        firstParam = ResourceData.ReadDouble(149752)
        secondParam = ResourceData.ReadDouble(149760)
        thirdParam = ResourceData.ReadDouble(149768)
        fourthParam = ResourceData.ReadDouble(149776)

        firstIndex = ResourceData.ReadInt32(149784)
        secondIndex = ResourceData.ReadInt32(149788)
        thirdIndex = ResourceData.ReadInt32(149792)
        fourthIndex = ResourceData.ReadInt32(149796)
        fifthIndex = ResourceData.ReadInt32(149800)

        ' ReadRecords returns Nothing when its file test fails, and that Nothing is passed
        ' straight on, so callers of LoadEntries must handle a Nothing array.
        records = ReadRecords()

        If IsNothing(records) = True Then Return Nothing

        ' The array's upper bound is the records' upper bound plus a stored amount minus one. The
        ' loop below writes entries(i) for each record index i, so each row sits at the same index
        ' as its record.
        ReDim entries(records.GetUpperBound(ResourceData.ReadInt32(149804)) + ResourceData.ReadInt32(149808) - 1)

        For i As Integer = ResourceData.ReadInt32(149816) To records.GetUpperBound(ResourceData.ReadInt32(149812)) Step ResourceData.ReadInt32(149928)

            level = ResourceData.ReadDouble(149820)
            offset = ResourceData.ReadDouble(149828)
            height = ResourceData.ReadDouble(149836)
            evaluated = ResourceData.ReadDouble(149844)

            ' Value1 becomes the row's level. Value2 to Value5 are the four parameters passed with
            ' it to EvaluateWithLevel.
            level = records(i).Value1

            firstParam = records(i).Value2
            secondParam = records(i).Value3
            thirdParam = records(i).Value4
            fourthParam = records(i).Value5

            ' A record whose level equals one of five stored levels has its index noted. If
            ' several records share such a level, the last one wins, because each later match
            ' overwrites the index.
            If level = ResourceData.ReadDouble(149852) Then firstIndex = i

            If level = ResourceData.ReadDouble(149860) Then secondIndex = i

            If level = ResourceData.ReadDouble(149868) Then thirdIndex = i

            If level = ResourceData.ReadDouble(149876) Then fourthIndex = i

            If level = ResourceData.ReadDouble(149884) Then fifthIndex = i

            ' Offset and height are rounded to TempPrecision places before one of them is chosen, so the
            ' Value column is already rounded.
            offset = Math.Round(CurveCalculations.LookupOffset(level), ReportSettingsCache.SavedSettings.TempPrecision)
            height = Math.Round(CurveCalculations.LookupHeight(level), ReportSettingsCache.SavedSettings.TempPrecision)
            ' evaluated comes from the level and the record's four parameters. It ends up as the
            ' row's Position, not its Value.
            evaluated = CurveCalculations.EvaluateWithLevel(level, firstParam, secondParam, thirdParam, fourthParam)

            ' Under the AnalysisUseCelcius option the shown value is the offset and positions go through
            ' UnscaleRound. The render functions then apply ScaleRound to those positions under
            ' the same option.
            If AppSettings.ActiveOptions.AnalysisUseCelcius = True Then
                shown = offset
                rounded = GeneralHelpers.UnscaleRound(evaluated, ReportSettingsCache.SavedSettings.TempPrecision)
            Else
                shown = height
                rounded = Math.Round(evaluated, ReportSettingsCache.SavedSettings.TempPrecision)
            End If

            entries(i).Level = level
            entries(i).Value = shown

            ' Position takes rounded only when three tests all pass: two compare the level with
            ' stored levels and one checks rounded's NaN flag. VB's And does not short-circuit, so
            ' all three run. Otherwise Position takes a stored fallback value. The second and
            ' fourth marked rows are the ones the fills below may overwrite.
            If If(entries(i).Level = ResourceData.ReadDouble(149892), 1, 0) = ResourceData.ReadInt32(149900) And If(entries(i).Level = ResourceData.ReadDouble(149904), 1, 0) = ResourceData.ReadInt32(149912) And If(Double.IsNaN(rounded), 1, 0) = ResourceData.ReadInt32(149916) Then
                entries(i).Position = rounded
            Else
                entries(i).Position = ResourceData.ReadDouble(149920)
            End If

        Next

        ' Each of the three indices is compared with a stored limit before any is used as a
        ' subscript. The subscripts are only touched inside the inner If, after all three tests
        ' have passed.
        If firstIndex > ResourceData.ReadInt32(149932) And secondIndex > ResourceData.ReadInt32(149936) And thirdIndex > ResourceData.ReadInt32(149940) Then

            ' Both neighbours must pass their NaN-flag tests, so a middle position is only
            ' recomputed from two positions that passed those tests.
            If If(Double.IsNaN(entries(firstIndex).Position), 1, 0) = ResourceData.ReadInt32(149944) And If(Double.IsNaN(entries(thirdIndex).Position), 1, 0) = ResourceData.ReadInt32(149948) Then

                ' The two neighbour positions are summed, divided by a stored divisor and rounded
                ' to TempPrecision places. For example, 1.20 and 1.40 give 2.60 over that divisor.
                entries(secondIndex).Position = Math.Round((entries(firstIndex).Position + entries(thirdIndex).Position) / ResourceData.ReadDouble(149952), ReportSettingsCache.SavedSettings.TempPrecision)
            End If
        End If

        If thirdIndex > ResourceData.ReadInt32(149960) And fourthIndex > ResourceData.ReadInt32(149964) And fifthIndex > ResourceData.ReadInt32(149968) Then

            ' The third marked row feeds both fills. Neither the second nor the fourth row feeds
            ' the other fill, so the two blocks give the same results in either order.
            If If(Double.IsNaN(entries(thirdIndex).Position), 1, 0) = ResourceData.ReadInt32(149972) And If(Double.IsNaN(entries(fifthIndex).Position), 1, 0) = ResourceData.ReadInt32(149976) Then

                ' Math.Round without a MidpointRounding argument rounds halves to even. For
                ' example, a quotient of 2.125 rounded to two places gives 2.12, not 2.13.
                entries(fourthIndex).Position = Math.Round((entries(thirdIndex).Position + entries(fifthIndex).Position) / ResourceData.ReadDouble(149980), ReportSettingsCache.SavedSettings.TempPrecision)
            End If
        End If

        Return entries
    End Function

    ''' <summary>
    ''' Reads calibration records from the INI file whose path is held in the analysis form's
    ''' ProcedureCreatedDate property, and returns Nothing when the file test fails. For each index
    ''' in a stored range it reads five doubles, each under a setting kind cast from a stored
    ''' integer. It keeps the set only when the first value passes a test against a stored value.
    ''' </summary>
    Private Function ReadRecords() As RawRecord()

        If If(File.Exists(AppContext.AppContext.AnalysisForm.ProcedureCreatedDate), 1, 0) = ResourceData.ReadInt32(149988) Then Return Nothing

        Dim settingsFile As IniFile
        Dim index As Integer
        Dim count As Integer
        Dim records() As RawRecord

        ' One IniFile instance serves every read in the loop. The first argument of each
        ' GetCalibrationDouble call is the loop index as text, such as "3" for index 3.
        settingsFile = New IniFile(AppContext.AppContext.AnalysisForm.ProcedureCreatedDate)
        index = ResourceData.ReadInt32(149992)
        count = ResourceData.ReadInt32(149996)
        ' records starts with a stored length. Each accepted record grows it through ReDim
        ' Preserve, which keeps the existing elements and adds space at the end.
        ReDim records(ResourceData.ReadInt32(150000) - 1)

        ' The bounds and step of this loop are stored values, so the set of indices read does not
        ' depend on what the file holds.
        For index = ResourceData.ReadInt32(150004) To ResourceData.ReadInt32(150084) Step ResourceData.ReadInt32(150080)

            Dim firstValue As Double
            Dim secondValue As Double = ResourceData.ReadDouble(150008)
            Dim thirdValue As Double = ResourceData.ReadDouble(150016)
            Dim fourthValue As Double = ResourceData.ReadDouble(150024)
            Dim fifthValue As Double = ResourceData.ReadDouble(150032)

            firstValue = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(150040), SettingsStore.CalibrationSetting), settingsFile)
            secondValue = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(150044), SettingsStore.CalibrationSetting), settingsFile)
            thirdValue = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(150048), SettingsStore.CalibrationSetting), settingsFile)
            fourthValue = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(150052), SettingsStore.CalibrationSetting), settingsFile)
            fifthValue = SettingsStore.GetCalibrationDouble(index.ToString(), CType(ResourceData.ReadInt32(150056), SettingsStore.CalibrationSetting), settingsFile)

            ' count is advanced before the write and the array is resized from it, so
            ' records(count) addresses the newly added end of the array.
            If If(firstValue = ResourceData.ReadDouble(150060), 1, 0) = ResourceData.ReadInt32(150068) Then
                count += ResourceData.ReadInt32(150072)
                ReDim Preserve records(count + ResourceData.ReadInt32(150076) - 1)
                records(count).Value1 = firstValue
                records(count).Value2 = secondValue
                records(count).Value3 = thirdValue
                records(count).Value4 = fourthValue
                records(count).Value5 = fifthValue
            End If

        Next

        settingsFile = Nothing
        Return records
    End Function

    Private Function FormatBlank(ByVal text As String) As String

    End Function

    ''' <summary>
    ''' Returns Nothing when the footer file test fails, and otherwise FindValue's result, which is
    ''' String.Empty on any miss. Callers need to treat both Nothing and an empty string as no
    ''' value.
    ''' </summary>
    Private Function LookupByFileType(ByVal name As String) As String

        If If(File.Exists(AppContext.AppContext.AnalysisForm.ReportFooter), 1, 0) = ResourceData.ReadInt32(150088) Then Return Nothing

        Dim isFirstKind As Boolean
        Dim isSecondKind As Boolean
        Dim result As String

        Dim description As String

        ' Both flags start from stored integers, with nonzero meaning True. They are set again
        ' from stored integers when the description ends with the matching text.
        isFirstKind = ResourceData.ReadInt32(150092) <> 0
        isSecondKind = ResourceData.ReadInt32(150096) <> 0
        result = String.Empty

        ' The suffix is chosen by upper-casing the trimmed procedure description and testing its
        ' ending against two resource strings. If both endings match, the first kind wins because
        ' of the ElseIf order. If neither matches, an empty suffix makes SearchFileLines skip
        ' lines ending with either suffix.
        description = GeneralHelpers.GetCurrentProcDescription().Trim()

        If description.ToUpper().EndsWith(ResourceStrings.GetString(196848)) = True Then isFirstKind = ResourceData.ReadInt32(150100) <> 0
        If description.ToUpper().EndsWith(ResourceStrings.GetString(196863)) = True Then isSecondKind = ResourceData.ReadInt32(150104) <> 0

        If isFirstKind = True Then
            result = FindValue(name, ResourceStrings.GetString(196848), ResourceStrings.GetString(55345))
            Return result
        ElseIf isSecondKind = True Then
            result = FindValue(name, ResourceStrings.GetString(196863), ResourceStrings.GetString(55345))
            Return result
        Else
            result = FindValue(name, String.Empty, ResourceStrings.GetString(55345))
            Return result
        End If

    End Function

    Private Function NoResult(ByVal text As String) As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Follows the same steps as LookupByFileType but passes the other kind string. In
    ''' SearchFileLines that kind decides which marker-ended lines are allowed.
    ''' </summary>
    Private Function LookupByAltType(ByVal name As String) As String

        If If(File.Exists(AppContext.AppContext.AnalysisForm.ReportFooter), 1, 0) = ResourceData.ReadInt32(150108) Then Return Nothing

        Dim isFirstKind As Boolean
        Dim isSecondKind As Boolean
        Dim result As String

        Dim description As String

        isFirstKind = ResourceData.ReadInt32(150112) <> 0
        isSecondKind = ResourceData.ReadInt32(150116) <> 0
        result = String.Empty

        description = GeneralHelpers.GetCurrentProcDescription().Trim()

        If description.ToUpper().EndsWith(ResourceStrings.GetString(196848)) = True Then isFirstKind = ResourceData.ReadInt32(150120) <> 0
        If description.ToUpper().EndsWith(ResourceStrings.GetString(196863)) = True Then isSecondKind = ResourceData.ReadInt32(150124) <> 0

        If isFirstKind = True Then
            result = FindValue(name, ResourceStrings.GetString(196848), ResourceStrings.GetString(55277))
            Return result
        ElseIf isSecondKind = True Then
            result = FindValue(name, ResourceStrings.GetString(196863), ResourceStrings.GetString(55277))
            Return result
        Else
            result = FindValue(name, String.Empty, ResourceStrings.GetString(55277))
            Return result
        End If

    End Function

    Private Function ResolveBlank(ByVal name As String, ByVal suffix As String, ByVal kind As String) As String

    End Function

    ''' <summary>
    ''' Checks its arguments, then searches with SearchFileLines and falls back to FindBestLine. It
    ''' returns the found line through StripSuffix only when GetSuffixKind of that line equals the
    ''' requested kind. Every failure gives String.Empty.
    ''' </summary>
    Private Function FindValue(ByVal name As String, ByVal suffix As String, ByVal kind As String) As String
        ' Every call writes its three arguments to standard output through a resource format
        ' string. This happens before any check, so rejected calls are written out too.
        Console.WriteLine(String.Format(ResourceStrings.GetString(196876), name, suffix, kind))

        If String.IsNullOrEmpty(name) = True Then Return String.Empty

        If String.IsNullOrEmpty(kind) = True Then Return String.Empty

        ' kind must equal one of the two kind strings the lookup functions pass, compared with the
        ' plain string <> operator.
        If kind <> ResourceStrings.GetString(55345) And kind <> ResourceStrings.GetString(55277) Then Return String.Empty

        ' When the suffix's empty flag equals a stored flag, the suffix must be one of the two
        ' endings the lookup functions choose from.
        If If(String.IsNullOrEmpty(suffix), 1, 0) = ResourceData.ReadInt32(150144) Then
            If suffix <> ResourceStrings.GetString(196848) And suffix <> ResourceStrings.GetString(196863) Then

                Return String.Empty
            End If
        End If

        Dim found As String

        found = String.Empty

        found = SearchFileLines(name, suffix, kind)
        ' FindBestLine is tried only when the direct scan returns nothing, so a hit from
        ' SearchFileLines always takes precedence.
        If String.IsNullOrEmpty(found) = True Then found = FindBestLine(name, suffix, kind)
        If String.IsNullOrEmpty(found) = True Then Return String.Empty

        Dim stripped As String
        Dim foundKind As String

        stripped = StripSuffix(found)
        foundKind = GetSuffixKind(found)

        ' The kind test applies to results from either search, so a line from FindBestLine is held
        ' to the same kind as one from SearchFileLines.
        If foundKind <> kind Then Return String.Empty

        Return stripped

    End Function

    ''' <summary>
    ''' Scans the footer file for the first line that passes the marker, length, kind and suffix
    ''' filters and whose following line, once split, satisfies ContainsName. It returns that
    ''' trimmed line itself, not the following line.
    ''' </summary>
    Private Function SearchFileLines(ByVal name As String, ByVal suffix As String, ByVal kind As String) As String
        If If(File.Exists(AppContext.AppContext.AnalysisForm.ReportFooter), 1, 0) = ResourceData.ReadInt32(150172) Then Return String.Empty

        Dim lines() As String
        Dim line As String
        Dim parts() As String

        ' Any exception while reading the file gives String.Empty, the same result as finding no
        ' match.
        Try
            lines = File.ReadAllLines(AppContext.AppContext.AnalysisForm.ReportFooter)
        Catch ex As Exception
            Return String.Empty
        End Try

        line = String.Empty
        parts = Nothing

        For i As Integer = ResourceData.ReadInt32(150180) To lines.GetUpperBound(ResourceData.ReadInt32(150176)) Step ResourceData.ReadInt32(150328)

            line = String.Empty

            ' A line is skipped when its tests against two marker strings both match stored flags,
            ' or when it is shorter than a stored length.
            If If(lines(i).StartsWith(ResourceStrings.GetString(59930)), 1, 0) = ResourceData.ReadInt32(150184) And If(lines(i).EndsWith(ResourceStrings.GetString(59933)), 1, 0) = ResourceData.ReadInt32(150188) Then Continue For

            If lines(i).Length < ResourceData.ReadInt32(150192) Then Continue For

            line = lines(i)
            ' TrimStart and TrimEnd remove every repeat of the given character at that end, not
            ' just one. For example, "..abc.." trimmed of '.' at both ends gives "abc".
            line = line.TrimStart(ChrW(ResourceData.ReadInt32(150204)))
            line = line.TrimEnd(ChrW(ResourceData.ReadInt32(150216)))

            ' A line ending with the first marker text is kept only for the first kind string, and
            ' one ending with the second marker only for the second. Lines with neither ending
            ' pass for both kinds. The tests are made on the upper-cased line.
            If line.ToUpper().EndsWith(ResourceStrings.GetString(61519)) = True And kind <> ResourceStrings.GetString(55345) Then Continue For
            If line.ToUpper().EndsWith(ResourceStrings.GetString(62293)) = True And kind <> ResourceStrings.GetString(55277) Then Continue For

            Dim stripped As String = StripSuffix(line)

            If If(String.IsNullOrEmpty(suffix), 1, 0) = ResourceData.ReadInt32(150236) Then
                If suffix = ResourceStrings.GetString(196848) And If(stripped.ToUpper().EndsWith(ResourceStrings.GetString(196848)), 1, 0) = ResourceData.ReadInt32(150248) Then Continue For
                If suffix = ResourceStrings.GetString(196863) And If(stripped.ToUpper().EndsWith(ResourceStrings.GetString(196863)), 1, 0) = ResourceData.ReadInt32(150260) Then Continue For
            End If

            ' With an empty suffix, lines whose stripped text ends with either suffix are skipped,
            ' so a request without a suffix only matches names without one.
            If String.IsNullOrEmpty(suffix) And stripped.ToUpper().EndsWith(ResourceStrings.GetString(196848)) = True Then Continue For
            If String.IsNullOrEmpty(suffix) And stripped.ToUpper().EndsWith(ResourceStrings.GetString(196863)) = True Then Continue For

            ' This uses Exit For rather than Continue For. Once the offset to the following line
            ' runs past the last line, it does so for every later i as well, so scanning stops.
            If i + ResourceData.ReadInt32(150264) > lines.GetUpperBound(ResourceData.ReadInt32(150268)) Then Exit For

            ' The line at a stored offset after the candidate is tested against a resource string,
            ' once as a prefix under a stored flag test and once as the whole upper-cased line. A
            ' match on either test skips the candidate.
            If If(lines(i + ResourceData.ReadInt32(150272)).ToUpper().StartsWith(ResourceStrings.GetString(197048)), 1, 0) = ResourceData.ReadInt32(150276) Then Continue For
            If lines(i + ResourceData.ReadInt32(150280)).ToUpper() = ResourceStrings.GetString(197048) Then Continue For

            Dim entry As String

            ' A stored start and length are removed from the following line, and the rest is split
            ' on a stored character. Split on text without that character gives one part holding
            ' the whole text.
            entry = lines(i + ResourceData.ReadInt32(150292)).Remove(ResourceData.ReadInt32(150296), ResourceData.ReadInt32(150300))

            parts = entry.Split(ChrW(ResourceData.ReadInt32(150312)))

            If IsNothing(parts) = True Then Continue For
            If parts.Length = ResourceData.ReadInt32(150316) Then Continue For

            Dim matched As Boolean

            ' ContainsName gets the parts, the name and a flag made from a stored integer, with
            ' nonzero meaning True. The first candidate that passes is returned, so earlier lines
            ' in the file win.
            matched = ContainsName(parts, name, ResourceData.ReadInt32(150320) <> 0)

            If If(matched, 1, 0) = ResourceData.ReadInt32(150324) Then Continue For

            Return line
        Next

        ' Reaching the end of the lines, or stopping early at the bounds test, gives String.Empty.
        Return String.Empty
    End Function
End Module
