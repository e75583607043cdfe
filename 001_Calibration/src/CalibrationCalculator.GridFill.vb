' Fills and colors the calibration grid on the analysis form from several shared sources: the
' module's CalibrationRows array with matches from BackupPoints and ChannelThreePeaks, the current
' procedure's calibration points, or a ProcObj passed in. Each loader clears the grid and rebuilds
' it row by row through SetCell, keyed on the column kind, so row order follows source order until
' a sort is applied. ApplyNumericValues and ApplyFlagValues then patch existing rows found by
' name. ApplyRowColors paints cells by plot mode, using HasBandInRange, IndexOfPeak, IndexOfLabel
' and TableFile lookups against the same shared arrays. The sort and scroll helpers act on
' whatever grid the loaders produced, so they are meant to run after a load.
Imports SDProcLib

Partial Public Module CalibrationCalculator
    ''' <summary>
    ''' Rebuilds the grid in three passes for the Standard and Sample plot modes only, and does
    ''' nothing in any other mode or when CalibrationRows is Nothing. The first pass writes one row
    ''' per source element. The second overlays values from the first BackupPoints entry with a
    ''' matching name, and the third overlays values from the first matching ChannelThreePeaks
    ''' entry. A column written by several passes, such as IsFixed, keeps the value from the last
    ''' pass that matched.
    ''' </summary>
    Public Sub LoadGridFromRows(ByVal mode As AnalysisForm.PlotMode)
        Dim point As CalibrationPoint
        Dim rowIndex As Integer = 0
        Dim index As Integer

        Select Case mode
            Case AnalysisForm.PlotMode.Standard, AnalysisForm.PlotMode.Sample
                Dim rowName As String = Nothing
                Dim pointName As String = Nothing

                If IsNothing(CalibrationRows) = False Then
                    With My.Forms.AnalysisForm.gridCalibrationTable
                        .Rows.Clear()

                        ' Because the grid was just cleared, rowIndex equals the array index. The
                        ' loop stops one below the upper bound, so an array with upper bound 5
                        ' (six elements) gives rows for elements 0 to 4.
                        For index = 0 To CalibrationRows.GetUpperBound(0) - 1

                            .Rows.Add()
                            rowIndex = index

                            ' Source fields go into columns whose kinds differ from the field
                            ' names: Start to RetentionTime, End to ResponseFactor, Center to
                            ' Volume, Spread to Weight, Temperature to Area and Pressure to
                            ' Height.
                            SetCell(rowIndex, ColumnKind.Name, CalibrationRows(index).Label)
                            SetCell(rowIndex, ColumnKind.RetentionTime, CalibrationRows(index).Start)
                            SetCell(rowIndex, ColumnKind.ResponseFactor, CalibrationRows(index).End)
                            SetCell(rowIndex, ColumnKind.Volume, CalibrationRows(index).Center)
                            SetCell(rowIndex, ColumnKind.Weight, CalibrationRows(index).Spread)
                            SetCell(rowIndex, ColumnKind.Area, CalibrationRows(index).Temperature)
                            SetCell(rowIndex, ColumnKind.Height, CalibrationRows(index).Pressure)
                            SetCell(rowIndex, ColumnKind.Width, 0)
                            ' Only the CPG and Booth system types carry Factor and Mass into the
                            ' Bpf and Bpc columns; every other type stores zero there. Density is
                            ' zero either way.
                            Select Case AppSettings.GetSystemType()
                                Case "CPG", "Booth"
                                    SetCell(rowIndex, ColumnKind.Bpf, CalibrationRows(index).Factor)
                                    SetCell(rowIndex, ColumnKind.Bpc, CalibrationRows(index).Mass)
                                    SetCell(rowIndex, ColumnKind.Density, 0)
                                Case Else
                                    SetCell(rowIndex, ColumnKind.Bpf, 0)
                                    SetCell(rowIndex, ColumnKind.Bpc, 0)
                                    SetCell(rowIndex, ColumnKind.Density, 0)
                            End Select

                            ' IsFixed starts as True here and stays True unless a later pass finds
                            ' a matching BackupPoints or ChannelThreePeaks entry for this row's
                            ' name.
                            SetCell(rowIndex, ColumnKind.Window, 0)
                            SetCell(rowIndex, ColumnKind.MolecularWeight, 0)
                            SetCell(rowIndex, ColumnKind.Rmr, 0)
                            SetCell(rowIndex, ColumnKind.Offset, 0)
                            SetCell(rowIndex, ColumnKind.IsFixed, True)

                        Next

                        ' Names are compared in upper case on both sides, so a row named toluene
                        ' matches a point named Toluene.
                        For rowIndex = 0 To My.Forms.AnalysisForm.gridCalibrationTable.Rows.Count - 1

                            rowName = My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Name).Value _
                                .ToString.ToUpper

                            If IsNothing(BackupPoints) = False Then
                                ' This loop runs up to the upper bound itself, so every
                                ' BackupPoints element is checked. Entries with a Nothing name are
                                ' skipped, and Exit For stops at the first match, so later entries
                                ' with the same name are ignored.
                                For index = 0 To BackupPoints.GetUpperBound(0)

                                    pointName = BackupPoints(index).Name

                                    If IsNothing(pointName) = False Then
                                        If pointName.ToUpper = rowName Then
                                            point = BackupPoints(index)
                                            ' Here SetCell is given the whole point rather than a
                                            ' single field for each column kind, unlike the first
                                            ' pass, which passed individual fields or literal
                                            ' zeros.
                                            SetCell(rowIndex, ColumnKind.RT, point)
                                            SetCell(rowIndex, ColumnKind.Offset, point)
                                            SetCell(rowIndex, ColumnKind.Scale, point)

                                            ' The same system type check as the first pass decides
                                            ' whether Density and B1 come from the point or are
                                            ' zeroed. B2 is zero in both branches.
                                            Select Case AppSettings.GetSystemType()
                                                Case "Booth", "CPG"
                                                    SetCell(rowIndex, ColumnKind.Density, point)
                                                    SetCell(rowIndex, ColumnKind.B1, point)
                                                    SetCell(rowIndex, ColumnKind.B2, 0)
                                                Case Else
                                                    SetCell(rowIndex, ColumnKind.Density, 0)
                                                    SetCell(rowIndex, ColumnKind.B1, 0)
                                                    SetCell(rowIndex, ColumnKind.B2, 0)
                                            End Select

                                            SetCell(rowIndex, ColumnKind.IsFixed, point)
                                            SetCell(rowIndex, ColumnKind.ReplicateName, point)
                                            SetCell(rowIndex, ColumnKind.ReplicateBaseName, point)
                                            SetCell(rowIndex, ColumnKind.ReplicateNameNum, point)
                                            SetCell(rowIndex, ColumnKind.ReplicateNameNumV, point)
                                            SetCell(rowIndex, ColumnKind.Sigma_RT, point)
                                            Exit For
                                        End If
                                    End If
                                Next index
                            End If
                        Next rowIndex

                        ' The ChannelThreePeaks pass is skipped when that array is Nothing, and it
                        ' follows the same case-insensitive, first-match rule. Because it runs
                        ' last, its IsFixed value replaces one written from BackupPoints for the
                        ' same name.
                        If IsNothing(ChannelThreePeaks) = False Then
                            For rowIndex = 0 To My.Forms.AnalysisForm.gridCalibrationTable.Rows.Count - 1

                                rowName = My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Name).Value _
                                    .ToString.ToUpper

                                For index = 0 To ChannelThreePeaks.GetUpperBound(0)

                                    pointName = ChannelThreePeaks(index).Name

                                    If IsNothing(pointName) = False Then
                                        If pointName.ToUpper = rowName Then
                                            point = ChannelThreePeaks(index)
                                            SetCell(rowIndex, ColumnKind.IS_RT, point)
                                            SetCell(rowIndex, ColumnKind.IS_MN, point)
                                            SetCell(rowIndex, ColumnKind.IS_MX, point)

                                            Select Case AppSettings.GetSystemType()
                                                Case "Booth", "CPG"
                                                    SetCell(rowIndex, ColumnKind.IS_AD, point)
                                                    SetCell(rowIndex, ColumnKind.IS_BL, point)
                                                    SetCell(rowIndex, ColumnKind.IS_WN, 0)
                                                Case Else
                                                    SetCell(rowIndex, ColumnKind.IS_AD, 0)
                                                    SetCell(rowIndex, ColumnKind.IS_BL, 0)
                                                    SetCell(rowIndex, ColumnKind.IS_WN, 0)
                                            End Select

                                            SetCell(rowIndex, ColumnKind.IsFixed, point)
                                            SetCell(rowIndex, ColumnKind.IS_Sigma_RT, point)
                                            SetCell(rowIndex, ColumnKind.IS_Integral_RT, point)
                                            SetCell(rowIndex, ColumnKind.ISE_Sigma_RT, point)
                                            SetCell(rowIndex, ColumnKind.ISE_Integral_RT, point)
                                            SetCell(rowIndex, ColumnKind.Note, point)
                                            Exit For
                                        End If
                                    End If
                                Next index
                            Next rowIndex

                        End If
                    End With
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the current procedure's calibration point collection, only in
    ''' Procedure mode; the grid is untouched in any other mode or when the collection is Nothing.
    ''' The collection is read with 1-based indices from 1 to Get_Count, so a count of zero clears
    ''' the grid and adds no rows.
    ''' </summary>
    Public Sub LoadGridFromProcess(ByVal mode As AnalysisForm.PlotMode)

        Select Case mode
            Case AnalysisForm.PlotMode.Procedure
                'Criteria
                If IsNothing(My.Forms.AnalysisForm.Host.CurrProc.CalibrationPoints) Then Exit Sub

                Dim rowIndex As Integer = -1

                Dim point As CalibPointItem
                Dim pointName As String = Nothing
                ' Assigning Nothing to these value types gives their defaults, 0.0 and False. The
                ' Double and Boolean values are assigned again before they are written to a cell.
                Dim lowerValue As Double = Nothing
                Dim upperValue As Double = Nothing
                Dim isFixed As Boolean = Nothing
                Dim peakIndex As Integer = Nothing

                With My.Forms.AnalysisForm.gridCalibrationTable
                    .Rows.Clear()

                    For i As Integer = 1 To My.Forms.AnalysisForm.Host.CurrProc.CalibrationPoints.Get_Count

                        point = My.Forms.AnalysisForm.Host.CurrProc.CalibrationPoints.Get_Item(i)

                        ' Every occurrence of _10 is removed, so Benzene_10 becomes Benzene. The
                        ' stripped name is both shown in the grid and used for the ActivePoints
                        ' lookup below.
                        pointName = point.Name.Replace("_10", "")
                        ' The index returned by Rows.Add is not used. Instead, rowIndex starts at
                        ' -1 and is raised before use, so the first point lands in row 0, the row
                        ' just added to the cleared grid.
                        Dim newRow As Integer = .Rows.Add()

                        rowIndex += 1

                        SetCell(rowIndex, ColumnKind.Name, pointName)
                        SetCell(rowIndex, ColumnKind.Bpf, point.BPF)
                        SetCell(rowIndex, ColumnKind.Bpc, point.BPC)
                        SetCell(rowIndex, ColumnKind.RetentionTime, point.Retention_Time)
                        SetCell(rowIndex, ColumnKind.Weight, point.Weight)
                        SetCell(rowIndex, ColumnKind.Window, point.Window)
                        SetCell(rowIndex, ColumnKind.Volume, point.Volume)
                        SetCell(rowIndex, ColumnKind.ResponseFactor, point.Response_Factor)
                        SetCell(rowIndex, ColumnKind.Rmr, point.RMR)
                        SetCell(rowIndex, ColumnKind.MolecularWeight, point.Molecular_Weight)
                        SetCell(rowIndex, ColumnKind.Density, point.Density)
                        SetCell(rowIndex, ColumnKind.Area, point.Area)
                        SetCell(rowIndex, ColumnKind.Height, point.Height)
                        SetCell(rowIndex, ColumnKind.Width, point.Width)

                        ' Offset, Scale and IsFixed are copied from ActivePoints only when
                        ' IndexOfPeak returns a positive index. Otherwise IsFixed is set True, and
                        ' the Offset and Scale cells keep whatever the new row holds.
                        peakIndex = IndexOfPeak(ActivePoints, pointName)
                        If peakIndex > 0 Then
                            lowerValue = ActivePoints(peakIndex).Offset
                            SetCell(rowIndex, ColumnKind.Offset, lowerValue)
                            upperValue = ActivePoints(peakIndex).Scale
                            SetCell(rowIndex, ColumnKind.Scale, upperValue)
                            isFixed = ActivePoints(peakIndex).IsFixed
                            SetCell(rowIndex, ColumnKind.IsFixed, isFixed)
                        Else
                            SetCell(rowIndex, ColumnKind.IsFixed, True)
                        End If
                    Next i

                End With

        End Select
    End Sub
    ''' <summary>
    ''' Fills the grid from a procedure passed in rather than the form's current one. It uses the
    ''' same 1-based walk, _10 stripping and column mapping as LoadGridFromProcess, but does no
    ''' ActivePoints lookup. It returns without clearing the grid when the procedure or its
    ''' calibration points are Nothing, and every row it writes gets ReplicateName 0 and IsFixed
    ''' True.
    ''' </summary>
    Public Sub LoadGridFromProcessObj(ByVal procedure As ProcObj)

        If IsNothing(procedure) Then Exit Sub
        If IsNothing(procedure.CalibrationPoints) Then Exit Sub

        Dim rowIndex As Integer = -1

        Dim point As CalibPointItem
        Dim pointName As String = Nothing

        With My.Forms.AnalysisForm.gridCalibrationTable
            .Rows.Clear()

            For i As Integer = 1 To procedure.CalibrationPoints.Get_Count

                point = procedure.CalibrationPoints.Get_Item(i)

                pointName = point.Name.Replace("_10", "")
                Dim newRow As Integer = .Rows.Add()

                rowIndex += 1

                SetCell(rowIndex, ColumnKind.Name, pointName)
                SetCell(rowIndex, ColumnKind.Bpf, point.BPF)
                SetCell(rowIndex, ColumnKind.Bpc, point.BPC)
                SetCell(rowIndex, ColumnKind.RetentionTime, point.Retention_Time)
                SetCell(rowIndex, ColumnKind.Weight, point.Weight)
                SetCell(rowIndex, ColumnKind.Window, point.Window)
                SetCell(rowIndex, ColumnKind.Volume, point.Volume)
                SetCell(rowIndex, ColumnKind.ResponseFactor, point.Response_Factor)
                SetCell(rowIndex, ColumnKind.Rmr, point.RMR)
                SetCell(rowIndex, ColumnKind.MolecularWeight, point.Molecular_Weight)
                SetCell(rowIndex, ColumnKind.Density, point.Density)
                SetCell(rowIndex, ColumnKind.Area, point.Area)
                SetCell(rowIndex, ColumnKind.Height, point.Height)
                SetCell(rowIndex, ColumnKind.Width, point.Width)
                SetCell(rowIndex, ColumnKind.ReplicateName, 0)
                SetCell(rowIndex, ColumnKind.IsFixed, True)

            Next

        End With
    End Sub
    ''' <summary>
    ''' Writes each point's Offset into the Weight column of the grid row whose name IndexOfName
    ''' finds. A Nothing or empty array returns at once. Points with a blank name, or whose name has
    ''' no row (a negative index), are skipped. This method adds no rows, so rows without a matching
    ''' point keep their current Weight.
    ''' </summary>
    Public Sub ApplyNumericValues(ByVal points() As CalibrationPoint)

        'Criteria
        If IsNothing(points) Then Exit Sub
        If points.Count = 0 Then Exit Sub

        Dim i As Integer
        Dim rowIndex As Integer
        Dim pointName As String

        For i = 0 To points.Count - 1

            pointName = points(i).Name
            ' The name is checked before IndexOfName is called, so a point without a name never
            ' reaches the lookup.
            If String.IsNullOrEmpty(pointName) = True Then Continue For
            rowIndex = IndexOfName(points(i).Name)
            If rowIndex < 0 Then Continue For

            Dim value As Double = points(i).Offset
            SetCell(rowIndex, ColumnKind.Weight, value)

        Next

    End Sub
    ''' <summary>
    ''' Works like ApplyNumericValues but copies each point's IsFixed flag into the IsFixed column.
    ''' The same rules apply for empty input, blank names and names with no row, and no rows are
    ''' added.
    ''' </summary>
    Public Sub ApplyFlagValues(ByVal points() As CalibrationPoint)

        'Criteria
        If IsNothing(points) Then Exit Sub
        If points.Count = 0 Then Exit Sub

        Dim i As Integer
        Dim rowIndex As Integer
        Dim pointName As String

        For i = 0 To points.Count - 1

            pointName = points(i).Name
            If String.IsNullOrEmpty(pointName) = True Then Continue For
            rowIndex = IndexOfName(points(i).Name)
            If rowIndex < 0 Then Continue For

            Dim flag As Boolean = points(i).IsFixed
            SetCell(rowIndex, ColumnKind.IsFixed, flag)

        Next

    End Sub
    ''' <summary>
    ''' Colors grid cells for the RetentionTime, Mass and InternalStandard plot modes; other modes
    ''' leave all styles as they are. Each handled mode reads rows back as a CalibrationPoint
    ''' through ReadRow, and calls HasBandInRange with that point's LowerLimit and UpperLimit to
    ''' decide whether a fixed row is shown green. Styles are reset only where a mode resets them
    ''' itself, so colors from an earlier call can remain on columns that a later mode does not
    ''' touch.
    ''' </summary>
    Public Sub ApplyRowColors(ByVal mode As AnalysisForm.PlotMode)
        Dim peakIndex As Integer = Nothing

        Dim point As CalibrationPoint
        Dim inRange As Boolean = Nothing
        Dim rowIndex As Integer = Nothing
        Dim isMarked As Boolean = Nothing
        Select Case mode
            Case AnalysisForm.PlotMode.RetentionTime
                For rowIndex = 0 To My.Forms.AnalysisForm.gridCalibrationTable.Rows.Count - 1

                    point = ReadRow(rowIndex)

                    ' Before the range test, every row's RT and IS_RT cells are painted with a red
                    ' background and white text, so in this mode those two cells show red on every
                    ' row.
                    inRange = False

                    'Under RT Limits
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.RT).Style.BackColor = Color.Red
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.RT).Style.ForeColor =
                                 Color.White
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_RT).Style.BackColor =
                                 Color.Red
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_RT).Style.ForeColor =
                                 Color.White
                    ' inRange is reset to False for each row, so only this call can make it True
                    ' for the current row.
                    If HasBandInRange(mode, point.LowerLimit, point.UpperLimit) Then inRange = True


                    ' A row goes green only when it is both fixed and in range; any other row gets
                    ' green text on white in IsFixed and IS_EnableUse. In a DataGridView a cell's
                    ' own Style overrides the row's DefaultCellStyle, so the orange Name cell
                    ' stays orange on a row that is otherwise light gray.
                    If point.IsFixed And inRange Then

                        My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.BackColor =
                                    Color.Green
                        My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.ForeColor =
                                    Color.White
                        My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.BackColor =
                                    Color.Green
                        My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.ForeColor =
                                    Color.White
                        ' The orange Name cell and gray row background are applied only when
                        ' TableFile has an entry under the point's name. The Else branch does not
                        ' remove them, so they stay across later calls until something else resets
                        ' them.
                        If TableFile.EntryExists(point.Name) Then
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Name).Style.BackColor =
                                        Color.Orange
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Name).Style.ForeColor =
                                        Color.Black
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).DefaultCellStyle.BackColor =
                                        Color.LightGray
                        End If
                    Else
                        My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.BackColor =
                                    Color.White
                        My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.ForeColor =
                                    Color.Green
                        My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.BackColor =
                                    Color.White
                        My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.ForeColor =
                                    Color.Green
                    End If
                Next rowIndex

            ' The first loop paints Offset and Scale red on every row. The second loop can turn
            ' Offset green, but nothing in this mode repaints Scale, so Scale stays red on every
            ' row.
            Case AnalysisForm.PlotMode.Mass
                For rowIndex = 0 To My.Forms.AnalysisForm.gridCalibrationTable.Rows.Count - 1

                    'Under Mass Limits
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Offset).Style.BackColor = Color.Red
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Offset).Style.ForeColor =
                            Color.White
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Scale).Style.BackColor = Color.Red
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Scale).Style.ForeColor =
                            Color.White
                Next rowIndex
                For rowIndex = 0 To My.Forms.AnalysisForm.gridCalibrationTable.Rows.Count - 1
                    point = ReadRow(rowIndex)

                    inRange = False

                    ' isMarked is set True at the start of each row and is only ever assigned True
                    ' afterwards. The ChannelThreePeaks and CalibrationRows blocks below therefore
                    ' depend on their own index checks alone.
                    isMarked = True
                    'Under Mass Limits
                    peakIndex = IndexOfPeak(BackupPoints, point.Name)
                    ' Offset turns green only for a name found in BackupPoints at a positive index
                    ' whose point is fixed and in range; otherwise the red from the first loop
                    ' stays.
                    If peakIndex > 0 Then
                        If HasBandInRange(mode, point.LowerLimit, point.UpperLimit) Then inRange = True
                        If point.IsFixed And inRange Then
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.BackColor =
                                            Color.Green
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.ForeColor =
                                            Color.White
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Offset).Style.BackColor =
                                             Color.Green
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Offset).Style.ForeColor =
                                             Color.White
                            isMarked = True
                            'Color Compounds Analyzed
                            If TableFile.EntryExists(point.Name) Then
                                My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Name).Style.BackColor =
                                                Color.Orange
                                My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.Name).Style.ForeColor =
                                                Color.Black
                                My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).DefaultCellStyle.BackColor =
                                                Color.LightGray
                            End If
                        End If
                    End If
                    ' For a fixed point with a positive ChannelThreePeaks index, IS_EnableUse and
                    ' IS_MN get green text on white. This check does not use the range test.
                    peakIndex = IndexOfPeak(ChannelThreePeaks, point.Name)
                    If peakIndex > 0 And isMarked = True Then
                        If point.IsFixed Then
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.BackColor =
                                             Color.White
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.ForeColor =
                                             Color.Green
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_MN).Style.BackColor =
                                             Color.White
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_MN).Style.ForeColor =
                                             Color.Green
                            isMarked = True
                        End If
                    End If

                    ' CalibrationRows is searched by label with IndexOfLabel, and that row's
                    ' Temperature picks the colors for ResponseFactor and IS_AD. For example, 1.5
                    ' gives blue text on white and 0.0 gives black on yellow. A negative
                    ' Temperature matches neither branch and leaves the cells as they were.
                    peakIndex = IndexOfLabel(CalibrationRows, point.Name)
                    If peakIndex > 0 And isMarked = True Then
                        'Internal Standard Multipliers
                        If CalibrationRows(peakIndex).Temperature > 0.0 And isMarked = True Then
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.ResponseFactor).Style.BackColor =
                                             Color.White
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.ResponseFactor).Style.ForeColor =
                                             Color.Blue
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_AD).Style.BackColor =
                                             Color.White
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_AD).Style.ForeColor =
                                             Color.Blue
                            isMarked = True
                        End If

                        If CalibrationRows(peakIndex).Temperature = 0.0 And isMarked = True Then
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.ResponseFactor).Style.BackColor =
                                             Color.Yellow
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.ResponseFactor).Style.ForeColor =
                                             Color.Black
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_AD).Style.BackColor =
                                             Color.Yellow
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_AD).Style.ForeColor =
                                             Color.Black
                            isMarked = True
                        End If
                    End If
                Next rowIndex

            ' This mode first resets IsFixed and IS_EnableUse to black on white for all rows, so
            ' rows not found in ChannelThreePeaks end up plain. The second loop paints found rows
            ' green when fixed and in range, and yellow otherwise.
            Case AnalysisForm.PlotMode.InternalStandard
                For rowIndex = 0 To My.Forms.AnalysisForm.gridCalibrationTable.Rows.Count - 1
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.BackColor =
                                       Color.White
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.ForeColor =
                                       Color.Black
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.BackColor =
                                       Color.White
                    My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.ForeColor =
                                       Color.Black
                Next rowIndex
                For rowIndex = 0 To My.Forms.AnalysisForm.gridCalibrationTable.Rows.Count - 1

                    point = ReadRow(rowIndex)

                    inRange = False
                    'Internal Standard

                    peakIndex = IndexOfPeak(ChannelThreePeaks, point.Name)
                    If peakIndex > 0 Then
                        If HasBandInRange(mode, point.LowerLimit, point.UpperLimit) Then inRange = True
                        If point.IsFixed And inRange Then
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.BackColor =
                                                                                       Color.Green
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.ForeColor =
                                                                                       Color.White
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.BackColor =
                                                                                       Color.Green
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.ForeColor =
                                                                                       Color.White
                        Else
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.BackColor =
                                                                                       Color.Yellow
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IsFixed).Style.ForeColor =
                                                                                       Color.Black
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.BackColor =
                                                                                       Color.Yellow
                            My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.IS_EnableUse).Style.ForeColor =
                                                                                       Color.Black
                        End If
                    End If
                Next rowIndex
        End Select

    End Sub
    ''' <summary>
    ''' Sorts the grid by the Name column in ascending order, but returns without sorting while the
    ''' current cell is in edit mode. Each debug entry is written only when DebugLogLevel equals the
    ''' level checked on that line.
    ''' </summary>
    Public Sub SortGridAscending()
        'SORT


        If LogWriter.DebugLogLevel = 3 Then LogWriter.WriteDebugLog("AV.PF.SB", False)

        If My.Forms.AnalysisForm.gridCalibrationTable.IsCurrentCellInEditMode = True Then
            If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog("AV.PF.JK", False)
            Exit Sub
        End If

        My.Forms.AnalysisForm.gridCalibrationTable.Sort(My.Forms.AnalysisForm.gridCalibrationTable.Columns(ColumnKind.Name),
            System.ComponentModel.ListSortDirection.Ascending)

    End Sub
    ''' <summary>
    ''' Sorts by the ResponseFactor column, largest first, with the same edit-mode guard as
    ''' SortGridAscending. Its sort key differs from the ascending sort, which uses Name.
    ''' </summary>
    Public Sub SortGridDescending()
        'SORT


        If LogWriter.DebugLogLevel = 2 Then LogWriter.WriteDebugLog("AV.PF.VC", False)

        If My.Forms.AnalysisForm.gridCalibrationTable.IsCurrentCellInEditMode = True Then
            If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("AV.PF.JK", False)
            Exit Sub
        End If

        My.Forms.AnalysisForm.gridCalibrationTable.Sort(My.Forms.AnalysisForm.gridCalibrationTable.Columns(ColumnKind.ResponseFactor),
            System.ComponentModel.ListSortDirection.Descending)

    End Sub
    ''' <summary>
    ''' Scrolls the grid so that the first row whose ReplicateName cell equals an underscore is at
    ''' the top. It does nothing on an empty grid.
    ''' </summary>
    Public Sub ScrollToFirstMatch()
        If My.Forms.AnalysisForm.gridCalibrationTable.Rows.Count = 0 Then Exit Sub

        'Scroll to 1st unidentified peak
        Dim rowIndex As Integer = 0
        Dim lastIndex As Integer = My.Forms.AnalysisForm.gridCalibrationTable.Rows.Count - 1
        ' If no row matches, the loop leaves rowIndex at Rows.Count, one past the last row.
        For rowIndex = 0 To lastIndex
            If My.Forms.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ColumnKind.ReplicateName).Value = "_" _
                        Then Exit For
        Next
        ' Scrolling happens only for a match strictly inside the grid. With 10 rows, a match at
        ' row 4 scrolls to row 4, while a match at row 0 or row 9, or no match (rowIndex 10),
        ' leaves the scroll position unchanged.
        If rowIndex > 0 And rowIndex < My.Forms.AnalysisForm.gridCalibrationTable.Rows.Count - 1 Then _
                    My.Forms.AnalysisForm.gridCalibrationTable.FirstDisplayedScrollingRowIndex = rowIndex
    End Sub

End Module
