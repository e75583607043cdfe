Imports System.IO

Partial Module ReportWriter

    Public ReportTitle As String
    Public FilePath As String
    Public ExportHeader As String
    Public TitleText As String
    Public GroupLabel As String


    Private _openStreams As IList(Of Stream)


    Public Sub RefreshResultsView()

        ' Without a current sample nothing is refreshed, including the report.
        If IsNothing(CurveCalculations.CurrentSample) Then Exit Sub

        Dim useTemperature As Boolean = AppSettings.ActiveOptions.AnalysisUseCelcius

        My.Forms.AnalysisForm.ApplySeriesColor(useTemperature)
        My.Forms.AnalysisForm.SetSeriesColor(useTemperature)

        If useTemperature = True Then

            ' The button names the mode it switches to, not the current one.
            My.Forms.AnalysisForm.chkBPReultsTempToggle.Text = "Switch to Baro-Altitude"

        Else

            My.Forms.AnalysisForm.chkBPReultsTempToggle.Text = "Switch to Air Temperature"

        End If

        My.Forms.AnalysisForm.RefreshChart2()


        ' And does not short-circuit, so HasVisibleCutPoints runs even when FileCodeSettings.ShowWarningsByDefault is nonzero. The
        ' warnings tab is chosen only when there is something to warn about and FileCodeSettings.ShowWarningsByDefault is 0.
        If HasVisibleCutPoints() = True And AppSettings.FileCodeSettings.ShowWarningsByDefault = 0 Then

            My.Forms.AnalysisForm.tabResultsAndWarnings.SelectTab("tabWarnings")
        Else
            My.Forms.AnalysisForm.tabResultsAndWarnings.SelectTab("tabResults")
        End If

        ' The report is written after the tab and the labels are set.
        WriteReport()


    End Sub


    ''' <summary>
    ''' Returns True when any of Primary, Secondary or Tertiary is set, or when CutPointsInvalid is
    ''' set while the cut-point grid has rows. The checks run in that order and stop at the first hit.
    ''' </summary>
    Public Function HasVisibleCutPoints() As Boolean

        'Return True if more than zero warnings


        If CurveCalculations.Calibration.Primary = True Then Return CBool(1)

        If CurveCalculations.Calibration.Secondary = True Then Return CBool(1)

        If CurveCalculations.Calibration.Tertiary = True Then Return CBool(1)

        If My.Forms.AnalysisForm.gridCutPointsTable.Rows.Count > 0 Then

            If CurveCalculations.Calibration.CutPointsInvalid = True Then Return CBool(1)

        End If

        ' Zero converts to False.
        Return 0


    End Function


    Public Function BuildExportFileName() As String

        'Author the name of the caveat for the Altitude and Velocity Cut Points document.

        Dim slashIndex As Integer = 0

        Dim sourceFile As String = Nothing
        Dim trialNumber As String = Nothing
        Dim sampleName As String = Nothing

        If IsNothing(My.Forms.AnalysisForm.ProcedureFile) = False Then

            If IsNothing(My.Forms.AnalysisForm.ProcedureFile.SampleName) = False Then
                sampleName = My.Forms.AnalysisForm.ProcedureFile.SampleName
                ' Splitting on the invalid file name characters and joining the pieces drops those
                ' characters, e.g. "A/B:C" becomes "ABC".
                sampleName = String.Join("", sampleName.Split(Path.GetInvalidFileNameChars()))
            End If

            If IsNothing(My.Forms.AnalysisForm.ProcedureFile.FileName) = False Then
                sourceFile = My.Forms.AnalysisForm.ProcedureFile.FileName
                ' With no backslash LastIndexOf returns -1, and the whole file name is kept.
                slashIndex = sourceFile.LastIndexOf("\")
                trialNumber = sourceFile.Substring(slashIndex + 1, sourceFile.Length - slashIndex - 1)
            End If

        End If

        ' Missing values fall back to fixed text so that every format still yields a name.
        If IsNothing(sampleName) = True Then sampleName = "No Vehicle Name"
        If IsNothing(trialNumber) = True Then trialNumber = "No Trial Number"

        Dim currentAppType As ReportSettingsCache.ReportNameFormat = ConfigStore.ReportFileNameFormat

        ' The case labels are matched against the enum member name as text, so a renamed member
        ' falls through to the end of the Select, where the function returns Nothing.
        Select Case currentAppType.ToString

            Case "AIRDROP"

                ' The stamp uses a 12-hour clock with an AM/PM designator and dashes in place of
                ' colons, which file names cannot contain.
                Dim airdropStamp As String = Format(Now, "dd-MMM-yyyy; hh-mm-tt")
                ' When StripTextDateTime is set the name carries no timestamp, so repeated exports of the same
                ' sample get the same file name.
                If ReportSettingsCache.SavedSettings.StripTextDateTime = True Then Return sampleName Else Return sampleName & " - " & airdropStamp

            Case "ACM"

                Dim acmStamp As String = Format(Now, "dd-MMM-yyyy; hh-mmtt")
                If ReportSettingsCache.SavedSettings.StripTextDateTime = True Then Return sampleName Else Return sampleName & " - " & acmStamp

            Case "FREEFLIGHT"

                Dim freeFlightStamp As String = Format(Now, "dd-MMM-yyyy; hh-mm-tt")
                If ReportSettingsCache.SavedSettings.StripTextDateTime = True Then Return sampleName & " - " & trialNumber Else Return sampleName & " - " & trialNumber & " - " & freeFlightStamp

            Case "SHIPWEAPONS"

                Dim shipWeaponsStamp As String = Format(Now, "dd-MMM-yyyy; hh-mm-tt")
                If ReportSettingsCache.SavedSettings.StripTextDateTime = True Then Return sampleName Else Return shipWeaponsStamp & " - " & sampleName

            Case "ASROC"

                Dim asrocStamp As String = Format(Now, "dd-MMM-yyyy; hh-mmtt")
                If ReportSettingsCache.SavedSettings.StripTextDateTime = True Then Return sampleName Else Return asrocStamp & " - " & sampleName

            Case "UNDERWATER"

                Dim underwaterStamp As String = Format(Now, "dd-MMM-yyyy; hh-mm-tt")
                If ReportSettingsCache.SavedSettings.StripTextDateTime = True Then Return sampleName Else Return underwaterStamp & " - " & sampleName

            Case "TARGETSET"

                Dim targetSetStamp As String = Format(Now, "dd-MMM-yyyy; hh-mm-tt")
                If ReportSettingsCache.SavedSettings.StripTextDateTime = True Then Return trialNumber Else Return trialNumber & " - " & targetSetStamp

            Case "STANDARDTRIP"

                Dim standardTripStamp As String = Format(Now, "dd-MMM-yyyy; hh-mmtt")
                If ReportSettingsCache.SavedSettings.StripTextDateTime = True Then Return trialNumber Else Return trialNumber & " - " & standardTripStamp

            Case "MR"

                Dim mrStamp As String = Format(Now, "dd-MMM-yyyy; hh-mm-tt")
                If ReportSettingsCache.SavedSettings.StripTextDateTime = True Then Return trialNumber Else Return trialNumber & " - " & mrStamp

            Case "SKIES"

                Dim skiesStamp As String = Format(Now, "dd-MMM-yyyy; hh-mm-tt")
                If ReportSettingsCache.SavedSettings.StripTextDateTime = True Then Return trialNumber Else Return trialNumber & " - " & skiesStamp

            Case Else

        End Select

    End Function


    Public Function BuildReportLines(useTemperature As Boolean, includeBaro As Boolean, includeMax As Boolean, interval As Double, decimals As Integer) As List(Of String)

        'Now, the real display. This needs collection-based.
        '--------------------------------------------------

        Dim index As Integer = 0

        Dim lines As New List(Of String)
        Dim altitude As Double = Nothing

        Dim valueText As String = Nothing
        Dim lineText As String = Nothing

        Select Case useTemperature

            Case CBool(0)

                'Barometric PRessure

                If includeBaro = True Then
                    'Baro Altitude

                    valueText = FormatRounded(CurveCalculations.CurrentSample.IbpCelsius, decimals, False)
                    lineText = FormatLine(AppSettings.ActiveOptions.AnalysisIBPDefinition.ToString, valueText, False)
                    lines.Add(lineText)
                End If

                ' An empty Percents makes lastIndex -1, and the loop is skipped.
                Dim lastIndex As Integer = CurveCalculations.CurrentSample.Percents.Count - 1

                For index = 0 To lastIndex
                    altitude = CurveCalculations.CurrentSample.Percents(index)

                    ' Only Percents values that are exact multiples of interval are listed. For example,
                    ' interval 500 lists 0, 500 and 1000 and skips 250. An interval of zero makes
                    ' Mod return NaN, so no rows are written.
                    If altitude Mod interval = 0 Then

                        valueText = FormatRounded(CurveCalculations.CurrentSample.PrimaryValues(index), decimals, False)
                        lineText = FormatLine(CStr(altitude), valueText, False)
                        lines.Add(lineText)

                    End If

                Next

                'For Max Velocity

                If includeMax = True And AppSettings.ActiveOptions.SourceName <> "No Data" Then

                    ' The max lines are left out when the source name is "No Data".
                    valueText = FormatRounded(CurveCalculations.CurrentSample.AltFbpCelsius, decimals, False)
                    lineText = FormatLine(AppSettings.ActiveOptions.AnalysisFBPDefinition.ToString, valueText, False)
                    lines.Add(lineText)

                End If

                'Do not need to check E over operating range, as split already reflects E over operating range

                'For Max E

                If includeMax = True And AppSettings.ActiveOptions.SourceName <> "No Data" Then

                    ' Max E is written only when FileCodeSettings.IncludeFBP is 1 and the maximum velocity value occurs
                    ' exactly in Percents. The time-over and area lines follow in either case.
                    If AppSettings.FileCodeSettings.IncludeFBP = 1 Then

                        Dim maxVelocity As Double = AppSettings.ActiveOptions.AnalysisFBPDefinition

                        Dim position As Double = IndexOfValue(CurveCalculations.CurrentSample.Percents, maxVelocity)

                        If position > -1 Then

                            valueText = ""
                            valueText = FormatRounded(CurveCalculations.CurrentSample.PrimaryValues(position), decimals, False)
                            lines.Add(FormatLine("Max E", valueText, False))

                        End If

                    End If

                    lines.Add(FormatLine("% Time Over Max E", CurveCalculations.CurrentSample.CutPercent.ToString("0.0"), False))
                    lines.Add(FormatLine("Normalized Over E Area", CurveCalculations.CurrentSample.Remainder.ToString("0.0"), False))

                End If

            Case CBool(1)

                'Air Temperature

                If includeBaro = True Then
                    'Baro Altitude

                    valueText = FormatRounded(CurveCalculations.CurrentSample.IbpFahrenheit, decimals, True)
                    lineText = FormatLine(AppSettings.ActiveOptions.AnalysisIBPDefinition.ToString, valueText, False)
                    lines.Add(lineText)
                End If

                Dim lastIndex As Integer = CurveCalculations.CurrentSample.Percents.Count - 1

                For index = 0 To lastIndex
                    altitude = CurveCalculations.CurrentSample.Percents(index)

                    ' This is the same filter as the pressure branch, but values come from SecondaryValues and
                    ' are rounded against the temperature bounds.
                    If altitude Mod interval = 0 Then

                        valueText = FormatRounded(CurveCalculations.CurrentSample.SecondaryValues(index), decimals, True)
                        lineText = FormatLine(CStr(altitude), valueText, False)
                        lines.Add(lineText)

                    End If

                Next

                'For Max Velocity

                If includeMax = True And AppSettings.ActiveOptions.SourceName <> "No Data" Then

                    valueText = FormatRounded(CurveCalculations.CurrentSample.AltFbpFahrenheit, decimals, True)
                    lineText = FormatLine(AppSettings.ActiveOptions.AnalysisFBPDefinition.ToString, valueText, False)
                    lines.Add(lineText)

                End If

                'Do not need to check E over operating range, as split already reflects E over operating range

                'For Max E

                If includeMax = True And AppSettings.ActiveOptions.SourceName <> "No Data" Then

                    If AppSettings.FileCodeSettings.IncludeFBP = 1 Then

                        Dim maxVelocity As Double = AppSettings.ActiveOptions.AnalysisFBPDefinition

                        Dim position As Double = IndexOfValue(CurveCalculations.CurrentSample.Percents, maxVelocity)

                        If position > -1 Then

                            valueText = ""
                            valueText = FormatRounded(CurveCalculations.CurrentSample.SecondaryValues(position), decimals, True)
                            lines.Add(FormatLine("Max E", valueText, False))

                        End If

                    End If

                    lines.Add(FormatLine("% Time Over Max E", CurveCalculations.CurrentSample.CutPercent.ToString("0.0"), False))
                    lines.Add(FormatLine("Normalized Over E Area", CurveCalculations.CurrentSample.Remainder.ToString("0.0"), False))

                End If

        End Select

        Return lines

    End Function


    Private Function JoinLabeledValue(header As String, text As String, Optional reversed As Boolean = CBool(0)) As String

        'Slightly different format.
        'Structure: submit the header - then the formatted text.

        Dim result As String

        If IsNothing(text) = True Then

            'String

            result = Nothing

        ElseIf IsNothing(header) = True Then

            result = Nothing

        ElseIf reversed = False Then

            'Format it.
            text = PadDecimalString(text, ReportSettingsCache.SavedSettings.TempPrecision)

            ' Unlike FormatLine, this maps header names even when the source is "No Data".
            If header = AppSettings.ActiveOptions.AnalysisIBPDefinition.ToString = True Then

                header = "Baro-Altitude"

            ElseIf header = AppSettings.ActiveOptions.AnalysisFBPDefinition.ToString = True Then

                header = "Max Velocity"

            End If

            header = PadLabel(header, ReportSettingsCache.SavedSettings.ReportPrecision)

            result = header & ", " & text

        Else

            text = PadDecimalString(text, ReportSettingsCache.SavedSettings.TempPrecision)
            header = FormatNumericText(header, ReportSettingsCache.SavedSettings.ReportPrecision)

            result = text & ", " & header

        End If

        Return result

    End Function


    Private Function FormatLine(header As String, text As String, Optional reversed As Boolean = False) As String

        Dim result As String

        If IsNothing(text) = True Then

            'string

            result = Nothing

        ElseIf IsNothing(header) = True Then

            result = Nothing

        Else
            text = PadDecimalString(text, ReportSettingsCache.SavedSettings.TempPrecision)

            If reversed = True Then

                'Format it.
                text = PadDecimalString(text, ReportSettingsCache.SavedSettings.TempPrecision)
                header = FormatNumericText(header, ReportSettingsCache.SavedSettings.ReportPrecision)

                result = text & ", " & header

            Else

                If AppSettings.ActiveOptions.SourceName <> "No Data" Then

                    If header = AppSettings.ActiveOptions.AnalysisIBPDefinition.ToString = True Then
                        header = "Baro-Altitude"
                    ElseIf header = AppSettings.ActiveOptions.AnalysisFBPDefinition.ToString = True Then
                        header = "Max Velocity"
                    End If

                    header = PadLabel(header, ReportSettingsCache.SavedSettings.ReportPrecision)

                    result = header & ", " & text

                ElseIf AppSettings.ActiveOptions.SourceName = "No Data" Then

                    If header = AppSettings.ActiveOptions.AnalysisIBPDefinition.ToString = True Then header = "Baro-Altitude"

                    header = PadLabel(header, ReportSettingsCache.SavedSettings.ReportPrecision)

                    result = header & ", " & text

                End If

            End If

        End If

        Return result

    End Function


    Private Function FormatLabelledNumber(header As String, text As String, useTemperature As Boolean) As String

        'Slightly different because this one is passed a string.


        If IsNothing(text) = True Then

            'string

            Return Nothing

        ElseIf IsNothing(header) = True Then

            Return Nothing

        Else

            'Value

            text = FormatRounded(CDbl(text), ReportSettingsCache.SavedSettings.TempPrecision, useTemperature)

            header = PadLabel(header, ReportSettingsCache.SavedSettings.ReportPrecision)

            Return header & ", " & text

        End If

    End Function


    Private Function FormatTwoColumnRow(header As String, first As String, second As String) As String

        'No padding needed because the minimum character length is the % Stuff
        'and there are no more columns.

        header = PadLabel(header, ReportSettingsCache.SavedSettings.ReportPrecision)

        ' "N/A" becomes an empty column; other values are right-aligned to 31 characters.
        If first <> "N/A" Then first = PadDecimalString(first, ReportSettingsCache.SavedSettings.TempPrecision) Else first = ""
        If second <> "N/A" Then second = PadDecimalString(second, ReportSettingsCache.SavedSettings.TempPrecision) Else second = ""

        Return header.PadRight(31) & first.PadRight(31) & second

    End Function


    Private Function FormatFiveColumnRow(header As String, first As String, second As String, third As String, fourth As String) As String

        'Pad with spaces. There are four sets of string inputs.
        'Insert spaces at as needed (will need to first remove any that exist
        'and then add what is needed.)

        'N/A for others if has dashes

        header = PadLabel(header, ReportSettingsCache.SavedSettings.ReportPrecision)

        If first <> "N/A" Then first = PadDecimalString(first, ReportSettingsCache.SavedSettings.TempPrecision) Else first = ""
        If second <> "N/A" Then second = PadDecimalString(second, ReportSettingsCache.SavedSettings.TempPrecision) Else second = ""
        If third <> "N/A" Then third = PadDecimalString(third, ReportSettingsCache.SavedSettings.TempPrecision) Else third = ""
        If fourth <> "N/A" Then fourth = PadDecimalString(fourth, ReportSettingsCache.SavedSettings.TempPrecision) Else fourth = ""

        ' Each column is 31 characters wide, so every value starts at a fixed offset that is a
        ' multiple of 31.
        Return header.PadRight(31) & first.PadRight(31) & second.PadRight(31) & third.PadRight(31) & fourth

    End Function


    Private Function PadDecimalString(text As String, decimals As Integer) As String

        'This is about padding to the left.
        'They should all have a decimal at the same location.

        Dim result As String = text

        If IsNothing(result) = True Then Return Nothing

        ' Only a string with no point gets ".0", and PadRight then fills zeros up to decimals
        ' digits. For example, "12" with decimals 2 becomes "12.0" and then "12.00". When decimals
        ' differs from TempPrecision, a string with no point keeps no decimals. When the string already has
        ' more digits than decimals, PadRight leaves it as it is.
        If result.IndexOf(".") = -1 And decimals = ReportSettingsCache.SavedSettings.TempPrecision Then result = result & ".0"

        'And do the same thing for bug fix #87.

        If result.IndexOf(".") = -1 And decimals = ReportSettingsCache.SavedSettings.TempPrecision Then result = result & "0"

        If result.IndexOf(".") = -1 And decimals = ReportSettingsCache.SavedSettings.TempPrecision Then result = result & "00"

        If result.IndexOf(".") > -1 Then

            Dim PreviousDecimalLength As Integer = result.Length - result.IndexOf(".") - 1

            result = result.PadRight(result.Length + decimals - PreviousDecimalLength, "0")
        End If

        ' Every value is right-aligned in a 31-character column, so decimal points line up only
        ' when all values carry the same number of decimals. A longer string is not cut and pushes
        ' later columns to the right.
        Return result.PadLeft(31, " ")


    End Function


    Private Function PadLabel(text As String, decimals As Integer) As String

        Dim NeedsDecimalPlace As Boolean = False

        Dim result As String = text

        If IsNothing(result) = True Then Return Nothing

        Dim parsed As Double = 0

        NeedsDecimalPlace = Double.TryParse(result, parsed)

        ' A numeric label, such as a step or a projected value, is written like a value with
        ' decimals and ends in a colon; for example, "500" with 1 decimal becomes "500.0:". Other
        ' labels only have the AnalysisIBPDefinition and AnalysisFBPDefinition names replaced.
        If NeedsDecimalPlace = True Then

            'Then format it.
            If result.IndexOf(".") = -1 And decimals = ReportSettingsCache.SavedSettings.TempPrecision Then result = result & ".0"

            'And do the same thing for bug fix #87.

            If result.IndexOf(".") = -1 And decimals = ReportSettingsCache.SavedSettings.TempPrecision Then result = result & "0"

            If result.IndexOf(".") = -1 And decimals = ReportSettingsCache.SavedSettings.TempPrecision Then result = result & "00"

            If result.IndexOf(".") > -1 Then

                Dim PreviousDecimalLength As Integer = result.Length - result.IndexOf(".") - 1

                result = result.PadRight(result.Length + decimals - PreviousDecimalLength, "0")
            End If

            result = result & ":"


        Else

            If result = AppSettings.ActiveOptions.AnalysisIBPDefinition.ToString = True Then

                result = "Baro-Altitude"

            End If

            If result = AppSettings.ActiveOptions.AnalysisFBPDefinition.ToString = True Then

                result = "Max Velocity"

            End If

        End If

        ' Labels share the 31-character width of the value columns.
        Return result.PadLeft(31, " ")


    End Function


    ''' <summary>
    ''' A value below the bound for the active mode is shown as "&lt;" followed by the bound instead
    ''' of the value. Example: bound 10, amount 7.3 and decimals 1 give "&lt;10", which
    ''' PadDecimalString later turns into "&lt;10.0".
    ''' </summary>
    Public Function FormatRounded(amount As Double, decimals As Integer, useTemperature As Boolean) As String

        Dim value As String

        Dim AirP As Double = CalibrationCalculator.GetFirstCellValue(useTemperature)
        Dim BaroP As Double = CalibrationCalculator.GetLastCellValue(useTemperature)

        ' UseLastCellBound chooses the bound: the first cell value when False, the last when True. Both bounds
        ' are read on every call.
        Select Case ReportSettingsCache.SavedSettings.UseLastCellBound

            Case CBool(0)

                'Note: Interactive Results is capping things out:
                'BP = -2126 is not possible
                'Simdis says limits are 111200 to -1526
                'Same for Air Temp
                'Decision:  Cap them at Simdis limits.

                'For air pressure
                If amount < AirP Then

                    value = "<" & Math.Round(AirP, decimals).ToString

                Else

                    ' Math.Round rounds halves to even, so 2.5 with no decimals shows as 2.
                    value = Math.Round(amount, decimals).ToString

                End If

            Case CBool(1)

                'For baro-pressure
                If amount < BaroP Then

                    value = "<" & Math.Round(BaroP, decimals).ToString

                Else

                    value = Math.Round(amount, decimals).ToString

                End If

        End Select

        Return value

    End Function


    Public Function IndexOfValue(values As List(Of Double), target As Double) As Integer

        Dim index As Integer = 0
        Dim Max As Integer = values.Count - 1

        For index = 0 To Max

            ' Matching is exact, so a value that differs only by rounding is not found. The first
            ' match wins, and an empty list gives -1.
            If values(index) = target Then Return index

        Next

        Return -1


    End Function


    Private Function GetSampleNameOrNull() As String

        If IsNothing(My.Forms.AnalysisForm.ProcedureFile) = True Then Return Nothing

        If IsNothing(My.Forms.AnalysisForm.ProcedureFile.SampleName) = True Then Return Nothing

        ' An empty name counts as missing.
        If My.Forms.AnalysisForm.ProcedureFile.SampleName.Length = 0 Then Return Nothing

        Return My.Forms.AnalysisForm.ProcedureFile.SampleName

    End Function


    Private Function GetOperatorOrDefault() As String

        If IsNothing(My.Forms.AnalysisForm.ProcedureFile) = True Then Return Nothing

        ' A missing or empty operator yields "N/A", unlike a missing form, which yields Nothing.
        If IsNothing(My.Forms.AnalysisForm.ProcedureFile.Operator) = True Then Return "N/A"

        If My.Forms.AnalysisForm.ProcedureFile.Operator.Length = 0 Then Return "N/A"

        Return My.Forms.AnalysisForm.ProcedureFile.Operator

    End Function

    Public Function CreateEmptyReportLines(ByVal useTemperature As Boolean, ByVal decimals As Integer) As List(Of String)

        Dim lines As List(Of String) = Nothing

        Return lines


    End Function

    Public Function BuildCutPointLines(useTemperature As Boolean, decimals As Integer, enforceMinimumCut As Boolean) As List(Of String)

        'decimals is the text decimal precision.
        'Do not remove lowering for test cases.

        Dim ValueX As Double = Nothing
        Dim ValueY As Double = Nothing
        Dim CountXY As Integer = Nothing
        Dim BPCutPoints = New List(Of String)

        If IsNothing(ReportSettingsCache.SavedSettings.RevInterval) Then Return Nothing
        If IsNothing(ReportSettingsCache.SavedSettings.RevInit) Then Return Nothing
        If IsNothing(ReportSettingsCache.SavedSettings.RevFinal) Then Return Nothing
        If IsNothing(CurveCalculations.Limits) Then Return Nothing
        If IsNothing(CurveCalculations.CurrentSample) Then Return Nothing
        If IsNothing(AppSettings.ActiveOptions) Then Return Nothing
        If IsNothing(AppSettings.ActiveOptions.SourceName) Then Return Nothing

        If CurveCalculations.Limits.Maximum = Nothing Then Return Nothing
        ' With no source data Limits.Span is also required, because it caps the upper end below.
        If AppSettings.ActiveOptions.SourceName = "No Data" And CurveCalculations.Limits.Span = Nothing Then Return Nothing

        'uses cut-point, equivalent to user-provided sigma.
        Dim Cut As Double = ReportSettingsCache.SavedSettings.RevInterval
        'lowest baro-pressure.
        Dim BaroLow As Double = ReportSettingsCache.SavedSettings.RevInit
        ' BaroLow is a Double, so comparing it with Nothing tests for zero; a stored zero falls
        ' back to 990.0.
        If BaroLow = Nothing Then BaroLow = 990.0
        'Highest baro-pressure.
        Dim BaroHigh As Double = ReportSettingsCache.SavedSettings.RevFinal

        ' A zero or negative Cut is rejected here because Cut is the divisor of the step count.
        If Cut <= 0.0 Then

            Return Nothing

        ElseIf BaroLow = BaroHigh Then

            Return Nothing

        Else

            ' When enforced, any cut below 0.5 is raised to 0.5.
            If Cut < 0.5 And enforceMinimumCut = True Then Cut = 0.5

            ' With no source data the upper end is capped to the whole part of Limits.Span. For
            ' example, a Span of 1234.7 lowers a BaroHigh of 2000 to 1234.
            If AppSettings.ActiveOptions.SourceName = "No Data" And BaroHigh > CurveCalculations.Limits.Span Then BaroHigh = Math.Floor(CurveCalculations.Limits.Span)

            'variable to hold air temperature or velocity
            Dim ProjectY As Double = 0.0
            'variable to hold baro-pressure.
            Dim BaroX As Double = Nothing

            'fix lowest baro-pressure.
            ValueX = CurveCalculations.FindNextTime(BaroLow, useTemperature)
            ' Both ends are rounded to two decimals before the span is measured, so the first BP
            ' entry and the comparison with ValueY use the rounded values.
            ValueX = Math.Round(ValueX, 2)

            'fix highest baro-pressure.
            ValueY = CurveCalculations.FindNextTime(BaroHigh, useTemperature)
            ValueY = Math.Round(ValueY, 2)

            'Added to fix crash with graph not displaying, as well as troubleshoot graph.
            '**** Require that X is less than Y.
            If ValueY <= ValueX Then

                Return Nothing

            End If

            'set to be the number of sigma cut-points.
            CountXY = 0
            'variable to hold difference between ValueX and ValueY.
            ProjectY = ValueY - ValueX
            'variable to number of sigma values based on difference between low and high values.
            Dim SigmaCutPoints As Integer = -100

            ' The span is split into steps of Cut, rounded up so the last step reaches ValueY.
            ' Example: ValueX 10, ValueY 12.3 and Cut 1 give 3 steps, and BP holds 10, 11, 12 and
            ' 12.3, because a VB array declared with bound 3 has four entries.
            SigmaCutPoints = Math.Ceiling((ValueY - ValueX) / Cut)

            ' More than 1500 steps returns Nothing instead of a long table; a very small Cut over
            ' a wide span hits this limit.
            If SigmaCutPoints > 1500 Then

                Return Nothing

            End If

            'dimension baro-pressures array to fit the count.
            Dim BP(SigmaCutPoints) As Double

            'set first baro-pressure.
            CountXY = 0
            BP(CountXY) = ValueX

            'fill in other baro-pressures.
            For CountXY = 1 To SigmaCutPoints

                ' A step that would reach or pass ValueY is clipped to ValueY, so the last entry
                ' is always the high end and never goes beyond it.
                If BP(CountXY - 1) + Cut < ValueY Then
                    BP(CountXY) = BP(CountXY - 1) + Cut
                Else
                    BP(CountXY) = ValueY
                End If

            Next

            'reset counter.
            CountXY = 0

            'variable to hold baro-pressure.
            BaroX = 0.0
            'variable to hold air temperature.
            ProjectY = 0.0

            For CountXY = CountXY To BP.GetUpperBound(0)

                ProjectY = CurveCalculations.FindTimeAbove(BP(CountXY), useTemperature)

                'If the baro-pressure was in the air temperature zone.
                If Double.IsNaN(ProjectY) = True Then

                    'Then ignore the values.

                Else

                    ' NaN results are skipped above and values at or below -999 here, so the
                    ' returned list can be empty. Nothing is returned only for missing or invalid
                    ' settings.
                    If ProjectY > -999 Then

                        Select Case enforceMinimumCut

                            Case CBool(0)

                                'Then write it.
                                BPCutPoints.Add(FormatLine(ProjectY.ToString, Math.Round(BP(CountXY), decimals).ToString, False))


                            Case CBool(1)


                                BPCutPoints.Add(FormatLine(ProjectY.ToString, Math.Round(BP(CountXY), decimals).ToString, False))


                        End Select

                    End If

                End If

            Next

            Return BPCutPoints

        End If

    End Function


    Private Function FormatNumericText(text As String, decimals As Integer) As String

        Dim NeedsDecimalPlace As Boolean = False

        Dim result As String = text

        If IsNothing(result) = True Then Return Nothing

        ' CDbl throws InvalidCastException on non-numeric text, so in reversed mode the header
        ' must be a number.
        Dim parsed As Double = CDbl(result)

        ' Rounding happens before padding, and Math.Round rounds halves to even: 7.25 with 1
        ' decimal gives 7.2.
        result = Math.Round(parsed, decimals).ToString

        'Then format it.
        If result.IndexOf(".") = -1 And decimals = ReportSettingsCache.SavedSettings.TempPrecision Then result = result & ".0"

        'And do the same thing for bug fix #87.

        If result.IndexOf(".") = -1 And decimals = ReportSettingsCache.SavedSettings.TempPrecision Then result = result & "0"

        If result.IndexOf(".") = -1 And decimals = ReportSettingsCache.SavedSettings.TempPrecision Then result = result & "00"

        If result.IndexOf(".") > -1 Then

            Dim PreviousDecimalLength As Integer = result.Length - result.IndexOf(".") - 1

            result = result.PadRight(result.Length + decimals - PreviousDecimalLength, "0")
        End If

        result = result & ":"

        Return result.PadLeft(31, " ")


    End Function


End Module
