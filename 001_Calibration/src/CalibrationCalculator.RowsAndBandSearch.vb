' Fills the module-level CalibrationRows array from the nine columns of the analysis form's
' calibration grid, and lets callers overwrite one field of a row found by its label. The rest of
' the module searches the three point arrays (ActivePoints, BackupPoints and ChannelThreePeaks)
' for a point. The array is chosen by a PlotMode argument or by the form's current mode, and a
' point is found by time window, by retention time, by label, or as a neighbour of a labelled
' point. Label matches ignore case because ToUpper is applied to both sides. The setters read
' CalibrationRows, so they only see what the last load put there. LoadRows also reads
' ChannelThreePeaks through FindBandByName, so that array must already be filled for fixed points
' to keep their temperatures.
Imports System.Globalization

Partial Public Module CalibrationCalculator
    ''' <summary>
    ''' Rebuilds CalibrationRows from the grid. When keepValues is True, a row whose label existed
    ''' before keeps its earlier Temperature. Every other row gets -2.0.
    ''' </summary>
    Public Sub LoadRowsKeepingValues(ByVal keepValues As Boolean)
        Dim savedValues As Dictionary(Of String, Double) = New Dictionary(Of String, Double)
        Dim parsedValue As Double
        Dim upper, i As Integer

        ' IsNothing(x) = 0 compares the Boolean with 0, so it is True when the array exists. Only
        ' temperatures above -1 are remembered, which leaves out the -2.0 marker written below. A
        ' label that appears twice among those rows makes Dictionary.Add throw.
        If keepValues And IsNothing(CalibrationRows) = 0 Then

            upper = CalibrationRows.GetUpperBound(0)
            For i = 0 To upper Step 1
                If CalibrationRows(i).Temperature > -1 AndAlso IsNothing(CalibrationRows(i).Label) = 0 Then
                    savedValues.Add(CalibrationRows(i).Label, CalibrationRows(i).Temperature)
                End If
            Next
        End If

        CalibrationRows = Nothing

        ' The number given to New is the upper index, so the array gets Rows.Count + 1 slots. For
        ' a 3-row grid, indices 0 to 3 exist and slot 3 is never filled from the grid.
        CalibrationRows = New CalibrationRow(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count) {}

        ' Rows are read by index from 0 to Count - 1, so a grid with no rows leaves only the
        ' single extra slot.
        Dim lastRow As Integer = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 1
        For row As Integer = 0 To lastRow Step 1
            With CalibrationRows(row)
                .Label = CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(0).Value)
                Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(1).Value), NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite, CultureInfo.InvariantCulture, parsedValue)

                ' The dictionary uses its default string comparer, so this label lookup is
                ' case-sensitive, unlike the ByName setters below.
                If keepValues AndAlso IsNothing(CalibrationRows(row).Label) = 0 AndAlso savedValues.ContainsKey(CalibrationRows(row).Label) Then
                    CalibrationRows(row).Temperature = savedValues.Item(CalibrationRows(row).Label)
                Else
                    ' -2.0 marks a row with no kept temperature. FindBandBelow returns Nothing for
                    ' any position at or below -2.0.
                    .Temperature = -2.0R
                End If
                ' Columns 2 to 8 map in order to Start, End, Factor, Spread, Mass, Center and
                ' Pressure. CSng narrows the cell values to Single, while Mass and Pressure stay
                ' Double.
                .Start = CSng(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(2).Value)
                .End = CSng(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(3).Value)
                .Factor = CSng(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(4).Value)
                .Spread = CSng(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(5).Value)
                .Mass = CDbl(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(6).Value)
                .Center = CSng(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(7).Value)
                .Pressure = CDbl(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(8).Value)
            End With

        Next row

    End Sub
    ''' <summary>
    ''' Rebuilds CalibrationRows from the grid, taking Temperature from column 1 except for rows
    ''' whose label names a ChannelThreePeaks point with IsFixed set. Those rows keep the value the
    ''' new array starts with.
    ''' </summary>
    Public Sub LoadRows()
        CalibrationRows = Nothing

        ' Same sizing as in LoadRowsKeepingValues: one more slot than there are grid rows.
        CalibrationRows = New CalibrationRow(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count) {}
        Dim parsedValue As Double
        For row As Integer = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 1 Step 1
            With CalibrationRows(row)

                .Label = CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(0).Value)
                ' These styles allow leading and trailing whitespace, a sign, a decimal point and
                ' an exponent. " 12 ", "1.5" and "-3" all parse; text that still fails makes
                ' TryParse set parsedValue to 0, which is stored as Temperature.
                Dim parsed As Boolean = Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(1).Value),
                    NumberStyles.Float, CultureInfo.InvariantCulture, parsedValue)

                ' The lookup uses the ChannelThree list whatever mode the form is in. If that list
                ' is Nothing or has no matching label, band is Nothing and the parsed value is
                ' stored.
                Dim band As CalibrationPoint = FindBandByName(CalibrationRows(row).Label, AnalysisForm.PlotMode.ChannelThree)
                If IsNothing(band) Or band.IsFixed = 0 Then
                    CalibrationRows(row).Temperature = parsedValue
                End If
                .Start = CSng(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(2).Value)
                .End = CSng(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(3).Value)
                .Factor = CSng(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(4).Value)
                .Spread = CSng(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(5).Value)
                .Mass = CDbl(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(6).Value)
                .Center = CSng(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(7).Value)
                .Pressure = CDbl(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(8).Value)
            End With
        Next
    End Sub
    ''' <summary>
    ''' Writes value into Temperature of the first row whose label equals name, ignoring case.
    ''' IndexOfName must give a non-negative result, otherwise nothing changes. The row itself is
    ''' then found by the scan below, not by that index.
    ''' </summary>
    Public Sub SetBaseByName(ByVal value As Double, ByVal name As String)
        Dim index As Integer
        index = IndexOfName(name)

        If index < 0 Then
            Exit Sub
        End If

        ' Before any load the array is Nothing, and the call then has no effect.
        If IsNothing(CalibrationRows) = 0 Then
            Dim upper As Integer = CalibrationRows.GetUpperBound(0)

            For i As Integer = 0 To upper Step 1
                If IsNothing(CalibrationRows(i).Label) = 0 Then
                    ' Comparison operators share one precedence and group left to right, so this
                    ' reads (label <> name) = 0, which is True when the upper-cased texts are
                    ' equal. For example, "co2" matches a row labelled "CO2". Exit For means only
                    ' the first such row changes.
                    If CalibrationRows(i).Label.ToUpper <> name.ToUpper = 0 Then
                        CalibrationRows(i).Temperature = value
                        Exit For
                    End If
                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Same guard and lookup as SetBaseByName, storing value as the row's Mass.
    ''' </summary>
    Public Sub SetNByName(ByVal value As Double, ByVal name As String)
        Dim index As Integer
        index = IndexOfName(name)

        If index < 0 Then
            Exit Sub
        End If

        If IsNothing(CalibrationRows) = 0 Then
            Dim upper As Integer = CalibrationRows.GetUpperBound(0)

            For i As Integer = 0 To upper Step 1
                If IsNothing(CalibrationRows(i).Label) = 0 Then
                    If CalibrationRows(i).Label.ToUpper <> name.ToUpper = 0 Then
                        CalibrationRows(i).Mass = value
                        Exit For
                    End If

                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same guard and lookup as SetBaseByName, storing value as the row's Pressure.
    ''' </summary>
    Public Sub SetUByName(ByVal value As Double, ByVal name As String)
        Dim index As Integer
        index = IndexOfName(name)

        If index < 0 Then
            Exit Sub
        End If

        If IsNothing(CalibrationRows) = 0 Then
            Dim upper As Integer = CalibrationRows.GetUpperBound(0)

            For i As Integer = 0 To upper Step 1
                If IsNothing(CalibrationRows(i).Label) = 0 Then
                    If CalibrationRows(i).Label.ToUpper <> name.ToUpper = 0 Then
                        CalibrationRows(i).Pressure = value
                        Exit For
                    End If

                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Same guard and lookup as SetBaseByName, storing value as Factor. CSng narrows the Double to
    ''' Single, so 0.1 is kept only to Single precision.
    ''' </summary>
    Public Sub SetOByName(ByVal value As Double, ByVal name As String)
        Dim index As Integer
        index = IndexOfName(name)

        If index < 0 Then
            Exit Sub
        End If

        If IsNothing(CalibrationRows) = 0 Then
            Dim upper As Integer = CalibrationRows.GetUpperBound(0)

            For i As Integer = 0 To upper Step 1
                If IsNothing(CalibrationRows(i).Label) = 0 Then
                    If CalibrationRows(i).Label.ToUpper <> name.ToUpper = 0 Then
                        CalibrationRows(i).Factor = CSng(value)
                        Exit For
                    End If
                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Same guard and lookup as SetBaseByName, storing value as Spread, also narrowed to Single.
    ''' </summary>
    Public Sub SetGByName(ByVal value As Double, ByVal name As String)
        Dim index As Integer
        index = IndexOfName(name)

        If index < 0 Then
            Exit Sub
        End If

        If IsNothing(CalibrationRows) = 0 Then
            Dim upper As Integer = CalibrationRows.GetUpperBound(0)

            For i As Integer = 0 To upper Step 1
                If IsNothing(CalibrationRows(i).Label) = 0 Then
                    If CalibrationRows(i).Label.ToUpper <> name.ToUpper = 0 Then
                        CalibrationRows(i).Spread = CSng(value)
                        Exit For
                    End If
                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Same guard and lookup as SetBaseByName, storing value as Ratio, kept as Double. Of the
    ''' methods here only this one writes Ratio, and both loaders replace the whole array, so a
    ''' value set here does not survive a reload.
    ''' </summary>
    Public Sub SetRByName(ByVal value As Double, ByVal name As String)
        Dim index As Integer
        index = IndexOfName(name)

        If index < 0 Then
            Exit Sub
        End If

        If IsNothing(CalibrationRows) = 0 Then
            Dim upper As Integer = CalibrationRows.GetUpperBound(0)

            For i As Integer = 0 To upper Step 1
                If IsNothing(CalibrationRows(i).Label) = 0 Then


                    If CalibrationRows(i).Label.ToUpper <> name.ToUpper = 0 Then
                        CalibrationRows(i).Ratio = value
                        Exit For
                    End If
                End If
            Next i
        End If
    End Sub
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Reports whether any point in the list picked by mode has a RetentionTime strictly between
    ''' lower and upper. With lower 2 and upper 5, a point at 2 or 5 does not count but one at 3.1
    ''' does. A Nothing list gives False, and a mode outside the three cases leaves result at its
    ''' default of False.
    ''' </summary>
    Public Function HasBandInRange(ByVal mode As AnalysisForm.PlotMode, ByVal lower As Double, ByVal upper As Double) As Boolean
        Dim result As Boolean
        ' 0 <> 0 is False, and assigning 1 to a Boolean gives True. The module uses these forms
        ' for False and True throughout.
        Dim found As Boolean = 0 <> 0
        Select Case mode
            Case AnalysisForm.PlotMode.Active
                If IsNothing(ActivePoints) Then
                    Return 0 <> 0
                End If
                Dim lastIndex As Integer = ActivePoints.GetUpperBound(0)

                For i As Integer = 0 To lastIndex Step 1
                    If ActivePoints(i).RetentionTime > lower And ActivePoints(i).RetentionTime < upper Then

                        found = 1
                        result = found
                        ' Exit Select leaves both the For and the Select at once and reaches
                        ' Return result with True.
                        Exit Select
                    End If
                Next i
                result = found
                Exit Select
            Case AnalysisForm.PlotMode.Backup
                If IsNothing(BackupPoints) Then
                    Return 0 <> 0
                End If

                Dim lastIndex As Integer = BackupPoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    If BackupPoints(i).RetentionTime > lower And BackupPoints(i).RetentionTime < upper Then

                        found = 1
                        result = found
                        Exit Select
                    End If
                Next i
                result = found
                Exit Select
            Case AnalysisForm.PlotMode.ChannelThree
                If IsNothing(ChannelThreePeaks) Then
                    Return 0 <> 0
                End If
                Dim lastIndex As Integer = ChannelThreePeaks.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    If ChannelThreePeaks(i).RetentionTime > lower And ChannelThreePeaks(i).RetentionTime < upper Then

                        found = 1
                        result = found
                        Exit Select
                    End If
                Next i
                result = found
                Exit Select
        End Select
        Return result
    End Function
    ''' <summary>
    ''' Returns the first point, in array order, lying inside its time window, searching the list
    ''' for the form's CurrentMode rather than a parameter. found tells the caller whether a point
    ''' was hit, since Nothing is also the result when none is.
    ''' </summary>
    Public Function FindBandAt(ByVal position As Double, ByRef found As Boolean) As CalibrationPoint
        Dim result As CalibrationPoint

        ' Cleared first so that every early Return leaves found False.
        found = 0 <> 0
        Select Case AppContext.AppContext.AnalysisForm.CurrentMode
            Case AnalysisForm.PlotMode.Active
                If IsNothing(ActivePoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                Dim lastIndex As Integer = ActivePoints.GetUpperBound(0)

                For i As Integer = 0 To lastIndex Step 1

                    ' Both window edges are exclusive: with StartTime 2 and EndTime 4, positions 2
                    ' and 4 miss and position 3 hits.
                    If ActivePoints(i).StartTime < position And ActivePoints(i).EndTime > position Then
                        found = 1
                        Return ActivePoints(i)
                    End If
                Next i

                Return CType(Nothing, CalibrationPoint)
            Case AnalysisForm.PlotMode.Backup
                If IsNothing(BackupPoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                Dim lastIndex As Integer = BackupPoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1

                    If BackupPoints(i).StartTime < position And BackupPoints(i).EndTime > position Then
                        ' And binds tighter than Or, so a Backup point qualifies when IsEnabled is
                        ' set, or when both IsValid and IsFixed are set. A point that is valid but
                        ' neither fixed nor enabled is skipped, and the scan goes on to later
                        ' points.
                        If BackupPoints(i).IsEnabled Or BackupPoints(i).IsValid And BackupPoints(i).IsFixed Then
                            found = 1
                            Return BackupPoints(i)
                        End If
                    End If

                Next i
                Return CType(Nothing, CalibrationPoint)
            Case AnalysisForm.PlotMode.ChannelThree
                If IsNothing(ChannelThreePeaks) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                Dim lastIndex As Integer = ChannelThreePeaks.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1

                    If ChannelThreePeaks(i).StartTime < position And ChannelThreePeaks(i).EndTime > position Then
                        found = 1
                        Return ChannelThreePeaks(i)
                    End If
                Next i
                Return CType(Nothing, CalibrationPoint)
        End Select
        ' Reached only when CurrentMode matches none of the three cases. result is never assigned,
        ' so this gives the default value of CalibrationPoint.
        Return result
    End Function
    ''' <summary>
    ''' Returns the first point in the mode's list whose label equals name, or Nothing for a Nothing
    ''' or empty name, a Nothing or empty list, or an unknown mode. When nothing matches, the loop
    ''' ends and the function falls off its end, which in Visual Basic returns the default value of
    ''' CalibrationPoint. The BC42105 warning disabled above covers this.
    ''' </summary>
    Public Function FindBandByName(ByVal name As String, ByVal mode As AnalysisForm.PlotMode) As CalibrationPoint
        Dim result As CalibrationPoint

        If IsNothing(name) Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf name.Length = 0 Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf IsNothing(mode) Then
            Return CType(Nothing, CalibrationPoint)
        End If

        Select Case mode
            Case AnalysisForm.PlotMode.Active
                If IsNothing(ActivePoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If ActivePoints.GetUpperBound(0) = -1 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ActivePoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1

                    ' ToUpper on both sides makes the match case-insensitive under the current
                    ' culture.
                    If ActivePoints(i).Label.ToUpper = name.ToUpper Then
                        Return ActivePoints(i)
                    End If
                Next i
            Case AnalysisForm.PlotMode.Backup
                If IsNothing(BackupPoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If BackupPoints.GetUpperBound(0) = -1 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = BackupPoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    If BackupPoints(i).Label.ToUpper = name.ToUpper Then
                        Return BackupPoints(i)
                    End If
                Next i
            Case AnalysisForm.PlotMode.ChannelThree
                If IsNothing(ChannelThreePeaks) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If ChannelThreePeaks.GetUpperBound(0) = -1 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ChannelThreePeaks.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    If ChannelThreePeaks(i).Label.ToUpper = name.ToUpper Then
                        Return ChannelThreePeaks(i)
                    End If
                Next i
            Case Else
                Return CType(Nothing, CalibrationPoint)
        End Select
    End Function
    ''' <summary>
    ''' Returns the point just before the first label match that is not at index 0. A match at index
    ''' 0 has no predecessor, so the scan continues and a later point with the same label can still
    ''' give its predecessor. For example, labels A, B, A with name "a" give B.
    ''' </summary>
    Public Function FindPreviousBandByName(ByVal name As String, ByVal mode As AnalysisForm.PlotMode) As CalibrationPoint
        If IsNothing(name) Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf name.Length = 0 Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf IsNothing(mode) Then
            Return CType(Nothing, CalibrationPoint)
        End If

        Select Case mode
            Case AnalysisForm.PlotMode.Active
                If IsNothing(ActivePoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                ' An upper bound of 0 means a single point, which cannot have a predecessor. An
                ' empty array skips the loop and falls through to the default.
                If ActivePoints.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ActivePoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1

                    If ActivePoints(i).Label.ToUpper = name.ToUpper Then
                        If i > 0 Then
                            Return ActivePoints(i - 1)
                        End If
                    End If
                Next i
            Case AnalysisForm.PlotMode.Backup
                If IsNothing(BackupPoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If BackupPoints.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = BackupPoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    If BackupPoints(i).Label.ToUpper = name.ToUpper Then
                        If i > 0 Then
                            Return BackupPoints(i - 1)
                        End If
                    End If
                Next i
            Case AnalysisForm.PlotMode.ChannelThree
                If IsNothing(ChannelThreePeaks) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If ChannelThreePeaks.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ChannelThreePeaks.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    If ChannelThreePeaks(i).Label.ToUpper = name.ToUpper Then
                        If i > 0 Then
                            Return ChannelThreePeaks(i - 1)
                        End If
                    End If
                Next i
            Case Else
                Return CType(Nothing, CalibrationPoint)
        End Select
    End Function
    ''' <summary>
    ''' Like FindPreviousBandByName, but walks back from the point before the match toward the lower
    ''' bound and returns the nearest earlier point with IsFixed set. If no earlier point is fixed,
    ''' the outer loop moves on to later matches of the same label. With no result, the default
    ''' CalibrationPoint is returned.
    ''' </summary>
    Public Function FindEnabledBandBefore(ByVal name As String, ByVal mode As AnalysisForm.PlotMode) As CalibrationPoint
        If IsNothing(name) Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf name.Length = 0 Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf IsNothing(mode) Then
            Return CType(Nothing, CalibrationPoint)
        End If

        Select Case mode
            Case AnalysisForm.PlotMode.Active
                If IsNothing(ActivePoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If ActivePoints.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ActivePoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1

                    If ActivePoints(i).Label.ToUpper = name.ToUpper Then
                        If i > 0 Then
                            Dim startIndex As Integer = i - 1
                            Dim firstIndex As Integer = ActivePoints.GetLowerBound(0)
                            ' Step -1 counts down, so a match at index 3 checks 2, 1 and 0 in that
                            ' order and the closest fixed point wins.
                            For j As Integer = startIndex To firstIndex Step -1
                                If ActivePoints(j).IsFixed Then
                                    Return ActivePoints(j)
                                End If
                            Next j
                        End If

                    End If
                Next i
            Case AnalysisForm.PlotMode.Backup
                If IsNothing(BackupPoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If BackupPoints.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = BackupPoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1

                    If BackupPoints(i).Label.ToUpper = name.ToUpper Then
                        If i > 0 Then
                            Dim startIndex As Integer = i - 1
                            Dim firstIndex As Integer = BackupPoints.GetLowerBound(0)
                            For j As Integer = startIndex To firstIndex Step -1
                                If BackupPoints(j).IsFixed Then
                                    Return BackupPoints(j)
                                End If
                            Next j
                        End If

                    End If
                Next i
            Case AnalysisForm.PlotMode.ChannelThree
                If IsNothing(ChannelThreePeaks) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If ChannelThreePeaks.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ChannelThreePeaks.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1

                    If ChannelThreePeaks(i).Label.ToUpper = name.ToUpper Then
                        If i > 0 Then
                            Dim startIndex As Integer = i - 1
                            Dim firstIndex As Integer = ChannelThreePeaks.GetLowerBound(0)
                            For j As Integer = startIndex To firstIndex Step -1
                                If ChannelThreePeaks(j).IsFixed Then
                                    Return ChannelThreePeaks(j)
                                End If
                            Next j
                        End If

                    End If
                Next i
            Case Else
                Return CType(Nothing, CalibrationPoint)
        End Select
    End Function
    ''' <summary>
    ''' Returns the last point whose RetentionTime is below position, stopping at the first point
    ''' that is not below it. For a list in ascending RetentionTime this is the nearest point below.
    ''' Times 1, 3, 6 with position 5 give the point at 3, and position 1 gives Nothing because the
    ''' first point already ends the scan.
    ''' </summary>
    Public Function FindBandBelow(ByVal position As Double, ByVal mode As AnalysisForm.PlotMode) As CalibrationPoint
        ' NaN, and any position at or below -2.0, returns Nothing. -2.0 is the value
        ' LoadRowsKeepingValues writes for rows with no kept temperature.
        If Double.IsNaN(position) Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf position <= -2.0R Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf IsNothing(mode) Then
            Return CType(Nothing, CalibrationPoint)
        End If

        Dim closest As CalibrationPoint
        closest = Nothing
        Select Case mode
            Case AnalysisForm.PlotMode.Active
                If IsNothing(ActivePoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If ActivePoints.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ActivePoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    ' (RetentionTime < position) = 0 is True when the point is at or above
                    ' position, including equal. A point at exactly 5 for position 5 ends the
                    ' scan.
                    If ActivePoints(i).RetentionTime < position = 0 Then
                        Exit For
                    End If

                    If ActivePoints(i).RetentionTime < position Then
                        closest = ActivePoints(i)
                    End If
                Next i
            Case AnalysisForm.PlotMode.Backup
                If IsNothing(BackupPoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If BackupPoints.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = BackupPoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    If BackupPoints(i).RetentionTime < position = 0 Then
                        Exit For
                    End If

                    If BackupPoints(i).RetentionTime < position Then
                        closest = BackupPoints(i)
                    End If
                Next i
            Case AnalysisForm.PlotMode.ChannelThree
                If IsNothing(ChannelThreePeaks) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If ChannelThreePeaks.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ChannelThreePeaks.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    If ChannelThreePeaks(i).RetentionTime < position = 0 Then
                        Exit For
                    End If
                    If ChannelThreePeaks(i).RetentionTime < position Then
                        closest = ChannelThreePeaks(i)
                    End If

                Next i
            Case Else
                Return CType(Nothing, CalibrationPoint)
        End Select

        Return closest
    End Function
    ''' <summary>
    ''' Returns the point right after the first label match that is not the last element. A match at
    ''' the last index has no successor and leads to the default return. Labels A, B, C with name
    ''' "b" give C.
    ''' </summary>
    Public Function FindNextBandByName(ByVal name As String, ByVal mode As AnalysisForm.PlotMode) As CalibrationPoint
        If IsNothing(name) Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf name.Length = 0 Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf IsNothing(mode) Then
            Return CType(Nothing, CalibrationPoint)
        End If

        Select Case mode
            Case AnalysisForm.PlotMode.Active
                If IsNothing(ActivePoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If ActivePoints.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ActivePoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1

                    If ActivePoints(i).Label.ToUpper = name.ToUpper Then
                        If i < ActivePoints.GetUpperBound(0) Then
                            Return ActivePoints(i + 1)
                        End If
                    End If
                Next i
            Case AnalysisForm.PlotMode.Backup
                If IsNothing(BackupPoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If BackupPoints.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = BackupPoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    If BackupPoints(i).Label.ToUpper = name.ToUpper Then
                        If i < BackupPoints.GetUpperBound(0) Then
                            Return BackupPoints(i + 1)
                        End If
                    End If
                Next i
            Case AnalysisForm.PlotMode.ChannelThree
                If IsNothing(ChannelThreePeaks) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If ChannelThreePeaks.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ChannelThreePeaks.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1
                    If ChannelThreePeaks(i).Label.ToUpper = name.ToUpper Then
                        If i < ChannelThreePeaks.GetUpperBound(0) Then
                            Return ChannelThreePeaks(i + 1)
                        End If
                    End If
                Next i
            Case Else
                Return CType(Nothing, CalibrationPoint)
        End Select
    End Function
    ''' <summary>
    ''' Scans forward from the first label match that has a later point and returns the nearest
    ''' following point with IsFixed set. Only the Active and Backup lists are searched;
    ''' ChannelThree falls to Case Else and returns Nothing.
    ''' </summary>
    Public Function FindEnabledBandAfter(ByVal name As String, ByVal mode As AnalysisForm.PlotMode) As CalibrationPoint
        If IsNothing(name) Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf name.Length = 0 Then
            Return CType(Nothing, CalibrationPoint)
        ElseIf IsNothing(mode) Then
            Return CType(Nothing, CalibrationPoint)
        End If

        Select Case mode
            Case AnalysisForm.PlotMode.Active
                If IsNothing(ActivePoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If ActivePoints.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = ActivePoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1

                    ' (i + 1 > upper) = 0 holds when a point exists after i, so a match at the
                    ' last index is passed over. If no later point is fixed, the outer loop
                    ' continues to later matches. Labels A, B, C with only C fixed and name "a"
                    ' give C.
                    If ActivePoints(i).Label.ToUpper = name.ToUpper And (i + 1 > ActivePoints.GetUpperBound(0)) = 0 Then
                        Dim startIndex As Integer = i + 1
                        Dim endIndex As Integer = ActivePoints.GetUpperBound(0)
                        For j As Integer = startIndex To endIndex Step 1
                            If ActivePoints(j).IsFixed Then
                                Return ActivePoints(j)
                            End If
                        Next j
                    End If
                Next i
            Case AnalysisForm.PlotMode.Backup
                If IsNothing(BackupPoints) Then
                    Return CType(Nothing, CalibrationPoint)
                End If
                If BackupPoints.GetUpperBound(0) = 0 Then
                    Return CType(Nothing, CalibrationPoint)
                End If

                Dim lastIndex As Integer = BackupPoints.GetUpperBound(0)
                For i As Integer = 0 To lastIndex Step 1

                    If BackupPoints(i).Label.ToUpper = name.ToUpper And (i + 1 > BackupPoints.GetUpperBound(0)) = 0 Then
                        Dim startIndex As Integer = i + 1
                        Dim endIndex As Integer = BackupPoints.GetUpperBound(0)
                        For j As Integer = startIndex To endIndex Step 1
                            If BackupPoints(j).IsFixed Then
                                Return BackupPoints(j)
                            End If
                        Next j
                    End If
                Next i
            Case Else
                Return CType(Nothing, CalibrationPoint)
        End Select
    End Function

End Module
