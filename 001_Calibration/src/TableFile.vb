Imports System.IO

Public Module TableFile
    '	================================================================================================================================== Contains routines to modify and query the table file
    '==========================================================================
    '	================================================================================================================================== MODIFY FILE
    Public Sub RewriteEntries(ByRef success As Boolean)
        ' Reports only through success, which stays False on every early exit (no path, missing
        ' file, failed backup, unreadable file, missing column) and becomes True only when the
        ' rewritten file exists again after writing.
        success = False
        '----------
        If (AppContext.AppContext.AnalysisForm.ProcedureName = String.Empty) Then Exit Sub
        '----------
        If (System.IO.File.Exists(AppContext.AppContext.AnalysisForm.ProcedureName) = False) Then Exit Sub
        '----------
        Dim lines() As String
        '----------
        Dim backupDone As Boolean = False '(backup file)
        '----------
        Call CreateBackup(backupDone) 'create backup
        '----------
        If (backupDone = False) Then Exit Sub
        '----------
        Try
            ' The file is read only after the backup succeeded, so every change below has a
            ' timestamped copy of the original beside it.
            lines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureName)
        Catch ex As Exception
            Exit Sub
        End Try
        '----------
        Dim idIndex As Integer = FindColumnIndex(ResourceStrings.GetString(28777)) 'returns index of the column
        ' FindColumnIndex rereads the file on disk, which is still the original here, so its index
        ' matches the header held in lines(0).
        If idIndex < 0 Then Exit Sub
        '----------
        Dim header As String = lines(0)
        '----------
        Dim headerParts() As String = header.Split(" ")
        '----------
        Dim newHeader As String = String.Empty
        '----------
        For Each part In headerParts
            ' Each header name is rebuilt followed by the separator string, and right after the
            ' matching column the new column name is appended, so the new column sits at idIndex +
            ' 1 and every later column moves one place right. Example: header A B C with C
            ' matching gives A, B, C and then the new name.
            newHeader = newHeader & part & ResourceStrings.GetString(31453)
            If part = ResourceStrings.GetString(28777) Then newHeader = newHeader & ResourceStrings.GetString(193442) '» add the new column
        Next
        '----------
        newHeader = newHeader.TrimEnd(" ")
        '----------
        lines(0) = newHeader
        '----------
        For i = 1 To lines.GetUpperBound(0)
            '----------
            If (String.IsNullOrEmpty(lines(i))) Then Continue For
            '----------
            Dim line As String = lines(i)
            ' Data rows are split on single spaces like the header, so their field positions line
            ' up with header indices; empty lines were skipped above and are written back
            ' unchanged.
            Dim fields() As String = line.Split(" ")
            '----------
            Dim newLine As String = String.Empty
            ' position counts from 1, so the test position = idIndex + 1 selects the field at
            ' zero-based idIndex, the same column found in the header.
            Dim position As Integer = 0
            '----------
            For Each field In fields
                position = position + 1
                newLine = newLine & field & ResourceStrings.GetString(31453)
                ' Writing the field a second time fills the new column with a copy of the existing
                ' value. Example: idIndex = 1 and fields 7 X 3 give 7, X, X, 3 joined by the
                ' separator, matching the widened header.
                If position = idIndex + 1 Then newLine = newLine & field & ResourceStrings.GetString(31453)
            Next
            '----------
            newLine = newLine.TrimEnd(" ")
            ' Rows are replaced in place, so line order is kept; afterwards the file is deleted
            ' and written anew, and if writing fails after the delete, the data survives only in
            ' the backup made by CreateBackup.
            lines(i) = newLine
            '----------
        Next
        '----------
        Try
            '----------
            System.IO.File.Delete(AppContext.AppContext.AnalysisForm.ProcedureName)
            '----------
            System.IO.File.WriteAllLines(AppContext.AppContext.AnalysisForm.ProcedureName, lines)
            '----------
            If (System.IO.File.Exists(AppContext.AppContext.AnalysisForm.ProcedureName) = True) Then success = True '(success)
            '----------
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copies the table to its own full name followed by a suffix and the current time formatted by
    ''' a resource pattern; RewriteEntries proceeds only when this reports success.
    ''' </summary>
    Private Sub CreateBackup(ByRef success As Boolean)
        ' success becomes True only when the copy exists at the backup path; File.Copy without
        ' overwrite throws when that path is already taken, for example by a second backup with
        ' the same stamp, and the exception is caught so success stays False.
        success = False '(backup not successful)
        '----------
        If (AppContext.AppContext.AnalysisForm.ProcedureName = String.Empty) Then Exit Sub
        '----------
        If (System.IO.File.Exists(AppContext.AppContext.AnalysisForm.ProcedureName) = False) Then Exit Sub
        '----------
        Dim stamp As String = DateTime.Now().ToString(ResourceStrings.GetString(193461)) '(current datetime)
        ' The backup name is the table's full name plus suffix and stamp, so two backups differ
        ' only if their stamps differ.
        Dim backupPath As String = AppContext.AppContext.AnalysisForm.ProcedureName & ResourceStrings.GetString(112476) & stamp '(file name and date and time)
        '----------
        Try
            '----------
            System.IO.File.Copy(AppContext.AppContext.AnalysisForm.ProcedureName, backupPath)
            '----------
            If (System.IO.File.Exists(backupPath)) Then success = True '(success)
            '----------
        Catch ex As Exception
        End Try
    End Sub
    '==========================================================================
    '	============================================================================================================================= CHECK ENTRY
    '	Routine to check the flag column for a provided key.
    '	Requires the "HEADER"
    Public Function EntryExists(ByVal key As String) As Boolean
        '----------
        Dim keyIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32364)) 'returns index of key column
        ' Both lookups reread the file, so this check reads it three times in all; when either
        ' column is missing the entry counts as not flagged.
        Dim flagIndex As Integer = FindColumnIndex(ResourceStrings.GetString(28322)) 'returns index of flag column
        '----------
        If keyIndex < 0 Or flagIndex < 0 Then
            Return False '(HEADER not parsed properly)
        End If
        '----------
        Dim lines() As String
        '----------
        Try
            ' A read failure also answers False, which callers cannot tell apart from an absent or
            ' unflagged key.
            lines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureName)
        Catch ex As Exception
            Return False
        End Try
        '----------
        Dim fields() As String
        '----------
        For i = 0 To lines.GetUpperBound(0)
            '----------
            Dim line As String = lines(i)
            ' The loop starts at index 0, so the header line is compared like any data row.
            If (String.IsNullOrEmpty(line)) Then Continue For
            ' Only the first line whose key matches, ignoring case through ToUpper, decides the
            ' result; later lines with the same key are never looked at, so a flagged duplicate
            ' below an unflagged one still gives False.
            fields = line.Split(" ")
            '----------
            If fields(keyIndex).ToUpper = key.ToUpper Then
                '----------
                If fields(flagIndex) = ResourceStrings.GetString(16524) Then
                    Return True '(flagged)
                Else
                    Return False
                End If
            End If
        Next
        Return False '(not found)
    End Function
    '==========================================================================
    Public Function FindEntryStub(ByVal key As String, ByRef found As Boolean) As CalibrationCalculator.CalibrationRow
    End Function
    '==========================================================================
    '	============================================================================================================================= SELECT ONE ENTRY
    '	Routine to read the values of a provided key.
    '	Requires the "HEADER"
    Public Function FindEntry(ByVal key As String, ByRef found As Boolean) As CalibrationCalculator.CalibrationRow
        ' found is cleared first so every early Return Nothing below also reports not found.
        found = False
        '----------
        Dim lines() As String
        '----------
        Try
            lines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureName)
        Catch ex As Exception
            found = False
            Return Nothing
        End Try
        '----------
        Dim keyIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32364))
        ' All seven columns must be in the header; a missing one returns Nothing with found still
        ' False, and each FindColumnIndex call rereads the file.
        If keyIndex < 0 Then Return Nothing
        Dim startIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32383))
        If startIndex < 0 Then Return Nothing
        Dim endIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32392))
        If endIndex < 0 Then Return Nothing
        Dim centerIndex As Integer = FindColumnIndex(ResourceStrings.GetString(12648))
        If centerIndex < 0 Then Return Nothing
        Dim spreadIndex As Integer = FindColumnIndex(ResourceStrings.GetString(28089))
        If spreadIndex < 0 Then Return Nothing
        Dim massIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32401))
        If massIndex < 0 Then Return Nothing
        Dim factorIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32406))
        If factorIndex < 0 Then Return Nothing
        '----------
        Dim row As CalibrationCalculator.CalibrationRow
        Dim fields() As String
        '----------
        For i = 0 To lines.GetUpperBound(0)
            '----------------------------------- reset
            row = Nothing '(reset data)
            '-----------------------------------
            Dim line As String = lines(i)
            If (String.IsNullOrEmpty(line)) Then Continue For
            fields = line.Split(" ")
            '-----------------------------------
            If fields(keyIndex).ToUpper = key.ToUpper Then
                '----------
                row.Label = key 'use passed key value
                ' Label takes the caller's key rather than the file's spelling, so a lookup in
                ' other casing returns the caller's casing; the other members are assigned
                ' straight from the field strings as read.
                row.Start = fields(startIndex)
                row.[End] = fields(endIndex)
                row.Center = fields(centerIndex)
                row.Spread = fields(spreadIndex)
                row.Mass = fields(massIndex)
                row.Factor = fields(factorIndex)
                '----------
                found = True
                ' First match wins; later lines with the same key are ignored.
                Return row '(use this one)
                '----------
            End If
        Next
        ' When no line matches, found is False and Nothing is returned, so callers test found
        ' before using the row.
        found = False
        Return Nothing '(not successful)
    End Function
    '==========================================================================
    Public Function FindEntriesStub(ByVal mode As String, ByRef found As Boolean, Optional ByVal key As String = "") As List(Of CalibrationCalculator.CalibrationRow)
    End Function
    '==========================================================================
    '	============================================================================================================================= SELECT ENTRIES
    '	Routine to select the values of flagged entries, all or one for a provided key.
    '	Requires the "HEADER"
    Public Function FindEntries(ByVal mode As String, ByRef found As Boolean, Optional ByVal key As String = "") As List(Of CalibrationCalculator.CalibrationRow)
        '----------
        'no key provided returns all.
        '----------
        Dim rows As New List(Of CalibrationCalculator.CalibrationRow)
        '----------
        found = False '(nothing found)
        '----------
        Dim row As CalibrationCalculator.CalibrationRow
        '----------
        Dim lines() As String
        '----------
        Try
            ' A read failure returns Nothing rather than an empty list, as does every other
            ' not-found path in this function.
            lines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureName)
        Catch ex As Exception
            found = False
            Return Nothing
        End Try
        '----------
        Dim keyIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32364))
        ' Any missing header name ends the call with Nothing and found False, whichever mode is
        ' passed.
        If keyIndex < 0 Then Return Nothing
        Dim startIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32383))
        If startIndex < 0 Then Return Nothing
        Dim endIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32392))
        If endIndex < 0 Then Return Nothing
        Dim centerIndex As Integer = FindColumnIndex(ResourceStrings.GetString(12648))
        If centerIndex < 0 Then Return Nothing
        Dim spreadIndex As Integer = FindColumnIndex(ResourceStrings.GetString(28089))
        If spreadIndex < 0 Then Return Nothing
        Dim massIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32401))
        If massIndex < 0 Then Return Nothing
        Dim factorIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32406))
        If factorIndex < 0 Then Return Nothing
        '----------
        Dim stateIndex As Integer = FindColumnIndex(AppSettings.ActiveMethodName()) 'get index of the mode column
        '----------
        If (stateIndex = -1 And AppSettings.ActiveMethodName() = ResourceStrings.GetString(28794)) Then
            ' The state column is first looked up by the exact active method name; only if that
            ' fails and the method equals one of two particular names is a fixed fallback column
            ' tried. The fallback for this first name is the same column RewriteEntries
            ' duplicates.
            stateIndex = FindColumnIndex(ResourceStrings.GetString(28777))
        End If
        '----------
        If (stateIndex = -1 And AppSettings.ActiveMethodName() = ResourceStrings.GetString(190881)) Then
            ' The second fallback applies only to the other method name; any other method without
            ' its own column ends the call with Nothing.
            stateIndex = FindColumnIndex(ResourceStrings.GetString(28760))
        End If
        '----------
        If stateIndex = -1 Then Return Nothing
        '----------
        Dim fields() As String
        '-----------------------------------
        If (key = "") Then '(return all)
            ' With no key, every line whose state field equals the marker string is collected, in
            ' file order and with duplicates kept.
            For i = 0 To lines.GetUpperBound(0)
                '-----------------------------------
                row = Nothing
                '-----------------------------------
                Dim line As String = lines(i)
                If (String.IsNullOrEmpty(line)) Then Continue For
                fields = line.Split(" ")
                '-----------------------------------
                If (fields(stateIndex) = ResourceStrings.GetString(16524)) Then
                    '----------
                    Select Case mode
                        ' mode, not the active method, decides the shape: the two listed names
                        ' fill Mass and Factor from the file, any other value sets both to 0 even
                        ' though those columns were still required above.
                        Case ResourceStrings.GetString(190881), ResourceStrings.GetString(28760)
                            '----------
                            row.Label = fields(keyIndex)
                            row.Start = fields(startIndex)
                            row.[End] = fields(endIndex)
                            row.Center = fields(centerIndex)
                            row.Spread = fields(spreadIndex)
                            row.Mass = fields(massIndex)
                            row.Factor = fields(factorIndex)
                        Case Else
                            '----------
                            row.Label = fields(keyIndex)
                            row.Start = fields(startIndex)
                            row.[End] = fields(endIndex)
                            row.Center = fields(centerIndex)
                            row.Spread = fields(spreadIndex)
                            row.Mass = 0
                            row.Factor = 0
                    End Select
                    '----------
                    rows.Add(row)
                    '----------
                End If
            Next
        End If
        '-----------------------------------
        If (key <> "") Then '(return one)
            ' With a key, only flagged lines are considered, and the first of them whose key
            ' matches ignoring case is returned as a one-item list; Label keeps the file's
            ' spelling here, unlike FindEntry.
            For i = 0 To lines.GetUpperBound(0)
                '-----------------------------------
                row = Nothing
                '-----------------------------------
                Dim line As String = lines(i)
                If (String.IsNullOrEmpty(line)) Then Continue For
                fields = line.Split(" ")
                '-----------------------------------
                If (fields(stateIndex) = ResourceStrings.GetString(16524)) Then
                    '----------
                    row.Label = fields(keyIndex)
                    '----------
                    If (row.Label.ToUpper = key.ToUpper) Then
                        '----------
                        Select Case mode
                            Case ResourceStrings.GetString(190881), ResourceStrings.GetString(28760)
                                '----------
                                row.Label = fields(keyIndex)
                                row.Start = fields(startIndex)
                                row.[End] = fields(endIndex)
                                row.Center = fields(centerIndex)
                                row.Spread = fields(spreadIndex)
                                row.Mass = fields(massIndex)
                                row.Factor = fields(factorIndex)
                            Case Else
                                '----------
                                row.Label = fields(keyIndex)
                                row.Start = fields(startIndex)
                                row.[End] = fields(endIndex)
                                row.Center = fields(centerIndex)
                                row.Spread = fields(spreadIndex)
                                row.Mass = 0
                                row.Factor = 0
                        End Select
                        '----------
                        rows.Add(row)
                        '----------
                        Exit For
                    End If
                    '----------
                End If
            Next
        End If
        '-----------------------------------
        If rows.Count > 0 Then '(found)
            ' found and a non-empty list go together; an empty result comes back as Nothing, not
            ' as an empty list.
            found = True
            Return rows
        End If
        '----------
        found = False
        '----------
        Return Nothing
        '----------
    End Function
    '==========================================================================
    Public Function FindEntriesAltStub(ByVal mode As String, ByRef found As Boolean) As List(Of CalibrationCalculator.CalibrationRow)
    End Function
    '---------------------------------------------------
    '	================================ SELECT ENTRIES WHERE BOTH FLAG COLUMNS ARE SET.
    Public Function FindEntriesByColumns(ByVal mode As String, ByRef found As Boolean) As List(Of CalibrationCalculator.CalibrationRow)
        '----------
        Dim rows As New List(Of CalibrationCalculator.CalibrationRow)
        '----------
        found = False '(nothing found)
        '----------
        Dim row As CalibrationCalculator.CalibrationRow
        '----------
        Dim lines() As String
        '----------
        Try
            ' The file is read once for the rows, and each FindColumnIndex call below reads it
            ' again.
            lines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureName)
        Catch ex As Exception
            found = False
            Return Nothing
        End Try
        '----------
        Dim keyIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32364))
        If keyIndex < 0 Then Return Nothing
        Dim startIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32383))
        If startIndex < 0 Then Return Nothing
        Dim endIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32392))
        If endIndex < 0 Then Return Nothing
        Dim centerIndex As Integer = FindColumnIndex(ResourceStrings.GetString(12648))
        If centerIndex < 0 Then Return Nothing
        Dim spreadIndex As Integer = FindColumnIndex(ResourceStrings.GetString(28089))
        If spreadIndex < 0 Then Return Nothing
        Dim massIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32401))
        If massIndex < 0 Then Return Nothing
        Dim factorIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32406))
        If factorIndex < 0 Then Return Nothing
        ' The flag column is required here in addition to the seven row columns.
        Dim flagIndex As Integer = FindColumnIndex(ResourceStrings.GetString(28322))
        If flagIndex < 0 Then Return Nothing
        '----------
        Dim stateIndex As Integer = FindColumnIndex(AppSettings.ActiveMethodName()) 'get index of the mode column
        '----------
        If (stateIndex = -1 And AppSettings.ActiveMethodName() = ResourceStrings.GetString(28794)) Then
            ' The state column is resolved with the same method-name fallbacks as FindEntries.
            stateIndex = FindColumnIndex(ResourceStrings.GetString(28777))
        End If
        '----------
        If (stateIndex = -1 And AppSettings.ActiveMethodName() = ResourceStrings.GetString(190881)) Then
            stateIndex = FindColumnIndex(ResourceStrings.GetString(28760))
        End If
        '----------
        If stateIndex = -1 Then Return Nothing
        '----------
        Dim fields() As String
        '----------
        For i = 0 To lines.GetUpperBound(0)
            '-----------------------------------
            row = Nothing
            '-----------------------------------
            Dim line As String = lines(i)
            ' A line is taken only when both its state field and its flag field equal the marker;
            ' there is no key filter and duplicates are all kept.
            If (String.IsNullOrEmpty(line)) Then Continue For
            fields = line.Split(" ")
            '-----------------------------------
            If (fields(stateIndex) = ResourceStrings.GetString(16524) And fields(flagIndex) = ResourceStrings.GetString(16524)) Then
                '----------
                Select Case mode
                    ' Same mode split as FindEntries: the two listed modes read Mass and Factor,
                    ' any other sets them to 0.
                    Case ResourceStrings.GetString(190881), ResourceStrings.GetString(28760)
                        '----------
                        row.Label = fields(keyIndex)
                        row.Start = fields(startIndex)
                        row.[End] = fields(endIndex)
                        row.Center = fields(centerIndex)
                        row.Spread = fields(spreadIndex)
                        row.Mass = fields(massIndex)
                        row.Factor = fields(factorIndex)
                    Case Else
                        '----------
                        row.Label = fields(keyIndex)
                        row.Start = fields(startIndex)
                        row.[End] = fields(endIndex)
                        row.Center = fields(centerIndex)
                        row.Spread = fields(spreadIndex)
                        row.Mass = 0
                        row.Factor = 0
                End Select
                '----------
                rows.Add(row)
                '----------
            End If
        Next
        '-----------------------------------
        If rows.Count > 0 Then '(found)
            found = True
            Return rows
        End If
        '----------
        found = False
        '----------
        Return Nothing
        '--------------------------------------
    End Function
    '==========================================================================
    Public Function ReadLinesStub(ByVal mode As String) As String()
    End Function
    '==========================================================================
    '	============================================================================================================================== SELECT names of flagged entries, sorted by value.
    Public Function GetNamesSortedByValue(ByVal mode As String) As String()
        Dim lines() As String
        '----------
        Try
            lines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureName)
        Catch ex As Exception
            ' Unlike the other queries, a read failure is shown to the user as an error message
            ' naming the file before Nothing is returned.
            AppContext.AppContext.AnalysisForm.ShowMessage(ResourceStrings.GetString(148252) & AppContext.AppContext.AnalysisForm.ProcedureName & ResourceStrings.GetString(193492), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
        '----------
        Dim keyIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32364))
        ' Only the key, start, flag and state columns are needed, since just the name and its
        ' start value are used.
        If keyIndex < 0 Then Return Nothing
        Dim startIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32383))
        If startIndex < 0 Then Return Nothing
        Dim flagIndex As Integer = FindColumnIndex(ResourceStrings.GetString(28322))
        If flagIndex < 0 Then Return Nothing
        '----------
        Dim stateIndex As Integer = FindColumnIndex(AppSettings.ActiveMethodName()) 'get index of the mode column
        '----------
        If (stateIndex = -1 And AppSettings.ActiveMethodName() = ResourceStrings.GetString(28794)) Then
            stateIndex = FindColumnIndex(ResourceStrings.GetString(28777))
        End If
        '----------
        If (stateIndex = -1 And AppSettings.ActiveMethodName() = ResourceStrings.GetString(190881)) Then
            stateIndex = FindColumnIndex(ResourceStrings.GetString(28760))
        End If
        '----------
        If stateIndex = -1 Then Return Nothing
        '----------
        Dim fields() As String '(temp)
        ' Has room for one name per line starting at index 1; slot 0 is never filled and stays
        ' Nothing.
        Dim names(lines.GetUpperBound(0) + 1) As String 'containing sorted names
        ' The dictionary compares keys case-sensitively by default, so names differing only in
        ' case are separate entries; the first line for a name wins.
        Dim values As New Dictionary(Of String, Integer) 'containing unique name, value key-value pair (sorting)
        Dim sorted As IOrderedEnumerable(Of System.Collections.Generic.KeyValuePair(Of String, Integer))
        Dim count As Integer
        '----------
        For i = 0 To lines.GetUpperBound(0)
            Dim line As String = lines(i)
            If (String.IsNullOrEmpty(line)) Then Continue For
            ' The start field is parsed with CDbl under the current culture and rounded by CInt,
            ' which rounds halves to even: 12.5 becomes 12 and 13.5 becomes 14; a field CDbl
            ' cannot read raises an exception that is not caught here.
            fields = line.Split(" ")
            '----------
            If fields(stateIndex) = ResourceStrings.GetString(16524) And fields(flagIndex) = ResourceStrings.GetString(16524) AndAlso Not values.ContainsKey(fields(keyIndex)) Then values.Add(fields(keyIndex), CInt(CDbl(fields(startIndex))))
            '----------
        Next
        '----------
        sorted = (From pair In values Order By pair.Value) 'sort (value ascending).
        ' Order By is stable, so names with equal rounded values keep file order; count then
        ' places them from index 1 upward.
        count = 0
        For Each entry As KeyValuePair(Of String, Integer) In sorted
            '----------
            count = count + 1
            names(count) = entry.Key
        Next
        ReDim Preserve names(count) 'trim the array to the names found.
        ' The result has count + 1 elements with names at 1 to count; with nothing matched it is a
        ' one-element array holding Nothing, not Nothing itself.
        Return names
    End Function
    '==========================================================================
    Public Function GetNamesStub() As String()
    End Function
    '==========================================================================
    '	============================================================================================================================== SELECT names only of flagged entries.
    Public Function GetActiveNames() As String()
        ' Only the flag column is checked here: the state column and the active method play no
        ' part.
        Dim count As Integer = 0
        Dim lines() As String
        '----------
        Try
            lines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureName)
        Catch ex As Exception
            Return Nothing
        End Try
        '----------
        Dim keyIndex As Integer = FindColumnIndex(ResourceStrings.GetString(32364))
        If keyIndex < 0 Then Return Nothing
        Dim flagIndex As Integer = FindColumnIndex(ResourceStrings.GetString(28322))
        If flagIndex < 0 Then Return Nothing
        '-----------------------------------
        Dim fields() As String 'split line
        ' Filled from index 1, so slot 0 stays Nothing and the array after ReDim has count + 1
        ' elements.
        Dim names(lines.GetUpperBound(0)) As String
        '-----------------------------------
        For i = 0 To lines.GetUpperBound(0)
            '-----------------------------------
            Dim line As String = lines(i)
            If (String.IsNullOrEmpty(line)) Then Continue For
            fields = line.Split(" ")
            '-----------------------------------
            If fields(flagIndex) = ResourceStrings.GetString(16524) Then
                ' Every flagged line adds its name in file order, duplicates included.
                count = count + 1
                names(count) = fields(keyIndex)
            End If
        Next
        '-----------------------------------
        ReDim Preserve names(count)
        '----------
        Return names '(return)
    End Function

    '==========================================================================
    '	============================================================================================================================== MISC
    '	======================================================================================== get index for column header 
    Public Function FindColumnIndex(ByVal name As String) As Integer
        '---------- search found
        Dim index As Integer = -1 'index (if found)
        Dim lines() As String
        Dim header As String
        Dim columns() As String 'array to store column names
        '----------
        Try
            ' The whole file is read on every call, so callers resolving several columns read it
            ' several times; -1 is returned when it cannot be read.
            lines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureName) 'read each line
        Catch ex As Exception
            Return index
        End Try
        '----------
        header = lines(0) 'get header
        '----------
        columns = header.Split(" ")
        '----------
        For i = 0 To columns.GetUpperBound(0)
            ' Names are compared after ToUpper, and Split on a single space keeps empty entries
            ' for doubled spaces, so indices count those gaps the same way the data rows do; the
            ' first match wins.
            If columns(i).ToUpper = name.ToUpper Then
                index = i 'found
                Exit For
            End If
        Next
        '----------
        Return index
        '----------
    End Function
    '==========================================================================

    Public Structure ItemProfile
        ''' <summary>
        ''' A plain data holder with no methods; being a Structure, it is copied by value on
        ''' assignment.
        ''' </summary>
        Public Index As Integer
        Public Code As String
        Public Width As Double
        Public Height As Double
        Public Depth As Double
        Public Weight As Double
        Public Radius As Double
        Public Offset As Double
        '-----------------------
        Public Label As String
        Public Unit As String
        Public Description As String
        Public Category As String
        Public Group As String
        Public Prefix As String
        Public Suffix As String
        Public Tag As String
        '-----------------------
    End Structure

End Module
