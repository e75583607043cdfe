Imports System.IO

Public Module CsvGridIO

    ''' <summary>
    ''' Original File has 
    ''' [0] "name"
    ''' [1] "value"
    ''' [2] "Description"
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns>[2d] array of members listed: [0=varName,1=Value,2=Desc][var#], rows start at 1</returns>
    ''' <remarks></remarks>
    Public Function LoadRows(ByVal filename As String, ByRef resultArrayExists As Boolean) As String(,)
        '
        ' initialize
        resultArrayExists = False

        If File.Exists(filename) = False Then
            Return Nothing
        End If
        ' resultArrayExists only reports that the file exists. It stays True when the read
        ' fails or no rows are found.
        resultArrayExists = True

        '
        ' Open file for loading data into the view
        '
        Dim resultsArray(,) As String
        Dim line() As String
        Dim count As Integer = 0
        Dim fields() As String
        Dim indx As Integer
        Try
            line = File.ReadAllLines(filename)
            count = File.ReadAllLines(filename).Length
        Catch ex As Exception
            ' Return nothing in case we cannot read
            Return Nothing
        End Try

        ' Column 0 stays unused because rows start at 1, so count + 1 columns leave room for
        ' every line.
        ReDim resultsArray(2, count)
        Dim delimiter As String = ","
        indx = 0
        For i As Integer = 0 To line.GetUpperBound(0)
            If line(i) = "" Then
                ' A blank line ends the table.
                Exit For
            End If
            ' Missing fields are left as Nothing. Text after a third comma
            ' is dropped, so "a,1,x,y" keeps "x" as the description.
            fields = line(i).Split(CChar(delimiter))
            If fields.Length < 3 Then
                ReDim Preserve fields(2)
            End If
            indx = indx + 1
            resultsArray(0, indx) = fields(0)
            resultsArray(1, indx) = fields(1)
            resultsArray(2, indx) = fields(2)
        Next

        If indx > 0 Then
            ' Trims to the filled rows. Column 0 stays Nothing.
            ReDim Preserve resultsArray(2, indx)
            Return resultsArray
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Output to "ColumnName, Value, Description" 
    ''' </summary>
    ''' <param name="filename">the .CSV file to write</param>
    ''' <param name="rows">[0=varName,1=Value,2=Desc][row#]</param>
    Public Sub SaveRows(ByVal filename As String, ByVal rows As String(,))
        Dim name As String = Nothing
        Dim value As String = Nothing
        Dim description As String = Nothing
        ' FileMode.Create truncates any existing file.
        Using sw As New StreamWriter(File.Open(filename, FileMode.Create))
            ' Starts at column 0, which the Nothing-name check skips, so arrays from LoadRows
            ' save without an empty first line.
            For i As Integer = 0 To rows.GetUpperBound(1)
                name = rows(0, i)
                If IsNothing(name) Then
                    ' skip unused rows
                Else
                    ' Commas in the name, value and description become ";" so each stays in
                    ' its own field when read back.
                    name = name.Replace(",", ";")
                    value = Replace(rows(1, i), ",", ";")
                    description = Replace(rows(2, i), ",", ";")
                    sw.WriteLine(name & "," & value & "," & description)
                End If
            Next
        End Using
    End Sub

End Module
