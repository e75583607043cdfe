Imports System.Globalization
Imports System.Math

Partial Public Module CalibrationCalculator

    '******************************************************************************************
    ' FUNCTION:     HasFlaggedRows()
    ' Return:       Returns true as soon as a red or yellow calibration cell is found
    ' Description:  loops over all rows; if no flagged cell is found, returns false
    '******************************************************************************************
    Public Function HasFlaggedRows() As Boolean
        If AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount = 0 Then
            Return False
        End If
        For i As Integer = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 1
            ' Only the background of column 2 decides the result; its text colour and all other
            ' cells are ignored.
            Dim cell As DataGridViewCell = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(2)
            ' Only the named colours Color.Red and Color.Yellow count. Color equality also
            ' compares how the colour was made, so a colour built with FromArgb from the same
            ' values does not match.
            If cell.Style.BackColor = Color.Red Or cell.Style.BackColor = Color.Yellow Then
                Return True
            End If
            cell = Nothing
        Next
        Return False
    End Function

    '**************************************************************
    'Returns a list of the rows whose name is marked as affirmative
    'returns Nothing if the grid has no rows
    '**************************************************************
    Public Function GetMarkedRows() As List(Of CalibrationPoint)
        Dim result As New List(Of CalibrationPoint)
        Dim point As CalibrationPoint = Nothing
        ' An empty grid gives Nothing rather than an empty list, so callers must test for Nothing
        ' before using Count or For Each. A grid with rows but no matches gives an empty list.
        If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count > 0 Then
            For i As Integer = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 1
                point = ReadRow(i)
                If IsAffirmative(point.Name) = True Then
                    result.Add(point)
                End If
                point = Nothing
            Next
            Return result
        Else
            Return Nothing
        End If
    End Function


    '****************************************************************************************************************************
    'Returns the first row whose value is greater than or equal to the given value
    '  Returns an empty record if the grid has no rows or no row reaches the value
    '****************************************************************************************************************************
    Public Function FindFirstRowAtLeast(ByVal value As Double) As CalibrationPoint
        Dim point As CalibrationPoint
        ' Both this exit and the one after the loop return Nothing, so callers must test for it.
        If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count = 0 Then
            Return Nothing
        End If
        ' With NumberStyles.AllowDecimalPoint alone, a sign, an exponent, a thousands separator or
        ' surrounding spaces make TryParse fail and set rowValue to 0, so that row is treated as
        ' 0. Every column 2 cell must hold a value, because ToString is called on it directly.
        Dim rowValue As Double = -1
        'for each row
        For i As Integer = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 1
            'get the value for that row
            Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(2).Value.ToString(),
                      Globalization.NumberStyles.AllowDecimalPoint,
                      CultureInfo.InvariantCulture, rowValue)
            'have we reached the record yet
            If Round(rowValue, 5) >= Round(value, 5) = True Then
                ' A row counts as reaching the value when both sides, rounded to 5 decimals,
                ' compare at or above. For example, 2.499996 rounds to 2.5 and is returned for a
                ' value of 2.5. Rows are taken in grid order, so this is the smallest such row
                ' only when column 2 is ascending.
                point = ReadRow(i)
                Return point
            End If
        Next
        Return Nothing
    End Function

    Public Function LookupT(ByVal name As String, ByRef found As Boolean) As Double
        ' found is cleared first, so it is False on the miss path. LoadTable fills several columns
        ' with PositiveInfinity, so an infinite result does not by itself mean the name was
        ' missing; callers should test found.
        found = False
        If ContainsName(name) = False Then
            Return Double.PositiveInfinity '   return infinity
        End If

        found = True
        Dim i As Integer
        i = IndexOfName(name)
        Return ReadRow(i).RetentionTime
    End Function


    '**************************************************************
    'Takes a name and returns the calibration data for that name
    '   if the name is not in the grid, return PositiveInfinity
    '**************************************************************
    Public Function LookupG(ByVal name As String, ByRef found As Boolean) As Double
        ' As in LookupT, callers should test found rather than the returned value.
        found = False
        If ContainsName(name) = False Then
            Return Double.PositiveInfinity
        End If

        found = True
        Dim i As Integer
        i = IndexOfName(name)
        Return ReadRow(i).Weight
    End Function

    '**************************************************************
    'Takes a name and returns the calibration data for that name
    '   if the name is not in the grid, return PositiveInfinity
    '**************************************************************
    Public Function LookupN(ByVal name As String, ByRef found As Boolean) As Double
        ' As in LookupT, callers should test found rather than the returned value.
        found = False
        If ContainsName(name) = False Then
            Return Double.PositiveInfinity
        End If

        found = True
        Dim i As Integer
        i = IndexOfName(name)
        Return ReadRow(i).Volume
    End Function

    '*****************************************************************************************************
    'Returns the data contained in the last row of the grid
    'returns an empty record if the grid has no rows
    '*****************************************************************************************************
    Public Function GetLastRow() As CalibrationPoint
        If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count = 0 Then
            Return Nothing
        Else
            Return ReadRow(AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 1)
        End If
    End Function

    '***********************************************************************
    'Returns the first value in the grid as a double
    '   if unscale is true, the value is unscaled before it is returned
    '***********************************************************************
    Public Function GetFirstCellValue(ByVal unscale As Boolean) As Double
        If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count = 0 Then
            ' An empty grid returns 0.0, the same result as a first row whose column 2 holds 0 or
            ' fails to parse.
            Return 0.0
        End If
        Dim rowValue As Double = 0.0
        Dim parsed As Boolean = False
        'Take the first value in the grid
        parsed = Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(0).Cells(2).Value.ToString(),
        Globalization.NumberStyles.AllowDecimalPoint,
        CultureInfo.InvariantCulture, rowValue)
        If unscale = True Then
            rowValue = GeneralHelpers.UnscaleRound(rowValue, 4)
        End If

        Return rowValue
    End Function

    '****************************************************************************
    ' Returns the last value in the grid as a double
    ' if unscale is true, the value is unscaled before it is returned
    '****************************************************************************
    Public Function GetLastCellValue(ByVal unscale As Boolean) As Double
        If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count = 0 Then
            ' An empty grid returns 0.0, the same result as a last row whose column 2 holds 0 or
            ' fails to parse.
            Return 0.0
        End If
        Dim rowValue As Double = 0.0
        Dim lastIndex As Integer = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 1
        'Take the last value in the grid
        Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(lastIndex).Cells(2).Value.ToString(),
             Globalization.NumberStyles.AllowDecimalPoint,
             CultureInfo.InvariantCulture, rowValue)
        If unscale = True Then
            rowValue = GeneralHelpers.UnscaleRound(rowValue, 4)
        End If
        Return rowValue
    End Function

    ''' <summary>
    ''' This gives the same result as GetLastCellValue(False).
    ''' </summary>
    Public Function GetLastRowValue() As Double
        If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count = 0 Then
            Return 0.0
        End If
        Dim rowValue As Double = 0.0
        Dim lastIndex As Integer = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 1
        'Take the last value in the grid
        Dim parsed As Boolean = Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(lastIndex).Cells(2).Value.ToString(),
             Globalization.NumberStyles.AllowDecimalPoint,
             CultureInfo.InvariantCulture, rowValue)

        Return rowValue
    End Function

    '************************************************************************************
    ' Given a value returns column 7 of the row whose column 2 value is nearest to it
    ' if the value lies exactly between two rows, the earlier row is used
    ' if the value is below the first row or above the last row, that row is used
    '***********************************************************************************
    Public Function InterpolateValue(ByVal value As Double) As Double
        ' An empty grid returns 0.0, which callers cannot tell apart from a nearest row holding 0.
        If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count = 0 Then
            Return 0.0
        End If
        Dim rowIndex As Integer = 0
        Dim previousValue As Double = 0.0
        Dim currentValue As Double = 0.0
        Dim rowCount As Integer = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count

        'check if less than the first value
        Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(0).Cells(2).Value.ToString(),
                 Globalization.NumberStyles.AllowDecimalPoint,
                 CultureInfo.InvariantCulture, currentValue)

        If value < currentValue Then
            ' The cell value is an Object, and returning it converts it to Double implicitly.
            ' Column 7 must therefore hold a number or numeric text.
            Return AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(0).Cells(7).Value
        End If

        'check if larger than the last value
        Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowCount - 1).Cells(2).Value.ToString(),
             Globalization.NumberStyles.AllowDecimalPoint,
             CultureInfo.InvariantCulture, currentValue)

        If value > currentValue Then
            Return AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowCount - 1).Cells(7).Value
        End If

        ' Column 2 must be in ascending order. The two range checks above then guarantee that some
        ' row passes the test, so the loop always leaves through Exit For, and rowIndex points at
        ' a real row whose value is in currentValue.
        For rowIndex = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 1
            Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(2).Value.ToString(), Globalization.NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, currentValue)
            'the first value after (or equal to) the passed value
            If currentValue >= value Then
                Exit For
            End If
        Next
        ' rowIndex is 0 only when value equals the first row's value, because smaller values
        ' returned above. There is no earlier row to compare with.
        If rowIndex = 0 Then
            Return AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(7).Value '    if the passed value is at the first entry, return the first
        End If

        Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex - 1).Cells(2).Value.ToString(), Globalization.NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, previousValue)
        ' Worked numbers: with column 2 values 1.0, 2.0 and 4.0, a value of 3.0 stops at 4.0 and
        ' is 1.0 from both rows, so the tie returns the 2.0 row. A value of 3.5 is 1.5 before and
        ' 0.5 after, so it returns the 4.0 row. The result is the nearest row's column 7, not a
        ' blend of the two rows.
        Dim distanceAfter As Double = currentValue - value
        Dim distanceBefore As Double = value - previousValue
        'we are closer to the later value, so return that one
        If distanceBefore > distanceAfter Then
            Return AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(7).Value
            'we are closer to the earlier value, or exactly between them, so return that one
        Else
            Return AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex - 1).Cells(7).Value
        End If
    End Function


    '***************************************************************************************************************
    ' Function:     LoadTable
    ' Parameters:   fileName: String - containing the filename to load
    '               rowName: String - if passed, only the first entry with this name is appended
    ' Returns:      nothing
    ' Description:  Parses the calibration table file and loads it into the calibration grid.
    '               Without a row name the grid is cleared and every entry is added.
    '*****************************************************************************************************************************
    Public Sub LoadTable(ByVal fileName As String, Optional ByVal rowName As String = Nothing)
        Dim hasError As Boolean
        Dim entries As New List(Of CalibrationRow)
        hasError = False
        entries = TableFile.FindEntriesByColumns(fileName, hasError)
        ' The file is parsed before the grid is touched. On an unreadable file the message is
        ' shown and the current rows stay as they were; clearing first would lose them.
        If hasError = True Then
            AppContext.AppContext.AnalysisForm.ShowMessage("Static [Error 0201]: The specified file is not a static calibration file", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        'remove all data and load every entry
        If IsNothing(rowName) = True Then
            With AppContext.AppContext.AnalysisForm.gridCalibrationTable
                .Rows.Clear()
                For i As Integer = 0 To entries.Count - 1
                    ' After Clear, the row added on pass i sits at index i. That is why i, not the
                    ' returned index, is passed to SetCell.
                    Dim added As Integer = .Rows.Add()
                    SetCell(i, ColumnKind.Name, entries(i).Label)
                    ' Only cells 0 and 4 are coloured here. HasFlaggedRows looks at cell 2 only,
                    ' so these red cells alone do not make it return True.
                    .Rows(i).Cells(0).Style.BackColor = Color.Red
                    .Rows(i).Cells(0).Style.ForeColor = Color.White
                    ' In the Double overload of SetCell, Bpc, Area, Density and Rmr all write cell
                    ' 7, and Height and IsFixed both write cell 8. Each later call in this block
                    ' overwrites the earlier one, so a cell ends up holding whatever the last call
                    ' aimed at it wrote. Reordering these calls changes the loaded row.
                    SetCell(i, ColumnKind.Bpc, entries(i).Start)
                    SetCell(i, ColumnKind.Bpf, entries(i).[End])
                    SetCell(i, ColumnKind.Area, 0.0)
                    .Rows(i).Cells(4).Style.BackColor = Color.Red
                    .Rows(i).Cells(4).Style.ForeColor = Color.White
                    SetCell(i, ColumnKind.Height, 0.0)
                    SetCell(i, ColumnKind.Density, 0.0)
                    SetCell(i, ColumnKind.MolecularWeight, Double.PositiveInfinity)
                    Dim coordinateMode As String = AppSettings.GetCoordinateMode()
                    ' The mode text must match one of these two strings exactly to take the branch
                    ' that copies Factor and Mass.
                    If coordinateMode = "GPS Latitude/Longitudes" OrElse coordinateMode = "XY and Latitude/Longitudes" Then
                        SetCell(i, ColumnKind.IsFixed, entries(i).Factor)
                        SetCell(i, ColumnKind.MolecularWeight, entries(i).Mass)
                        SetCell(i, ColumnKind.Density, Double.PositiveInfinity)
                    Else
                        SetCell(i, ColumnKind.Area, Double.PositiveInfinity)
                        SetCell(i, ColumnKind.Height, Double.PositiveInfinity)
                        SetCell(i, ColumnKind.Density, Double.PositiveInfinity)
                    End If
                    SetCell(i, ColumnKind.RetentionTime, entries(i).Center)
                    ' A Spread of zero or less leaves the Volume cell as the new row created it.
                    If entries(i).Spread > 0 Then
                        SetCell(i, ColumnKind.Volume, entries(i).Spread)
                    End If
                    SetCell(i, ColumnKind.Window, Double.PositiveInfinity)
                    SetCell(i, ColumnKind.ResponseFactor, Double.PositiveInfinity)
                    SetCell(i, ColumnKind.Rmr, Double.PositiveInfinity)
                    SetCell(i, ColumnKind.Weight, Double.PositiveInfinity)
                    SetCell(i, ColumnKind.Offset, False)
                Next
            End With
        End If
        'count the number of rows in the grid before the entry is appended
        Dim newRow As Integer = AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount
        'append the first entry with the given name
        If IsNothing(rowName) = False Then
            With AppContext.AppContext.AnalysisForm.gridCalibrationTable

                ' Only the first entry with a matching label is appended. If none matches, nothing
                ' is added and no message is shown.
                For i As Integer = 0 To entries.Count - 1
                    If entries(i).Label = rowName Then
                        Dim added As Integer = .Rows.Add()
                        SetCell(newRow, ColumnKind.Name, rowName)
                        .Rows(newRow).Cells(0).Style.BackColor = Color.Red
                        .Rows(newRow).Cells(0).Style.ForeColor = Color.White
                        ' This uses the same write order as the full reload, and the shared cells
                        ' make that order significant here too.
                        SetCell(newRow, ColumnKind.Bpc, entries(i).Start)
                        SetCell(newRow, ColumnKind.Bpf, entries(i).[End])
                        SetCell(newRow, ColumnKind.Area, 0.0)
                        .Rows(newRow).Cells(4).Style.BackColor = Color.Red
                        .Rows(newRow).Cells(4).Style.ForeColor = Color.White
                        SetCell(newRow, ColumnKind.Height, 0.0)
                        SetCell(newRow, ColumnKind.Density, 0.0)
                        SetCell(newRow, ColumnKind.MolecularWeight, Double.PositiveInfinity)
                        Dim coordinateMode As String = AppSettings.GetCoordinateMode()
                        If coordinateMode = "GPS Latitude/Longitudes" OrElse coordinateMode = "XY and Latitude/Longitudes" Then
                            SetCell(newRow, ColumnKind.IsFixed, entries(i).Factor)
                            SetCell(newRow, ColumnKind.MolecularWeight, entries(i).Mass)
                            SetCell(newRow, ColumnKind.Density, Double.PositiveInfinity)
                        Else
                            SetCell(newRow, ColumnKind.Area, Double.PositiveInfinity)
                            SetCell(newRow, ColumnKind.Height, Double.PositiveInfinity)
                            SetCell(newRow, ColumnKind.Density, Double.PositiveInfinity)
                        End If
                        SetCell(newRow, ColumnKind.RetentionTime, entries(i).Center)
                        If entries(i).Spread > 0 Then
                            SetCell(newRow, ColumnKind.Volume, entries(i).Spread)
                        End If
                        SetCell(newRow, ColumnKind.Window, Double.PositiveInfinity)
                        SetCell(newRow, ColumnKind.ResponseFactor, Double.PositiveInfinity)
                        SetCell(newRow, ColumnKind.Rmr, Double.PositiveInfinity)
                        SetCell(newRow, ColumnKind.Weight, Double.PositiveInfinity)
                        SetCell(newRow, ColumnKind.Offset, False)
                        Exit For
                    End If
                Next
            End With
        End If

    End Sub

    '******************************************************************************************************************************
    '   Function:   AddRow
    '               name: String - the name of the entry to look up in the table file
    '   Decription: Looks up the entry for the given name and appends it as a new row to the calibration grid
    '****************************************************************************************************************************************************
    Public Sub AddRow(ByVal name As String)
        Dim hasError As Boolean = False
        Dim entry As CalibrationRow = TableFile.FindEntry(name, hasError)
        If hasError = True Then
            AppContext.AppContext.AnalysisForm.ShowMessage("Static [Error 0201]: The specified file is not a static calibration file", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' RowCount read before Rows.Add is the index the new row receives.
        Dim rowIndex As Integer = AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount

        If IsNothing(name) = False Then
            With AppContext.AppContext.AnalysisForm.gridCalibrationTable
                ' A row is added only when the returned entry's label equals the requested name;
                ' otherwise the call does nothing.
                If entry.Label = name Then
                    Dim added As Integer = .Rows.Add()
                    SetCell(rowIndex, ColumnKind.Name, name)
                    .Rows(rowIndex).Cells(0).Style.BackColor = Color.Red
                    .Rows(rowIndex).Cells(0).Style.ForeColor = Color.White
                    ' This uses the same write order as LoadTable, and the shared cells make that
                    ' order significant.
                    SetCell(rowIndex, ColumnKind.Bpc, entry.Start)
                    SetCell(rowIndex, ColumnKind.Bpf, entry.[End])
                    SetCell(rowIndex, ColumnKind.Area, 0.0)
                    .Rows(rowIndex).Cells(4).Style.BackColor = Color.Red
                    .Rows(rowIndex).Cells(4).Style.ForeColor = Color.White
                    SetCell(rowIndex, ColumnKind.Height, 0.0)
                    SetCell(rowIndex, ColumnKind.Density, 0.0)
                    SetCell(rowIndex, ColumnKind.MolecularWeight, Double.PositiveInfinity)
                    Dim coordinateMode As String = AppSettings.GetCoordinateMode()
                    If coordinateMode = "GPS Latitude/Longitudes" OrElse coordinateMode = "XY and Latitude/Longitudes" Then
                        SetCell(rowIndex, ColumnKind.IsFixed, entry.Factor)
                        SetCell(rowIndex, ColumnKind.MolecularWeight, entry.Mass)
                        SetCell(rowIndex, ColumnKind.Density, Double.PositiveInfinity)
                    Else
                        SetCell(rowIndex, ColumnKind.Area, Double.PositiveInfinity)
                        SetCell(rowIndex, ColumnKind.Height, Double.PositiveInfinity)
                        SetCell(rowIndex, ColumnKind.Density, Double.PositiveInfinity)
                    End If
                    SetCell(rowIndex, ColumnKind.RetentionTime, entry.Center)
                    If entry.Spread > 0 Then
                        SetCell(rowIndex, ColumnKind.Volume, entry.Spread)
                    End If
                    SetCell(rowIndex, ColumnKind.Window, Double.PositiveInfinity)
                    SetCell(rowIndex, ColumnKind.ResponseFactor, Double.PositiveInfinity)
                    SetCell(rowIndex, ColumnKind.Rmr, Double.PositiveInfinity)
                    SetCell(rowIndex, ColumnKind.Weight, Double.PositiveInfinity)
                    SetCell(rowIndex, ColumnKind.Offset, False)
                End If
            End With
        End If

    End Sub

    '*********************************************************************************************
    ' Sub:  SelectRowByName
    ' Parameters:   name - the string to look for
    ' Returns:      nothing
    '********************************************************************************************
    Public Sub SelectRowByName(ByVal name As String)
        For i As Integer = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 1
            ' The comparison ignores case through ToUpper under the current culture. name must not
            ' be Nothing, and every column 8 cell must hold a value. Every matching row is
            ' selected, and each match scrolls the grid, so the last match ends up as the first
            ' displayed row.
            If name.ToUpper() = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(8).Value.ToString.ToUpper() = True Then
                AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Selected = True
                AppContext.AppContext.AnalysisForm.gridCalibrationTable.FirstDisplayedScrollingRowIndex = i
            Else
                AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Selected = False
            End If
        Next
        AppContext.AppContext.AnalysisForm.gridCalibrationTable.Refresh()
    End Sub

    'restores the values of the row with the given name from the point list of the current mode
    Public Sub FillRowFromMode(ByVal name As String, ByVal index As Integer)
        Dim rowIndex As Integer = IndexOfName(name)
        Dim point As CalibrationPoint = Nothing
        ' Mode must be one of the RT-mix runs. For any other mode, point stays Nothing while the point overload
        ' of SetCell still reads its fields. index selects from the point array and is independent
        ' of rowIndex, which comes from the name.
        If AppContext.AppContext.AnalysisForm.CurrentMode = AnalysisForm.PlotMode.Active_RTMix Then
            point = ActivePoints(index) 'restore current backup values to current row
        End If
        If AppContext.AppContext.AnalysisForm.CurrentMode = AnalysisForm.PlotMode.New_RTMix Then
            point = BackupPoints(index) 'restore current backup values to current row
        End If
        If AppContext.AppContext.AnalysisForm.CurrentMode = AnalysisForm.PlotMode.Second_RTMix Then
            point = ChannelThreePeaks(index) 'restore current backup values to current row
        End If
        With AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex)
            ' Only these ten kinds are copied. The point overload maps each kind to its own cell
            ' and field, and its cell numbers differ from the Double overload's: Bpc goes to cell
            ' 1 here but to cell 7 there.
            SetCell(rowIndex, ColumnKind.RetentionTime, point)
            SetCell(rowIndex, ColumnKind.Bpc, point)
            SetCell(rowIndex, ColumnKind.Height, point)
            SetCell(rowIndex, ColumnKind.Bpf, point)
            SetCell(rowIndex, ColumnKind.Window, point)
            SetCell(rowIndex, ColumnKind.Weight, point)
            SetCell(rowIndex, ColumnKind.Width, point)
            SetCell(rowIndex, ColumnKind.Area, point)
            SetCell(rowIndex, ColumnKind.Rmr, point)
            SetCell(rowIndex, ColumnKind.MolecularWeight, point)
        End With
    End Sub

    'sets the grid cell that belongs to the given column kind
    Public Sub SetCell(ByVal rowIndex As Integer, ByVal kind As ColumnKind, ByVal value As Double)
        ' Values are rounded to 4 decimals, except Window, which keeps 9, and ResponseFactor,
        ' which is stored unrounded. Math.Round leaves PositiveInfinity unchanged, so the infinity
        ' placeholders survive. Kinds not listed here, such as Name and Offset, are ignored by
        ' this overload.
        With AppContext.AppContext.AnalysisForm.gridCalibrationTable
            Select Case kind
                Case ColumnKind.Area
                    .Rows(rowIndex).Cells(7).Value = Math.Round(value, 4)
                Case ColumnKind.Window
                    .Rows(rowIndex).Cells(3).Value = Math.Round(value, 9)
                Case ColumnKind.Bpf
                    .Rows(rowIndex).Cells(1).Value = Math.Round(value, 4)
                Case ColumnKind.Width
                    .Rows(rowIndex).Cells(5).Value = Math.Round(value, 4)
                Case ColumnKind.Weight
                    .Rows(rowIndex).Cells(11).Value = Math.Round(value, 4)
                Case ColumnKind.Rmr
                    .Rows(rowIndex).Cells(7).Value = Math.Round(value, 4)
                Case ColumnKind.MolecularWeight
                    .Rows(rowIndex).Cells(9).Value = Math.Round(value, 4)
                Case ColumnKind.Volume
                    .Rows(rowIndex).Cells(6).Value = Math.Round(value, 4)
                Case ColumnKind.IsFixed
                    .Rows(rowIndex).Cells(8).Value = Math.Round(value, 4)
                Case ColumnKind.Height
                    .Rows(rowIndex).Cells(8).Value = Math.Round(value, 4)
                Case ColumnKind.ResponseFactor
                    .Rows(rowIndex).Cells(2).Value = value
                Case ColumnKind.Scale
                    .Rows(rowIndex).Cells(10).Value = Math.Round(value, 4)
                Case ColumnKind.Density
                    .Rows(rowIndex).Cells(7).Value = Math.Round(value, 4)
                Case ColumnKind.Bpc
                    .Rows(rowIndex).Cells(7).Value = Math.Round(value, 4)
                Case ColumnKind.RetentionTime
                    .Rows(rowIndex).Cells(12).Value = Math.Round(value, 4)
            End Select
        End With
    End Sub

    'sets the name cell
    Public Sub SetCell(ByVal rowIndex As Integer, ByVal kind As ColumnKind, ByVal value As String)
        With AppContext.AppContext.AnalysisForm.gridCalibrationTable
            Select Case kind
                Case ColumnKind.Name
                    ' Nothing is stored as an empty string, so later ToString calls on this cell
                    ' always find a value.
                    If IsNothing(value) = False Then
                        .Rows(rowIndex).Cells(0).Value = value
                    Else
                        .Rows(rowIndex).Cells(0).Value = ""
                    End If
            End Select
        End With
    End Sub

    'sets the flag cell
    Public Sub SetCell(ByVal rowIndex As Integer, ByVal kind As ColumnKind, ByVal value As Boolean)
        With AppContext.AppContext.AnalysisForm.gridCalibrationTable
            Select Case kind
                Case ColumnKind.Offset
                    ' Only Offset is handled here; other kinds are ignored.
                    .Rows(rowIndex).Cells(14).Value = value
            End Select
        End With
    End Sub

    'sets the grid cell from the matching field of the calibration point
    Public Sub SetCell(ByVal rowIndex As Integer, ByVal kind As ColumnKind, ByVal value As CalibrationPoint)
        ' value must not be Nothing, since every case reads one of its fields. Width keeps 13
        ' decimals and Window 9; RetentionTime and IsFixed are stored unrounded.
        With AppContext.AppContext.AnalysisForm.gridCalibrationTable
            Select Case kind
                Case ColumnKind.Width
                    .Rows(rowIndex).Cells(6).Value = Math.Round(value.Area, 13)
                Case ColumnKind.Bpc
                    .Rows(rowIndex).Cells(1).Value = Math.Round(value.Bpc, 4)
                Case ColumnKind.Bpf
                    .Rows(rowIndex).Cells(2).Value = Math.Round(value.Bpf, 4)
                Case ColumnKind.Area
                    .Rows(rowIndex).Cells(3).Value = Math.Round(value.Density, 4)
                Case ColumnKind.Height
                    .Rows(rowIndex).Cells(8).Value = Math.Round(value.Height, 4)
                Case ColumnKind.IsFixed
                    .Rows(rowIndex).Cells(13).Value = value.IsFixed
                Case ColumnKind.Density
                    .Rows(rowIndex).Cells(9).Value = Math.Round(value.MolecularWeight, 4)
                Case ColumnKind.Name
                    If IsNothing(value.Name) = False Then
                        .Rows(rowIndex).Cells(7).Value = value.Name
                    Else
                        .Rows(rowIndex).Cells(7).Value = ""
                    End If
                Case ColumnKind.Rmr
                    .Rows(rowIndex).Cells(14).Value = Math.Round(value.ResponseFactor, 4)
                Case ColumnKind.MolecularWeight
                    .Rows(rowIndex).Cells(4).Value = Math.Round(value.Rmr, 4)
                Case ColumnKind.RetentionTime
                    .Rows(rowIndex).Cells(5).Value = value.RetentionTime
                Case ColumnKind.Scale
                    .Rows(rowIndex).Cells(10).Value = Math.Round(value.Scale, 4)
                Case ColumnKind.Window
                    .Rows(rowIndex).Cells(11).Value = Math.Round(value.Offset, 9)
                Case ColumnKind.ResponseFactor
                    .Rows(rowIndex).Cells(12).Value = Math.Round(value.Volume, 4)
                Case ColumnKind.Volume
                    .Rows(rowIndex).Cells(15).Value = Math.Round(value.Weight, 4)
                Case ColumnKind.Offset
                    .Rows(rowIndex).Cells(16).Value = Math.Round(value.Width, 4)
                Case ColumnKind.Weight
                    .Rows(rowIndex).Cells(17).Value = Math.Round(value.Window, 4)
            End Select
        End With
    End Sub

End Module
