' Reads a calibration table shown in a grid on the analysis form and turns its rows into name
' lists, numeric arrays, dictionaries and CalibrationPoint values. Almost every literal is fetched
' through ResourceData.ReadInt32 or ReadDouble, so behaviour follows those stored values as much
' as the code: loop starts and steps, column indices, comparison targets, defaults and the Boolean
' results. ContainsName, IndexOfName, FindIndexWithinTolerance and ReadRow scan grid rows
' directly. GetPositiveTValues, GetValues and GetNames build arrays from GetMarkedRows.
' FindNearestName and FindNeighborName combine row dictionaries with range searches to choose one
' name around a point's retention time.
Imports System.Globalization
Partial Public Module CalibrationCalculator
    ''' <summary>
    ''' The initial value comes from a different stored offset than the one ReloadSettings reads, so
    ''' IsActive at startup and after a reload can differ.
    ''' </summary>
    Public IsActive As Boolean = ResourceData.ReadInt32(139628) <> 0
    Public CalibrationRows() As CalibrationRow
    Public ActiveConfig As CalibrationConfig
    Public ActivePoints() As CalibrationPoint
    Public BackupPoints() As CalibrationPoint
    Public ChannelThreePeaks() As CalibrationPoint
    Public Archive() As CalibrationPoint
    Public SelectedPeak As CalibrationPoint
    ''' <summary>
    ''' Label and Caption are initialised from the same ResourceStrings entry.
    ''' </summary>
    Public Label As String = ResourceStrings.GetString(7631)
    Private Caption As String = ResourceStrings.GetString(7631)
    Sub ReloadSettings()
        ' Only IsActive is refreshed here; the other module fields keep whatever callers assigned.
        IsActive = ResourceData.ReadInt32(129948) <> 0
    End Sub
    ''' <summary>
    ''' Keeps names from one of two sources. With onlyInGrid set, the names come from
    ''' TableFile.GetNamesSortedByValue, and a name is kept when its ContainsName result matches a
    ''' stored value. Otherwise the names come from TableFile.GetActiveNames, and each is judged by
    ''' a per-name isNew flag. The flag depends on ContainsName and on whether the name also appears
    ''' in the sorted list. It returns Nothing when the kept count does not exceed a stored
    ''' threshold.
    ''' </summary>
    Function FilterNames(ByVal tableName As String, ByVal onlyInGrid As Boolean) As String()
        Dim result() As String = Nothing
        Dim names() As String = Nothing
        ' The count starts from a stored value and is incremented before each store, so the first
        ' slot written is the start plus the increment. The names array is sized from the source's
        ' upper bound plus a stored amount.
        Dim count As Integer = ResourceData.ReadInt32(129952)
        If onlyInGrid Then
            ' onlyInGrid is already True in this branch, so this test reduces to whether the
            ' stored value equals 1.
            If If(onlyInGrid, 1, 0) = ResourceData.ReadInt32(129956) Then
                Dim sorted() As String = TableFile.GetNamesSortedByValue(tableName)
                ' The body calls sorted.GetUpperBound, so it needs sorted to be non-Nothing when
                ' this comparison passes.
                If If(IsNothing(sorted), 1, 0) = ResourceData.ReadInt32(129960) Then
                    If sorted.GetUpperBound(ResourceData.ReadInt32(129964)) > ResourceData.ReadInt32(129968) Then
                        ReDim names(sorted.GetUpperBound(ResourceData.ReadInt32(129972)) + ResourceData.ReadInt32(129976) - 1)
                        For i As Integer = ResourceData.ReadInt32(129984) To sorted.GetUpperBound(ResourceData.ReadInt32(129980)) Step ResourceData.ReadInt32(129996)
                            If If(ContainsName(sorted(i)), 1, 0) = ResourceData.ReadInt32(129988) Then
                                count += ResourceData.ReadInt32(129992)
                                names(count) = sorted(i)
                            End If
                        Next
                    End If
                End If
                ' ReDim Preserve keeps the leading slots and drops the unused tail, so the
                ' returned array is sized from the final count.
                If count > ResourceData.ReadInt32(130000) Then
                    ReDim Preserve names(count + ResourceData.ReadInt32(130004) - 1)
                    result = names
                Else
                    result = Nothing
                End If
            End If
        Else
            ' The sorted list is consulted only for active names that ContainsName does not
            ' report, to decide their isNew flag.
            Dim listed() As String = TableFile.GetNamesSortedByValue(tableName)
            Dim active() As String = TableFile.GetActiveNames()
            Dim isNew As Boolean = ResourceData.ReadInt32(130016) <> 0
            If If(IsNothing(active), 1, 0) = ResourceData.ReadInt32(130020) Then
                ReDim names(active.GetUpperBound(ResourceData.ReadInt32(130008)) + ResourceData.ReadInt32(130012) - 1)
                If active.GetUpperBound(ResourceData.ReadInt32(130024)) > ResourceData.ReadInt32(130028) Then
                    For i As Integer = ResourceData.ReadInt32(130036) To active.GetUpperBound(ResourceData.ReadInt32(130032)) Step ResourceData.ReadInt32(130084)
                        ' isNew is reset for every active name, so a verdict for one name never
                        ' carries over to the next.
                        isNew = ResourceData.ReadInt32(130040) <> 0
                        If ContainsName(active(i)) Then
                            isNew = ResourceData.ReadInt32(130044) <> 0
                        Else
                            If If(IsNothing(listed), 1, 0) = ResourceData.ReadInt32(130048) Then
                                For j As Integer = ResourceData.ReadInt32(130056) To listed.GetUpperBound(ResourceData.ReadInt32(130052)) Step ResourceData.ReadInt32(130072)
                                    ' A stored flag selects Text, which ignores case, or Binary,
                                    ' which compares character codes. The scan stops at the first
                                    ' listed name whose StrComp result equals the stored target.
                                    If StrComp(active(i), listed(j), If(ResourceData.ReadInt32(130060) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(130064) Then
                                        isNew = ResourceData.ReadInt32(130068) <> 0
                                        Exit For
                                    End If
                                Next
                            End If
                            If If(isNew, 1, 0) = ResourceData.ReadInt32(130076) Then
                                count += ResourceData.ReadInt32(130080)
                                names(count) = active(i)
                            End If
                        End If
                    Next
                End If
            End If
            If count > ResourceData.ReadInt32(130088) Then
                ReDim Preserve names(count + ResourceData.ReadInt32(130092) - 1)
                result = names
            Else
                result = Nothing
            End If
        End If
        Return result
    End Function
    Function CreateEmptyMap() As Dictionary(Of String, String)

    End Function
    ''' <summary>
    ''' A Nothing name returns a stored flag without touching the grid. Otherwise it returns another
    ''' stored flag at the first matching row, or a third after the scan. Each visited row's name
    ''' cell must hold a value, since ToString is called on it.
    ''' </summary>
    Function ContainsName(ByVal name As String) As Boolean
        If IsNothing(name) Then Return ResourceData.ReadInt32(130096) <> 0
        For i As Integer = ResourceData.ReadInt32(130104) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - ResourceData.ReadInt32(130100) Step ResourceData.ReadInt32(130124)
            ' Both sides are upper-cased before StrComp, so letters that ToUpper maps match
            ' regardless of case even under Binary comparison.
            If StrComp(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130108)).Value.ToString.ToUpper, name.ToUpper, If(ResourceData.ReadInt32(130112) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(130116) Then
                Return ResourceData.ReadInt32(130120) <> 0
            End If
        Next
        Return ResourceData.ReadInt32(130128) <> 0
    End Function
    ''' <summary>
    ''' Each row supplies a centre and a tolerance, and the first row whose window passes the test
    ''' sets rowIndex and returns a stored flag. rowIndex is set to a stored default first, so
    ''' callers see that default when no row passes. For example, a centre of 5.0 and a tolerance of
    ''' 0.2 give the window 4.8 to 5.2.
    ''' </summary>
    Function FindIndexWithinTolerance(ByVal value As Double, ByRef rowIndex As Integer) As Boolean
        Dim center As Double = ResourceData.ReadDouble(130132)
        Dim tolerance As Double = ResourceData.ReadDouble(130140)
        Dim low As Double = ResourceData.ReadDouble(130148)
        Dim high As Double = ResourceData.ReadDouble(130156)
        rowIndex = ResourceData.ReadInt32(130164)
        For i As Integer = ResourceData.ReadInt32(130172) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - ResourceData.ReadInt32(130168) Step ResourceData.ReadInt32(130204)
            ' Double.TryParse writes 0 into its result when the text does not parse, so a bad
            ' centre cell yields a window around 0 rather than skipping the row.
            Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130176)).Value.ToString, CType(ResourceData.ReadInt32(130180), NumberStyles), CultureInfo.InvariantCulture, center)
            Double.TryParse(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130184)).Value.ToString, CType(ResourceData.ReadInt32(130188), NumberStyles), CultureInfo.InvariantCulture, tolerance)
            low = center - tolerance
            high = center + tolerance
            ' And, not AndAlso, is used, so both bound tests are always evaluated. Each negated
            ' bound check is turned into 1 or 0 before being compared with its stored value.
            If If(Not (value >= low), 1, 0) = ResourceData.ReadInt32(130192) And If(Not (value <= high), 1, 0) = ResourceData.ReadInt32(130196) Then
                rowIndex = i
                Return ResourceData.ReadInt32(130200) <> 0
            End If
        Next
        Return ResourceData.ReadInt32(130208) <> 0
    End Function
    ''' <summary>
    ''' Returns the first row whose name cell matches case-insensitively after ToUpper, or a stored
    ''' fallback. Unlike ContainsName, it calls name.ToUpper on every row without a Nothing check,
    ''' so a Nothing name is not allowed.
    ''' </summary>
    Function IndexOfName(ByVal name As String) As Integer
        For i As Integer = ResourceData.ReadInt32(130216) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - ResourceData.ReadInt32(130212) Step ResourceData.ReadInt32(130232)
            If StrComp(name.ToUpper, AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130220)).Value.ToString.ToUpper, If(ResourceData.ReadInt32(130224) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(130228) Then
                Return i
            End If
        Next
        Return ResourceData.ReadInt32(130236)
    End Function
    Function ReadRow(ByVal rowIndex As Integer) As CalibrationPoint
        ' Indices below a stored threshold return Nothing without reading the grid.
        If rowIndex < ResourceData.ReadInt32(130240) Then Return Nothing
        Dim point As CalibrationPoint
        With point
            .Name = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130244)).Value.ToString
            ' Each numeric field is parsed with the invariant culture and a NumberStyles value
            ' read from storage. An empty or unparsable cell leaves that field 0, because TryParse
            ' writes 0 on failure.
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130248)).Value), CType(ResourceData.ReadInt32(130252), NumberStyles), CultureInfo.InvariantCulture, .Area)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130256)).Value), CType(ResourceData.ReadInt32(130260), NumberStyles), CultureInfo.InvariantCulture, .Bpc)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130264)).Value), CType(ResourceData.ReadInt32(130268), NumberStyles), CultureInfo.InvariantCulture, .Bpf)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130272)).Value), CType(ResourceData.ReadInt32(130276), NumberStyles), CultureInfo.InvariantCulture, .Density)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130280)).Value), CType(ResourceData.ReadInt32(130284), NumberStyles), CultureInfo.InvariantCulture, .MolecularWeight)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130288)).Value), CType(ResourceData.ReadInt32(130292), NumberStyles), CultureInfo.InvariantCulture, .ResponseFactor)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130296)).Value), CType(ResourceData.ReadInt32(130300), NumberStyles), CultureInfo.InvariantCulture, .Rmr)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130304)).Value), CType(ResourceData.ReadInt32(130308), NumberStyles), CultureInfo.InvariantCulture, .RetentionTime)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130312)).Value), CType(ResourceData.ReadInt32(130316), NumberStyles), CultureInfo.InvariantCulture, .Offset)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130320)).Value), CType(ResourceData.ReadInt32(130324), NumberStyles), CultureInfo.InvariantCulture, .Volume)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130328)).Value), CType(ResourceData.ReadInt32(130332), NumberStyles), CultureInfo.InvariantCulture, .Window)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130336)).Value), CType(ResourceData.ReadInt32(130340), NumberStyles), CultureInfo.InvariantCulture, .Weight)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130344)).Value), CType(ResourceData.ReadInt32(130348), NumberStyles), CultureInfo.InvariantCulture, .Height)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130352)).Value), CType(ResourceData.ReadInt32(130356), NumberStyles), CultureInfo.InvariantCulture, .Width)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130360)).Value), CType(ResourceData.ReadInt32(130364), NumberStyles), CultureInfo.InvariantCulture, .Scale)
            ' CBool turns the cell's value into IsFixed and throws if the value cannot be
            ' converted to a Boolean.
            .IsFixed = CBool(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(130368)).Value)
        End With
        Return point
    End Function
    ''' <summary>
    ''' Collects name to parsed value for each row whose flag cell equals a stored Boolean. value is
    ''' reused between rows, but TryParse overwrites it each time (0 on failure), so nothing carries
    ''' over. Dictionary.Add throws ArgumentException if two flagged rows share a name.
    ''' </summary>
    Function GetCheckedValues() As Dictionary(Of String, Double)
        Dim result As New Dictionary(Of String, Double)
        Dim value As Double = ResourceData.ReadDouble(130372)
        Dim name As String = Nothing
        For i As Integer = ResourceData.ReadInt32(130384) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - ResourceData.ReadInt32(130380) Step ResourceData.ReadInt32(130412)
            If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130388)).Value = (ResourceData.ReadInt32(130392) <> 0) Then
                name = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130400)).Value.ToString
                Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130404)).Value), CType(ResourceData.ReadInt32(130408), NumberStyles), CultureInfo.InvariantCulture, value)
                result.Add(name, value)
            End If
        Next
        Return result
    End Function
    Function GetPositiveTValues() As Double()
        Dim values() As Double
        Dim index As Integer = ResourceData.ReadInt32(130416)
        Dim count As Integer = ResourceData.ReadInt32(130420)
        ' GetMarkedRows supplies the rows; a Nothing list or one whose count equals a stored value
        ' gives Nothing.
        Dim points As List(Of CalibrationPoint) = GetMarkedRows()
        If IsNothing(points) Then Return Nothing
        If points.Count = ResourceData.ReadInt32(130432) Then Return Nothing
        ReDim values(points.Count - ResourceData.ReadInt32(130436) + ResourceData.ReadInt32(130440) - 1)
        For index = ResourceData.ReadInt32(130448) To points.Count - ResourceData.ReadInt32(130444) Step ResourceData.ReadInt32(130464)
            ' Only points whose RetentionTime exceeds a stored threshold are kept, in list order.
            ' GetValues and GetNames apply the same test with thresholds read from their own
            ' offsets. The three arrays therefore line up element by element only when those
            ' stored thresholds are equal and GetMarkedRows returns the same rows each time.
            If points(index).RetentionTime > ResourceData.ReadDouble(130452) Then
                values(count) = points(index).RetentionTime
                count += ResourceData.ReadInt32(130460)
            End If
        Next
        ' When too few points pass, Nothing is returned rather than an empty array.
        If count > ResourceData.ReadInt32(130468) Then
            ReDim Preserve values(count - ResourceData.ReadInt32(130472) + ResourceData.ReadInt32(130476) - 1)
            Return values
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same selection as GetPositiveTValues, but stores Bpc when useBpc is True and Bpf otherwise.
    ''' </summary>
    Function GetValues(ByVal useBpc As Boolean) As Double()
        Dim values() As Double
        Dim index As Integer = ResourceData.ReadInt32(130480)
        Dim count As Integer = ResourceData.ReadInt32(130484)
        Dim points As List(Of CalibrationPoint) = GetMarkedRows()
        If IsNothing(points) Then Return Nothing
        If points.Count = ResourceData.ReadInt32(130496) Then Return Nothing
        ReDim values(points.Count - ResourceData.ReadInt32(130500) + ResourceData.ReadInt32(130504) - 1)
        For index = ResourceData.ReadInt32(130512) To points.Count - ResourceData.ReadInt32(130508) Step ResourceData.ReadInt32(130528)
            If points(index).RetentionTime > ResourceData.ReadDouble(130516) Then
                If useBpc Then
                    values(count) = points(index).Bpc
                Else
                    values(count) = points(index).Bpf
                End If
                count += ResourceData.ReadInt32(130524)
            End If
        Next
        If count > ResourceData.ReadInt32(130532) Then
            ReDim Preserve values(count - ResourceData.ReadInt32(130536) + ResourceData.ReadInt32(130540) - 1)
            Return values
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same selection as GetPositiveTValues, but collects each kept point's Name.
    ''' </summary>
    Function GetNames() As String()
        Dim names() As String
        Dim index As Integer = ResourceData.ReadInt32(130544)
        Dim count As Integer = ResourceData.ReadInt32(130548)
        Dim points As List(Of CalibrationPoint) = GetMarkedRows()
        If IsNothing(points) Then Return Nothing
        If points.Count = ResourceData.ReadInt32(130560) Then Return Nothing
        ReDim names(points.Count - ResourceData.ReadInt32(130564) + ResourceData.ReadInt32(130568) - 1)
        For index = ResourceData.ReadInt32(130576) To points.Count - ResourceData.ReadInt32(130572) Step ResourceData.ReadInt32(130592)
            If points(index).RetentionTime > ResourceData.ReadDouble(130580) Then
                names(count) = points(index).Name
                count += ResourceData.ReadInt32(130588)
            End If
        Next
        If count > ResourceData.ReadInt32(130596) Then
            ReDim Preserve names(count - ResourceData.ReadInt32(130600) + ResourceData.ReadInt32(130604) - 1)
            Return names
        Else
            Return Nothing
        End If
    End Function
    Function GetRowValues() As Dictionary(Of String, Double)
        Dim result As New Dictionary(Of String, Double)
        For i As Integer = ResourceData.ReadInt32(130612) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - ResourceData.ReadInt32(130608) Step ResourceData.ReadInt32(130636)
            If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130616)).Value = (ResourceData.ReadInt32(130620) <> 0) Then
                ' Text is read with the invariant culture, as the TryParse calls elsewhere in this
                ' module read the grid, so "1.5" is one and a half whatever the decimal separator.
                Dim value As Double = Convert.ToDouble(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130628)).Value, CultureInfo.InvariantCulture)
                ' The name cell must hold a value, since ToString is called on it.
                Dim name As String = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130632)).Value.ToString
                result.Add(name, value)
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Finds at most one row and returns a dictionary of its name mapped to GetIndexOfLabel(name).
    ''' An empty grid, by the stored comparison, gives Nothing, while no qualifying row gives an
    ''' empty dictionary.
    ''' </summary>
    Function FindLowerBoundRow(ByVal value As Double) As Dictionary(Of String, Integer)
        If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count = ResourceData.ReadInt32(130640) Then Return Nothing
        Dim result As New Dictionary(Of String, Integer)
        Dim name As String = String.Empty
        Dim rowValue As Double = ResourceData.ReadDouble(130644)
        Dim index As Integer = ResourceData.ReadInt32(130652)
        Dim isChecked As Boolean = ResourceData.ReadInt32(130656) <> 0
        Dim foundRow As Integer = ResourceData.ReadInt32(130660)
        For i As Integer = ResourceData.ReadInt32(130668) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - ResourceData.ReadInt32(130664) Step ResourceData.ReadInt32(130688)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130672)).Value), CType(ResourceData.ReadInt32(130676), NumberStyles), CultureInfo.InvariantCulture, rowValue)
            isChecked = CBool(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130680)).Value)
            ' This step alone keeps the last checked row whose value is below value. For checked
            ' rows holding 1.0, 2.5 and 4.0 and a value of 3.0, it keeps the 2.5 row. The test
            ' that follows can end the scan sooner.
            If rowValue < value And isChecked Then foundRow = i
            If If(Not (rowValue >= value), 1, 0) = ResourceData.ReadInt32(130684) Then Exit For
        Next
        ' foundRow starts at a stored default and is used only if it ends above a stored
        ' threshold. The stored default decides whether "nothing found" can be told apart from a
        ' real row.
        If foundRow > ResourceData.ReadInt32(130692) Then
            name = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(foundRow).Cells(ResourceData.ReadInt32(130696)).Value.ToString
            index = GetIndexOfLabel(name)
            result.Add(name, index)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Picks the first checked row that survives two tests: one skips rows according to low, the
    ''' other ends the scan according to high. It returns name to GetIndexOfLabel(name), an empty
    ''' dictionary when nothing qualifies, or Nothing for an empty grid.
    ''' </summary>
    Function FindRowInRange(ByVal low As Double, ByVal high As Double) As Dictionary(Of String, Integer)
        If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count = ResourceData.ReadInt32(130700) Then Return Nothing
        Dim result As New Dictionary(Of String, Integer)
        Dim name As String = String.Empty
        Dim rowValue As Double = ResourceData.ReadDouble(130704)
        Dim index As Integer = ResourceData.ReadInt32(130712)
        Dim isChecked As Boolean = ResourceData.ReadInt32(130716) <> 0
        Dim foundRow As Integer = ResourceData.ReadInt32(130720)
        For i As Integer = ResourceData.ReadInt32(130728) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - ResourceData.ReadInt32(130724) Step ResourceData.ReadInt32(130752)
            Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130732)).Value), CType(ResourceData.ReadInt32(130736), NumberStyles), CultureInfo.InvariantCulture, rowValue)
            ' Continue For moves past rows on the low side, while Exit For abandons the whole scan
            ' once the high test fires, so rows after that point are never examined.
            If If(Not (rowValue <= low), 1, 0) = ResourceData.ReadInt32(130740) Then Continue For
            If If(Not (rowValue >= high), 1, 0) = ResourceData.ReadInt32(130744) Then Exit For
            isChecked = CBool(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130748)).Value)
            If isChecked Then
                foundRow = i
                Exit For
            End If
        Next
        If foundRow > ResourceData.ReadInt32(130756) Then
            name = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(foundRow).Cells(ResourceData.ReadInt32(130760)).Value.ToString
            index = GetIndexOfLabel(name)
            result.Add(name, index)
        End If
        Return result
    End Function
    Function GetRowIndices() As Dictionary(Of String, Integer)
        Dim result As New Dictionary(Of String, Integer)
        For i As Integer = ResourceData.ReadInt32(130768) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - ResourceData.ReadInt32(130764) Step ResourceData.ReadInt32(130788)
            ' Every row whose flag cell equals the stored Boolean contributes name to
            ' GetIndexOfLabel(name). Add throws if two such rows share a name.
            If AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130772)).Value = (ResourceData.ReadInt32(130776) <> 0) Then
                Dim name As String = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(130784)).Value.ToString
                Dim index As Integer = GetIndexOfLabel(name)
                result.Add(name, index)
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Chooses one name from GetRowValues around the point's retention time. It first finds a lower
    ''' neighbour and an upper neighbour through the range selectors, then takes their levels as
    ''' bounds. Within those bounds it picks the entry with the smallest value. It returns an empty
    ''' string for a Nothing point, a NaN time, a time failing the stored threshold test, or an
    ''' empty value table.
    ''' </summary>
    Function FindNearestName(ByVal point As CalibrationPoint) As String
        If IsNothing(point) Then Return String.Empty
        If Double.IsNaN(point.RetentionTime) Then Return String.Empty
        If If(Not (point.RetentionTime <= ResourceData.ReadDouble(130792)), 1, 0) = ResourceData.ReadInt32(130800) Then Return String.Empty
        Dim peakTime As Double = point.RetentionTime
        Dim result As String = String.Empty
        Dim allValues As Dictionary(Of String, Double) = GetRowValues()
        If allValues.Count = ResourceData.ReadInt32(130804) Then Return String.Empty
        ' The lower side searches from a stored start up to peakTime, by value and by level, and
        ' the two results are matched by name.
        Dim lowerByValue As Dictionary(Of String, Double) = SelectCalibrationByValueRange(ResourceData.ReadDouble(130808), peakTime)
        Dim lowerByLevel As Dictionary(Of String, Double) = SelectCalibrationByLevelRange(ResourceData.ReadDouble(130816), peakTime)
        Dim lowerValue As Double = ResourceData.ReadDouble(130824)
        Dim lowerLevel As Double = ResourceData.ReadDouble(130832)
        Dim lowerName As String = Nothing
        If lowerByValue.Count > ResourceData.ReadInt32(130840) Then
            For Each pair As KeyValuePair(Of String, Double) In lowerByValue
                ' Pairs are read in the dictionary's enumeration order. The last pair below
                ' peakTime is kept, the first pair above it ends the loop, and a pair exactly
                ' equal to peakTime is neither kept nor stops the scan.
                If pair.Value < peakTime Then
                    lowerValue = pair.Value
                    lowerName = pair.Key
                End If
                If pair.Value > peakTime Then Exit For
            Next
        End If
        If lowerByLevel.Count > ResourceData.ReadInt32(130844) Then
            ' lowerLevel keeps its stored default unless the chosen lower name is also a key in
            ' the level dictionary.
            If IsNothing(lowerName) = False AndAlso lowerByLevel.ContainsKey(lowerName) Then lowerLevel = lowerByLevel.Item(lowerName)
        End If
        Dim limit As Double
        ' If AnalysisForm.CurrentMode equals neither stored value, limit keeps its default of 0.
        If AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(130848) Then limit = ChartStyles.LowerLimit.Third
        If AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(130852) Then limit = ChartStyles.UpperLimit.Third
        ' The upper side searches from peakTime to the mode-dependent limit.
        Dim upperByValue As Dictionary(Of String, Double) = SelectCalibrationByValueRange(peakTime, limit)
        Dim upperByLevel As Dictionary(Of String, Double) = SelectCalibrationByLevelRange(peakTime, limit)
        Dim upperValue As Double = ResourceData.ReadDouble(130856)
        Dim upperLevel As Double = ResourceData.ReadDouble(130864)
        Dim upperName As String = Nothing
        If upperByValue.Count > ResourceData.ReadInt32(130872) Then
            For Each pair As KeyValuePair(Of String, Double) In upperByValue
                ' Only the first enumerated pair is taken as the upper neighbour.
                upperValue = pair.Value
                upperName = pair.Key
                Exit For
            Next
        End If
        If upperByLevel.Count > ResourceData.ReadInt32(130876) Then
            If IsNothing(upperName) = False AndAlso upperByLevel.ContainsKey(upperName) Then upperLevel = upperByLevel.Item(upperName)
        End If
        ' Each flag comes from turning IsNullOrEmpty into 1 or 0 and comparing it with a stored
        ' value, so which Boolean means "found" depends on that value.
        Dim lowerFound As Boolean = If(String.IsNullOrEmpty(lowerName), 1, 0) = ResourceData.ReadInt32(130880)
        Dim upperFound As Boolean = If(String.IsNullOrEmpty(upperName), 1, 0) = ResourceData.ReadInt32(130884)
        ' The four blocks below are not chained with Else or Return, so when more than one
        ' condition holds, the last block to assign result wins. Each keeps the smallest value
        ' below a stored starting best, which must exceed the candidates for any to be chosen.
        If If(lowerFound, 1, 0) = ResourceData.ReadInt32(130888) And If(upperFound, 1, 0) = ResourceData.ReadInt32(130892) Then
            Dim best As Double = ResourceData.ReadDouble(130896)
            For Each pair As KeyValuePair(Of String, Double) In allValues
                If pair.Value < best Then
                    best = pair.Value
                    result = pair.Key
                End If
            Next
        End If
        ' With both flags True, only values strictly between lowerLevel and upperLevel count. For
        ' example, with {A:1.2, B:3.4, C:5.0} and bounds 2.0 and 6.0, B and C qualify, and B is
        ' chosen if the stored best starts above 3.4.
        If lowerFound And upperFound Then
            Dim best As Double = ResourceData.ReadDouble(130904)
            For Each pair As KeyValuePair(Of String, Double) In allValues
                If pair.Value > lowerLevel And pair.Value < upperLevel Then
                    If pair.Value < best Then
                        best = pair.Value
                        result = pair.Key
                    End If
                End If
            Next
        End If
        ' This block filters on upperLevel alone, keeping values strictly below it.
        If If(lowerFound, 1, 0) = ResourceData.ReadInt32(130912) And upperFound Then
            Dim best As Double = ResourceData.ReadDouble(130916)
            For Each pair As KeyValuePair(Of String, Double) In allValues
                If pair.Value < upperLevel Then
                    If pair.Value < best Then
                        best = pair.Value
                        result = pair.Key
                    End If
                End If
            Next
        End If
        ' This block filters on lowerLevel alone, keeping values strictly above it.
        If lowerFound And If(upperFound, 1, 0) = ResourceData.ReadInt32(130924) Then
            Dim best As Double = ResourceData.ReadDouble(130928)
            For Each pair As KeyValuePair(Of String, Double) In allValues
                If pair.Value > lowerLevel Then
                    If pair.Value < best Then
                        best = pair.Value
                        result = pair.Key
                    End If
                End If
            Next
        End If
        ' If no block assigned a name, the empty string set at the start is returned.
        Return result
    End Function
    ''' <summary>
    ''' Mirrors FindNearestName but works on row indices from GetRowIndices, with FindLowerBoundRow
    ''' and FindRowInRange as the neighbour searches. Unlike FindNearestName, each case returns at
    ''' once, so only the first matching block decides the result.
    ''' </summary>
    Function FindNeighborName(ByVal point As CalibrationPoint) As String
        If IsNothing(point) Then Return String.Empty
        If Double.IsNaN(point.RetentionTime) Then Return String.Empty
        If If(Not (point.RetentionTime <= ResourceData.ReadDouble(130936)), 1, 0) = ResourceData.ReadInt32(130944) Then Return String.Empty
        Dim peakTime As Double = point.RetentionTime
        Dim result As String = String.Empty
        Dim indices As Dictionary(Of String, Integer) = GetRowIndices()
        If indices.Count = ResourceData.ReadInt32(130948) Then Return String.Empty
        Dim lower As Dictionary(Of String, Integer) = FindLowerBoundRow(peakTime)
        ' ElementAtOrDefault at a stored position yields Nothing for the name and 0 for the index
        ' when the dictionary has no element there.
        Dim lowerName As String = lower.Keys.ElementAtOrDefault(ResourceData.ReadInt32(130952))
        Dim lowerIndex As Integer = lower.Values.ElementAtOrDefault(ResourceData.ReadInt32(130956))
        Dim limit As Double
        If AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(130960) Then limit = ChartStyles.LowerLimit.Third
        If AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(130964) Then limit = ChartStyles.UpperLimit.Third
        ' If AnalysisForm.CurrentMode equals neither stored value, limit keeps its default of 0.
        Dim upper As Dictionary(Of String, Integer) = FindRowInRange(peakTime, limit)
        ' The upper neighbour comes from the first checked row FindRowInRange finds between
        ' peakTime and the limit.
        Dim upperName As String = upper.Keys.ElementAtOrDefault(ResourceData.ReadInt32(130968))
        Dim upperIndex As Integer = upper.Values.ElementAtOrDefault(ResourceData.ReadInt32(130972))
        ' As in FindNearestName, the meaning of each flag depends on the stored value it is
        ' compared with.
        Dim lowerFound As Boolean = If(String.IsNullOrEmpty(lowerName), 1, 0) = ResourceData.ReadInt32(130976)
        Dim upperFound As Boolean = If(String.IsNullOrEmpty(upperName), 1, 0) = ResourceData.ReadInt32(130980)
        ' In this block every index below a stored starting best is a candidate, so the smallest
        ' index overall wins.
        If If(lowerFound, 1, 0) = ResourceData.ReadInt32(130984) And If(upperFound, 1, 0) = ResourceData.ReadInt32(130988) Then
            Dim best As Integer = ResourceData.ReadInt32(130992)
            For Each pair As KeyValuePair(Of String, Integer) In indices
                If pair.Value < best Then
                    result = pair.Key
                    best = pair.Value
                End If
            Next
            Return result
        End If
        If lowerFound And upperFound Then
            Dim best As Integer = ResourceData.ReadInt32(130996)
            For Each pair As KeyValuePair(Of String, Integer) In indices
                ' Both bounds are strict. With lowerIndex 3, upperIndex 8 and indices {A:2, B:5,
                ' C:7}, B and C qualify, and B wins if the stored best starts above 5.
                If pair.Value > lowerIndex And pair.Value < upperIndex Then
                    If pair.Value < best Then
                        result = pair.Key
                        best = pair.Value
                    End If
                End If
            Next
            Return result
        End If
        If If(lowerFound, 1, 0) = ResourceData.ReadInt32(131000) And upperFound Then
            Dim best As Integer = ResourceData.ReadInt32(131004)
            For Each pair As KeyValuePair(Of String, Integer) In indices
                ' Only indices strictly below upperIndex are considered here.
                If pair.Value < upperIndex Then
                    If pair.Value < best Then
                        result = pair.Key
                        best = pair.Value
                    End If
                End If
            Next
            Return result
        End If
        If lowerFound And If(upperFound, 1, 0) = ResourceData.ReadInt32(131008) Then
            Dim best As Integer = ResourceData.ReadInt32(131012)
            For Each pair As KeyValuePair(Of String, Integer) In indices
                ' Only indices strictly above lowerIndex are considered here.
                If pair.Value > lowerIndex Then
                    If pair.Value < best Then
                        result = pair.Key
                        best = pair.Value
                    End If
                End If
            Next
            Return result
        End If
        ' Reached only when none of the four case tests holds.
        Return String.Empty
    End Function
End Module
