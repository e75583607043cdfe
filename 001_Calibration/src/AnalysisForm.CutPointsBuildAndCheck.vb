' Builds the list of cut-point intervals for the analysis form and checks the rows of the
' cut-point grid. BuildCutPoints slices a time range into intervals, either consecutive or all
' starting at zero, and labels each one with a display name and a unit suffix.
' ValidateCutPointTable and EvaluateCutPointRows walk every grid row. They take start and end
' times from keyword lookups or from invariant-culture numbers, then colour the cells white,
' yellow or red; the first collects user-facing messages and the second returns a pass/fail flag.
' Both write cell styles, so a later call overwrites colours the earlier one set on the same
' cells.
Imports System.Text
Imports SDFileLib
Imports SDProcLib
Imports System.Globalization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region "Public Variables"

#End Region

#Region "Private Variables"

#End Region

#Region "Controls"

#End Region

#Region ":: Private Procedures"

#Region ":::: CutPoints"

    ''' <summary>
    ''' Returns an array sized from the range and interval and filled in order until an end reaches
    ''' timeX. Because the loop can exit early, later slots may stay Nothing, so users of the result
    ''' must allow null entries. An interval of zero makes the division infinite or NaN, and CInt
    ''' then throws an OverflowException.
    ''' </summary>
    Private Function BuildCutPoints(ByVal timeN As Double,
                                    ByVal timeX As Double,
                                    ByVal interval As Double) As CutPointItem()

        BuildCutPoints = Nothing

        Dim cp() As CutPointItem = Nothing
        Dim units As String = ""

        ' The unit suffix added to every name depends on whether the active options mark the data
        ' as timing data; both variants join two resource strings around one character.
        If (AppSettings.ActiveOptions.DataIsTiming = True) Then
            units = ResourceStrings.GetString(112263) & Chr(ResourceData.ReadInt32(108724)) & ResourceStrings.GetString(4390)
        Else
            units = ResourceStrings.GetString(112263) & Chr(ResourceData.ReadInt32(108728)) & ResourceStrings.GetString(4387)
        End If

        If (chkCutPointsStartAtDegZero.Checked = False) Then
            ' Consecutive mode: the count is the rounded number of intervals in the range, and
            ' ReDim cp(n) makes n+1 slots. For example, timeN 0, timeX 6 and interval 2 give n = 3
            ' and slots 0 to 3.
            Dim nCutPoint As Integer = CInt(Math.Round((timeX - timeN) / interval, ResourceData.ReadInt32(108736)))
            ReDim cp(nCutPoint) 'Redim the cp to the same number of spaces as the number of cutpoints.

            ' The first interval runs exactly from timeN to timeN + interval with no offset, so it
            ' is 0 to 2 in the example.
            Dim tempCp As New CutPointItem
            tempCp.CP1 = timeN
            tempCp.CP2 = timeN + interval

            ' Names join a prefix, the start, a separator, the end and the unit suffix; the
            ' numbers are formatted by Double.ToString with the current culture.
            tempCp.Name = ResourceStrings.GetString(160642) & tempCp.CP1.ToString() & ResourceStrings.GetString(160659) & tempCp.CP2.ToString() & units
            cp(0) = tempCp
            tempCp = Nothing

            For i = 1 To nCutPoint
                Dim tempcp1 As New CutPointItem
                ' Each later start is the previous end plus one stored offset, and its end is that
                ' start plus interval minus a second stored offset. With offsets a and b, the
                ' second item in the example runs from 2 + a to 4 + a - b.
                tempcp1.CP1 = cp(i - 1).CP2 + ResourceData.ReadDouble(108780)

                tempcp1.CP2 = tempcp1.CP1 + interval - ResourceData.ReadDouble(108788)

                ' An end at or past timeX is clamped to timeX and the loop stops, so no interval
                ' extends beyond the range and any remaining slots stay Nothing.
                If (CDbl(tempcp1.CP2) >= timeX) = True Then
                    tempcp1.CP2 = timeX

                    tempcp1.Name = ResourceStrings.GetString(160642) & tempcp1.CP1.ToString() & ResourceStrings.GetString(160659) & tempcp1.CP2.ToString() & units
                    cp(i) = tempcp1

                    tempcp1 = Nothing
                    Exit For
                Else
                    tempcp1.Name = ResourceStrings.GetString(160642) & tempcp1.CP1.ToString() & ResourceStrings.GetString(160659) & tempcp1.CP2.ToString() & units
                    cp(i) = tempcp1

                    tempcp1 = Nothing
                End If
            Next

            Return cp
        Else

            If (chkCutPointsStartAtDegZero.Checked) Then
                ' Zero-start mode: every interval begins at 0 and grows by one interval, and the
                ' count gets one extra slot for the leading 0-to-timeN item. For example, timeN 2,
                ' timeX 8 and interval 2 give 3 + 1 = 4, so slots 0 to 4.
                Dim nCutPoint As Integer = CInt(Math.Round((timeX - timeN) / interval, ResourceData.ReadInt32(108852)) + 1)

                ReDim cp(nCutPoint) 'Redim the cp to the same number of spaces as the number of cutpoints.

                ' The first item covers 0 to timeN; names in this mode show only the end value
                ' after a fixed prefix, because every start is 0.
                Dim tempCp As New CutPointItem
                tempCp.CP1 = 0
                tempCp.CP2 = timeN

                tempCp.Name = ResourceStrings.GetString(160666) & tempCp.CP2.ToString() & units

                cp(0) = tempCp
                tempCp = Nothing

                For i = 1 To nCutPoint
                    Dim tempcp1 As New CutPointItem
                    tempcp1.CP1 = 0
                    ' Ends accumulate from the previous end. In the example they are 4, then 6,
                    ' then 8, which reaches timeX, is clamped, and exits at slot 3, leaving slot 4
                    ' as Nothing.
                    tempcp1.CP2 = cp(i - 1).CP2 + interval

                    If (CDbl(tempcp1.CP2) >= timeX) = True Then
                        tempcp1.CP2 = timeX

                        tempcp1.Name = ResourceStrings.GetString(160666) & tempcp1.CP2.ToString() & units

                        cp(i) = tempcp1

                        tempcp1 = Nothing
                        Exit For
                    Else
                        tempcp1.Name = ResourceStrings.GetString(160666) & tempcp1.CP2.ToString() & units
                        cp(i) = tempcp1
                        tempcp1 = Nothing
                    End If
                Next

                Return cp

            Else
                'Nothing to do
            End If
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Adds to msg any error already set on the grid by ErrorProvider1, then one summary message if
    ''' any row is bad, each followed by a separator string. Because msg is ByRef, any text already
    ''' in it is kept and the new text goes after it.
    ''' </summary>
    Private Sub ValidateCutPointTable(Optional ByRef msg As String = Nothing)

        ' time1 and time2 start from stored values and are not reset per row. A row that neither
        ' resolves a keyword nor parses a number therefore keeps the previous row's value.
        Dim time1 As Double = ResourceData.ReadDouble(108896)
        Dim time2 As Double = ResourceData.ReadDouble(108904)
        Dim IsBad As Boolean = False
        Dim userErrors() As String = Nothing
        Dim gridErrors As String = Nothing

        ' The grid's ErrorProvider text is read first so that it heads the message list.
        gridErrors = Me.ErrorProvider1.GetError(Me.gridCutPointsTable)
        If gridErrors <> "" Then
            ReDim Preserve userErrors(0)
            userErrors(0) = gridErrors
        End If

        'All the variables below compromise the cutpoint's table error matrix
        Dim IsSubsequentBad As Boolean = False
        Dim isKeyTime As Boolean = False
        Dim isgood As Boolean = False
        ' Whether keyword cells are turned into times comes from stored data, and it is forced on
        ' when no ProcedureFile is loaded.
        Dim useKeywordTimes As Boolean = ResourceData.ReadInt32(108944) <> 0

        If IsNothing(ProcedureFile) = True Then
            useKeywordTimes = True
        End If

        For i As Integer = 0 To gridCutPointsTable.Rows.Count - 1
            ' isgood marks rows where at least one checked cell holds a cut-point keyword; rows
            ' without one are never coloured and never counted as bad.
            isgood = False
            If GeneralHelpers.IsCutPointKeyword(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(108968)).Value)) = True Then
                isgood = True
                If useKeywordTimes = True Then
                    ' Keyword text is parsed case-sensitively into Codes.CutPointKeyWords, and
                    ' GetRoundedCutTime turns it into a rounded time.
                    time1 = GetRoundedCutTime(CType([Enum].Parse(GetType(Codes.CutPointKeyWords),
                                                         CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(108976)).Value)),
                                                Codes.CutPointKeyWords))
                End If
            End If

            If GeneralHelpers.IsCutPointKeyword(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(108980)).Value)) = False Then
                ' Non-keyword text is read with the invariant culture and any number style, so a
                ' comma acts as a thousands separator rather than a decimal one. A failed parse
                ' sets time1 to 0.
                Dim parsed As Boolean = Double.TryParse(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(108988)).Value),
                                                        Globalization.NumberStyles.Any,
                                                        CultureInfo.InvariantCulture,
                                                        time1)
            End If

            isKeyTime = False
            If GeneralHelpers.IsCutPointKeyword(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109000)).Value)) = True Then
                isgood = True
                ' isKeyTime comes from this class's own IsCutPointKeyword, which accepts only one
                ' particular keyword name, and it decides between yellow and red below.
                isKeyTime = IsCutPointKeyword(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109008)).Value))
                If useKeywordTimes = True Then
                    time2 = GetRoundedCutTime(CType([Enum].Parse(GetType(Codes.CutPointKeyWords),
                                                         CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109012)).Value)),
                                                Codes.CutPointKeyWords))
                End If
            End If
            If GeneralHelpers.IsCutPointKeyword(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109016)).Value)) = False Then
                Dim parsed As Boolean = Double.TryParse(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109024)).Value),
                                                        Globalization.NumberStyles.Any,
                                                        CultureInfo.InvariantCulture,
                                                        time2)
            End If

            ' Without keyword times, a keyword row is reset to white on black. It is then
            ' recoloured red on white and counted bad when its start is not before its end;
            ' Continue For skips the keyword-mode checks.
            If (useKeywordTimes = False) Then
                If (isgood = True) Then
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109036)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109040)).Style.ForeColor = System.Drawing.Color.Black
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109044)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109048)).Style.ForeColor = System.Drawing.Color.Black
                End If
                If (isgood = True And time1 < time2) Then
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109056)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109060)).Style.ForeColor = System.Drawing.Color.Black
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109064)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109068)).Style.ForeColor = System.Drawing.Color.Black
                End If
                If isgood = True And (time1 >= time2) = True Then
                    IsBad = True
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109084)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109088)).Style.ForeColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109092)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109096)).Style.ForeColor = System.Drawing.Color.White
                End If

                Continue For
            End If

            If useKeywordTimes = True Then
                ' In keyword mode, a row whose start is before its end is reset to white on black.
                If (isgood And time1 < time2) Or (isgood = True And time1 < time2) Then
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109104)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109108)).Style.ForeColor = System.Drawing.Color.Black
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109112)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109116)).Style.ForeColor = System.Drawing.Color.Black
                End If
                ' A bad row whose cell checked for time2 passes IsCutPointKeyword turns yellow and
                ' sets IsSubsequentBad. That flag stays set for the rest of the loop and changes
                ' the summary message.
                If isgood And (time1 >= time2) = True And isKeyTime Then
                    IsBad = True
                    IsSubsequentBad = True
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109132)).Style.BackColor = System.Drawing.Color.Yellow
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109136)).Style.ForeColor = System.Drawing.Color.Black
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109140)).Style.BackColor = System.Drawing.Color.Yellow
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109144)).Style.ForeColor = System.Drawing.Color.Black
                End If
                ' Any other bad row in keyword mode turns red on white and only sets IsBad.
                If isgood And (time1 >= time2) = True And (isKeyTime = False) Then
                    IsBad = True
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109160)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109164)).Style.ForeColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109168)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109172)).Style.ForeColor = System.Drawing.Color.White
                End If

                If isgood = True And (time1 >= time2) = True And (isKeyTime = False) Then
                    IsBad = True
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109188)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109192)).Style.ForeColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109196)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109200)).Style.ForeColor = System.Drawing.Color.White
                End If
            End If
            Continue For
        Next

        ' Only one summary is added. The message for the yellow case wins whenever any row set
        ' IsSubsequentBad, even if other rows were red.
        If IsBad = True And IsSubsequentBad = False Then
            ' ReDim Preserve grows the array by one slot, or creates it with one slot when the
            ' grid had no ErrorProvider error.
            ReDim Preserve userErrors(If(userErrors Is Nothing, 0, userErrors.GetUpperBound(0) + 1))
            userErrors(userErrors.GetUpperBound(0)) = ResourceStrings.GetString(160687)
        End If
        If IsBad = True And IsSubsequentBad = True Then
            ReDim Preserve userErrors(If(userErrors Is Nothing, 0, userErrors.GetUpperBound(0) + 1))
            userErrors(userErrors.GetUpperBound(0)) = ResourceStrings.GetString(160847)
        End If

        If IsNothing(userErrors) = False Then
            ' Each message is followed by a separator resource string. String concatenation treats
            ' a Nothing msg as empty, so the first append works without initialising msg.
            For i As Integer = 0 To userErrors.GetUpperBound(0) Step 1
                msg += userErrors(i) & ResourceStrings.GetString(62650)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the grid has no ErrorProvider error and no row is judged bad. It
    ''' applies the same time rules as ValidateCutPointTable but without yellow: in keyword mode
    ''' every row whose start is not before its end turns red. The result is a Boolean boxed in
    ''' Object, and checkValues is an Object compared late-bound with True.
    ''' </summary>
    Private Function EvaluateCutPointRows(Optional ByVal checkValues As Object = True) As Object

        'Checks all of the errors present in the cutpoints generated
        Dim time1 As Double = ResourceData.ReadDouble(109244)
        Dim time2 As Double = ResourceData.ReadDouble(109252)
        Dim isbad As Boolean = False
        Dim gridErrors As String = Nothing

        EvaluateCutPointRows = True

        gridErrors = Me.ErrorProvider1.GetError(Me.gridCutPointsTable)

        If gridErrors <> "" Then
            EvaluateCutPointRows = False
        End If

        Dim firstIsKey As Boolean = False
        Dim secondIsKey As Boolean = False
        Dim isKeyTime As Boolean = False
        Dim isgood As Boolean = False
        Dim useKeywordTimes As Boolean = ResourceData.ReadInt32(109300) <> 0

        If IsNothing(ProcedureFile) = True Then
            useKeywordTimes = True
        End If

        For i As Integer = 0 To gridCutPointsTable.Rows.Count - 1
            isgood = False
            firstIsKey = False
            ' The key flags are reset for each row and feed the keyword-pair check that runs after
            ' the mode-specific checks.
            secondIsKey = False

            If GeneralHelpers.IsCutPointKeyword(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109332)).Value)) = True Then
                isgood = True
                firstIsKey = True
                If useKeywordTimes = True Then
                    time1 = GetRoundedCutTime(CType([Enum].Parse(GetType(Codes.CutPointKeyWords),
                                                         CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109344)).Value)),
                                                Codes.CutPointKeyWords))
                End If
            End If
            If GeneralHelpers.IsCutPointKeyword(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109348)).Value)) = False Then
                Double.TryParse(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109356)).Value),
                                Globalization.NumberStyles.Any,
                                CultureInfo.InvariantCulture,
                                time1)
            End If

            isKeyTime = False
            If GeneralHelpers.IsCutPointKeyword(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109368)).Value)) = True Then
                isgood = True
                secondIsKey = True
                isKeyTime = IsCutPointKeyword(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109380)).Value))
                If useKeywordTimes = True Then
                    time2 = GetRoundedCutTime(CType([Enum].Parse(GetType(Codes.CutPointKeyWords),
                                                         CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109384)).Value)),
                                                Codes.CutPointKeyWords))
                End If
            End If
            If GeneralHelpers.IsCutPointKeyword(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109388)).Value)) = False Then
                Dim parsed As Boolean = Double.TryParse(CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109396)).Value),
                                                        Globalization.NumberStyles.Any,
                                                        CultureInfo.InvariantCulture,
                                                        time2)
            End If

            ' There is no Continue For here, but the two mode blocks test opposite values of
            ' useKeywordTimes, so only one applies per row; the keyword-pair check at the end runs
            ' in both modes.
            If (useKeywordTimes = False) Then
                If (isgood = True) Then
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109408)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109412)).Style.ForeColor = System.Drawing.Color.Black
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109416)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109420)).Style.ForeColor = System.Drawing.Color.Black
                End If
                If (isgood = True And time1 < time2) Then
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109428)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109432)).Style.ForeColor = System.Drawing.Color.Black
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109436)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109440)).Style.ForeColor = System.Drawing.Color.Black
                End If
                If isgood = True And (time1 >= time2) = True Then
                    isbad = True
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109456)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109460)).Style.ForeColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109464)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109468)).Style.ForeColor = System.Drawing.Color.White
                End If
            End If

            If useKeywordTimes = True Then
                If (isgood And time1 < time2) Or (isgood = True And time1 < time2) Then
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109476)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109480)).Style.ForeColor = System.Drawing.Color.Black
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109484)).Style.BackColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109488)).Style.ForeColor = System.Drawing.Color.Black
                End If
                If isgood = True And (time1 >= time2) = True Then
                    isbad = True
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109516)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109520)).Style.ForeColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109524)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109528)).Style.ForeColor = System.Drawing.Color.White
                End If
                ' With checkValues on, a non-empty numeric cell below a stored threshold marks the
                ' result bad without recolouring any cell. The comparison is late-bound on the
                ' cell's Object value.
                If checkValues = True And IsNothing(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109540)).Value) = False Then
                    If IsNumeric(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109548)).Value) Then
                        If gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109552)).Value < ResourceData.ReadInt32(109556) Then
                            isbad = True
                        End If
                    End If
                End If
            End If

            ' A row whose two cells both hold keywords is also bad when the first matches one of
            ' three stored names and the second matches one of two. Four of these comparisons
            ' upper-case the cell text with the current culture, while one first-key comparison is
            ' exact.
            If firstIsKey And secondIsKey Then
                Dim firstKey As String = CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109568)).Value)
                Dim secondKey As String = CStr(gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109572)).Value)
                If (firstKey.ToUpper() = ResourceStrings.GetString(161181) Or
                    firstKey.ToUpper() = ResourceStrings.GetString(71452) Or
                    firstKey = ResourceStrings.GetString(159090)) And
                   (secondKey.ToUpper() = ResourceStrings.GetString(124500) Or
                    secondKey.ToUpper() = ResourceStrings.GetString(71445)) Then
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109616)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109620)).Style.ForeColor = System.Drawing.Color.White
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109624)).Style.BackColor = System.Drawing.Color.Red
                    gridCutPointsTable.Rows(i).Cells(ResourceData.ReadInt32(109628)).Style.ForeColor = System.Drawing.Color.White
                    isbad = True
                End If
            End If
        Next

        ' Any bad row overrides the True default, just as a grid error found earlier does.
        If isbad = True Then
            EvaluateCutPointRows = False
        End If

    End Function

    ''' <summary>
    ''' Returns True only when unit exactly matches an enum name of Codes.CutPointKeyWords and also
    ''' equals one fixed resource string, so at most that one keyword passes. The comparison is
    ''' case-sensitive.
    ''' </summary>
    Private Function IsCutPointKeyword(ByVal unit As String) As Boolean

        Dim keys() As String = [Enum].GetNames(GetType(Codes.CutPointKeyWords))
        Dim tmp As String

        For Each tmp In keys
            If tmp = unit And tmp = ResourceStrings.GetString(71452) Then
                Return True
            End If
        Next

        IsCutPointKeyword = False

    End Function

    ''' <summary>
    ''' Returns False when cutpoints is Nothing, or when any cut point has Time1 at or below timeN
    ''' and Time2 above timeX. Otherwise it returns True, including for an empty array, where the
    ''' loop body never runs.
    ''' </summary>
    Private Function IsTimeInCutPoints(ByVal timeN As Double,
                                       ByVal timeX As Double,
                                       ByVal cutpoints() As CutPointItem) As Boolean
        If IsNothing(cutpoints) = True Then
            IsTimeInCutPoints = False
            Exit Function
        End If

        For Each c As CutPointItem In cutpoints
            If timeN >= c.Time1 And timeX < c.Time2 Then
                IsTimeInCutPoints = False
                Exit Function
            End If
        Next

        IsTimeInCutPoints = True
        Exit Function
    End Function

#End Region

#Region ":::: Restrict"

#End Region

#End Region

End Class
