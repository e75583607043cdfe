Imports System.IO

Public Module FileEntryStore

    ' Markers of the dictionary file: [section] headers, entry lines split at the tab and the
    ' first comma, and the Units line after a header that names the temperature scale.
    Private Const DICT_CONTROL_OPENBRACKET As String = "["
    Private Const DICT_CONTROL_CLOSEBRACKET As String = "]"
    Private Const DICT_DELIM As String = vbTab
    Private Const ERROR_TEXT_EXE As String = "UNITS=DEG F"
    Private Const NORMAL_TEXT_EXE As String = "UNITS=DEG C"

    ''' <summary>
    ''' Read the entries of a given section of a dictionary file and return the results in a string array
    ''' if error or empty results, return nothing.
    ''' </summary>
    ''' <param name="filePath">the dictionary file to read</param>
    ''' <param name="sectCriteria">Example: "VD2".  Section name without the brackets</param>
    ''' <returns>two-dimensional array 1st dimension is 0 for the ident, 1 for the value, 2 for the text after the value.  2nd dimension is index from 0 to max Entries</returns>
    ''' <remarks>This routine does not check specific entries, it merely retrieves text</remarks>
    Public Function LoadTable(ByVal filePath As String, ByVal sectCriteria As String, ByRef readOK As Boolean, ByRef foundSect As Boolean) As String(,)
        '
        ' resets
        foundSect = False
        ' readOK only records that the file exists. It stays True when the read below fails or
        ' the section is absent.
        readOK = False

        ' determine if the file exists
        If File.Exists(filePath) = False Then
            Return Nothing
        End If
        readOK = True

        Dim inputArray() As String
        Try
            inputArray = File.ReadAllLines(filePath)
        Catch ex As Exception
            Return Nothing
        End Try

        Dim indx As Integer = 0
        Dim fullStr As String
        Dim delimiter As String = DICT_DELIM
        Dim valueDelimiter As String = ","
        ' This array holds results
        Dim resultsArray(2, 99) As String
        For i As Integer = 0 To inputArray.GetUpperBound(0)
            fullStr = inputArray(i)

            ' find our section
            If fullStr = DICT_CONTROL_OPENBRACKET & sectCriteria & DICT_CONTROL_CLOSEBRACKET Then
                ' we have our section
                For j As Integer = i + 1 To inputArray.GetUpperBound(0)
                    fullStr = inputArray(j)

                    ' empty, no error - done
                    If fullStr = "" Then
                        ' A blank line ends the section, so entries after a blank line inside
                        ' a section are never read.
                        Exit For
                    End If

                    ' if we have another section, stop - we're past our point
                    If fullStr.Substring(0, 1) = DICT_CONTROL_OPENBRACKET Then
                        ' Any line that opens with a bracket is treated as the next section
                        ' header.
                        Exit For
                    End If

                    ' current entry - does not check validity
                    If IsEntryLine(fullStr) Then
                        '
                        ' the entry will be in the form of "ident = value,text"
                        If indx > resultsArray.GetUpperBound(1) Then ReDim Preserve resultsArray(2, indx)
                        resultsArray(0, indx) = fullStr.Substring(0, fullStr.IndexOf(delimiter))
                        resultsArray(1, indx) = fullStr.Substring(fullStr.IndexOf(delimiter) + 1, fullStr.IndexOf(valueDelimiter) - fullStr.IndexOf(delimiter) - 1)
                        resultsArray(2, indx) = fullStr.Substring(fullStr.IndexOf(valueDelimiter) + 1, fullStr.Length - fullStr.IndexOf(valueDelimiter) - 1)
                        ' Debug code
                        Debug.Print(resultsArray(0, indx))
                        Debug.Print(resultsArray(1, indx))
                        Debug.Print(resultsArray(2, indx))
                        indx = indx + 1
                    End If
                Next
                ' Only the first matching header is read.
                Exit For
            End If
        Next

        ' A section with no entry returns Nothing and leaves foundSect False, the same as an
        ' absent section. One entry is a section, as RgoEditorForm saves one valid line.
        If indx > 0 Then
            ' We found something
            ReDim Preserve resultsArray(2, indx - 1)
            foundSect = True

            ' and send it back
            Return resultsArray
        Else
            Return Nothing
        End If

    End Function

    ' An entry line as RgoEditorForm writes it: text, a tab, then a comma ("12.5<Tab>300,10").
    ' The Units= line has no tab and is no entry.
    Private Function IsEntryLine(ByVal fullStr As String) As Boolean
        Return fullStr.IndexOf(DICT_DELIM) > 0 AndAlso fullStr.IndexOf(",") > fullStr.IndexOf(DICT_DELIM)
    End Function

    ''' <summary>
    ''' Is the given section contained in the dictionary file
    ''' </summary>
    ''' <param name="sectName">Section name without the brackets</param>
    ''' <returns>true if the section header is found</returns>
    Public Function ContainsEntry(ByVal sectName As String) As Boolean
        ' An empty path returns False before any file check.
        If AnalysisForm.ProcedureDescription.Length = 0 Then
            Return False
        End If

        If File.Exists(AnalysisForm.ProcedureDescription) = False Then
            Return False
        End If

        ' This array holds results
        Dim inputArray() As String

        Try
            inputArray = File.ReadAllLines(AnalysisForm.ProcedureDescription)
        Catch ex As Exception
            Return False
        End Try

        ' must be exactly "[sectName]"
        Dim desiredText As String = DICT_CONTROL_OPENBRACKET & sectName & DICT_CONTROL_CLOSEBRACKET
        For i As Integer = 0 To inputArray.GetUpperBound(0)
            ' The header must match exactly and is case-sensitive, with no trimming.
            If inputArray(i) = desiredText Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Check the line following the given section header of the dictionary file
    ''' </summary>
    ''' <param name="sectName">Section name without the brackets</param>
    ''' <returns>true if the section is found and its first line marks it active</returns>
    Public Function IsEntryActive(ByVal sectName As String) As Boolean
        If File.Exists(AnalysisForm.ProcedureDescription) = False Then
            Return False
        End If

        Dim inputArray() As String
        Try
            inputArray = File.ReadAllLines(AnalysisForm.ProcedureDescription)
        Catch ex As Exception
            Return False
        End Try

        Dim fullStr As String = Nothing
        Dim foundSect As Boolean = False
        Dim indexSect As Integer = 0
        ' Exit For leaves indexSect on the header line, because the loop does not step past
        ' it.
        For indexSect = 0 To inputArray.GetUpperBound(0)
            fullStr = inputArray(indexSect)
            Debug.Print(fullStr)
            If fullStr = DICT_CONTROL_OPENBRACKET & sectName & DICT_CONTROL_CLOSEBRACKET Then
                foundSect = True
                Exit For
            End If
        Next

        ' A header on the last line has no setting line after it.
        If foundSect = False OrElse indexSect = inputArray.GetUpperBound(0) Then
            Return False
        End If

        ' the line right after the section header holds the setting
        fullStr = inputArray(indexSect + 1)
        ' The entry test uses the line as it stands, while the two marker tests below trim it
        ' first.
        If IsEntryLine(fullStr) = True Then
            Return True
        ElseIf fullStr.ToUpper.Trim = ERROR_TEXT_EXE Then
            ' ERROR_TEXT_EXE marks the section active. NORMAL_TEXT_EXE and any other text mark
            ' it inactive.
            Return True
        ElseIf fullStr.ToUpper.Trim = NORMAL_TEXT_EXE Then
            Return False
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Remove a section and its entries from the dictionary file
    ''' </summary>
    ''' <param name="sectCriteria">Section name without the brackets</param>
    ''' <param name="killedOK">true if the file was rewritten</param>
    Public Sub RemoveEntry(ByVal sectCriteria As String, ByRef killedOK As Boolean)
        '
        ' Debug block
        '
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("### Entering RemoveEntry", True)
            LogWriter.WriteDebugLog("Enter: " & sectCriteria, True)
        End If

        ' Sanitize
        killedOK = False

        If File.Exists(AnalysisForm.ProcedureDescription) = False Then
            ' The dialog appears only for a missing file. A failed read returns silently with
            ' killedOK still False.
            Dim intResult As DialogResult = MessageBox.Show("Dictionary file was not found.  Cannot remove " & sectCriteria & ".", AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        Dim inputArray() As String
        Try
            inputArray = File.ReadAllLines(AnalysisForm.ProcedureDescription)
        Catch ex As Exception
            Return
        End Try

        ' copy every line except the section and its entries
        Dim resultsArray() As String = Nothing
        Dim total As Integer = 0
        Dim indexSect As Integer = 0
        Dim numLines As Integer = 0
        For i As Integer = 0 To inputArray.GetUpperBound(0)
            ' Header matching is exact, as in ContainsEntry.
            If inputArray(i) = DICT_CONTROL_OPENBRACKET & sectCriteria & DICT_CONTROL_CLOSEBRACKET Then
                indexSect = i
                For j As Integer = i + 1 To inputArray.GetUpperBound(0)
                    ' Unlike LoadTable, blank lines do not end the section here. Everything up
                    ' to the next header is dropped.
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

        ' If no line is left, the file is not rewritten and killedOK stays False. killedOK
        ' becomes True whenever a line remains, even if the section was absent.
        If total > 0 Then
            File.WriteAllLines(AnalysisForm.ProcedureDescription, resultsArray)
            killedOK = True
        End If

        '
        ' Debug block
        '
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("### Exiting RemoveEntry", True)
        End If

    End Sub

End Module
