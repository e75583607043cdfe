Imports System.IO
Imports System.Text

Public Module NumberFileIO

    ' The header line of the numbers file ends in the unit code: C for the scaled (Celsius)
    ' numbers, F for the plain (Fahrenheit) ones.
    Private Const NUMBERS_FILE_HEADER As String = "ISO 3924 CUT POINTS DEG "
    Private Const UNIT_CODE_SCALED As String = "C"
    Private Const UNIT_CODE_PLAIN As String = "F"
    Private Const NUMBERS_HEADER_SCALED As String = NUMBERS_FILE_HEADER & UNIT_CODE_SCALED
    Private Const NUMBERS_HEADER_PLAIN As String = NUMBERS_FILE_HEADER & UNIT_CODE_PLAIN

    ''' <summary>
    ''' Read the list of numbers from the numbers file, converting them when the unit code of the file differs from the requested one
    ''' </summary>
    ''' <param name="readOK">true if any number was read</param>
    ''' <param name="scaled">the requested units</param>
    ''' <returns>the numbers, empty list if none</returns>
    Public Function ReadNumbers(ByRef readOK As Boolean, ByVal scaled As Boolean) As List(Of Double)
        readOK = False
        Dim values As New List(Of Double)
        Dim filename As String = AnalysisForm.ReportSubtitle
        If File.Exists(filename) = False Then
            Return values
        End If

        Dim lines() As String
        Try
            lines = File.ReadAllLines(filename)
        Catch ex As Exception
            Return values
        End Try

        If lines.Length = 0 Then
            Return values
        End If
        ' first line is the header ending in the unit code
        Dim fullStr As String = lines(0)
        If fullStr.ToUpper.StartsWith(NUMBERS_FILE_HEADER) = False Then
            Return values
        End If
        Dim unitCode As String = fullStr.ToUpper.Substring(fullStr.Length - 1, 1)
        ' An unknown unit code rejects the whole file.
        If unitCode <> UNIT_CODE_SCALED And unitCode <> UNIT_CODE_PLAIN Then
            Return values
        End If

        For i As Integer = 1 To lines.GetUpperBound(0)
            fullStr = lines(i)
            ' A blank line ends the list.
            If fullStr = "" Then
                Exit For
            End If
            Dim number As Double
            ' Parsing uses the current culture. Lines that do not parse are skipped without
            ' notice.
            Dim parsed As Boolean = Double.TryParse(fullStr, number)
            If parsed Then
                ' Values are converted only when the file's units differ from the requested
                ' ones. Matching units are kept unrounded.
                If scaled And unitCode = UNIT_CODE_PLAIN Then
                    values.Add(GeneralHelpers.UnscaleRound(number, 4))
                ElseIf scaled = False And unitCode = UNIT_CODE_SCALED Then
                    values.Add(GeneralHelpers.ScaleRound(number, 4))
                Else
                    values.Add(number)
                End If
            End If
        Next
        ' A valid header with no numbers still leaves readOK False.
        If values.Count > 0 Then
            readOK = True
        End If
        Return values
    End Function

    ''' <summary>
    ''' Read the unit code in the header of the numbers file
    ''' </summary>
    ''' <param name="readOK">true if a valid unit code was found</param>
    ''' <returns>true if the file holds scaled numbers</returns>
    Public Function ReadModeFlags(ByRef readOK As Boolean) As Boolean
        readOK = False
        ' The default of False cannot be told apart from a plain-unit file, so callers must
        ' check readOK.
        Dim scaled As Boolean = False
        Dim filename As String = AnalysisForm.ReportSubtitle
        If File.Exists(filename) = False Then
            Return scaled
        End If

        Dim lines() As String
        Try
            lines = File.ReadAllLines(filename)
        Catch ex As Exception
            Return scaled
        End Try

        If lines.Length = 0 Then
            Return scaled
        End If
        Dim fullStr As String = lines(0)
        If fullStr.ToUpper.StartsWith(NUMBERS_FILE_HEADER) = False Then
            Return scaled
        End If
        Dim unitCode As String = fullStr.ToUpper.Substring(fullStr.Length - 1, 1)
        If unitCode <> UNIT_CODE_SCALED And unitCode <> UNIT_CODE_PLAIN Then
            Return scaled
        End If

        If unitCode = UNIT_CODE_SCALED Then
            scaled = True
            readOK = True
        End If
        If unitCode = UNIT_CODE_PLAIN Then
            scaled = False
            readOK = True
        End If
        Return scaled
    End Function

    ''' <summary>
    ''' Replace the numbers file with the given numbers and a header for their units
    ''' </summary>
    ''' <param name="values">the numbers to write</param>
    ''' <param name="scaled">the units of the numbers</param>
    ''' <param name="written">true if the file exists afterwards</param>
    Public Sub WriteNumbers(ByVal values As List(Of Double), ByVal scaled As Boolean, ByRef written As Boolean)
        written = False
        If IsNothing(values) Then
            Return
        End If

        Dim filename As String = AnalysisForm.ReportSubtitle
        Dim sbuilder As StringBuilder
        Try
            ' The old file is deleted first, so the append below writes a new file. If
            ' deletion fails, nothing is written and the old file stays.
            If File.Exists(filename) Then
                File.Delete(filename)
            End If
        Catch ex As Exception
            Return
        End Try

        sbuilder = New StringBuilder()
        If scaled Then
            Dim headerLine As StringBuilder = sbuilder.AppendLine(NUMBERS_HEADER_SCALED)
        Else
            Dim headerLine As StringBuilder = sbuilder.AppendLine(NUMBERS_HEADER_PLAIN)
        End If
        For Each number As Double In values
            ' ToString uses the current culture, matching the TryParse call in ReadNumbers
            ' only when both run under the same culture.
            sbuilder.AppendLine(number.ToString())
        Next

        Try
            File.AppendAllText(filename, sbuilder.ToString)
        Catch ex As Exception
            Return
        End Try
        ' written only shows that the file exists, not that every number was written.
        written = File.Exists(filename)
    End Sub

End Module
