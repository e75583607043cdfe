' Turns lists of tab-separated text lines and the current calibration curve into report text. Each
' output line is joined with resource-string separators. Line lists are handled in two ways. In
' one, each row gets a curve position put in front of it. In the other, the list is cut into seven
' consecutive blocks, each headed by a generated heading, and the blocks are laid side by side as
' seven columns. The remaining builders produce percent/value lines straight from
' CurveCalculations.CurrentSample, at fixed half-percent steps, at stored percents filtered by a
' step size, or at the custom breakpoints in ReportSettingsCache.SavedCustomBps. Results depend on
' shared state (ReportSettingsCache.SavedSettings decimal counts, AppSettings.ActiveOptions and
' the current sample), which must be filled before any of these functions is called.
Imports System.Text

Partial Module ReportWriter

#Region "Text format qtab"

    ''' <summary>
    ''' Trims outer tabs from each line, then takes the first field as a label and the last field,
    ''' minus a trailing CR, as a time value. Lines whose last field does not parse as a Double are
    ''' dropped. A Nothing list returns Nothing, and an empty list returns an empty string.
    ''' </summary>
    Private Function BuildParsedRows(ByVal lines As List(Of String)) As String

        If IsNothing(lines) Then Return Nothing

        Dim lineText As String = Nothing
        Dim label As String = Nothing
        Dim fields() As String = Nothing
        Dim result As New StringBuilder
        ' Overwritten for every parsed row before it is used, so the starting 9 never reaches the
        ' output.
        Dim decimals As Int32 = 9
        Dim position As Double = 0.0
        Dim timeValue As Double = 0.0
        ' Carries the previous row's found index into the next FindIndexAtValue call, so each
        ' lookup starts where the last one ended.
        Dim startIndex As Int32 = 0
        Dim foundIndex As Int32 = 0
        Dim parsed As Boolean = False

        For Each lineText In lines

            ' Trimming the outer tabs before splitting keeps fields(0) and the last field from
            ' being empty pieces: a tab, "A", a tab, "1.5" and a tab becomes "A", a tab and "1.5",
            ' then the fields "A" and "1.5". A line with no tab gives one field, so label and
            ' value are the same text.
            lineText = lineText.TrimStart(CChar(vbTab))
            lineText = lineText.TrimEnd(CChar(vbTab))
            fields = lineText.Split(CChar(vbTab))

            label = fields(0)
            lineText = fields(fields.GetUpperBound(0))
            ' The CR is stripped here so that it does not end up inside the padded text appended
            ' to the result.
            lineText = lineText.TrimEnd(CChar(vbCr))

            parsed = Double.TryParse(lineText, timeValue)

            If parsed Then

                ' foundIndex and position are read back after this call, so the lookup reports its
                ' result through them.
                CurveCalculations.FindIndexAtValue(timeValue, startIndex, foundIndex, position)

                startIndex = foundIndex

                ' Counts the characters after the first occurrence of resource string 112476. For
                ' text of length 6 with that string at index 2, the count is 6 - 2 - 1 = 3. If the
                ' string is absent, IndexOf gives -1 and the count equals the whole length.
                decimals = lineText.Length - lineText.IndexOf(ResourceStrings.GetString(112476)) - 1

                ' Appends TimeDecimals minus decimals tabs. With TimeDecimals 5 and decimals 3,
                ' two tabs are added. When decimals is at least TimeDecimals, the width is at most
                ' the current length and PadRight leaves the text unchanged.
                lineText = lineText.PadRight(lineText.Length + ReportSettingsCache.SavedSettings.TimeDecimals - decimals, CChar(vbTab))

                ' Each output row is the position (formatted with resource format 18093), a
                ' separator, the label, a separator and the padded time text.
                Dim appended As StringBuilder = result.AppendLine(position.ToString(ResourceStrings.GetString(18093)) & ResourceStrings.GetString(66361) & label & ResourceStrings.GetString(66361) & lineText)

                fields = Nothing

            End If

        Next

        Return result.ToString

    End Function

#End Region

#Region "Slice format qtab"

    ''' <summary>
    ''' Cuts the lines into seven consecutive blocks and writes them side by side, one block per
    ''' column. Every cell passes through FormatAmountLabel. Index 0 of the input is never read.
    ''' </summary>
    Private Function BuildColumnGrid(ByVal lines As List(Of String)) As String

        ' CType rounds the Double to the nearest integer, with halves going to even. For 23 lines,
        ' (23 - 2) / 7 = 3. For 27 lines, 25 / 7 ≈ 3.57 gives 4. For 0 or 1 lines, the quotient
        ' rounds to 0.
        Dim rowCount As Int32 = CType((lines.Count - 2) / 7, Int32)
        Dim firstIndex As Int32 = 0
        Dim lastIndex As Int32 = 0

        Dim column1 As New List(Of String)
        Dim column2 As New List(Of String)
        Dim column3 As New List(Of String)
        Dim column4 As New List(Of String)
        Dim column5 As New List(Of String)
        Dim column6 As New List(Of String)
        Dim column7 As New List(Of String)

        Dim cell1 As String = Nothing
        Dim cell2 As String = Nothing
        Dim cell3 As String = Nothing
        Dim cell4 As String = Nothing
        Dim cell5 As String = Nothing
        Dim cell6 As String = Nothing
        Dim cell7 As String = Nothing

        Dim hasData As Boolean = False

        Dim result As New StringBuilder

        ' The first block covers indexes 1..rowCount. Each later block starts one past the
        ' previous end and runs rowCount more, so it holds rowCount + 1 lines. For 23 lines
        ' (rowCount 3): blocks 1..3, 4..7, 8..11, 12..15, 16..19, then 20..22 after clamping, and
        ' the seventh block is Nothing because index 24 is past the end.
        firstIndex = 1
        lastIndex = rowCount

        column1 = ExtractColumnBlock(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column2 = ExtractColumnBlock(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column3 = ExtractColumnBlock(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column4 = ExtractColumnBlock(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column5 = ExtractColumnBlock(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column6 = ExtractColumnBlock(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column7 = ExtractColumnBlock(lines, firstIndex, lastIndex)

        ' Runs to rowCount + 1 so the longer later blocks are fully emitted. Index 0 of each
        ' column holds the heading from BuildHeaderLine, and the loop starts at 1, so that heading
        ' line is not written into the grid.
        For rowIndex As Int32 = 1 To rowCount + 1

            hasData = False

            cell1 = Nothing
            cell2 = Nothing
            cell3 = Nothing
            cell4 = Nothing
            cell5 = Nothing
            cell6 = Nothing
            cell7 = Nothing

            ' A column that is Nothing (its block started past the end of the lines), or one that
            ' is shorter than rowIndex, leaves its cell Nothing. Nothing concatenates as empty
            ' text, so the separators keep the later columns in place.
            If IsNothing(column1) = False Then
                If rowIndex <= column1.Count - 1 Then
                    hasData = True
                    cell1 = FormatAmountLabel(column1(rowIndex))
                End If
            End If

            If IsNothing(column2) = False Then
                If rowIndex <= column2.Count - 1 Then
                    hasData = True
                    cell2 = FormatAmountLabel(column2(rowIndex))
                End If
            End If

            If IsNothing(column3) = False Then
                If rowIndex <= column3.Count - 1 Then
                    hasData = True
                    cell3 = FormatAmountLabel(column3(rowIndex))
                End If
            End If

            If IsNothing(column4) = False Then
                If rowIndex <= column4.Count - 1 Then
                    hasData = True
                    cell4 = FormatAmountLabel(column4(rowIndex))
                End If
            End If

            If IsNothing(column5) = False Then
                If rowIndex <= column5.Count - 1 Then
                    hasData = True
                    cell5 = FormatAmountLabel(column5(rowIndex))
                End If
            End If

            If IsNothing(column6) = False Then
                If rowIndex <= column6.Count - 1 Then
                    hasData = True
                    cell6 = FormatAmountLabel(column6(rowIndex))
                End If
            End If

            If IsNothing(column7) = False Then
                If rowIndex <= column7.Count - 1 Then
                    hasData = True
                    cell7 = FormatAmountLabel(column7(rowIndex))
                End If
            End If

            ' Skips rows where every column has run out, so the grid ends without separator-only
            ' lines.
            If hasData = True Then

                result.AppendLine(cell1 & ResourceStrings.GetString(130520) & cell2 & ResourceStrings.GetString(130520) & cell3 & ResourceStrings.GetString(130520) & cell4 & ResourceStrings.GetString(130520) & cell5 & ResourceStrings.GetString(130520) & cell6 & ResourceStrings.GetString(130520) & cell7)

            End If

        Next

        Return result.ToString

    End Function

#End Region

#Region "CP preview text format qtab"

    ''' <summary>
    ''' Uses the same seven-block layout as BuildColumnGrid, but with three differences: blocks are
    ''' one line longer, the first block starts at index 2, and cells are taken as they are. Because
    ''' ExtractNamedColumns drops some lines, columns can be shorter than their blocks and rows of
    ''' different columns need not line up by source index.
    ''' </summary>
    Private Function BuildTextGrid(ByVal lines As List(Of String)) As String

        ' For 16 lines: (16 - 2) / 7 + 1 = 3. That gives blocks 2..3, 4..7, 8..11 and 12..15, and
        ' the fifth to seventh columns are Nothing because index 16 is past the end.
        Dim rowCount As Int32 = CType((lines.Count - 2) / 7 + 1, Int32)
        Dim firstIndex As Int32 = 0
        Dim lastIndex As Int32 = 0

        Dim column1 As New List(Of String)
        Dim column2 As New List(Of String)
        Dim column3 As New List(Of String)
        Dim column4 As New List(Of String)
        Dim column5 As New List(Of String)
        Dim column6 As New List(Of String)
        Dim column7 As New List(Of String)

        Dim cell1 As String = Nothing
        Dim cell2 As String = Nothing
        Dim cell3 As String = Nothing
        Dim cell4 As String = Nothing
        Dim cell5 As String = Nothing
        Dim cell6 As String = Nothing
        Dim cell7 As String = Nothing

        Dim hasData As Boolean = False

        Dim result As New StringBuilder

        firstIndex = 2
        lastIndex = rowCount

        ' ExtractNamedColumns writes the tab-trimmed text back into the lines list passed in, so
        ' the caller's list is changed by this call.
        column1 = ExtractNamedColumns(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column2 = ExtractNamedColumns(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column3 = ExtractNamedColumns(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column4 = ExtractNamedColumns(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column5 = ExtractNamedColumns(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column6 = ExtractNamedColumns(lines, firstIndex, lastIndex)
        firstIndex = lastIndex + 1
        lastIndex = firstIndex + rowCount
        column7 = ExtractNamedColumns(lines, firstIndex, lastIndex)

        For rowIndex As Int32 = 1 To rowCount + 1

            hasData = False

            cell1 = Nothing
            cell2 = Nothing
            cell3 = Nothing
            cell4 = Nothing
            cell5 = Nothing
            cell6 = Nothing
            cell7 = Nothing

            If IsNothing(column1) = False Then
                If rowIndex <= column1.Count - 1 Then
                    hasData = True
                    cell1 = column1(rowIndex)
                End If
            End If

            If IsNothing(column2) = False Then
                If rowIndex <= column2.Count - 1 Then
                    hasData = True
                    cell2 = column2(rowIndex)
                End If
            End If

            If IsNothing(column3) = False Then
                If rowIndex <= column3.Count - 1 Then
                    hasData = True
                    cell3 = column3(rowIndex)
                End If
            End If

            If IsNothing(column4) = False Then
                If rowIndex <= column4.Count - 1 Then
                    hasData = True
                    cell4 = column4(rowIndex)
                End If
            End If

            If IsNothing(column5) = False Then
                If rowIndex <= column5.Count - 1 Then
                    hasData = True
                    cell5 = column5(rowIndex)
                End If
            End If

            If IsNothing(column6) = False Then
                If rowIndex <= column6.Count - 1 Then
                    hasData = True
                    cell6 = column6(rowIndex)
                End If
            End If

            If IsNothing(column7) = False Then
                If rowIndex <= column7.Count - 1 Then
                    hasData = True
                    cell7 = column7(rowIndex)
                End If
            End If

            If hasData = True Then

                ' Cells are joined with resource separator 202248, and empty cells keep their
                ' column slots.
                Dim appended As StringBuilder = result.AppendLine(cell1 & ResourceStrings.GetString(202248) & cell2 & ResourceStrings.GetString(202248) & cell3 & ResourceStrings.GetString(202248) & cell4 & ResourceStrings.GetString(202248) & cell5 & ResourceStrings.GetString(202248) & cell6 & ResourceStrings.GetString(202248) & cell7)

            End If

        Next

        Return result.ToString

    End Function

#End Region

#Region "Get data by column index"

    ''' <summary>
    ''' Returns Nothing when the block starts past the last line. Otherwise it clamps the end to the
    ''' last index and returns the heading followed by lines firstIndex..lastIndex inclusive,
    ''' unchanged. If lastIndex is below firstIndex, the list holds only the heading.
    ''' </summary>
    Private Function ExtractColumnBlock(ByVal lines As List(Of String), ByVal firstIndex As Int32, ByVal lastIndex As Int32) As List(Of String)

        Dim block As New List(Of String)

        If firstIndex > lines.Count - 1 Then Return Nothing

        If lastIndex > lines.Count - 1 Then lastIndex = lines.Count - 1

        ' The heading sits at index 0, which is why the grid builders read cells from index 1 and
        ' compare against Count - 1.
        block.Add(BuildHeaderLine())

        For index As Int32 = firstIndex To lastIndex
            block.Add(lines(index))
        Next

        Return block

    End Function

    ''' <summary>
    ''' Same bounds rules as ExtractColumnBlock, with a BuildSectionTitle heading at index 0. Each
    ''' line is reduced to its first field (the name) and its last field (the value), joined by
    ''' separator 202257. Some lines are left out, so the list can be shorter than the index range.
    ''' </summary>
    Private Function ExtractNamedColumns(ByVal lines As List(Of String), ByVal firstIndex As Int32, ByVal lastIndex As Int32) As List(Of String)

        Dim block As New List(Of String)

        If firstIndex > lines.Count - 1 Then Return Nothing

        If lastIndex > lines.Count - 1 Then lastIndex = lines.Count - 1

        block.Add(BuildSectionTitle())

        Dim name As String = Nothing
        Dim value As String = Nothing

        Dim fields() As String = Nothing
        Dim builder As New StringBuilder

        Dim columnWidth As Int32 = 2

        For index As Int32 = firstIndex To lastIndex

            ' The trimmed text is stored back into the caller's list, not just into a local copy.
            lines(index) = lines(index).TrimStart(CChar(vbTab))
            lines(index) = lines(index).TrimEnd(CChar(vbTab))
            fields = lines(index).Split(CChar(vbTab))

            name = fields(0)
            value = fields(fields.GetUpperBound(0))

            If name.ToUpper.Contains(ResourceStrings.GetString(202206)) Then 'DSOF filename
                Continue For
            End If

            If name.ToUpper.Contains(ResourceStrings.GetString(159090)) Then 'DSOF desc
                Continue For
            End If

            ' Tests the second character of the name, so every name reaching this point must have
            ' at least two characters, or Substring raises ArgumentOutOfRangeException.
            If IsNumeric(name.Substring(1, 1)) Then
                name = FormatNumberText(name)
                ' PadLeft pads with spaces to a total width of 3, so a one-character result gets
                ' two leading spaces. Names that are already three or more characters stay
                ' unchanged.
                name = name.PadLeft(1 + 2)  'add 1 to avoid truncation issue in Excel
                block.Add(name & ResourceStrings.GetString(202257) & value)
            Else
                If name = ResourceStrings.GetString(66841) Then
                    'skip rep # item
                    Continue For
                End If
                ' Names not starting with a digit in their second position keep their text exactly
                ' as written; only the resource-66841 name is dropped.
                block.Add(name & ResourceStrings.GetString(202257) & value)
            End If

            fields = Nothing

        Next

        Return block

    End Function

#End Region

#Region "Get data heading"

    ''' <summary>
    ''' Builds a column heading from resource 202268, or from resource 202285 when SourceName equals
    ''' either of two resource strings. It then adds separator 131335 and the current units label.
    ''' </summary>
    Private Function BuildHeaderLine() As String

        Dim heading As String = Nothing
        Dim unitsLabel As String = Nothing
        Dim paddedHeading As String = Nothing

        unitsLabel = AppSettings.GetUnitsLabel()
        heading = ResourceStrings.GetString(202268)

        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Then
            heading = ResourceStrings.GetString(202285)
        End If

        ' The PadLeft width includes the heading itself. A 3-character heading with TimeDecimals 5
        ' gets 4 + 5 - 3 = 6 leading tabs, and a heading already 9 or more characters long gets
        ' none.
        paddedHeading = heading.PadLeft(4 + ReportSettingsCache.SavedSettings.TimeDecimals, CChar(vbTab))
        Return paddedHeading & ResourceStrings.GetString(131335) & unitsLabel

    End Function

    ''' <summary>
    ''' The title is resource 202324 followed by one of two unit strings, chosen by UsePrimaryUnits.
    ''' </summary>
    Private Function BuildSectionTitle() As String

        Dim result As String = Nothing
        Dim unitText As String

        If AppSettings.ActiveOptions.UsePrimaryUnits Then
            unitText = ResourceStrings.GetString(202302)
        Else
            unitText = ResourceStrings.GetString(202313)
        End If

        Return ResourceStrings.GetString(202324) & unitText

    End Function

#End Region

#Region "Timestamp text convert"

    ''' <summary>
    ''' Reformats a cell that holds a label and an amount. Nothing becomes an empty string, so the
    ''' grid's cell concatenation never sees Nothing from here. Any text not reformatted is returned
    ''' exactly as it came in, tabs included.
    ''' </summary>
    Private Function FormatAmountLabel(ByVal text As String) As String

        If IsNothing(text) = True Then Return ""

        ' Text containing resource string 13558 is passed through untouched, before any splitting
        ' or digit test is attempted.
        If InStr(text, ResourceStrings.GetString(13558)) > 0 Then Return text

        Dim trimmed As String = text
        Dim label As String = Nothing
        Dim amount As String = Nothing
        Dim fields() As String = Nothing

        Dim counter As Int32 = 0

        trimmed = trimmed.TrimStart(CChar(vbTab))
        trimmed = trimmed.TrimEnd(CChar(vbTab))
        fields = trimmed.Split(CChar(vbTab))

        label = fields(0)
        amount = fields(fields.GetUpperBound(0))

        ' Only labels whose second character is a digit are reformatted, and like
        ' ExtractNamedColumns this needs a label of at least two characters. The amount is padded
        ' to AmountDecimals and the label to TimeDecimals, and the two are then joined with
        ' separator 112263.
        If IsNumeric(label.Substring(1, 1)) Then
            amount = PadDecimalString(amount, ReportSettingsCache.SavedSettings.AmountDecimals)
            ' The CR can end the first field only when the line has a single field, in which case
            ' label and amount are the same text.
            label = label.TrimEnd(CChar(vbCr))
            label = PadLabel(label, ReportSettingsCache.SavedSettings.TimeDecimals)
            Return label & ResourceStrings.GetString(112263) & amount
        End If

        Return text

    End Function

#End Region

#Region "Frequency list"

    ''' <summary>
    ''' Produces one label/value line at the fixed value 2.0, labelled with resource 111443, and
    ''' then one line per half-percent step. Primary values are written with a False flag and
    ''' secondary values with True. Math.Round uses banker's rounding, and decimals must lie in
    ''' 0..15 or it raises.
    ''' </summary>
    Private Function BuildAxisLabels(ByVal primary As Boolean, ByVal decimals As Int32) As List(Of String)

        Dim stepIndex As Int32 = 1

        Dim labels As New List(Of String)
        Dim secondaryValue As Double = 0.0
        Dim primaryValue As Double = 0.0
        Dim position As Double = 0.0

        Dim startIndex As Int32 = 0
        ' Starting at 1 makes the first lookup begin at index 1. Every later lookup starts from
        ' the index the previous one found.
        Dim foundIndex As Int32 = 1
        Dim percent As Double = 0.0

        startIndex = foundIndex

        CurveCalculations.FindIndexAtValue(2.0, startIndex, foundIndex, position)
        CurveCalculations.InterpolateAt(position, secondaryValue, primaryValue)
        If primary = True Then labels.Add(FormatLabelledNumber(ResourceStrings.GetString(111443), Math.Round(primaryValue, decimals).ToString(), False))
        If primary = False Then labels.Add(FormatLabelledNumber(ResourceStrings.GetString(111443), Math.Round(secondaryValue, decimals).ToString(), True))

        ' Without the SourceName 5550 filter, all 9999 steps run, ending at 4999.5. With it, the
        ' loop stops at the first step above CutPercent.
        For stepIndex = 1 To 9999

            ' stepIndex 1, 2 and 3 give 0.5, 1.0 and 1.5.
            percent = stepIndex / 2.0
            startIndex = foundIndex
            If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then 'filter by CP
                If percent > CurveCalculations.CurrentSample.CutPercent Then Exit For
            End If
            ' InterpolateAt fills both values at the found position, and the primary flag then
            ' picks which one is written.
            CurveCalculations.FindIndexAtValue(percent, startIndex, foundIndex, position)
            CurveCalculations.InterpolateAt(position, secondaryValue, primaryValue)
            If primary = True Then labels.Add(FormatLabelledNumber(percent.ToString, Math.Round(primaryValue, decimals).ToString, False))
            If primary = False Then labels.Add(FormatLabelledNumber(percent.ToString, Math.Round(secondaryValue, decimals).ToString, True))

        Next

        Return labels

    End Function

#End Region

#Region "Spreadsheet data"

    ''' <summary>
    ''' Writes an optional initial line, then the sample's stored percents from index 1 (index 0 is
    ''' skipped), then an optional final line. The final line is omitted when SourceName equals
    ''' resource 5550. The primary and secondary branches differ only in which value arrays they
    ''' read.
    ''' </summary>
    Private Function BuildSeriesLabels(ByVal primary As Boolean, ByVal includeInitial As Boolean, ByVal includeFinal As Boolean, ByVal stepSize As Double, ByVal decimals As Int32) As List(Of String)

        Dim index As Int32 = 1
        Dim labels As New List(Of String)
        Dim percent As Double = 0.0
        Dim valueText As String = Nothing
        Dim line As String = Nothing

        Dim scale As Int32 = 0

        If primary = True Then
            If includeInitial = True Then
                valueText = FormatRounded(CurveCalculations.CurrentSample.PrimaryInitial, decimals, True)
                line = FormatLine(AppSettings.ActiveOptions.InitialPercent.ToString, valueText, False)
                labels.Add(line)
            End If
            For index = 1 To CurveCalculations.CurrentSample.Percents.Count - 1
                percent = CurveCalculations.CurrentSample.Percents(index)
                ' 1.0 and 2.0 have their own tests; any other step size goes through the general
                ' Mod filter below.
                If stepSize = 1.0 Then
                    valueText = FormatRounded(CurveCalculations.CurrentSample.PrimaryValues(index), decimals, True)
                    line = FormatLine(CStr(percent), valueText, False)
                    labels.Add(line)
                End If
                If stepSize = 2.0 Then
                    scale = 2
                    ' Keeps percents that are multiples of 2. Percent 4 gives 8 Mod 4 = 0 and is
                    ' kept. Percent 3 gives 6 Mod 4 = 2 and is dropped. Percent 2.5 gives 5 Mod 4
                    ' = 1 and is dropped.
                    If percent * scale Mod (stepSize * scale) = 0.0 Then
                        valueText = FormatRounded(CurveCalculations.CurrentSample.PrimaryValues(index), decimals, True)
                        line = FormatLine(CStr(percent), valueText, False)
                        labels.Add(line)
                    End If
                End If
                If stepSize <> 1.0 And stepSize <> 2.0 Then
                    ' The step is rounded to an integer scale. For stepSize 5, percent 10 gives 50
                    ' Mod 25 = 0 and is kept, and percent 12 gives 60 Mod 25 = 10 and is dropped.
                    ' A stepSize of 0.5 or below rounds the scale to 0, the Double Mod by zero
                    ' yields NaN, and no interior points are added.
                    scale = CType(stepSize, Int32)
                    If percent * scale Mod (stepSize * scale) = 0.0 Then
                        valueText = FormatRounded(CurveCalculations.CurrentSample.PrimaryValues(index), decimals, True)
                        line = FormatLine(CStr(percent), valueText, False)
                        labels.Add(line)
                    End If
                End If
            Next
            ' The initial line is written whenever requested, but the final line also depends on
            ' the SourceName check.
            If includeFinal = True And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
                valueText = FormatRounded(CurveCalculations.CurrentSample.PrimaryFinal, decimals, True)
                line = FormatLine(AppSettings.ActiveOptions.FinalPercent.ToString, valueText, False)
                labels.Add(line)
            End If
        Else
            If includeInitial = True Then
                valueText = FormatRounded(CurveCalculations.CurrentSample.SecondaryInitial, decimals, True)
                line = FormatLine(CStr(AppSettings.ActiveOptions.InitialPercent), valueText, False)
                labels.Add(line)
            End If
            For index = 1 To CurveCalculations.CurrentSample.Percents.Count - 1
                percent = CurveCalculations.CurrentSample.Percents(index)
                If stepSize = 1.0 Then
                    valueText = FormatRounded(CurveCalculations.CurrentSample.SecondaryValues(index), decimals, True)
                    line = FormatLine(CStr(percent), valueText, False)
                    labels.Add(line)
                End If
                If stepSize = 2.0 Then
                    scale = 2
                    If percent * scale Mod (stepSize * scale) = 0.0 Then
                        valueText = FormatRounded(CurveCalculations.CurrentSample.SecondaryValues(index), decimals, True)
                        line = FormatLine(CStr(percent), valueText, False)
                        labels.Add(line)
                    End If
                End If
                If stepSize <> 1.0 And stepSize <> 2.0 Then
                    scale = CType(stepSize, Int32)
                    If percent * scale Mod (stepSize * scale) = 0.0 Then
                        valueText = FormatRounded(CurveCalculations.CurrentSample.SecondaryValues(index), decimals, True)
                        line = FormatLine(CStr(percent), valueText, False)
                        labels.Add(line)
                    End If
                End If
            Next
            If includeFinal = True And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
                valueText = FormatRounded(CurveCalculations.CurrentSample.SecondaryFinal, decimals, True)
                line = FormatLine(CStr(AppSettings.ActiveOptions.FinalPercent), valueText, False)
                labels.Add(line)
            End If
        End If

        Return labels

    End Function

    ''' <summary>
    ''' Walks the custom breakpoints from index 1 in stored order. Items equal to InitialPercent add
    ''' an initial line labelled with resource 71445. Items equal to FinalPercent add a final line,
    ''' except under SourceName 5550. Every other item is matched by exact Double equality against
    ''' the sample's stored percents, and items with no exact match add nothing.
    ''' </summary>
    Private Function BuildPercentRows(ByVal primary As Boolean, ByVal decimals As Int32) As List(Of String)

        Dim itemIndex As Int32 = 0
        Dim pointIndex As Int32 = 0
        Dim startPoint As Int32 = 0
        Dim rows As New List(Of String)
        Dim valueText As String = Nothing
        Dim line As String = Nothing
        Dim isPrimary As Boolean = primary
        If isPrimary Then
            For itemIndex = 1 To ReportSettingsCache.SavedCustomBps.GetUpperBound(0)
                Dim item As SDProcLib.CustomBPItem = ReportSettingsCache.SavedCustomBps(itemIndex)
                If item.Percent = AppSettings.ActiveOptions.InitialPercent Then
                    valueText = Math.Round(CurveCalculations.CurrentSample.PrimaryInitial, decimals).ToString
                    line = FormatLine(ResourceStrings.GetString(71445), valueText, False)
                    rows.Add(line)
                End If
                If item.Percent = AppSettings.ActiveOptions.FinalPercent And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
                    valueText = Math.Round(CurveCalculations.CurrentSample.PrimaryFinal, decimals).ToString
                    line = FormatLine(item.Percent.ToString, valueText, False)
                    rows.Add(line)
                End If
                ' This check comes after the initial and final checks, so an item above CutPercent
                ' still writes its initial or final line before the loop stops.
                If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) And item.Percent > CurveCalculations.CurrentSample.CutPercent Then Exit For  'filter by CP
                If (item.Percent = AppSettings.ActiveOptions.InitialPercent) = False And (item.Percent = AppSettings.ActiveOptions.FinalPercent) = False Then
                    ' The search starts at the previous match (inclusive), so breakpoints must
                    ' follow the same order as the stored percents. Suppose 10 matched at index 7
                    ' and the next breakpoint is 5, stored at index 3: the search for 5 begins at
                    ' 7 and finds nothing.
                    For pointIndex = startPoint To CurveCalculations.CurrentSample.Percents.Count - 1
                        If CurveCalculations.CurrentSample.Percents(pointIndex) = item.Percent Then
                            valueText = Math.Round(CurveCalculations.CurrentSample.PrimaryValues(pointIndex), decimals).ToString
                            line = FormatLine(item.Percent.ToString, valueText, False)
                            rows.Add(line)
                            startPoint = pointIndex
                            Exit For
                        End If
                    Next
                End If
                item = Nothing
            Next
        Else
            For itemIndex = 1 To ReportSettingsCache.SavedCustomBps.GetUpperBound(0)
                Dim item As SDProcLib.CustomBPItem = ReportSettingsCache.SavedCustomBps(itemIndex)
                If item.Percent = AppSettings.ActiveOptions.InitialPercent Then
                    valueText = Math.Round(CurveCalculations.CurrentSample.SecondaryInitial, decimals).ToString
                    line = FormatLine(ResourceStrings.GetString(71445), valueText, False)
                    rows.Add(line)
                End If
                If item.Percent = AppSettings.ActiveOptions.FinalPercent And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
                    valueText = Math.Round(CurveCalculations.CurrentSample.SecondaryFinal, decimals).ToString
                    line = FormatLine(item.Percent.ToString, valueText, False)
                    rows.Add(line)
                End If
                If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) And item.Percent > CurveCalculations.CurrentSample.CutPercent Then Exit For  'filter by CP
                If (item.Percent = AppSettings.ActiveOptions.InitialPercent) = False And (item.Percent = AppSettings.ActiveOptions.FinalPercent) = False Then
                    For pointIndex = startPoint To CurveCalculations.CurrentSample.Percents.Count - 1
                        If CurveCalculations.CurrentSample.Percents(pointIndex) = item.Percent Then
                            valueText = Math.Round(CurveCalculations.CurrentSample.SecondaryValues(pointIndex), decimals).ToString
                            line = FormatLine(item.Percent.ToString, valueText, False)
                            rows.Add(line)
                            startPoint = pointIndex
                            Exit For
                        End If
                    Next
                End If
                item = Nothing
            Next
        End If

        Return rows

    End Function

#End Region

End Module
