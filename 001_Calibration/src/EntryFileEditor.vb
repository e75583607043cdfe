Imports System.IO

Public Module EntryFileEditor

    ' Markers of the entry file: [section] headers and a first line naming the temperature scale.
    Private Const DICT_CONTROL_OPENBRACKET As String = "["
    Private Const DICT_CONTROL_CLOSEBRACKET As String = "]"
    Private Const DICT_ENTRY_START As String = "UNITS="
    Private Const ERROR_TEXT_EXE As String = "UNITS=DEG F"
    Private Const NORMAL_TEXT_EXE As String = "UNITS=DEG C"

    ''' <summary>
    ''' Verify file exists and check the text of its first line.
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsEnabledFlag(ByVal filename As String) As Boolean
        ' Sanity
        IsEnabledFlag = False
        ' A missing file returns False.
        If File.Exists(filename) = True Then
            '
            ' Open file for loading data into the view
            '
            Dim line() As String
            Try
                line = File.ReadAllLines(filename)
            Catch ex As Exception
                Return False
            End Try

            ' Now find results and check the first line
            If line.Length = 0 Then Return False
            If line(0).ToUpper.ToString = ERROR_TEXT_EXE Then
                Return True
            ElseIf line(0).ToUpper.ToString = NORMAL_TEXT_EXE Then
                Return True
            Else
                ' Did not find proper starting string
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Verify file exists and its first line starts with the entry text.
    ''' </summary>
    Public Function IsMarkedLine(ByVal filename As String) As Boolean
        'defaults
        IsMarkedLine = False

        If File.Exists(filename) = True Then
            '
            ' Open file for loading data into the view
            '
            Dim line() As String
            Try
                line = File.ReadAllLines(filename)
            Catch ex As Exception
                Return False
            End Try

            ' Only the first line of the file is tested.
            If line.Length = 0 Then Return False
            If line(0).ToUpper.StartsWith(DICT_ENTRY_START) = True Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Remove a section and its entries from the entry file
    ''' </summary>
    ''' <param name="sectName">Section name without the brackets</param>
    Public Sub ClearEntry(ByVal sectName As String)
        '
        ' Debug block
        '
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("### Entering ClearEntry", True)
            LogWriter.WriteDebugLog("Clear entry: " & sectName, True)
        End If

        ' An empty path returns before any file check.
        If AnalysisForm.ReportFooter.Length = 0 Then
            Return
        End If

        ' Unlike RemoveEntry, a missing or unreadable file returns silently.
        If File.Exists(AnalysisForm.ReportFooter) = False Then
            Return
        End If

        Dim inputArray() As String
        Try
            inputArray = File.ReadAllLines(AnalysisForm.ReportFooter)
        Catch ex As Exception
            Return
        End Try

        Dim desiredSect As String = DICT_CONTROL_OPENBRACKET & sectName & DICT_CONTROL_CLOSEBRACKET
        ' copy every line except the section and its entries
        Dim resultsArray() As String = Nothing
        Dim total As Integer = 0
        Dim indexSect As Integer = 0
        Dim numLines As Integer = 0
        For i As Integer = 0 To inputArray.GetUpperBound(0)
            If inputArray(i) = desiredSect Then
                indexSect = i
                numLines = 0
                For j As Integer = i + 1 To inputArray.GetUpperBound(0)
                    ' Blank lines inside the section are dropped as well. Only the next header
                    ' ends it.
                    If inputArray(j).StartsWith(DICT_CONTROL_OPENBRACKET) Then
                        Exit For
                    End If
                    numLines = numLines + 1
                Next
                ' skip the section
                i = indexSect + numLines
            Else
                ReDim Preserve resultsArray(total)
                resultsArray(total) = inputArray(i)
                total = total + 1
            End If
        Next

        ' If no line is left, the file is emptied.
        If total > 0 Then
            File.WriteAllLines(AnalysisForm.ReportFooter, resultsArray)
        Else
            File.WriteAllText(AnalysisForm.ReportFooter, String.Empty)
        End If

        '
        ' Debug block
        '
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("### Exiting ClearEntry", True)
        End If
    End Sub

End Module
