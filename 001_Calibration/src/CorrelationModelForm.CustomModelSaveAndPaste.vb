' Saves the custom model grid to a settings file by way of a temporary file. It also pastes
' clipboard text into that grid, colors each row as valid or invalid, and warns when sample names
' typed in the sample-names textbox are tagged on other saved models. WriteModelFile sorts the
' grid, writes a unit line, then writes one numbered key set per row through SettingsStore into
' the temporary file, and replaces the target only after every row succeeds. InsertGridRow either
' appends whole clipboard lines as new rows or overwrites cells from the current cell downward.
' ModelDirty, SetD2887FTAMFlag and SetEditState switch button colors or enabled states, and the
' first two also set the form's IsCustomModelSelected and IsCorrelationValid flags. Option Compare
' Text makes the = and <> string comparisons in this file case-insensitive.
Option Compare Text

Partial Public NotInheritable Class CorrelationModelForm
    Inherits System.Windows.Forms.Form

#Region "Methods"

#Region "Custom Model"

    ''' <summary>
    ''' Builds the whole file under a temporary path next to filePath and copies it over filePath
    ''' only when every row's values are written. If any write fails, the target file is left as it
    ''' was and saved stays False.
    ''' </summary>
    Private Sub WriteModelFile(ByVal filePath As String, ByRef saved As Boolean)
        saved = False
        ' The temporary name is filePath with a suffix from the resource table, so it sits in the
        ' same folder as the target.
        Dim tempPath As String = (filePath & ResourceStrings.GetString(52456))

        ' Any leftover temporary file from an earlier run is removed, and an empty file is created
        ' and closed, so the writer below starts from an empty file that no other handle holds.
        If System.IO.File.Exists(tempPath) Then System.IO.File.Delete(tempPath)
        Dim tmpFile As System.IO.FileStream
        tmpFile = System.IO.File.Create(tempPath)
        tmpFile.Close()

        ' The writer is closed at End Using before IniFile is given the path, so the unit line is
        ' on disk before any keys are added. If neither unit option is checked, no unit line is
        ' written.
        Using rw As New System.IO.StreamWriter(System.IO.File.Open(tempPath, IO.FileMode.Create))
            If CelsiusOption.Checked Then
                rw.WriteLine(ResourceStrings.GetString(62415))
            End If
            If FahrenheitOption.Checked Then
                rw.WriteLine(ResourceStrings.GetString(62438))
            End If
        End Using

        Dim fo As New IniFile(tempPath)

        Dim flg_err As Boolean = False

        ' These hold one row's values between reading the grid and writing the keys. They are
        ' reset to 0 at the start of each row so no value carries over from the previous row.
        Dim jtime, jdblTemp, jdblRH As Double
        Dim jdblCoeffA, jdblCoeffB, jdblCoeffC, jdblCoeffD As Double
        Dim jtype As Byte

        ' Sorting first means key numbers follow the ascending order of column 1, not the order in
        ' which rows were entered. For example, the row with the smallest column-1 value is
        ' written under number 1.
        gridCustomModel.Sort(gridCustomModel.Columns(1), System.ComponentModel.ListSortDirection.Ascending)

        ' Every grid row is a model row: AllowUserToAddRows is False, so there is no blank new-row entry.
        For idx As Integer = 0 To gridCustomModel.Rows.Count - 1
            Dim tmpFlg As Boolean = False
            'Set default values
            jtime = 0
            jdblTemp = 0
            jdblRH = 0
            jdblCoeffA = 0
            jdblCoeffB = 0
            jdblCoeffC = 0
            jdblCoeffD = 0
            jtype = 0
            flg_err = False

            ' Each Value is an Object converted to Double by late binding. A cell holding Nothing
            ' becomes 0, but text that is not numeric raises InvalidCastException out of this
            ' method, and the temporary file is then left in place.
            jtime = gridCustomModel.Rows(idx).Cells(ModelColumn.Time).Value
            jdblTemp = gridCustomModel.Rows(idx).Cells(ModelColumn.Temp).Value
            jdblRH = gridCustomModel.Rows(idx).Cells(ModelColumn.RH).Value
            jdblCoeffC = gridCustomModel.Rows(idx).Cells(ModelColumn.CoeffC).Value
            jdblCoeffD = gridCustomModel.Rows(idx).Cells(ModelColumn.CoeffD).Value
            jdblCoeffA = gridCustomModel.Rows(idx).Cells(ModelColumn.CoeffA).Value
            jdblCoeffB = gridCustomModel.Rows(idx).Cells(ModelColumn.CoeffB).Value
            'Set the type of regression
            'This will be used to indicate what type of regression was used in determining the coefficients.
            ' Least Square (LSR) = 0
            ' Weibull = 1
            If gridCustomModel.Rows(idx).Cells(ModelColumn.ModelType).Value = CBool(LSR) Then jtype = 0 Else jtype = 1
            'Now write all the information about the model

            tmpFlg = False
            ' tmpFlg is reset to False before each call, so a call that doesn't report success
            ' counts as a failure. The values are written in the fixed order time, Temp, RH, A, B,
            ' C, D, type, whatever order they were read in above, each under its own key. The unit
            ' line above marks the file, so A and B go under the marked keys that the readers of a
            ' marked file read.
            SettingsStore.SetRegressionValue((idx + 1), SettingsStore.RegressionSetting.PercentOff, jtime.ToString, tmpFlg, fo)
            If tmpFlg = False Then flg_err = True

            tmpFlg = False
            SettingsStore.SetRegressionValue((idx + 1), SettingsStore.RegressionSetting.Simdis_F, jdblTemp.ToString, tmpFlg, fo)
            If tmpFlg = False Then flg_err = True

            tmpFlg = False
            SettingsStore.SetRegressionValue((idx + 1), SettingsStore.RegressionSetting.D86_F, jdblRH.ToString, tmpFlg, fo)
            If tmpFlg = False Then flg_err = True

            tmpFlg = False
            SettingsStore.SetRegressionValue((idx + 1), SettingsStore.RegressionSetting.MarkedPredicted, jdblCoeffA.ToString, tmpFlg, fo)
            If tmpFlg = False Then flg_err = True

            tmpFlg = False
            SettingsStore.SetRegressionValue((idx + 1), SettingsStore.RegressionSetting.MarkedResidual, jdblCoeffB.ToString, tmpFlg, fo)
            If tmpFlg = False Then flg_err = True

            tmpFlg = False
            SettingsStore.SetRegressionValue((idx + 1), SettingsStore.RegressionSetting.Deviation, jdblCoeffC.ToString, tmpFlg, fo)
            If tmpFlg = False Then flg_err = True

            tmpFlg = False
            SettingsStore.SetRegressionValue((idx + 1), SettingsStore.RegressionSetting.Weight, jdblCoeffD.ToString, tmpFlg, fo)
            If tmpFlg = False Then flg_err = True

            tmpFlg = False
            ' The type is written as the text "0" or "1". Each key set uses idx + 1, so numbering
            ' starts at 1.
            SettingsStore.SetRegressionValue((idx + 1), SettingsStore.RegressionSetting.Included, jtype.ToString, tmpFlg, fo)
            If tmpFlg = False Then flg_err = True

            ' A failure in any of the eight writes for a row stops the save at that row. The
            ' message is shown, the temporary file is deleted, and saved stays False. Rows already
            ' written are lost with the temporary file, and filePath is untouched.
            If flg_err Then
                Dim result As DialogResult = System.Windows.Forms.MessageBox.Show(ResourceStrings.GetString(62461))
                fo = Nothing
                If System.IO.File.Exists(tempPath) Then System.IO.File.Delete(tempPath)
                Exit Sub
            End If
        Next

        fo = Nothing

        ' FileSystem.CopyFile with no overwrite argument throws if the destination exists, so the
        ' old target must be deleted before the copy.
        If System.IO.File.Exists(filePath) Then System.IO.File.Delete(filePath)
        FileIO.FileSystem.CopyFile(tempPath, filePath)

        ' saved is set before the temporary file is removed. A failure while deleting the
        ' temporary file therefore does not undo a save that already reached filePath.
        saved = True
        If System.IO.File.Exists(tempPath) Then System.IO.File.Delete(tempPath)
    End Sub

    Private Sub LoadCustomModel(ByVal filePath As String)

    End Sub
#End Region

    ''' <summary>
    ''' Enables or disables the add, insert-before, insert-after and delete-rows buttons together,
    ''' so the grid's row-editing buttons never disagree. The ElseIf branch covers every case the If
    ''' does not.
    ''' </summary>
    Private Sub SetEditState(ByVal enabled As Boolean)

        If enabled = True Then
            btnCustomAddRow.Enabled = True
            btnCustomInsertRowBefore.Enabled = True
            btnCustomInsertRowAfter.Enabled = True
            btnCustomDeleteRows.Enabled = True

        ElseIf enabled = False Then
            btnCustomAddRow.Enabled = False
            btnCustomInsertRowBefore.Enabled = False
            btnCustomInsertRowAfter.Enabled = False
            btnCustomDeleteRows.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' True highlights the save button with SeriesColorBlank and sets IsCustomModelSelected. False
    ''' restores the normal button color, resets the sample-names textbox to black on white and
    ''' clears the flag. The textbox colors are only reset here, never set.
    ''' </summary>
    Private Sub ModelDirty(ByVal changed As Boolean)
        'Color control for save button and if needed, saved change textbox colors. 
        If changed Then
            btnSaveModel.BackColor = AppContext.AppContext.AnalysisForm.SeriesColorBlank
            IsCustomModelSelected = True
        ElseIf changed = False Then
            btnSaveModel.BackColor = AppContext.AppContext.AnalysisForm.ButtonBackColor
            txtCustomModelSampleNames.BackColor = Color.White
            txtCustomModelSampleNames.ForeColor = Color.Black
            IsCustomModelSelected = False
        End If
    End Sub
    ''' <summary>
    ''' Works like ModelDirty, but for the ISO 3924 cut-temperature save button and
    ''' IsCorrelationValid. The True branch highlights the button and sets the flag; the False
    ''' branch restores the button color and clears the flag.
    ''' </summary>
    Private Sub SetD2887FTAMFlag(ByVal changed As Boolean)
        'Change color of save button
        If changed Then
            btnISO3924CutTempSaveChanges.BackColor = AppContext.AppContext.AnalysisForm.SeriesColorBlank
            IsCorrelationValid = True
        Else
            btnISO3924CutTempSaveChanges.BackColor = AppContext.AppContext.AnalysisForm.ButtonBackColor
            IsCorrelationValid = False
        End If
    End Sub

    'Marks each row of the custom model grid as valid or invalid.
    Private Sub VerifyTableValues(ByRef message As String)
        ' Counts the rows that fail ValidateRow. Only the count's being above zero matters; the
        ' number itself is not reported.
        Dim errorCount As Integer = 0

        ' Every grid row is checked, the last one as well.
        For idx As Integer = 0 To (gridCustomModel.Rows.Count - 1)
            ' Only the Temp cell of each row is recolored, with white text on red for a failing
            ' row or on green for a passing row. The colors are set on every call, so a row fixed
            ' since the last check turns green again.
            If ValidateRow(idx) = False Then
                errorCount = errorCount + 1
                'Change the fore and back color to indicate there is a problem with the data

                gridCustomModel.Rows(idx).Cells(ModelColumn.Temp).Style.ForeColor = Color.White
                gridCustomModel.Rows(idx).Cells(ModelColumn.Temp).Style.BackColor = Color.Red
            Else
                gridCustomModel.Rows(idx).Cells(ModelColumn.Temp).Style.ForeColor = Color.White
                gridCustomModel.Rows(idx).Cells(ModelColumn.Temp).Style.BackColor = Color.Green
            End If
        Next

        ' message is assigned only when at least one row fails. When all rows pass, the caller's
        ' existing value is left unchanged, so callers should clear it before the call.
        If errorCount > 0 Then
            message = ResourceStrings.GetString(31456)
        End If
    End Sub

    'Deals will the paste in the grid.  Checks and also handles errors.
    Private Sub InsertGridRow(ByVal wholeMultipleLines As Boolean, ByRef pasted As Boolean)
        pasted = False
        'bool: wholeMultipleLines
        ' True = Assumes the data is copied as a whole set of lines and columns
        ' False = The data being copied is an incomplete set of lines and or columns
        Select Case wholeMultipleLines
            Case True
                'Assumes the data being copied is the correct number of lines and columns
                'Example: rows * columns
                Dim jm As String = Clipboard.GetText
                ' Splitting only on line feeds leaves any carriage return attached to the last
                ' field of each line.
                Dim ln() As String = jm.Split(vbLf)
                For Each line In ln
                    If line.Trim.ToString <> "" Then
                        ' Only the first character of the resource string is used as the
                        ' separator, so a multi-character separator cannot split these lines.
                        Dim row() As String = line.Split(ResourceStrings.GetString(31453)(0))
                        ' 1 Temp
                        ' 2 Temp  RH
                        ' 3 t  Temp  RH
                        ' 4 t  Temp  RH  Coeff1
                        ' 5 t  Temp  RH  Coeff1  Coeff2
                        ' 6 t  Temp  RH  Coeff1  Coeff2  Coeff3
                        ' 7 t  Temp  RH  Coeff1  Coeff2  Coeff3  Coeff4
                        Dim se = From qs In row
                        ' The query just enumerates the fields, so rowcnt equals row.Length.
                        ' Because Split always returns at least one element, rowcnt is at least 1.
                        Dim rowcnt As Integer = se.Count

                        Select Case rowcnt
                            Case 1
                                'Add only temp value
                                'Temp
                                If IsNumeric(row(0)) Then
                                    ' Rows.Add with a string array fills cells left to right from
                                    ' column 0, so a line's fields always land in the grid's first
                                    ' columns, whatever the current cell is. For example, a line
                                    ' with three numeric fields adds a row holding them in columns
                                    ' 0 to 2.
                                    Dim rowIndex As Integer = gridCustomModel.Rows.Add(row)
                                    pasted = True

                                End If

                            Case 2
                                'Temp  RH
                                If IsNumeric(row(0)) And IsNumeric(row(1)) Then

                                    Dim rowIndex As Integer = gridCustomModel.Rows.Add(row)
                                    pasted = True

                                End If
                            Case 3
                                't  Temp  RH
                                If IsNumeric(row(0)) And IsNumeric(row(1)) And IsNumeric(row(2)) Then

                                    Dim rowIndex As Integer = gridCustomModel.Rows.Add(row)
                                    pasted = True

                                End If

                            Case 4
                                ' 4 t  Temp  RH  Coeff1
                                If IsNumeric(row(0)) And IsNumeric(row(1)) And IsNumeric(row(2)) And
                                    IsNumeric(row(3)) Then
                                    Dim rowIndex As Integer = gridCustomModel.Rows.Add(row)
                                    pasted = True
                                End If

                            Case 5
                                ' 5 t  Temp  RH  Coeff1  Coeff2
                                If IsNumeric(row(0)) And IsNumeric(row(1)) And IsNumeric(row(2)) And
                                    IsNumeric(row(3)) And IsNumeric(row(4)) Then
                                    Dim rowIndex As Integer = gridCustomModel.Rows.Add(row)
                                    pasted = True
                                End If

                            Case 6
                                ' 6 t  Temp  RH  Coeff1  Coeff2  Coeff3
                                If IsNumeric(row(0)) And IsNumeric(row(1)) And IsNumeric(row(2)) And
                                    IsNumeric(row(3)) And IsNumeric(row(4)) And IsNumeric(row(5)) Then

                                    Dim rowIndex As Integer = gridCustomModel.Rows.Add(row)
                                    pasted = True
                                End If

                            Case 7
                                ' 7 t  Temp  RH  Coeff1  Coeff2  Coeff3  Coeff4
                                If IsNumeric(row(0)) And IsNumeric(row(1)) And IsNumeric(row(2)) And
                                    IsNumeric(row(3)) And IsNumeric(row(4)) And IsNumeric(row(5)) And
                                    IsNumeric(row(6)) Then
                                    Dim rowIndex As Integer = gridCustomModel.Rows.Add(row)
                                    pasted = True
                                End If

                        End Select

                    End If
                Next

            Case False
                'Handles if the copied data is not the correct number of lines and columns. 
                'Needs to be done after all the parsing is completed.

                Dim mRow As Integer = gridCustomModel.CurrentCell.RowIndex
                Dim mCol As Integer = gridCustomModel.CurrentCell.ColumnIndex

                Dim jm As String = Clipboard.GetText
                Dim ln() As String = jm.Split(vbLf)

                'GridRows 
                ' 1 Temp  RH  t Coeff1  Coeff2  Coeff3  Coeff4
                '        Interval 0-6 is maximum interval of one. Example a1,a2,a3,a4,a5,a6
                ' There are 7 columns

                For Each line In ln
                    If line.Trim.ToString <> "" Then
                        Dim row() As String = line.Split(ResourceStrings.GetString(31453)(0))
                        ' 1 Temp
                        ' 2 Temp  RH
                        ' 3 t  Temp  RH
                        ' 4 t  Temp  RH  Coeff1
                        ' 5 t  Temp  RH  Coeff1  Coeff2
                        ' 6 t  Temp  RH  Coeff1  Coeff2  Coeff3
                        ' 7 t  Temp  RH  Coeff1  Coeff2  Coeff3  Coeff4
                        Dim se = From qs In row
                        Dim rowcnt As Integer = se.Count

                        Select Case rowcnt

                            ' In this mode no rows are ever added. Once mRow reaches RowCount, the
                            ' remaining valid lines are dropped. Skipped lines do not move mRow,
                            ' so the next valid line goes into the same row.
                            Case 1
                                'Add only temp value
                                If IsNumeric(row(0)) Then
                                    If mRow < gridCustomModel.RowCount Then
                                        gridCustomModel.Rows(mRow).Cells(mCol).Value = row(0)
                                        pasted = True
                                        mRow = mRow + 1
                                    End If
                                End If

                            Case 2
                                'Temp  RH
                                If IsNumeric(row(0)) And IsNumeric(row(1)) Then

                                    If mRow < gridCustomModel.RowCount Then

                                        gridCustomModel.Rows(mRow).Cells(mCol).Value = row(0)
                                        ' Fields that would fall past the last column are dropped,
                                        ' not wrapped. For example, with 7 columns and the current
                                        ' cell in column 5, a 4-field line fills columns 5 and 6,
                                        ' discards fields 3 and 4, and the next line starts in
                                        ' column 5 of the following row.
                                        If (mCol + 1) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 1).Value = row(1)


                                        pasted = True
                                        mRow = mRow + 1
                                    End If


                                End If
                            Case 3
                                't  Temp  RH
                                If IsNumeric(row(0)) And IsNumeric(row(1)) And IsNumeric(row(2)) Then

                                    If mRow < gridCustomModel.RowCount Then
                                        gridCustomModel.Rows(mRow).Cells(mCol).Value = row(0)
                                        If (mCol + 1) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 1).Value = row(1)
                                        If (mCol + 2) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 2).Value = row(2)

                                        pasted = True
                                        mRow = mRow + 1
                                    End If


                                End If

                            Case 4
                                ' 4 t  Temp  RH  Coeff1
                                If IsNumeric(row(0)) And IsNumeric(row(1)) And IsNumeric(row(2)) And
                                    IsNumeric(row(3)) Then
                                    If mRow < gridCustomModel.RowCount Then
                                        gridCustomModel.Rows(mRow).Cells(mCol).Value = row(0)
                                        If (mCol + 1) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 1).Value = row(1)
                                        If (mCol + 2) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 2).Value = row(2)
                                        If (mCol + 3) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 3).Value = row(3)
                                        pasted = True
                                        mRow = mRow + 1
                                    End If
                                End If

                            Case 5
                                ' 5 t  Temp  RH  Coeff1  Coeff2
                                If IsNumeric(row(0)) And IsNumeric(row(1)) And IsNumeric(row(2)) And
                                    IsNumeric(row(3)) And IsNumeric(row(4)) Then
                                    If mRow < gridCustomModel.RowCount Then
                                        gridCustomModel.Rows(mRow).Cells(mCol).Value = row(0)
                                        If (mCol + 1) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 1).Value = row(1)
                                        If (mCol + 2) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 2).Value = row(2)
                                        If (mCol + 3) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 3).Value = row(3)
                                        If (mCol + 4) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 4).Value = row(4)
                                        pasted = True
                                        mRow = mRow + 1
                                    End If
                                End If

                            Case 6
                                ' 6 t  Temp  RH  Coeff1  Coeff2  Coeff3
                                If IsNumeric(row(0)) And IsNumeric(row(1)) And IsNumeric(row(2)) And
                                    IsNumeric(row(3)) And IsNumeric(row(4)) And IsNumeric(row(5)) Then
                                    If mRow < gridCustomModel.RowCount Then
                                        gridCustomModel.Rows(mRow).Cells(mCol).Value = row(0)
                                        If (mCol + 1) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 1).Value = row(1)
                                        If (mCol + 2) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 2).Value = row(2)
                                        If (mCol + 3) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 3).Value = row(3)
                                        If (mCol + 4) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 4).Value = row(4)
                                        If (mCol + 5) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 5).Value = row(5)
                                        pasted = True
                                        mRow = mRow + 1
                                    End If
                                End If

                            Case 7
                                ' 7 t  Temp  RH  Coeff1  Coeff2  Coeff3  Coeff4
                                If IsNumeric(row(0)) And IsNumeric(row(1)) And IsNumeric(row(2)) And
                                    IsNumeric(row(3)) And IsNumeric(row(4)) And IsNumeric(row(5)) And
                                    IsNumeric(row(6)) Then
                                    If mRow < gridCustomModel.RowCount Then
                                        gridCustomModel.Rows(mRow).Cells(mCol).Value = row(0)
                                        If (mCol + 1) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 1).Value = row(1)
                                        If (mCol + 2) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 2).Value = row(2)
                                        If (mCol + 3) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 3).Value = row(3)
                                        If (mCol + 4) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 4).Value = row(4)
                                        If (mCol + 5) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 5).Value = row(5)
                                        If (mCol + 6) < gridCustomModel.ColumnCount Then gridCustomModel.Rows(mRow).Cells(mCol + 6).Value = row(6)
                                        pasted = True
                                        mRow = mRow + 1
                                    End If
                                End If

                        End Select

                    End If
                Next

        End Select
    End Sub
    Private Sub ClearCustomModel()


    End Sub
    Private Sub SaveFormState(ByVal state As FormState)

    End Sub
    Private Sub RestoreFormState(ByVal state As FormState)

    End Sub
    ''' <summary>
    ''' Warns when a name typed in the sample-names textbox matches a tag on a model entry other
    ''' than the current file. If the user then answers No, an error is attached to the textbox.
    ''' </summary>
    Private Sub ValidateSampleNames()
        'Check if available xml file for protocol exists
        If System.IO.File.Exists(AppContext.AppContext.AnalysisForm.ReportFooter) = False Then
            Dim tmpFile As System.IO.FileStream
            tmpFile = System.IO.File.Create(AppContext.AppContext.AnalysisForm.ReportFooter)
            tmpFile.Close()
            'xml file does not exist
            Exit Sub
        End If
        Dim cm = LoadModelEntries()
        ' With no model entries there is nothing to match against, so any earlier error on the
        ' textbox is cleared.
        If (cm Is Nothing OrElse cm.Count = 0) Then
            ErrorProvider1.SetError(txtCustomModelSampleNames, "")
            Exit Sub
        End If

        ' Carriage returns are removed before splitting on line feeds, so each line of the textbox
        ' is one sample name. A trailing newline produces an empty name, which can only match an
        ' empty tag.
        Dim cmds() As String = txtCustomModelSampleNames.Text.Replace(vbCr, "").Split(vbLf)
        Dim no_match As String = String.Empty
        Dim fs As Boolean = True
        Dim noMatchSamples As String = String.Empty

        ' Entries whose Name equals the current file's name without extension are ignored, so the
        ' model being edited never conflicts with itself.
        Dim filename = IO.Path.GetFileNameWithoutExtension(_currentFilePath)


        For Each cm1 In cmds
            ' fs marks the first conflict for the current sample name. The first conflict writes a
            ' heading with the sample name, and later conflicts for the same name add only the
            ' class and name.
            fs = True
            noMatchSamples = cm1
            For Each cm2 In cm

                If IsNothing(cm2.Tags) Then Continue For

                If cm2.Tags.Count = 0 Then Continue For

                ' Tags are split on commas without trimming, so a tag stored as " b" does not
                ' match the sample name "b". Matching ignores case.
                Dim cms() As String = cm2.Tags.Split(",")

                For Each cm3 As String In cms
                    If cm1.ToUpper = cm3.ToUpper Then
                        If filename.ToUpper <> cm2.Name.ToUpper Then
                            If fs = False Then
                                no_match = no_match & cm2.ModelClass & ResourceStrings.GetString(62633) & cm2.Name & ResourceStrings.GetString(62650)
                            Else
                                no_match = no_match & ResourceStrings.GetString(62655) & noMatchSamples & ResourceStrings.GetString(62674) & cm2.ModelClass &
                                    ResourceStrings.GetString(62633) & cm2.Name & ResourceStrings.GetString(62650)
                                fs = False
                            End If
                        End If
                    End If
                Next
            Next
        Next
        Dim can_bypass As Boolean = False

        If no_match.Length > 0 Then
            Dim msg As String = ResourceStrings.GetString(62757) & no_match & ResourceStrings.GetString(62650)
            msg = msg & ResourceStrings.GetString(62899)
            Dim result As DialogResult = System.Windows.Forms.MessageBox.Show(msg, AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            ' Answering No sets can_bypass, which puts the resource message on the textbox through
            ' ErrorProvider1. Answering Yes, or having no conflicts, leaves the error cleared.
            If result = System.Windows.Forms.DialogResult.No Then
                can_bypass = True
            End If

        End If

        ' The error is cleared first, so the textbox never keeps an error from an earlier call
        ' unless this call sets it again.
        ErrorProvider1.SetError(txtCustomModelSampleNames, "")

        If can_bypass Then
            ErrorProvider1.SetError(txtCustomModelSampleNames, ResourceStrings.GetString(63099))
        End If

    End Sub

#End Region

End Class
