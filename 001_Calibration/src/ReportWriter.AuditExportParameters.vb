' Builds Report Viewer parameter collections for a main report and a summary report, and formats
' text blocks from lists of fixed-width lines. BuildMainParameters and BuildSummaryParameters read
' control text and properties from forms held in AppContext, plus helper getters and the Join...
' functions. They pair each value with a parameter name taken from ResourceStrings, and often
' prefix the value with a resource label. Which optional sections are added depends on
' AppSettings.ActiveOptions.SourceName, and a flag parameter records whether each section is
' present. The private Format... functions clamp their index ranges the same way, parse lines with
' ExtractValue and ExtractLabel, and take header rows from the Build... functions, whose titles
' also depend on SourceName and ReverseColumns.
Imports Microsoft.Reporting.WinForms

Partial Module ReportWriter

    ''' <summary>
    ''' Builds a new collection on every call from what QcReportForm and the helper getters hold at
    ''' that moment, so calling it before the form controls are filled yields empty values rather
    ''' than an error. In each ReportParameter the first argument is the name the report looks up
    ''' and the second is the value. The number of parameters added depends on SourceName.
    ''' </summary>
    Public Function BuildMainParameters() As ReportParameterCollection
        Dim value As String = Nothing
        Dim parameters As New ReportParameterCollection

        value = GetCurrentProcFileName()
        ' File names get a fixed resource label in front. In VB, & treats a Nothing value as an
        ' empty string, so a missing name still produces the label alone.
        parameters.Add(New ReportParameter(ResourceStrings.GetString(206965), ResourceStrings.GetString(214586) & value))
        value = Nothing

        value = GetSelectedFileName()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(207064), ResourceStrings.GetString(214641) & value))
        value = Nothing

        ' In the peak 1 block only the peak name gets a label prefix. The signal, retention and
        ' width boxes are passed as raw text, unchecked and unformatted, so an empty box gives an
        ' empty parameter.
        value = AppContext.AppContext.QcReportForm.cboPeak1.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215736), ResourceStrings.GetString(215765) & value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtMaxSignal1.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215782), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtRTatMaxSignal1.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215821), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtRTa1.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215868), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtRTb1.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215895), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtWidth1.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215922), value))
        value = Nothing

        ' Peak 2 repeats the peak 1 pattern with its own set of parameter names.
        value = AppContext.AppContext.QcReportForm.cboPeak2.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215953), ResourceStrings.GetString(215982) & value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtMaxSignal2.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215999), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtRTatMaxSignal2.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216038), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtRTa2.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216085), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtRTb2.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216112), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtWidth2.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216139), value))
        value = Nothing

        ' The path comes from a form property, not a control. Resource label 208795 is placed in
        ' front of it, the same label later used for the skew file path and the analysis form's
        ' extra value text.
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216170), ResourceStrings.GetString(208795) & AppContext.AppContext.QcReportForm.ResolutionFilePath))

        value = AppContext.AppContext.QcReportForm.txtResolutionValue.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216235), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtResolutionLowLimit.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216274), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtResolutionHighLimit.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216321), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtResolutionInCompliance.Text
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216370), value))
        value = Nothing

        value = AppContext.AppContext.QcReportForm.txtSkewInCompliance.Text
        ' The compliance text is added as-is first. The upper-cased text is then compared with
        ' resource 16531 to add a second, derived parameter 216468 that takes one of two fixed
        ' values. Text matching 16531 after upper-casing yields 61353, and anything else,
        ' including an empty box, yields 61344.
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216425), value))

        If value.ToUpper() = ResourceStrings.GetString(16531) Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(216468), ResourceStrings.GetString(61353)))
        Else
            parameters.Add(New ReportParameter(ResourceStrings.GetString(216468), ResourceStrings.GetString(61344)))
        End If
        value = Nothing

        ' Each Join... call supplies one whole skew-table column as a single string. The parameter
        ' name, not the order of these calls, decides which report field it fills.
        value = JoinSkewValues()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216525), value))
        value = Nothing

        value = JoinSkewRangeChecked()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216572), value))
        value = Nothing

        value = JoinSkewLabels()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216603), value))
        value = Nothing

        value = JoinSkewNames()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216650), value))
        value = Nothing

        value = JoinSkewUnits()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216699), value))
        value = Nothing

        value = JoinSkewNotes()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216734), value))
        value = Nothing

        value = JoinSkewCodes()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216771), value))
        value = Nothing

        value = JoinSkewRemarks()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216804), value))
        value = Nothing

        value = JoinSkewTags()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(216841), value))
        value = Nothing

        ' When SourceName equals resource 5539, flag 216874 is set to 61353 and this section's
        ' fields follow. Otherwise only the flag is added, with 61344, so the flag parameter
        ' exists in both branches.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(216874), ResourceStrings.GetString(61353)))

            value = AppContext.AppContext.QcReportForm.txt7096C3InCompliance.Text
            parameters.Add(New ReportParameter(ResourceStrings.GetString(216939), value))
            value = Nothing

            value = AppContext.AppContext.QcReportForm.txt7096PercentDiffsInCompliance.Text
            parameters.Add(New ReportParameter(ResourceStrings.GetString(216992), value))
            value = Nothing

            value = AppContext.AppContext.QcReportForm.txt7096LeastSquaresFitInCompliance.Text
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217055), value))
            value = Nothing

            value = AppContext.AppContext.QcReportForm.txt7096C3RT.Text
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217116), value))
            value = Nothing

            value = AppContext.AppContext.QcReportForm.C3LowLimitTextBox.Text
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217145), value))
            value = Nothing

            value = JoinRvrfValues()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217190), value))
            value = Nothing

            value = JoinRvrfLabels()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217247), value))
            value = Nothing

            value = JoinRvrfNames()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217292), value))
            value = Nothing

            value = JoinRvrfUnits()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217339), value))
            value = Nothing

            value = JoinRvrfCodes()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217402), value))
            value = Nothing

            value = JoinRvrfRemarks()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217467), value))
            value = Nothing

            value = AppContext.AppContext.QcReportForm.txtLeastSquaresFit.Text
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217516), value))
            value = Nothing

            ' The skew file path uses the same 208795 label prefix as the resolution file path
            ' above.
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217563), ResourceStrings.GetString(208795) & AppContext.AppContext.QcReportForm.SkewFilePath))
        Else
            parameters.Add(New ReportParameter(ResourceStrings.GetString(216874), ResourceStrings.GetString(61344)))
        End If

        ' Either of two source names enables this second optional section. Its flag 217614 follows
        ' the same 61353/61344 convention, so the report can test the flag instead of relying on
        ' whether the section's fields are present.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5506) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5517) Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217614), ResourceStrings.GetString(61353)))

            value = AppContext.AppContext.QcReportForm.txt2887PercentDiffsInCompliance.Text
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217693), value))
            value = Nothing

            value = JoinRelativeRfValues()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217744), value))
            value = Nothing

            value = JoinRelativeRfNames()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217789), value))
            value = Nothing

            value = JoinRelativeRfUnits()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217818), value))
            value = Nothing

        Else
            parameters.Add(New ReportParameter(ResourceStrings.GetString(217614), ResourceStrings.GetString(61344)))
        End If

        Return parameters
    End Function

    ''' <summary>
    ''' Builds the summary report's collection. It adds flag 211751, then labelled values from the
    ''' getters, the extra value text and a timestamp parameter. Each getter result is appended
    ''' after its resource label, so a getter returning Nothing leaves just the label.
    ''' </summary>
    Public Function BuildSummaryParameters() As ReportParameterCollection
        Dim value As String = Nothing
        Dim parameters As New ReportParameterCollection

        ' Unlike the section flags in BuildMainParameters, this flag is set to 61353 on every
        ' call.
        parameters.Add(New ReportParameter(ResourceStrings.GetString(211751), ResourceStrings.GetString(61353)))

        value = GetCurrentProcFileName()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(206965), ResourceStrings.GetString(129668) & value))
        value = Nothing

        value = GetFileNameOrEmpty()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(207002), ResourceStrings.GetString(207031) & value))
        value = Nothing

        value = GetSelectedFileName()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(207064), ResourceStrings.GetString(207101) & value))
        value = Nothing

        value = GetTFilePath()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(211778), ResourceStrings.GetString(211805) & value))
        value = Nothing

        value = GetRValue()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(211838), ResourceStrings.GetString(211881) & value))
        value = Nothing

        value = GetOValue()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(211924), ResourceStrings.GetString(211969) & value))
        value = Nothing

        value = GetVqValue()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(212012), ResourceStrings.GetString(212053) & value))
        value = Nothing

        value = GetLValue()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(212096), ResourceStrings.GetString(212141) & value))
        value = Nothing

        value = GetFValue()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(212184), ResourceStrings.GetString(212225) & value))
        value = Nothing

        value = GetNValue()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(212268), ResourceStrings.GetString(212305) & value))
        value = Nothing

        value = GetDValue()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(212348), ResourceStrings.GetString(212395) & value))
        value = Nothing

        parameters.Add(New ReportParameter(ResourceStrings.GetString(217855), ResourceStrings.GetString(208795) & AppContext.AppContext.AnalysisForm.ExtraValueText))

        ' In batch mode the timestamp parameter is still added, but with an empty value, so the
        ' parameter set is the same in both modes. Otherwise the value is label 217900, then the
        ' current long time, then separator 212928, then the long date, both upper-cased. Both are
        ' read from Now separately and formatted with the current culture.
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode Then
            value = String.Empty
        Else
            value = ResourceStrings.GetString(217900) & Now.ToLongTimeString().ToUpper() & ResourceStrings.GetString(212928) & Now.ToLongDateString().ToUpper()
        End If
        parameters.Add(New ReportParameter(ResourceStrings.GetString(218023), value))
        value = Nothing

        Return parameters
    End Function

    ''' <summary>
    ''' Returns a header from BuildHeaderLine followed by lines first through last, each ending with
    ''' resource 62650. swapped only changes the header layout.
    ''' </summary>
    Private Function FormatLineRange(ByVal lines As List(Of String), ByVal first As Integer, ByVal last As Integer, Optional ByVal swapped As Boolean = False) As String
        Dim result As String = Nothing
        ' A start index past the final entry returns Nothing instead of a header alone. For an
        ' empty list, Count - 1 is -1, so any non-negative first returns Nothing.
        If first > lines.Count - 1 Then
            Return Nothing
        End If

        If last > lines.Count - 1 Then
            last = lines.Count - 1
        End If

        Dim header As String = BuildHeaderLine(swapped)

        result = header & ResourceStrings.GetString(62650)

        For index As Integer = first To last
            result &= lines(index) & ResourceStrings.GetString(62650)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Formats two parallel lists row by row with a shared index. The range is checked only against
    ''' firstList, so secondList must hold at least as many entries or Item throws. ReverseColumns
    ''' decides which list gives the row text and which is parsed by ExtractValue for the right-hand
    ''' value.
    ''' </summary>
    Private Function FormatLabelledRows(ByVal firstList As List(Of String), ByVal secondList As List(Of String), ByVal first As Integer, ByVal last As Integer) As String
        Dim result As String = Nothing
        Dim header As String = Nothing

        If first > firstList.Count - 1 Then
            Return Nothing
        End If

        If last > firstList.Count - 1 Then
            last = firstList.Count - 1
        End If

        header = BuildTitleLine()

        result = header & ResourceStrings.GetString(62650)

        'Atn:January24,2011
        'The default value for boolean is False!
        If AppSettings.ActiveOptions.ReverseColumns Then
            ' With ReverseColumns set, secondList gives the row text and the text after the
            ' separator in the firstList entry is right-aligned to 30 characters. When
            ' ExtractValue's result is empty, the row text stands alone.
            For index As Integer = first To last
                Dim firstValue As String = Nothing
                firstValue = CStr(ExtractValue(firstList.Item(index)))
                If Not IsNothing(firstValue) AndAlso firstValue.Length > 0 Then
                    result &= secondList.Item(index) & ResourceStrings.GetString(112263) & firstValue.PadLeft(30) & ResourceStrings.GetString(62650)
                Else
                    result &= secondList.Item(index) & ResourceStrings.GetString(62650)
                End If
            Next
        End If

        ' The False branch mirrors the block above with the lists' roles exchanged. Because
        ' ReverseColumns is a Boolean, exactly one of the two loops runs.
        If AppSettings.ActiveOptions.ReverseColumns = False Then
            For index As Integer = first To last
                Dim secondValue As String = Nothing
                secondValue = CStr(ExtractValue(secondList.Item(index)))
                If Not IsNothing(secondValue) AndAlso secondValue.Length > 0 Then
                    result &= firstList.Item(index) & ResourceStrings.GetString(112263) & secondValue.PadLeft(30) & ResourceStrings.GetString(62650)
                Else
                    result &= firstList.Item(index) & ResourceStrings.GetString(62650)
                End If
            Next
        End If

        ' TrimEnd removes trailing white space from the end of the whole block only. Rows inside
        ' it keep their terminators.
        result = result.TrimEnd()

        Return result
    End Function

    ''' <summary>
    ''' Builds one row per line that parses to a numeric label, skipping the others. Each label is
    ''' converted to Double and rescaled with ScaleRound when inverse is True, or UnscaleRound
    ''' otherwise, to ActiveFilter.DecimalPlaces. The result is formatted and written after the
    ''' label with its note. The header is built before the range check, so BuildColumnHeader runs
    ''' even when Nothing is returned.
    ''' </summary>
    Private Function FormatNumericRows(ByVal lines As List(Of String), ByVal inverse As Boolean, ByVal first As Integer, ByVal last As Integer) As String
        Dim result As String = Nothing
        Dim header As String = BuildColumnHeader(inverse)
        ' scaled lives outside the loop, but every kept row assigns it in exactly one of the two
        ' If blocks, since inverse is either True or False.
        Dim scaled As Double

        If first > lines.Count - 1 Then
            Return Nothing
        End If

        If last > lines.Count - 1 Then
            last = lines.Count - 1
        End If

        result = header & ResourceStrings.GetString(62650)

        For index As Integer = first To last
            Dim label As String = Nothing
            Dim formatted As String = Nothing
            Dim note As String = Nothing

            label = CStr(ExtractLabel(lines(index)))
            ' Rows whose label is missing, empty or not numeric are dropped before CDbl, so CDbl
            ' only sees text that IsNumeric accepts.
            If IsNothing(label) Then Continue For
            If label.Length = 0 Then Continue For
            If IsNumeric(label) = False Then Continue For

            'Atn:January24,2011
            'The default value for boolean is False!
            If inverse = False Then
                scaled = GeneralHelpers.UnscaleRound(CDbl(label), ReportSettingsCache.ActiveFilter.DecimalPlaces)
            End If

            If inverse Then
                scaled = GeneralHelpers.ScaleRound(CDbl(label), ReportSettingsCache.ActiveFilter.DecimalPlaces)
            End If

            ' Two, three and four places use dedicated format strings. Any other DecimalPlaces
            ' setting falls back to Double.ToString with no fixed precision.
            Select Case ReportSettingsCache.ActiveFilter.DecimalPlaces
                Case 2 : formatted = scaled.ToString(ResourceStrings.GetString(16511))
                Case 3 : formatted = scaled.ToString(ResourceStrings.GetString(18093))
                Case 4 : formatted = scaled.ToString(ResourceStrings.GetString(17194))
                Case Else : formatted = scaled.ToString()
            End Select

            note = CStr(ExtractValue(lines(index)))
            ' A row is dropped when its note is missing or empty, even though its scaled value was
            ' already computed. Such a row leaves no trace in the output.
            If IsNothing(note) Then Continue For
            If note.Length < 1 Then Continue For

            ' Kept rows have three fields: the label padded right to 30, the formatted value
            ' padded right to 30 and the note, joined by separator 112263. PadRight never
            ' truncates, so longer labels push the later columns right.
            result &= label.PadRight(30) & ResourceStrings.GetString(112263) & formatted.PadRight(30) & ResourceStrings.GetString(112263) & note & ResourceStrings.GetString(62650)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Returns the text after the last occurrence of separator 112263, starting one character past
    ''' where it begins. Lines that are Nothing, shorter than 39 characters, lack the separator or
    ''' have it only at index 0 return fallback 26761. For example, a 40-character line whose last
    ''' separator starts at index 30 returns characters 31 to 39.
    ''' </summary>
    Private Function ExtractValue(ByVal line As String) As Object
        If IsNothing(line) Then Return ResourceStrings.GetString(26761)
        If line.Length < 39 Then Return ResourceStrings.GetString(26761)
        If line.LastIndexOf(ResourceStrings.GetString(112263)) > 0 Then Return line.Substring(line.LastIndexOf(ResourceStrings.GetString(112263)) + 1)
        Return ResourceStrings.GetString(26761)
    End Function

    ''' <summary>
    ''' Returns the text before the first separator in the trimmed line. The length-5 check runs on
    ''' the untrimmed line. Nothing, short lines, lines without the separator and lines whose
    ''' trimmed form starts with it all return fallback 26761. For a trimmed line whose first
    ''' separator is at index 4, the first 4 characters come back.
    ''' </summary>
    Private Function ExtractLabel(ByVal line As String) As Object
        If IsNothing(line) Then Return ResourceStrings.GetString(26761)
        If line.Length < 5 Then Return ResourceStrings.GetString(26761)
        Dim trimmed As String = line.Trim
        If trimmed.IndexOf(ResourceStrings.GetString(112263)) > 0 Then Return trimmed.Substring(0, trimmed.IndexOf(ResourceStrings.GetString(112263)))
        Return ResourceStrings.GetString(26761)
    End Function

    ''' <summary>
    ''' The title is 218068 for source names 5539 or 6194, and 202268 otherwise. When swapped, the
    ''' title is right-aligned to 31 + LabelWidth characters, e.g. 41 when LabelWidth is 10, then
    ''' 131335 and the unit label follow. Otherwise the unit label is right-aligned to 30 characters
    ''' and followed by the separator and the title.
    ''' </summary>
    Private Function BuildHeaderLine(ByVal swapped As Boolean) As String
        Dim result As String = Nothing

        Dim unitLabel As String = AppSettings.GetUnitLabel()
        Dim title As String = Nothing
        Dim paddedTitle As String = Nothing
        Dim paddedUnit As String = Nothing
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Then
            title = ResourceStrings.GetString(218068)
        Else
            title = ResourceStrings.GetString(202268)
        End If

        If swapped Then
            paddedTitle = title.PadLeft(31 + ReportSettingsCache.ActiveFilter.LabelWidth, " "c)
            result = paddedTitle & ResourceStrings.GetString(131335) & unitLabel
        Else
            paddedUnit = unitLabel.PadLeft(30, " "c)
            result = paddedUnit & ResourceStrings.GetString(112263) & title
        End If

        Return result
    End Function

    Private Function BuildEmptyLine(ByVal swapped As Boolean, ByVal first As Integer, ByVal last As Integer) As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds two column captions from prefix 161701, a character code and a suffix. inverse
    ''' decides which caption comes first, joined by 202248, and the title follows after 131335. The
    ''' title depends on SourceName as in BuildTitleLine.
    ''' </summary>
    Private Function BuildColumnHeader(ByVal inverse As Boolean) As String
        Dim result As String = Nothing

        Dim percentColumn As String = ResourceStrings.GetString(161701) & Chr(37) & ResourceStrings.GetString(4390)
        Dim retentionColumn As String = ResourceStrings.GetString(161701) & Chr(82) & ResourceStrings.GetString(4387)
        Dim title As String = Nothing
        Dim columns As String = Nothing

        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Then
            title = ResourceStrings.GetString(202285)
        Else
            title = ResourceStrings.GetString(202268)
        End If

        ' Since inverse is a Boolean, exactly one of these two If blocks assigns columns, so it is
        ' never left as Nothing.
        If inverse Then
            columns = percentColumn & ResourceStrings.GetString(202248) & retentionColumn
        End If

        If inverse = False Then
            columns = retentionColumn & ResourceStrings.GetString(202248) & percentColumn
        End If

        result = columns & ResourceStrings.GetString(131335) & title
        Return result
    End Function

    ''' <summary>
    ''' Header for FormatLabelledRows. ReverseColumns selects one of two column strings made from
    ''' resource pieces and character codes. The title uses the same 31 + LabelWidth right alignment
    ''' as the swapped header in BuildHeaderLine.
    ''' </summary>
    Private Function BuildTitleLine() As String
        Dim result As String = Nothing
        Dim title As String = Nothing
        Dim paddedTitle As String = Nothing
        Dim columns As String = Nothing

        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Then
            title = ResourceStrings.GetString(202285)
        Else
            title = ResourceStrings.GetString(202268)
        End If

        If AppSettings.ActiveOptions.ReverseColumns Then
            columns = ResourceStrings.GetString(116909) & Chr(37) & ResourceStrings.GetString(218087) & Chr(82) & ResourceStrings.GetString(4387)
        End If

        If AppSettings.ActiveOptions.ReverseColumns = False Then
            columns = ResourceStrings.GetString(116909) & Chr(37) & ResourceStrings.GetString(218104) & Chr(82) & ResourceStrings.GetString(4390)
        End If

        paddedTitle = title.PadLeft(31 + ReportSettingsCache.ActiveFilter.LabelWidth, " "c)
        result = paddedTitle & ResourceStrings.GetString(131335) & columns
        Return result
    End Function

    ''' <summary>
    ''' Appends the enabled sections in a fixed order: peak, rounded pair, unit value, then the
    ''' limit section. The limit section is added only when the cut-points grid has rows and its
    ''' flag is set. If nothing is appended, text stays Nothing and fallback 26761 is returned
    ''' instead.
    ''' </summary>
    Private Function BuildCutPointText() As String
        Dim text As String = Nothing
        If CurveCalculations.SectionFlags.IncludePeak Then text &= GetPeakSection()
        If CurveCalculations.SectionFlags.IncludeRoundedPair Then text &= FormatRoundedPair()
        If CurveCalculations.SectionFlags.IncludeUnitValue Then text &= FormatUnitValue()
        If AppContext.AppContext.AnalysisForm.gridCutPointsTable.Rows.Count > 0 Then
            ' With And, both operands are evaluated, so GetLimitSection is called here even when
            ' IncludeLimit is False. Because it only returns a resource string, the extra call has
            ' no side effect.
            If CurveCalculations.SectionFlags.IncludeLimit And Not IsNothing(GetLimitSection()) Then
                text &= GetLimitSection()
            End If
        End If
        If IsNothing(text) Then Return ResourceStrings.GetString(26761)
        Return text
    End Function

    ''' <summary>
    ''' Each of these three getters returns one fixed resource string and reads no state.
    ''' </summary>
    Public Function GetPeakSection() As String
        Return ResourceStrings.GetString(218121)
    End Function

    Public Function GetRangeSection() As String
        Return ResourceStrings.GetString(218329)
    End Function

    Public Function GetLimitSection() As String
        Return ResourceStrings.GetString(160687)
    End Function

    ''' <summary>
    ''' Returns note 218529 when the cut-points grid on AnalysisForm has at least one row, and 16504
    ''' when it is empty.
    ''' </summary>
    Public Function GetRowCountNote() As String
        If AppContext.AppContext.AnalysisForm.gridCutPointsTable.Rows.Count > 0 Then Return ResourceStrings.GetString(218529)

        Return ResourceStrings.GetString(16504)
    End Function


End Module
