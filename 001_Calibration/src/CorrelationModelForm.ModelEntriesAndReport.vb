' Builds, checks and writes calibration model data for this form. LoadModelEntries scans one
' folder for two kinds of model file and turns each file into a CalibrationRecord; it gets the
' flag from GetFlagText, the tags from ReadConfigValue and the value rows from LoadEntryValues.
' BuildTagIndex groups those records by tag through CollectTags and FindFilesByTag. SaveModelFile
' writes the records, plus a name-to-file-list map of the same shape BuildTagIndex returns, into
' one text file framed by GetFileHeader and GetFileFooter. ValidateRow and AreRowsComplete check
' the cells of gridCustomModel, and FormatReport lays out one record's values as a right-aligned
' text table.
#Region "Imports"

Imports System.IO
Imports System.Text

#End Region ' Imports

Partial Public NotInheritable Class CorrelationModelForm
    Inherits Form

    ''' <summary>
    ''' Writes every record and the optional views into FilePath, replacing any existing file, and
    ''' reports success through the ByRef Saved flag instead of a return value. Saved is cleared
    ''' first, so every early return leaves it False. A null or empty path, or a null or empty
    ''' record list, writes nothing at all.
    ''' </summary>
    Private Sub SaveModelFile(ByVal FilePath As String, ByVal ModelInfos As List(Of CalibrationRecord), ByVal Views As Dictionary(Of String, List(Of String)), ByRef Saved As Boolean)

        Saved = False
        If String.IsNullOrEmpty(FilePath) Then Return
        If IsNothing(ModelInfos) Then Return
        If ModelInfos.Count = 0 Then Return

        Dim aFS As FileStream = Nothing

        ' An existing file is opened exclusively with FileShare.None and closed again before it is
        ' deleted. If another process holds it, the open throws and the method stops before
        ' deleting or writing anything, so a locked file is left as it was.
        If File.Exists(FilePath) Then
            Try
                aFS = File.Open(FilePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                aFS.Close()
                File.Delete(FilePath)
            Catch ex As Exception
                Dim ErrMsg As String = "Unable to save this file: " & FilePath
                MessageBox.Show(ErrMsg, AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' aFS is only non-Nothing here when the open worked and a later step (Close or
                ' Delete) failed, so the handle is released before leaving.
                If Not (aFS Is Nothing) Then aFS.Close()
                Return
            End Try
        End If

        Dim CommentMarkers As String = GetFileHeader("MODEL")

        ' The StreamWriter creates the file fresh. No Try covers the writing block, so an
        ' exception raised while writing reaches the caller and leaves Saved False.
        Using sw As New StreamWriter(FilePath)

            sw.Write(CommentMarkers)

            sw.WriteLine("")

            For Each item As CalibrationRecord In ModelInfos
                sw.WriteLine("")
                ' Each record becomes one block: a BEGIN_MODELS line holding the quoted name, then
                ' CLASS and FILE_TO_IMPORT lines, then a line that ends the Tags text with a
                ' closing quote. After a blank line comes the body built by
                ' GetCustomStringBuilder.
                sw.WriteLine("BEGIN_MODELS #" & Chr(34) & item.Name & Chr(34))
                sw.WriteLine("CLASS: " & item.ModelClass)
                sw.WriteLine("FILE_TO_IMPORT: " & item.EnabledText)
                sw.WriteLine(ResourceStrings.GetString(64536) & item.Tags & Chr(34))
                sw.WriteLine("")
                Dim SB As StringBuilder = GetCustomStringBuilder(item)
                sw.Write(SB.ToString)
                sw.WriteLine("")
            Next

            ' The footer and views section is written only when Views is non-null and holds at
            ' least one entry. Null and empty both leave the file ending after the last record
            ' block.
            If Views Is Nothing Then
            ElseIf Views.Count > 0 Then
                sw.WriteLine("")

                CommentMarkers = GetFileFooter("MODEL")
                sw.Write(CommentMarkers)

                sw.WriteLine("")

                For Each kvp As KeyValuePair(Of String, List(Of String)) In Views
                    sw.WriteLine("BEGIN_VIEWS #" & Chr(34) & kvp.Key & Chr(34))

                    Dim lst As List(Of String) = kvp.Value

                    For Each fp As String In lst
                        ' Only the bare file name of each path is stored, in quotes. Two paths in
                        ' different folders with the same file name therefore produce identical
                        ' lines.
                        sw.WriteLine(Chr(34) & Path.GetFileName(fp) & Chr(34))
                    Next

                    sw.WriteLine("")
                Next
            End If

        End Using ' StreamWriter

        ' Success is judged only by the file existing after the writer is disposed.
        If File.Exists(FilePath) Then Saved = True

    End Sub

    ''' <summary>
    ''' Checks one grid row and returns False if any rule fails. Every check runs; none of them
    ''' returns early. The first cell must be non-empty and the second numeric. The remaining cells
    ''' are optional, but each one that holds text must be numeric.
    ''' </summary>
    Private Function ValidateRow(ByVal rowIndex As Integer) As Boolean

        Dim aOK As Boolean = True

        If String.IsNullOrEmpty(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31580)).Value) Then aOK = False

        If Not IsNumeric(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31588)).Value) Then aOK = False

        If IsNumeric(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31600)).Value) Then
            Dim aValue As Double = CDbl(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31604)).Value)
            ' A numeric value is rejected when it lies in the half-open range above the second
            ' bound and up to and including the first bound. Values outside that range pass.
            If aValue <= ResourceData.ReadDouble(31608) And aValue > ResourceData.ReadDouble(31620) Then aOK = False
        End If

        If Not String.IsNullOrEmpty(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31632)).Value) Then
            If Not IsNumeric(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31640)).Value) Then aOK = False
        End If

        If Not String.IsNullOrEmpty(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31652)).Value) Then
            If Not IsNumeric(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31660)).Value) Then
                aOK = False
            End If
        End If

        If Not String.IsNullOrEmpty(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31672)).Value) Then
            If Not IsNumeric(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31680)).Value) Then
                aOK = False
            End If
            ' This optional cell also has a floor: a numeric value at or below the bound read here
            ' fails the row.
            If IsNumeric(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31692)).Value) Then
                Dim aValue As Double = CDbl(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31696)).Value)
                If aValue <= ResourceData.ReadDouble(31700) Then aOK = False
            End If
        End If

        If Not String.IsNullOrEmpty(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31716)).Value) Then
            If Not IsNumeric(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31724)).Value) Then aOK = False
        End If

        If Not String.IsNullOrEmpty(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31736)).Value) Then
            If Not IsNumeric(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31744)).Value) Then aOK = False
        End If

        If Not String.IsNullOrEmpty(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31756)).Value) Then
            If Not IsNumeric(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31764)).Value) Then aOK = False
        End If

        Return aOK

    End Function

    Private Function HasUnsavedChanges() As Boolean
        Return False
    End Function

    Private Function GetStatusText() As String
        Return Nothing
    End Function

    Private Function TryFindValue(ByVal key As String, ByRef value As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Looks up key as a section name in the file named by AnalysisForm.ReportFooter and returns
    ''' the text of the line right after that section header. It returns Nothing when the file is
    ''' missing, unreadable or has no matching section.
    ''' </summary>
    Private Function ReadConfigValue(ByVal key As String) As String

        Dim result As String = Nothing
        Dim lines As String()
        Dim sectionName As String
        Dim value As String

        ' A missing file is created empty, so later calls find it, and this call returns Nothing.
        If Not File.Exists(AppContext.AppContext.AnalysisForm.ReportFooter) Then
            Dim aFS As FileStream = File.Create(AppContext.AppContext.AnalysisForm.ReportFooter)
            aFS.Close()
            result = Nothing
        Else
            Try
                lines = File.ReadAllLines(AppContext.AppContext.AnalysisForm.ReportFooter)
            Catch ex As Exception
                result = Nothing
                Return result
            End Try

            sectionName = Nothing
            value = Nothing

            For i As Integer = 0 To lines.GetUpperBound(0)
                Dim line As String = lines(i)
                Debug.Print(line)
                ' A header line must both start and end with its marker strings. The name between
                ' them is found with Substring using fixed offsets. A line shorter than those
                ' offsets makes Substring throw, and no Try covers it.
                If line.StartsWith(ResourceStrings.GetString(59930)) And line.EndsWith(ResourceStrings.GetString(59933)) Then
                    Dim startIndex As Integer = line.IndexOf(ResourceStrings.GetString(59930))
                    Dim endIndex As Integer = line.LastIndexOf(ResourceStrings.GetString(59933))
                    sectionName = line.Substring(startIndex + ResourceData.ReadInt32(31788), endIndex - ResourceData.ReadInt32(31792))
                    ' Section names are matched case-insensitively, and the first match wins
                    ' because of Exit For.
                    If sectionName.ToUpper() = key.ToUpper() Then
                        ' The loop variable is moved forward to read the value line. If the header
                        ' is the last line, the bound check fails and the loop simply ends with
                        ' result still Nothing.
                        i = i + 1
                        If i <= lines.GetUpperBound(0) Then
                            value = lines(i)
                            ' A fixed span is cut from the value line before it is returned.
                            ' String.Remove throws if the line is shorter than that span.
                            value = value.Remove(ResourceData.ReadInt32(31816), ResourceData.ReadInt32(31820))
                            result = value
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

        Return result

    End Function

    ''' <summary>
    ''' Returns False at the first row that has Nothing in any of the seven checked cells, and True
    ''' otherwise, including for a grid with no rows. An empty string is not Nothing, so blank text
    ''' passes this check; ValidateRow checks content.
    ''' </summary>
    Private Function AreRowsComplete() As Boolean

        For rowIndex As Integer = 0 To gridCustomModel.Rows.Count - 1
            If IsNothing(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31836)).Value) Then Return False
            If IsNothing(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31844)).Value) Then Return False
            If IsNothing(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31852)).Value) Then Return False
            If IsNothing(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31860)).Value) Then Return False
            If IsNothing(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31868)).Value) Then Return False
            If IsNothing(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31876)).Value) Then Return False
            If IsNothing(gridCustomModel.Rows(rowIndex).Cells(ResourceData.ReadInt32(31884)).Value) Then Return False
        Next

        Return True

    End Function

    Private Function IsNoneSelected() As Boolean

        Dim result As Boolean = False
        If _currentFilePath = ResourceStrings.GetString(61885) Then result = True
        Return result

    End Function

    ''' <summary>
    ''' Lists the model files of both extensions in the folder given by
    ''' AnalysisForm.ProcedureModifiedDate and builds one record per file. Files of the first
    ''' extension come before those of the second. Within each group, the order is the order
    ''' Directory.GetFiles returns. It returns Nothing, not an empty list, when the folder is unset
    ''' or missing, or when neither search finds a file.
    ''' </summary>
    Private Function LoadModelEntries() As List(Of CalibrationRecord)

        Dim folder As String = AppContext.AppContext.AnalysisForm.ProcedureModifiedDate
        Dim firstExtension As String = ResourceStrings.GetString(64663)
        Dim secondExtension As String = ResourceStrings.GetString(64682)

        If String.IsNullOrEmpty(folder) Then
            Return Nothing
        ElseIf Not Directory.Exists(folder) Then
            Return Nothing
        End If

        Dim firstFiles As String() = Directory.GetFiles(folder, ResourceStrings.GetString(16521) & firstExtension)
        Dim secondFiles As String() = Directory.GetFiles(folder, ResourceStrings.GetString(16521) & secondExtension)

        If firstFiles.Count() = 0 And secondFiles.Count() = 0 Then Return Nothing

        Dim records As New List(Of CalibrationRecord)

        If firstFiles.Count() > 0 Then
            For Each modelFile As String In firstFiles
                Dim record As New CalibrationRecord
                record.FilePath = modelFile
                record.Name = Path.GetFileNameWithoutExtension(modelFile)
                record.ModelClass = ResourceStrings.GetString(55345)
                ' GetFlagText returns CStr of a Boolean for a file that exists, so CBool parses it
                ' back to True or False.
                If CBool(GetFlagText(modelFile)) Then
                    record.EnabledText = ResourceStrings.GetString(23414)
                Else
                    record.EnabledText = ResourceStrings.GetString(23388)
                End If
                ' Tags are looked up by the file name with its extension, not the bare Name stored
                ' above.
                record.Tags = ReadConfigValue(Path.GetFileName(modelFile))
                record.Values = LoadEntryValues(modelFile)
                records.Add(record)
            Next
        End If

        If secondFiles.Count() > 0 Then
            For Each modelFile As String In secondFiles
                Dim record As New CalibrationRecord
                record.FilePath = modelFile
                record.Name = Path.GetFileNameWithoutExtension(modelFile)
                record.ModelClass = ResourceStrings.GetString(55277)
                If CBool(GetFlagText(modelFile)) Then
                    record.EnabledText = ResourceStrings.GetString(23414)
                Else
                    record.EnabledText = ResourceStrings.GetString(23388)
                End If
                record.Tags = ReadConfigValue(Path.GetFileName(modelFile))
                record.Values = LoadEntryValues(modelFile)
                records.Add(record)
            Next
        End If

        Return records

    End Function

    ''' <summary>
    ''' Returns "True" or "False" as text, using CStr on a Boolean. An unmarked file is always
    ''' "False" without consulting IsEnabledFlag. A null or missing path gives an empty string.
    ''' </summary>
    Private Function GetFlagText(ByVal filePath As String) As String

        If String.IsNullOrEmpty(filePath) Then
            Return String.Empty
        ElseIf Not File.Exists(filePath) Then
            Return String.Empty
        End If

        Dim flag As Boolean
        Dim marked As Boolean = EntryFileEditor.IsMarkedLine(filePath)
        If Not marked Then
            flag = False
        Else
            flag = EntryFileEditor.IsEnabledFlag(filePath)
        End If

        Return CStr(flag)

    End Function

    ''' <summary>
    ''' Reads one ModelValue per numbered section of the file's INI data over a fixed index range.
    ''' The section name is the index as text; for example, index 7 reads section "7". It returns
    ''' Nothing for a null or missing path, and an empty list if every section is skipped.
    ''' </summary>
    Private Function LoadEntryValues(ByVal filePath As String) As List(Of ModelValue)

        If String.IsNullOrEmpty(filePath) Then
            Return Nothing
        ElseIf Not File.Exists(filePath) Then
            Return Nothing
        End If

        Dim values As New List(Of ModelValue)
        Dim ini As New IniFile(filePath)
        Dim marked As Boolean = EntryFileEditor.IsMarkedLine(filePath)

        For index As Integer = ResourceData.ReadInt32(31968) To ResourceData.ReadInt32(32096)
            Dim point As Double
            Dim coefficientA As Double
            Dim coefficientB As Double
            Dim coefficientC As Double
            Dim coefficientD As Double
            Dim coefficientE As Double
            Dim coefficientF As Double

            point = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.PercentOff, ini)
            coefficientC = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.Deviation, ini)
            coefficientD = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.Weight, ini)
            ' Marked files take the predicted and residual values from the Marked keys instead,
            ' while the other values come from the same keys in both cases.
            If Not marked Then
                coefficientA = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.Predicted, ini)
                coefficientB = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.Residual, ini)
            Else
                coefficientA = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.MarkedPredicted, ini)
                coefficientB = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.MarkedResidual, ini)
            End If
            coefficientE = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.Simdis_F, ini)
            coefficientF = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.D86_F, ini)
            Dim enabledFlag As Byte = SettingsStore.GetRegressionByte(index.ToString(), SettingsStore.RegressionSetting.Included, ini)

            ' Every setting is read before the skip tests. A section whose point is NaN, or equals
            ' the sentinel value read here, is dropped entirely, whatever its other values are.
            If Double.IsNaN(point) Then Continue For
            If point = ResourceData.ReadDouble(32072) Then Continue For

            Dim entry As New ModelValue
            entry.Point = point
            entry.CoefficientA = coefficientA
            entry.CoefficientB = coefficientB
            entry.CoefficientC = coefficientC
            entry.CoefficientD = coefficientD
            entry.CoefficientE = coefficientE
            entry.CoefficientF = coefficientF
            entry.Enabled = False
            ' Enabled is True only when the stored byte equals the configured value exactly; any
            ' other byte, including a missing one, leaves it False.
            If enabledFlag = ResourceData.ReadInt32(32084) Then entry.Enabled = True
            values.Add(entry)
        Next

        Return values

    End Function

    ''' <summary>
    ''' Maps each distinct tag to the sorted paths of the records that carry it. Nothing is returned
    ''' instead of an empty dictionary, and also when there are no records or no tags.
    ''' </summary>
    Private Function BuildTagIndex(ByVal records As List(Of CalibrationRecord)) As Dictionary(Of String, List(Of String))

        If IsNothing(records) Then
            Return Nothing
        ElseIf records.Count = 0 Then
            Return Nothing
        End If

        Dim tags As List(Of String) = CollectTags(records)
        If IsNothing(tags) Then
            Return Nothing
        ElseIf tags.Count = 0 Then
            Return Nothing
        End If

        Dim index As New Dictionary(Of String, List(Of String))

        ' CollectTags removes only exact duplicates, while FindFilesByTag matches ignoring case.
        ' Tags "Light" and "LIGHT" therefore become two keys with the same file list.
        ' Dictionary.Add does not see a duplicate key because the strings differ.
        For Each tag As String In tags
            ' Empty parts produced by adjacent separators in Tags are dropped here rather than in
            ' CollectTags.
            If tag.Length = 0 Then Continue For
            Dim files As List(Of String) = FindFilesByTag(tag, records)
            If IsNothing(files) Then Continue For
            If files.Count < 1 Then Continue For
            index.Add(tag, files)
        Next

        If IsNothing(index) Then
            Return Nothing
        ElseIf index.Count = 0 Then
            Return Nothing
        Else
            Return index
        End If

    End Function

    ''' <summary>
    ''' Splits every record's Tags on a single separator character and gathers the parts into one
    ''' list. Exact duplicates and parts equal to the excluded string are skipped. The list is
    ''' sorted before it is returned, or Nothing is returned if it ends up empty.
    ''' </summary>
    Private Function CollectTags(ByVal records As List(Of CalibrationRecord)) As List(Of String)

        If IsNothing(records) Then
            Return Nothing
        ElseIf records.Count = 0 Then
            Return Nothing
        End If

        Dim tags As New List(Of String)

        For Each record As CalibrationRecord In records
            If IsNothing(record.Tags) Then Continue For
            If record.Tags.Length = 0 Then Continue For
            Dim parts As String() = record.Tags.Split(ChrW(ResourceData.ReadInt32(32136)))
            If parts.Count() = 0 Then Continue For
            For Each part As String In parts
                If part = ResourceStrings.GetString(64705) Then
                Else
                    If tags.Contains(part) Then Continue For
                    tags.Add(part)
                End If
            Next
        Next

        If tags.Count = 0 Then
            Return Nothing
        Else
            tags.Sort()
            Return tags
        End If

    End Function

    ''' <summary>
    ''' Returns the sorted, de-duplicated file paths of records whose Tags contain tag as a whole
    ''' part, compared through ToUpper so case is ignored. A partial match inside a longer part does
    ''' not count. Nothing is returned for bad input or when no record matches.
    ''' </summary>
    Private Function FindFilesByTag(ByVal tag As String, ByVal records As List(Of CalibrationRecord)) As List(Of String)

        If IsNothing(tag) Then
            Return Nothing
        ElseIf tag.Length = 0 Then
            Return Nothing
        ElseIf IsNothing(records) Then
            Return Nothing
        ElseIf records.Count = 0 Then
            Return Nothing
        End If

        Dim files As New List(Of String)

        For Each record As CalibrationRecord In records
            If IsNothing(record.Tags) Then Continue For
            If record.Tags.Length = 0 Then Continue For
            Dim parts As String() = record.Tags.Split(ChrW(ResourceData.ReadInt32(32184)))
            For Each part As String In parts
                If part.ToUpper() = tag.ToUpper() And Not files.Contains(record.FilePath) Then files.Add(record.FilePath)
            Next
        Next

        If files.Count = 0 Then
            Return Nothing
        Else
            files.Sort()
            Return files
        End If

    End Function

    ''' <summary>
    ''' Builds the output path from the same folder LoadModelEntries scans and the file name taken
    ''' from AnalysisForm.ThirdLabel. In MODEL mode one substring of that name is replaced. Any
    ''' other mode falls back to the default mode.
    ''' </summary>
    Private Function BuildOutputPath(ByVal mode As String) As String

        If mode <> ResourceStrings.GetString(56882) And mode <> "MODEL" Then mode = ResourceStrings.GetString(56882)

        Dim folder As String = AppContext.AppContext.AnalysisForm.ProcedureModifiedDate
        Dim fileName As String = Path.GetFileName(AppContext.AppContext.AnalysisForm.ThirdLabel)

        If mode = "MODEL" Then fileName = fileName.Replace(ResourceStrings.GetString(64708), ResourceStrings.GetString(64717))

        If String.IsNullOrEmpty(folder) Then
            Return String.Empty
        ElseIf String.IsNullOrEmpty(fileName) Then
            Return String.Empty
        Else
            ' The folder is created as a side effect, but only after both parts are known to be
            ' non-empty. An empty folder or file name returns an empty string and creates nothing.
            If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
            Return folder & ResourceStrings.GetString(64726) & fileName
        End If

    End Function

    ''' <summary>
    ''' Returns the header text written at the top of a file for the given mode. An unrecognised
    ''' mode is first coerced to the default, so the result is never empty for lack of a match.
    ''' </summary>
    Private Function GetFileHeader(ByVal mode As String) As String

        If mode <> ResourceStrings.GetString(56882) And mode <> "MODEL" Then mode = ResourceStrings.GetString(56882)

        Dim header As String = String.Empty
        If mode = ResourceStrings.GetString(56882) Then header = ResourceStrings.GetString(64729)
        If mode = "MODEL" Then header = ResourceStrings.GetString(65345)

        Return header

    End Function

    ''' <summary>
    ''' Same mode handling as GetFileHeader, but returns the text SaveModelFile writes between the
    ''' model blocks and the views section.
    ''' </summary>
    Private Function GetFileFooter(ByVal mode As String) As String

        If mode <> ResourceStrings.GetString(56882) And mode <> "MODEL" Then mode = ResourceStrings.GetString(56882)

        Dim footer As String = String.Empty
        If mode = ResourceStrings.GetString(56882) Then footer = ResourceStrings.GetString(65386)
        If mode = "MODEL" Then footer = ResourceStrings.GetString(66002)

        Return footer

    End Function

    ''' <summary>
    ''' Formats a record's values as a text table of right-aligned columns. Each of the first seven
    ''' columns is as wide as the largest of its configured minimum, its header and its widest
    ''' value. record.Values must not be Nothing, because it is walked without a check.
    ''' </summary>
    Private Function FormatReport(ByVal record As CalibrationRecord) As StringBuilder

        Dim header1, header2, header3, header4, header5, header6, header7, header8 As String
        Dim width1, width2, width3, width4, width5, width6, width7, width8 As Integer
        Dim sb As StringBuilder
        Dim separator As String

        If IsNothing(record) Then Return Nothing

        header1 = ResourceStrings.GetString(66067)
        header2 = ResourceStrings.GetString(66086)
        header3 = ResourceStrings.GetString(66109)
        header4 = ResourceStrings.GetString(66132)
        header5 = ResourceStrings.GetString(66151)
        header6 = ResourceStrings.GetString(66170)
        header7 = ResourceStrings.GetString(66189)
        header8 = ResourceStrings.GetString(66208)

        width1 = ResourceData.ReadInt32(32304)
        width2 = ResourceData.ReadInt32(32308)
        width3 = ResourceData.ReadInt32(32312)
        width4 = ResourceData.ReadInt32(32316)
        width5 = ResourceData.ReadInt32(32320)
        width6 = ResourceData.ReadInt32(32324)
        width7 = ResourceData.ReadInt32(32328)
        ' The last column has no minimum and no value pass. Its width is just the header length,
        ' and a flag text longer than that is not cut, because PadLeft never truncates.
        width8 = header8.Length

        ' Widths come from ToString with the current culture, the same call used when printing
        ' below, so every cell fits its column. For example, if the widest Point prints as
        ' "12.345" (6 characters) and both the minimum and header1 are shorter, width1 becomes 6
        ' and shorter entries get leading spaces.
        For Each value As ModelValue In record.Values
            If value.Point.ToString().Length > width1 Then width1 = value.Point.ToString().Length
            If value.CoefficientA.ToString().Length > width2 Then width2 = value.CoefficientA.ToString().Length
            If value.CoefficientB.ToString().Length > width3 Then width3 = value.CoefficientB.ToString().Length
            If value.CoefficientC.ToString().Length > width4 Then width4 = value.CoefficientC.ToString().Length
            If value.CoefficientD.ToString().Length > width5 Then width5 = value.CoefficientD.ToString().Length
            If value.CoefficientE.ToString().Length > width6 Then width6 = value.CoefficientE.ToString().Length
            If value.CoefficientF.ToString().Length > width7 Then width7 = value.CoefficientF.ToString().Length
        Next

        If header1.Length > width1 Then width1 = header1.Length
        If header2.Length > width2 Then width2 = header2.Length
        If header3.Length > width3 Then width3 = header3.Length
        If header4.Length > width4 Then width4 = header4.Length
        If header5.Length > width5 Then width5 = header5.Length
        If header6.Length > width6 Then width6 = header6.Length
        If header7.Length > width7 Then width7 = header7.Length

        sb = New StringBuilder()
        separator = ResourceStrings.GetString(66239)

        sb.Append(header1.PadLeft(width1) & separator)
        sb.Append(header2.PadLeft(width2) & separator)
        sb.Append(header3.PadLeft(width3) & separator)
        sb.Append(header4.PadLeft(width4) & separator)
        sb.Append(header5.PadLeft(width5) & separator)
        sb.Append(header6.PadLeft(width6) & separator)
        sb.Append(header7.PadLeft(width7) & separator)
        sb.Append(header8)
        sb.Append(ResourceStrings.GetString(62650))

        For Each value As ModelValue In record.Values
            sb.Append(value.Point.ToString().PadLeft(width1) & separator)
            sb.Append(value.CoefficientA.ToString().PadLeft(width2) & separator)
            sb.Append(value.CoefficientB.ToString().PadLeft(width3) & separator)
            sb.Append(value.CoefficientC.ToString().PadLeft(width4) & separator)
            sb.Append(value.CoefficientD.ToString().PadLeft(width5) & separator)
            sb.Append(value.CoefficientE.ToString().PadLeft(width6) & separator)
            sb.Append(value.CoefficientF.ToString().PadLeft(width7) & separator)
            ' Each row ends with one of two flag strings chosen by Enabled, padded to the last
            ' column's width, followed by the same line terminator as the header row.
            Dim flagText As String = ResourceStrings.GetString(16524)
            If Not value.Enabled Then flagText = ResourceStrings.GetString(16531)
            sb.Append(flagText.PadLeft(width8))
            sb.Append(ResourceStrings.GetString(62650))
        Next

        Return sb

    End Function

End Class
