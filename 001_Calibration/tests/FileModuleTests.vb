Imports Calibration

' The file modules that the cut-point export and import, the report file names, the user-application list and the
' RGO check rest on, called as the forms call them.
Public Class FileModuleTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own GUID-named folder
    ''' under the temp path, and Dispose deletes that folder with all it holds; this is why two
    ''' tests can both use rgo.txt.
    ''' </summary>
    Private ReadOnly _dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_dir, True)
    End Sub

    <Fact>
    Public Sub CutPointCsv_ExportThenImportGivesTheRowsBack()
        Dim file As String = Path.Combine(_dir, "cuts.csv")
        ' The first index is the column (name, cut point, range) and the second is the row; rows 1
        ' and 2 are filled, row 0 is left empty, and the load gives the rows back at the same
        ' indexes.
        Dim rows(2, 2) As String
        rows(0, 1) = "Naphtha, light" : rows(1, 1) = "160" : rows(2, 1) = "IBP-160"
        rows(0, 2) = "Kerosene" : rows(1, 2) = "250" : rows(2, 2) = "160-250"
        CsvGridIO.SaveRows(file, rows)
        ' The extra row comes after a line break; the expected upper bound of 2 means LoadRows
        ' must not return it as a third row.
        IO.File.AppendAllText(file, Environment.NewLine & "ignored,1,after the blank line" & Environment.NewLine)
        Dim exists As Boolean
        Dim back As String(,) = CsvGridIO.LoadRows(file, exists)
        Assert.True(exists)
        Assert.Equal(2, back.GetUpperBound(1))
        ' The comma inside "Naphtha, light" comes back as a semicolon, so the field is not split
        ' into two on reload.
        Assert.Equal({"Naphtha; light", "160", "IBP-160"}, {back(0, 1), back(1, 1), back(2, 1)})
        Assert.Equal("Kerosene", back(0, 2))
    End Sub

    <Fact>
    Public Sub CutPointCsv_MissingFileGivesNothing()
        ' It starts True, so the assert proves that LoadRows clears the flag and returns Nothing
        ' when the file is absent.
        Dim exists As Boolean = True
        Assert.Null(CsvGridIO.LoadRows(Path.Combine(_dir, "none.csv"), exists))
        Assert.False(exists)
    End Sub

    <Fact>
    Public Sub CutPointCsv_LineWithMissingFieldsIsReadWithoutThem()
        Dim file As String = Path.Combine(_dir, "short.csv")
        IO.File.WriteAllLines(file, {"IBP,100", "Kerosene,160,250"})
        Dim exists As Boolean
        Dim back As String(,) = CsvGridIO.LoadRows(file, exists)
        ' The first file line lands at row index 1; its missing third field stays Nothing, while
        ' the full second line keeps all three.
        Assert.Equal({"IBP", "100", Nothing}, {back(0, 1), back(1, 1), back(2, 1)})
        Assert.Equal("250", back(2, 2))
    End Sub

    <Fact>
    Public Sub BackupPath_KeepsFolderAndNameAndNeedsAnExtension()
        Dim result As String = PathBuilder.BuildBackupPath(Path.Combine(_dir, "run.csv"), "bat")
        Assert.StartsWith(_dir & "\run.", result)
        Assert.EndsWith(".bat", result)
        ' The part after the folder splits on dots into three pieces: run, one added dot-free
        ' piece, and bat. So the name is kept and exactly one part goes before the extension.
        Assert.Equal(3, result.Substring(_dir.Length).Split("."c).Length)
        Assert.Equal(String.Empty, PathBuilder.BuildBackupPath(Path.Combine(_dir, "run.csv"), ""))
    End Sub

    <Fact>
    Public Sub RecordFile_EachRecordIsAppendedWithItsHeader()
        Dim file As String = Path.Combine(_dir, "apps.txt")
        ' Records are appended: two calls give eight lines, four per record, and the second
        ' record's title and Location are on its second and third lines.
        ReportWriter2.WriteReport(New ReportWriter2.ReportRecord With {.Title = "a.exe", .Location = "2", .Detail = "x"}, file)
        ReportWriter2.WriteReport(New ReportWriter2.ReportRecord With {.Title = "b.exe", .Location = "1", .Detail = "y"}, file)
        Dim lines As String() = IO.File.ReadAllLines(file)
        Assert.Equal(8, lines.Length)
        Assert.Equal("Listbox Destination File: b.exe", lines(5))
        Assert.Equal("Count : 1", lines(6))
    End Sub

    <Fact>
    Public Sub NormalizePath_ReportsWhetherTheFileIsThere()
        ' It starts True, so a Nothing path must return Nothing and clear the flag, and an
        ' existing file must set it again.
        Dim found As Boolean = True
        Assert.Null(ReportWriter2.NormalizePath(Nothing, found))
        Assert.False(found)
        IO.File.WriteAllText(Path.Combine(_dir, "here.txt"), "")
        ReportWriter2.NormalizePath(Path.Combine(_dir, "here.txt"), found)
        Assert.True(found)
    End Sub

    <Fact>
    Public Sub RgoTable_ReadsTheSectionAsRgoEditorFormWritesIt()
        Dim file As String = Path.Combine(_dir, "rgo.txt")
        Dim t As String = Convert.ToChar(9)
        ' The sections before and after the wanted one show that LoadTable reads only its own
        ' rows. The Units line is skipped, each row splits at the tab and then at the comma, and
        ' reading stops at the next header.
        IO.File.WriteAllLines(file, {"[Other]", "Units=Deg C", "10" & t & "100,5",
                                     "[Crude A]", "Units=Deg F", "IBP" & t & "300,10", "50" & t & "600,8", "FBP" & t & "900,12",
                                     "[Next]", "1" & t & "1,1"})
        Dim readOK, foundSect As Boolean
        Dim table As String(,) = FileEntryStore.LoadTable(file, "Crude A", readOK, foundSect)
        Assert.True(readOK)
        Assert.True(foundSect)
        Assert.Equal(2, table.GetUpperBound(1))
        Assert.Equal({"IBP", "300", "10"}, {table(0, 0), table(1, 0), table(2, 0)})
        Assert.Equal({"FBP", "900", "12"}, {table(0, 2), table(1, 2), table(2, 2)})
        table = FileEntryStore.LoadTable(file, "Other", readOK, foundSect)
        Assert.True(foundSect)
        Assert.Equal({"10", "100", "5"}, {table(0, 0), table(1, 0), table(2, 0)})
    End Sub

    <Fact>
    Public Sub EntryFile_AnEmptyFileIsNotMarked()
        Dim file As String = Path.Combine(_dir, "entry.txt")
        IO.File.WriteAllText(file, "")
        Assert.False(EntryFileEditor.IsMarkedLine(file))
    End Sub

    <Fact>
    Public Sub PercentDifference_ZeroAgainstAValueIsAFullMismatch()
        Dim t As Type = Type.GetType("Calibration.GeneralHelpers, Calibration")
        Assert.Equal(100.0, CDbl(t.GetMethod("PercentDifference").Invoke(Nothing, {0.0, 250.0})))
    End Sub

    <Fact>
    Public Sub TimestampedPath_KeepsTheNameBeforeTheDataSuffix()
        Dim t As Type = Type.GetType("Calibration.GeneralHelpers, Calibration")
        Dim result As String = t.GetMethod("BuildTimestampedPath").Invoke(Nothing, {Path.Combine(_dir, "crude7.dat.csv")})
        ' From crude7.dat.csv the result keeps crude7 and puts &_ after it, so the .dat.csv ending
        ' is dropped.
        Assert.StartsWith(Path.Combine(_dir, "crude7&_"), result)
    End Sub

    <Fact>
    Public Sub RgoTable_ReadsASectionOfMoreThanAHundredLines()
        Dim file As String = Path.Combine(_dir, "rgo.txt")
        Dim lines As New Collections.Generic.List(Of String) From {"[Long]", "Units=Deg C"}
        ' This writes 120 rows, i = 0 to 119. The last row is 59.5 (119 × 0.5), 219 (100 + 119)
        ' and 5, and the upper bound of 119 shows that no row past the hundredth is lost.
        For i As Integer = 0 To 119
            lines.Add((i * 0.5).ToString(Globalization.CultureInfo.InvariantCulture) & Convert.ToChar(9) & (100 + i).ToString() & ",5")
        Next
        IO.File.WriteAllLines(file, lines)
        Dim readOK, foundSect As Boolean
        Dim table As String(,) = FileEntryStore.LoadTable(file, "Long", readOK, foundSect)
        Assert.True(foundSect)
        Assert.Equal(119, table.GetUpperBound(1))
        Assert.Equal({"59.5", "219", "5"}, {table(0, 119), table(1, 119), table(2, 119)})
    End Sub

End Class
