' Turns shared analysis state into short text fragments for a report. The state comes from
' CurveCalculations.Limits and Series, from AppSettings.ActiveOptions and ReportTarget, from
' controls on AppContext.AppContext.AnalysisForm, and from ReportSettingsCache.SavedSettings. Each
' function reads that state when it is called and returns a string, usually Nothing or "" when the
' data it needs is absent. Functions that show file names follow ShowFullPathNames, which picks
' either the full path or the bare file name. Two lines depend on others: BuildExpectedIbpLine is
' suppressed by BuildPrimaryFqLine, and BuildExpectedFbpLine by BuildRangeSummary. The list and
' grid builders walk each row and join the cells with ": ".
Imports M = System.Math
Imports System.IO
Partial Module ReportWriter


    ''' <summary>
    ''' Returns the sentence only when Limits exists, neither Mean nor Spread is NaN, and the source
    ''' name is exactly "es"; any other case returns Nothing. For example, Mean 12.34567 and Spread
    ''' 0.0804 give "…average of 12.346 stations ± 0.08 km…".
    ''' </summary>
    Public Function FormatRoundedPair() As String
        ' Limits is tested before its members so that the NaN checks never read through a Nothing
        ' reference; ElseIf stops at the first failing test.
        If IsNothing(CurveCalculations.Limits) Then
            Return Nothing
        ElseIf Double.IsNaN(CurveCalculations.Limits.Mean) Then
            Return Nothing
        ElseIf Double.IsNaN(CurveCalculations.Limits.Spread) Then
            Return Nothing
        End If
        ' Nothing is tested before Length so that Length is never read on a missing name; the "es"
        ' comparison is case-sensitive.
        If IsNothing(AppSettings.ActiveOptions) Then
            Return Nothing
        ElseIf IsNothing(AppSettings.ActiveOptions.SourceName) Then
            Return Nothing
        ElseIf AppSettings.ActiveOptions.SourceName.Length = 0 Then
            Return Nothing
        ElseIf AppSettings.ActiveOptions.SourceName <> "es" Then
            Return Nothing
        End If

        ' M.Round to three places uses the default midpoint rounding (to even), and ToString
        ' follows the current culture's decimal separator.
        Return "Recovered product is an average of " & M.Round(CurveCalculations.Limits.Mean, 3).ToString & " stations ± " & M.Round(CurveCalculations.Limits.Spread, 3).ToString & " km (1-σ) from RGO image locations."


    End Function


    ''' <summary>
    ''' Uses the same gates as FormatRoundedPair; the only difference is that no space follows the ±
    ''' sign in the output.
    ''' </summary>
    Public Function FormatRoundedPairAlt() As String
        If IsNothing(CurveCalculations.Limits) Then
            Return Nothing
        ElseIf Double.IsNaN(CurveCalculations.Limits.Mean) Then
            Return Nothing
        ElseIf Double.IsNaN(CurveCalculations.Limits.Spread) Then
            Return Nothing
        End If
        If IsNothing(AppSettings.ActiveOptions) Then
            Return Nothing
        ElseIf IsNothing(AppSettings.ActiveOptions.SourceName) Then
            Return Nothing
        ElseIf AppSettings.ActiveOptions.SourceName.Length = 0 Then
            Return Nothing
        ElseIf AppSettings.ActiveOptions.SourceName <> "es" Then
            Return Nothing
        End If

        Return "Recovered product is an average of " & M.Round(CurveCalculations.Limits.Mean, 3).ToString & " stations ±" & M.Round(CurveCalculations.Limits.Spread, 3).ToString & " km (1-σ) from RGO image locations."

    End Function


    ''' <summary>
    ''' Only Bearing is checked for NaN here; Mean and Spread do not matter to this sentence.
    ''' </summary>
    Public Function FormatUnitValue() As String
        If IsNothing(CurveCalculations.Limits) Then
            Return Nothing
        ElseIf Double.IsNaN(CurveCalculations.Limits.Bearing) Then
            Return Nothing
        End If

        If IsNothing(AppSettings.ActiveOptions) Then
            Return Nothing
        ElseIf IsNothing(AppSettings.ActiveOptions.SourceName) Then
            Return Nothing
        ElseIf AppSettings.ActiveOptions.SourceName.Length = 0 Then
            Return Nothing
        ElseIf AppSettings.ActiveOptions.SourceName <> "es" Then
            Return Nothing
        End If

        ' Bearing is joined without rounding, so VB's default Double-to-String conversion prints
        ' it at full precision in the current culture.
        Return "Recovered product is at an average bearing of " & CurveCalculations.Limits.Bearing & " degrees true south from RGO image locations."

    End Function


    ''' <summary>
    ''' Uses the same gates as FormatUnitValue; the only difference is the wording of the trailing
    ''' phrase.
    ''' </summary>
    Public Function FormatUnitValueAlt() As String
        If IsNothing(CurveCalculations.Limits) Then
            Return Nothing
        ElseIf Double.IsNaN(CurveCalculations.Limits.Bearing) Then
            Return Nothing
        End If

        If IsNothing(AppSettings.ActiveOptions) Then
            Return Nothing
        ElseIf IsNothing(AppSettings.ActiveOptions.SourceName) Then
            Return Nothing
        ElseIf AppSettings.ActiveOptions.SourceName.Length = 0 Then
            Return Nothing
        ElseIf AppSettings.ActiveOptions.SourceName <> "es" Then
            Return Nothing
        End If

        Return "Recovered product is at an average bearing of " & CurveCalculations.Limits.Bearing & " degrees true south from RGIS image locations."

    End Function


    ''' <summary>
    ''' A Window of exactly -180.0 prints as "INF"; any other value uses N4, which means four
    ''' decimals with group separators, so 1234.56789 becomes "1,234.5679" in en-US.
    ''' </summary>
    Private Function FormatOValue() As String
        If IsNothing(CurveCalculations.Limits.Window) = False Then
            If CurveCalculations.Limits.Window = -180.0 Then
                Return "INF"
            Else
                Return CurveCalculations.Limits.Window.ToString("N4")
            End If
        ElseIf IsNothing(CurveCalculations.Limits.Window) Then
            Return "INF"
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Works the same way as FormatOValue but reads Shift; a Shift of exactly -180.0 prints as
    ''' "INF".
    ''' </summary>
    Private Function FormatLValue() As String
        If IsNothing(CurveCalculations.Limits.Shift) = False Then
            If CurveCalculations.Limits.Shift = -180.0 Then
                Return "INF"
            Else
                Return CurveCalculations.Limits.Shift.ToString("N4")
            End If
        ElseIf IsNothing(CurveCalculations.Limits.Shift) Then
            Return "INF"
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Whenever BuildPrimaryFqLine returns anything other than "n/a", this line is replaced by "***
    ''' - n/a". Because VB treats Nothing as "", a Nothing result also suppresses it.
    ''' </summary>
    Private Function BuildExpectedIbpLine() As String
        Dim P As String = AppSettings.GetUnitSuffix()
        If BuildPrimaryFqLine() <> "n/a" Then
            Return "*** - n/a"
        End If
        ' Unlike the Fbp version, an explicit absolute-only or percent-only setting is checked
        ' before UseExpectedIbp. If both flags are set and UseExpectedIbp is False, no branch
        ' matches and the function returns Nothing.
        If AppSettings.IsIbpAbsolute() = True And AppSettings.IsIbpPercent() = False Then
            Return AppSettings.ActiveOptions.Ibp.ToString("N3") & P
        ElseIf AppSettings.IsIbpAbsolute() = False And AppSettings.IsIbpPercent() = True Then
            ' P2 multiplies by 100, so an Ibp of 0.0125 prints as "1.25%" in en-US. The trailing
            ' space stands where the unit suffix would go.
            Return AppSettings.ActiveOptions.Ibp.ToString("P2") & " "
        ElseIf AppSettings.UseExpectedIbp() = True Then
            ' The form's textbox text is used as typed, with no parsing or rounding.
            Return "Minimum Expected ±" & AppContext.AppContext.AnalysisForm.txtAnalysisBaselineExpectedIBP.Text & P
        ElseIf AppSettings.IsIbpAbsolute() = False And AppSettings.IsIbpPercent() = False Then
            Return "*** - n/a"
        End If

    End Function

    ''' <summary>
    ''' Returns "n/a" when neither Fq flag is set, a value in N3 plus the unit suffix for absolute
    ''' only, and P2 for percent only. When both flags are set, no branch matches and the result is
    ''' Nothing.
    ''' </summary>
    Private Function BuildPrimaryFqLine() As String
        Dim P As String = AppSettings.GetUnitSuffix()

        If AppSettings.IsFqAbsolute() = False And AppSettings.IsFqPercent() = False Then
            Return "n/a"
        ElseIf AppSettings.IsFqAbsolute() = True And AppSettings.IsFqPercent() = False Then
            Return AppSettings.ActiveOptions.Fq.ToString("N3") & P
        ElseIf AppSettings.IsFqAbsolute() = False And AppSettings.IsFqPercent() = True Then
            Return AppSettings.ActiveOptions.Fq.ToString("P2") & " "
        End If
    End Function

    ''' <summary>
    ''' This line is gated by BuildRangeSummary rather than by an Fq check. Any range text other
    ''' than "n/a", including the "" returned when both range flags are set, replaces it with "*** -
    ''' n/a".
    ''' </summary>
    Private Function BuildExpectedFbpLine() As String
        Dim P As String = AppSettings.GetUnitSuffix()
        If BuildRangeSummary() <> "n/a" Then
            Return "*** - n/a"
        End If
        ' UseExpectedFbp is checked first here, so it wins over the absolute and percent flags.
        If AppSettings.UseExpectedFbp() = True Then
            Return "Minimum Expected ±" & AppContext.AppContext.AnalysisForm.txtAnalysisBaselineExpectedFBP.Text & P
        ElseIf AppSettings.IsFbpAbsolute() = True And AppSettings.IsFbpPercent() = False Then
            Return AppSettings.ActiveOptions.Fbp.ToString("N3") & P
        ElseIf AppSettings.IsFbpAbsolute() = False And AppSettings.IsFbpPercent() = True Then
            Return AppSettings.ActiveOptions.Fbp.ToString("P2") & " "
        ElseIf AppSettings.IsFbpAbsolute() = False And AppSettings.IsFbpPercent() = False Then
            Return "*** - n/a"
        End If

    End Function


    ''' <summary>
    ''' ActiveOptions must be non-null before this runs, because SourceName is read without a guard.
    ''' Only the "es" source can produce the RMS error line.
    ''' </summary>
    Private Function BuildRangeSummary() As String
        Dim P As String = AppSettings.GetUnitSuffix()
        Dim Q As String = AppSettings.ActiveOptions.SourceName

        Select Case Q
            Case "es"
                ' Both values must be real numbers before they are compared; a NaN in either skips
                ' straight to the range flags.
                If Double.IsNaN(CurveCalculations.Limits.Mean) = False And Double.IsNaN(CurveCalculations.Limits.Spread) = False Then
                    ' The two values are compared after rounding to three places. For example,
                    ' Mean 0.12345 and Spread 0.1234 both round to 0.123, so the result is
                    ' "Estimated RMS Error: 12.34% ".
                    If M.Round(CurveCalculations.Limits.Mean, 3) = M.Round(CurveCalculations.Limits.Spread, 3) Then
                        Return "Estimated RMS Error: " & CurveCalculations.Limits.Spread.ToString("P2") & " "
                    End If
                End If
                If AppSettings.IsRangeAbsolute() = True And AppSettings.IsRangePercent() = False Then
                    Return AppSettings.ActiveOptions.Range.ToString("N3") & P
                ElseIf AppSettings.IsRangeAbsolute() = False And AppSettings.IsRangePercent() = True Then
                    Return AppSettings.ActiveOptions.Range.ToString("P2") & " "
                ElseIf AppSettings.IsRangeAbsolute() = False And AppSettings.IsRangePercent() = False Then
                    Return "n/a"
                End If

            ' Sources other than "es" skip the RMS comparison and apply only the range flags.
            Case Else
                If AppSettings.IsRangeAbsolute() = False And AppSettings.IsRangePercent() = False Then
                    Return "n/a"
                ElseIf AppSettings.IsRangeAbsolute() = True And AppSettings.IsRangePercent() = False Then
                    Return AppSettings.ActiveOptions.Range.ToString("N3") & P
                ElseIf AppSettings.IsRangeAbsolute() = False And AppSettings.IsRangePercent() = True Then
                    Return AppSettings.ActiveOptions.Range.ToString("P2") & " "
                End If
        End Select

        ' Reached when both range flags are set, because no branch in either case matches then.
        Return ""
    End Function

    ''' <summary>
    ''' Returns Nothing when neither source supplies a name. ProcedureFile's name takes precedence:
    ''' OpenFileDialog1 is read only when ProcedureFile is Nothing.
    ''' </summary>
    Private Function GetSelectedFileName() As String
        Dim T As String = Nothing
        Dim Q As String = Nothing
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile) And IsNothing(AppContext.AppContext.AnalysisForm.OpenFileDialog1) = False Then
            If IsNothing(AppContext.AppContext.AnalysisForm.OpenFileDialog1.FileName) = False Then
                T = AppContext.AppContext.AnalysisForm.OpenFileDialog1.FileName
            End If
        End If
        If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile) = False Then
            If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName) = False Then
                T = AppContext.AppContext.AnalysisForm.ProcedureFile.FileName
            End If
        End If
        If IsNothing(T) = False Then
            ' Path.GetFileName strips the folders, so "folder\run1.cal" becomes "run1.cal".
            Q = Path.GetFileName(T)
        End If
        If ReportSettingsCache.SavedSettings.ShowFullPathNames = True Then
            Return T
        Else
            Return Q
        End If

    End Function


    ''' <summary>
    ''' SaveFileDialog1 is read after ReferenceFile, so its FileName overwrites ReferenceFile's
    ''' whenever that dialog exists.
    ''' </summary>
    Private Function GetFileNameOrEmpty() As String
        Dim T As String = ""
        If IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) And IsNothing(AppContext.AppContext.AnalysisForm.SaveFileDialog1) Then
            Return ""
        End If

        If IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) = False Then
            If IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile.FileName) = False Then
                T = AppContext.AppContext.AnalysisForm.ReferenceFile.FileName
            End If
        End If
        If IsNothing(AppContext.AppContext.AnalysisForm.SaveFileDialog1) = False Then
            If IsNothing(AppContext.AppContext.AnalysisForm.SaveFileDialog1.FileName) = False Then
                T = AppContext.AppContext.AnalysisForm.SaveFileDialog1.FileName
            End If
        End If
        ' This parses as (T = "") = True. VB string equality treats Nothing as "", so a missing
        ' name also returns "".
        If T = "" = True Then
            Return ""
        Else
            If ReportSettingsCache.SavedSettings.ShowFullPathNames = True Then
                Return T
            Else
                Return Path.GetFileName(T)
            End If
        End If

    End Function


    ''' <summary>
    ''' No null checks here: Host and CurrProc must exist. Path.GetFileName returns Nothing for a
    ''' Nothing path.
    ''' </summary>
    Private Function GetCurrentProcFileName() As String
        Dim T As String = AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName

        Dim S As String = Path.GetFileName(T)

        If ReportSettingsCache.SavedSettings.ShowFullPathNames = True Then
            Return T
        Else
            Return S
        End If

    End Function

    ''' <summary>
    ''' OutputFile must be non-null, because its FileName is read directly.
    ''' </summary>
    Private Function GetFFileName() As String
        Dim T As String = AppContext.AppContext.AnalysisForm.OutputFile.FileName

        Dim S As String = Path.GetFileName(T)

        If ReportSettingsCache.SavedSettings.ShowFullPathNames = True Then
            Return T
        Else
            Return S
        End If
    End Function

    ''' <summary>
    ''' VB's = treats Nothing as "", so an empty or missing primary value prints the placeholder
    ''' sentence. Either result ends with a CRLF.
    ''' </summary>
    Private Function GetRqDisplayName() As String
        Dim j As String = GetPrimaryValue()
        If j = "" Then
            Return "    Algorithm has no users reference points." + vbCrLf
        Else
            Return j + vbCrLf

        End If
    End Function


    ''' <summary>
    ''' Returns Object. The placeholder message ends with a CRLF, but a non-empty value is returned
    ''' unchanged, with no line break added.
    ''' </summary>
    Private Function GetOqValue() As Object
        Dim j As String = GetSecondaryValue()
        If j = "" Then
            Return "Manual location has not been picked." & vbCrLf
        Else
            Return j
        End If
    End Function


    ''' <summary>
    ''' Each ReportTarget getter returns "" when ReportTarget or the member is missing. RValue and
    ''' OValue use four-decimal N4 formatting.
    ''' </summary>
    Private Function GetRValue() As String
        If IsNothing(AppSettings.ReportTarget) = False Then
            If IsNothing(AppSettings.ReportTarget.RValue) = False Then
                Return AppSettings.ReportTarget.RValue.ToString("N4")
            End If
        End If
        Return ""
    End Function

    Private Function GetOValue() As String
        If IsNothing(AppSettings.ReportTarget) = False Then
            If IsNothing(AppSettings.ReportTarget.OValue) = False Then
                Return AppSettings.ReportTarget.OValue.ToString("N4")
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Ratio is printed as a percentage, so 0.875 becomes "87.50%" in en-US.
    ''' </summary>
    Private Function GetVqValue() As String
        If IsNothing(CurveCalculations.Series) = False Then
            If IsNothing(CurveCalculations.Series.Ratio) = False Then
                Return CurveCalculations.Series.Ratio.ToString("P2")
            End If
        End If
        Return ""
    End Function


    ''' <summary>
    ''' LValue, FValue and NValue are all formatted with P2, which multiplies by 100.
    ''' </summary>
    Private Function GetLValue() As String
        If IsNothing(AppSettings.ReportTarget) = False Then
            If IsNothing(AppSettings.ReportTarget.LValue) = False Then
                Return AppSettings.ReportTarget.LValue.ToString("P2")
            End If
        End If
        Return ""
    End Function


    Private Function GetFValue() As String
        If IsNothing(AppSettings.ReportTarget) = False Then
            If IsNothing(AppSettings.ReportTarget.FValue) = False Then
                Return AppSettings.ReportTarget.FValue.ToString("P2")
            End If
        End If
        Return ""
    End Function


    Private Function GetNValue() As String
        If IsNothing(AppSettings.ReportTarget) = False Then
            If IsNothing(AppSettings.ReportTarget.NValue) = False Then
                Return AppSettings.ReportTarget.NValue.ToString("P2")
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' DValue uses its default ToString, with no fixed decimal count.
    ''' </summary>
    Private Function GetDValue() As String
        If IsNothing(AppSettings.ReportTarget) = False Then
            If IsNothing(AppSettings.ReportTarget.DValue) = False Then
                Return AppSettings.ReportTarget.DValue.ToString()
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The source path follows ShowFullPathNames, the same way as the other file-name functions.
    ''' </summary>
    Private Function GetTFilePath() As String
        If IsNothing(AppSettings.ReportTarget) = False Then
            If IsNothing(AppSettings.ReportTarget.SourcePath) = False Then
                If ReportSettingsCache.SavedSettings.ShowFullPathNames = True Then
                    Return AppSettings.ReportTarget.SourcePath
                Else
                    Return Path.GetFileName(AppSettings.ReportTarget.SourcePath)
                End If
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Starts with the header of column 0, then appends one entry per row, each followed by ": ".
    ''' SubItems(0) is the item's own text, so items "A" and "B" under header "Station" give
    ''' "Station: A: B: ". Columns(0) must exist.
    ''' </summary>
    Private Function BuildResultsListA() As String
        Dim g As String = AppContext.AppContext.AnalysisForm.lstRGOResults.Columns(0).Text + ": "
        Dim r As ListViewItem
        For Each r In AppContext.AppContext.AnalysisForm.lstRGOResults.Items
            '' it's got more than 0 subitems, so append the rest
            If r.SubItems.Count >= 1 Then
                g = g & r.SubItems(0).Text + ": "
            Else
                '' there is no subitem, it's null
                g = g & "<null>: "
            End If
        Next
        Return g
    End Function

    ''' <summary>
    ''' Works like BuildResultsListA for column 1. A row with fewer than two subitems writes
    ''' "&lt;null&gt;", so each row still has exactly one entry and the k-th entry matches across
    ''' all the column strings.
    ''' </summary>
    Private Function BuildResultsListB() As String
        Dim g As String = AppContext.AppContext.AnalysisForm.lstRGOResults.Columns(1).Text + ": "
        Dim r As ListViewItem
        For Each r In AppContext.AppContext.AnalysisForm.lstRGOResults.Items
            '' it has the subitem for this column, so append it
            If r.SubItems.Count >= 2 Then
                g = g & r.SubItems(1).Text + ": "
            Else
                '' there is no subitem, it's null
                g = g & "<null>: "
            End If
        Next
        Return g

    End Function

    ''' <summary>
    ''' Column 2 requires at least three subitems; shorter rows write "&lt;null&gt;" so that
    ''' positions stay aligned.
    ''' </summary>
    Private Function BuildResultsListC() As String
        Dim g As String = AppContext.AppContext.AnalysisForm.lstRGOResults.Columns(2).Text + ": "
        Dim r As ListViewItem
        For Each r In AppContext.AppContext.AnalysisForm.lstRGOResults.Items
            '' it has the subitem for this column, so append it
            If r.SubItems.Count >= 3 Then
                g = g & r.SubItems(2).Text + ": "
            Else
                '' there is no subitem, it's null
                g = g & "<null>: "
            End If
        Next
        Return g

    End Function

    ''' <summary>
    ''' Column 3 requires at least four subitems; the header must exist or indexing Columns throws.
    ''' </summary>
    Private Function BuildResultsListD() As String
        Dim g As String = AppContext.AppContext.AnalysisForm.lstRGOResults.Columns(3).Text + ": "
        Dim r As ListViewItem
        For Each r In AppContext.AppContext.AnalysisForm.lstRGOResults.Items
            '' it has the subitem for this column, so append it
            If r.SubItems.Count >= 4 Then
                g = g & r.SubItems(3).Text + ": "
            Else
                '' there is no subitem, it's null
                g = g & "<null>: "
            End If
        Next
        Return g
    End Function


    ''' <summary>
    ''' Column 4 uses + for concatenation, which behaves like &amp; here because every operand is a
    ''' String.
    ''' </summary>
    Private Function BuildResultsListE() As String
        Dim g As String = AppContext.AppContext.AnalysisForm.lstRGOResults.Columns(4).Text + ": "
        Dim r As ListViewItem

        For Each r In AppContext.AppContext.AnalysisForm.lstRGOResults.Items
            '' it has the subitem for this column, so append it

            If r.SubItems.Count >= 5 Then
                g = g + r.SubItems(4).Text + ": "
            Else
                '' there is no subitem, it's null
                g = g + "<null>: "
            End If
        Next
        Return g

    End Function

    ''' <summary>
    ''' Column 5 requires at least six subitems; otherwise the row writes "&lt;null&gt;".
    ''' </summary>
    Private Function BuildResultsListF() As String
        Dim g As String = AppContext.AppContext.AnalysisForm.lstRGOResults.Columns(5).Text + ": "
        Dim r As ListViewItem

        For Each r In AppContext.AppContext.AnalysisForm.lstRGOResults.Items
            '' it has the subitem for this column, so append it

            If r.SubItems.Count >= 6 Then
                g = g + r.SubItems(5).Text + ": "
            Else
                '' there is no subitem, it's null
                g = g + "<null>: "
            End If
        Next
        Return g

    End Function

    ''' <summary>
    ''' Joins cell 0 of each grid row with ": ". The accumulator starts as Nothing, and joining
    ''' Nothing to text gives the text alone; zero rows return Nothing.
    ''' </summary>
    Private Function BuildCalibrationKeys(Optional ByVal j As List(Of String) = Nothing) As String
        Dim g As String = Nothing

        Dim i As Integer

        For i = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 1

            Dim h As String = CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(0).Value)
            If IsNothing(j) = False Then
                If j.Contains(h) Then
                    h = "" & h
                End If
            End If
            g = g & h & ": "
        Next i
        Return g

    End Function

    ''' <summary>
    ''' Cell 1 is converted implicitly to Double and rounded to two places, so 3.14159 becomes
    ''' "3.14: ". A cell that cannot be converted throws.
    ''' </summary>
    Private Function BuildCalibrationRoundedValues() As String
        Dim g As String = Nothing

        Dim i As Integer

        For i = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 1
            Dim h As Double
            ' M.Round uses midpoint-to-even by default, so values exactly halfway round toward an
            ' even last digit.
            h = M.Round(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(1).Value, 2)
            ' ToString("") uses the general format, the same as ToString().
            g = g & h.ToString("") & ": "
        Next i

        Return g
    End Function

    Private Function BuildCalibrationValuesB() As String
        Dim g As String = Nothing

        Dim i As Integer

        For i = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 1
            Dim h As Double
            ' Cell 2 gets the same convert, round and join steps as BuildCalibrationRoundedValues.
            h = M.Round(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(2).Value, 2)
            g = g & h.ToString("") & ": "
        Next i

        Return g
    End Function

    ''' <summary>
    ''' Cell 3 values are rounded to two places and split on sign. Both branches use the general
    ''' format, so -1.236 prints as "-1.24: " and 2.005 as "2: ".
    ''' </summary>
    Private Function BuildCalibrationDoubles() As String
        Dim g As String = Nothing

        Dim i As Integer

        For i = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 1
            Dim h As Double
            h = M.Round(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(3).Value, 2)
            If h > 0 Then
                g = g & h.ToString("") & ": "
            Else
                g = g & h.ToString() & ": "
            End If
        Next i

        Return g
    End Function

    Private Function BuildCalibrationDoublesB() As String
        Dim g As String = Nothing

        Dim i As Integer

        ' Cell 4 is processed like BuildCalibrationDoubles, with the same rounding and formatting.
        For i = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 1
            Dim h As Double
            h = M.Round(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(4).Value, 2)
            If h > 0 Then
                g = g & h.ToString("") & ": "
            Else
                g = g & h.ToString() & ": "
            End If
        Next i

        Return g
    End Function

    Private Function BuildCalibrationDoublesC() As String
        Dim g As String = Nothing

        Dim i As Integer

        ' Cell 5 is processed the same way; a grid with zero rows returns Nothing rather than "".
        For i = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 1
            Dim h As Double
            h = M.Round(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(5).Value, 2)
            If h > 0 Then
                g = g & h.ToString("") & ": "
            Else
                g = g & h.ToString() & ": "
            End If
        Next i

        Return g
    End Function

End Module
