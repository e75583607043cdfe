' Implements the cut point table editor: buttons and grid events that build, edit, import, export
' and apply the rows of gridCutPointsTable. Rows come from BuildCutPoints, CSV files or
' AppSettings.SavedCutPoints, are checked row by row with IsRowValid, and are written back to
' AppSettings.SavedCutPoints by ReadCutPointsFromGrid when the user applies them. Most edits only
' mark changes as pending by enabling btnCutPointsApplyChanges and calling SetApplyButtonState.
' SaveProcedureClick then validates the whole table, stores it and reruns the calculation when
' both input files are present. HandleFormAction resets the grid and the form state shared with
' the rest of AnalysisForm for each view mode.
Imports System.Globalization
Imports System.IO

Imports SDFileLib
Imports SDProcLib

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region " Members "
    'FileObj
    'Analysis Members
    'Formatting members
    'Process File
#End Region

#Region " Controls "
#End Region

    ''' <summary>
    ''' Runs when a cell edit ends rather than on every keystroke, so the whole row is judged once.
    ''' A valid row unlocks the row buttons and marks changes pending, and an invalid row locks them
    ''' again.
    ''' </summary>
    Private Sub GridCellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridCutPointsTable.CellEndEdit
        If IsRowValid(e.RowIndex) Then
            SetEditButtonsEnabled(True)
            btnCutPointsApplyChanges.Enabled = True
            SetApplyButtonState(ViewMode.chartSettings, True)
            ' When the active source name equals resource 5550, one resource token typed into the
            ' edited cell is swapped for another. The next check does the reverse swap for any
            ' other source, so the cell holds the variant that matches the current source.
            If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) And gridCutPointsTable.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ResourceStrings.GetString(71452) Then
                gridCutPointsTable.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ResourceStrings.GetString(159090)
            End If
            If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) And gridCutPointsTable.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ResourceStrings.GetString(159090) Then
                gridCutPointsTable.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ResourceStrings.GetString(71452)
            End If
        Else
            SetEditButtonsEnabled(False)
            btnCutPointsApplyChanges.Enabled = False
            SetApplyButtonState(ViewMode.chartSettings, False)
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh set of evenly sized cuts from the start, end and size boxes and replaces the
    ''' grid with them.
    ''' </summary>
    Private Sub GenerateCuts(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsGenerateCuts.Click
        'Check if Start, End, and Size are empty.  If any are empty, return
        If String.IsNullOrEmpty(txtCutPointsStartTemp.Text) Then
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtCutPointsEndTemp.Text) Then
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtCutPointsSize.Text) Then
            Exit Sub
        End If

        Dim Start As Double = 0
        Dim Ending As Double = 0
        Dim Size As Double = 0
        ' Parsing uses the invariant culture, so a period is always the decimal separator and a
        ' comma is only a thousands separator. A value that fails to parse stays 0.
        Double.TryParse(txtCutPointsStartTemp.Text, _
                        NumberStyles.AllowDecimalPoint + _
                        NumberStyles.AllowLeadingSign + _
                        NumberStyles.AllowThousands, _
                        CultureInfo.InvariantCulture, _
                        Start)
        Double.TryParse(txtCutPointsEndTemp.Text, _
                        NumberStyles.AllowDecimalPoint + _
                        NumberStyles.AllowLeadingSign + _
                        NumberStyles.AllowThousands, _
                        CultureInfo.InvariantCulture, _
                        Ending)
        Double.TryParse(txtCutPointsSize.Text, _
                        NumberStyles.AllowDecimalPoint + _
                        NumberStyles.AllowLeadingSign + _
                        NumberStyles.AllowThousands, _
                        CultureInfo.InvariantCulture, _
                        Size)

        ' With Start 100 and Ending 400, the range is 300. A Size of 50 passes, but a Size of 300
        ' or more is rejected because it would fit no more than one cut.
        If Ending <= Start Then
            ShowMessage(ResourceStrings.GetString(159101), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If Size >= Ending - Start Then
            ShowMessage(ResourceStrings.GetString(159287), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Asks for confirmation only when the grid already has rows, since FillGrid clears them.
        If gridCutPointsTable.Rows.Count > 0 Then
            Dim E1 As DialogResult = DialogResult.None
            E1 = MessageBox.Show(ResourceStrings.GetString(159483), ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If E1 = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        Dim cps As CutPointItem() = BuildCutPoints(Start, Ending, Size)
        FillGrid(cps)
        SetEditButtonsEnabled(True)
        ' Clears the inputs, their error marks and their colors, so the next generation starts
        ' from blank boxes.
        ClearTempInputs()
        ClearValidationErrors()
        ApplyColorScheme()
        btnCutPointsGenerateCuts.BackColor = Me.ButtonBackColor
        btnCutPointsApplyChanges.Enabled = True
        SetApplyButtonState(ViewMode.chartSettings, True)
    End Sub

    ''' <summary>
    ''' Appends an empty row, numbers it in column 0 by the new row count (the third row gets "3"),
    ''' and opens column 1 for editing.
    ''' </summary>
    Private Sub AddRowClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsAddRow.Click
        gridCutPointsTable.Rows.Add()
        gridCutPointsTable.Rows(gridCutPointsTable.Rows.Count - 1).Cells(0).Value = gridCutPointsTable.Rows.Count.ToString
        gridCutPointsTable.CurrentCell = gridCutPointsTable.Rows(gridCutPointsTable.Rows.Count - 1).Cells(1)
        gridCutPointsTable.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Does nothing on an empty grid because CurrentRow would have no row to insert against.
    ''' </summary>
    Private Sub InsertRowBeforeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsInsertRowBefore.Click
        If gridCutPointsTable.RowCount = 0 Then Exit Sub
        ' Inserting at the current row's index pushes the current row down one place, so Index - 1
        ' addresses the new row in the next two lines.
        gridCutPointsTable.Rows.Insert(gridCutPointsTable.CurrentRow.Index, 1)
        ' Column 0 receives the new total row count, not the row's position. Inserting into four
        ' rows writes "5".
        gridCutPointsTable.Rows(gridCutPointsTable.CurrentRow.Index - 1).Cells(0).Value = gridCutPointsTable.Rows.Count.ToString
        gridCutPointsTable.CurrentCell = gridCutPointsTable.Rows(gridCutPointsTable.CurrentRow.Index - 1).Cells(1)
        gridCutPointsTable.BeginEdit(True)
    End Sub

    Private Sub InsertRowAfterClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsInsertRowAfter.Click
        If gridCutPointsTable.RowCount = 0 Then Exit Sub
        ' The new row goes just below the current row, and the current row keeps its index, so
        ' Index + 1 addresses the new row.
        gridCutPointsTable.Rows.Insert(gridCutPointsTable.CurrentRow.Index + 1, 1)
        gridCutPointsTable.Rows(gridCutPointsTable.CurrentRow.Index + 1).Cells(0).Value = gridCutPointsTable.Rows.Count.ToString
        gridCutPointsTable.CurrentCell = gridCutPointsTable.Rows(gridCutPointsTable.CurrentRow.Index + 1).Cells(1)
        gridCutPointsTable.BeginEdit(True)
    End Sub

    Private Sub DeleteRowsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsDeleteRows.Click
        If gridCutPointsTable.Rows.Count = 0 Then Exit Sub
        If gridCutPointsTable.SelectedRows.Count = 0 Then
            ShowMessage(ResourceStrings.GetString(159671), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' Removes every selected row. Afterward the table is marked as changed so the deletion
        ' only takes effect when it is applied.
        For Each row As DataGridViewRow In gridCutPointsTable.SelectedRows
            gridCutPointsTable.Rows.Remove(row)
        Next
        btnCutPointsApplyChanges.Enabled = True
        SetApplyButtonState(ViewMode.chartSettings, True)
    End Sub

    Private Sub ClearTableClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsClearAll.Click
        Dim E1 As DialogResult = DialogResult.None
        E1 = MessageBox.Show(ResourceStrings.GetString(159752), ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If E1 = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' Clears both the rows and the total percent box, because the total describes rows that no
        ' longer exist.
        gridCutPointsTable.Rows.Clear()
        txtCutPointsTotalPercent.Text = Nothing
        btnCutPointsApplyChanges.Enabled = True
        SetApplyButtonState(ViewMode.chartSettings, True)
    End Sub

    ''' <summary>
    ''' Toggling whether cuts inside other cuts are shown only marks settings as pending. The effect
    ''' appears when changes are applied.
    ''' </summary>
    Private Sub UpdateApplyState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCutPointsShowCutsInsideOtherCuts.CheckedChanged
        btnCutPointsApplyChanges.Enabled = True
        SetApplyButtonState(ViewMode.chartSettings, True)
    End Sub

    ''' <summary>
    ''' Applies the edited table: it validates, stores the rows in settings, refreshes the display
    ''' and recalculates.
    ''' </summary>
    Private Sub SaveProcedureClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsApplyChanges.Click
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(159898), False)
        ' The validation result is kept in CurveCalculations.SectionFlags so other code can see
        ' whether the cut points are usable. An invalid table stops the apply before anything is
        ' cleared or saved.
        CurveCalculations.SectionFlags.CutPointsValid = CBool(EvaluateCutPointRows(True))
        If CurveCalculations.SectionFlags.CutPointsValid = False Then Exit Sub
        ClearAnnotations()
        ' The saved set is replaced as a whole with a new snapshot of every grid row.
        AppSettings.SavedCutPoints = Nothing
        AppSettings.SavedCutPoints = ReadCutPointsFromGrid()
        PopulateCutPointsTable()
        Me.IsLegendVisible = False
        'change button color
        btnCutPointsApplyChanges.BackColor = Me.ButtonBackColor
        UpdateFeedback()
        UpdateButtonStates(btnSaveProcedure)
        btnCutPointsApplyChanges.Enabled = False
        ' Recalculation and plotting need both a sample file and a procedure file. Without them
        ' the cut points are only stored.
        If HasSampleFile() And HasProcedureFile() Then
            RunCalculation()
            RefreshPlots()
        End If
        SelectTabPage(ViewMode.Procedure)
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(159979), False)
    End Sub

    ''' <summary>
    ''' Throws away the current table and settings in UseFileMode, then reloads the saved cut
    ''' points.
    ''' </summary>
    Private Sub LoadProcedureClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsReloadSavedSettings.Click
        HandleFormAction(AnalysisViewMode.UseFileMode)
        RefreshCutPoints()
        Dim msg As String = Nothing
        Dim bool As Boolean = False
        ' LoadSavedCutPoints reports problems through its two ByRef arguments. A True flag means
        ' msg holds an error to show.
        LoadSavedCutPoints(msg, bool)
        If bool = True Then
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        UpdateFeedback()
        SelectTabPage(ViewMode.Procedure)
    End Sub

    ''' <summary>
    ''' Forces text typed into any grid cell to upper case while the cell is being edited.
    ''' </summary>
    Private Sub EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles gridCutPointsTable.EditingControlShowing
        If TypeOf e.Control Is TextBox Then
            CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If
    End Sub

    Private Sub ExportCutPointsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsExportToFile.Click
        If gridCutPointsTable.Rows.Count = 0 Then
            ShowMessage(ResourceStrings.GetString(160056), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' The form's FileName is passed as the extension or filter hint for the save dialog.
            ' Export continues only when BrowseSaveFile leaves cCancel True.
            Dim ext As String = Me.FileName
            Dim cCancel As Boolean = False
            Dim fn As String = ""
            BrowseSaveFile(fn, cCancel, ext)
            If cCancel = False Then
                Exit Sub
            End If
            ' The array is three fields by Rows.Count + 1 entries. Only the first count + 1
            ' entries are filled, because invalid rows are skipped.
            Dim strs(2, gridCutPointsTable.Rows.Count) As String
            ' count holds the index of the last filled entry, so -1 means no valid row was found.
            Dim count As Integer = -1
            For row As Integer = 0 To gridCutPointsTable.Rows.Count - 1
                If IsRowValid(row) Then
                    count += 1
                    ' Exports the name and the two cut point columns (1 to 3). The row number and
                    ' computed columns are not written.
                    strs(0, count) = gridCutPointsTable.Rows(row).Cells(1).Value
                    strs(1, count) = gridCutPointsTable.Rows(row).Cells(2).Value
                    strs(2, count) = gridCutPointsTable.Rows(row).Cells(3).Value
                End If
            Next
            If count = -1 Then
                Dim msg As String = ResourceStrings.GetString(160151)
                MessageBox.Show(msg, ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Any existing file is deleted before saving. A failed delete is ignored, and the
                ' save is still attempted.
                If File.Exists(fn) Then
                    Try
                        File.Delete(fn)
                    Catch ex As Exception
                    End Try
                End If
                If count > -1 Then CsvGridIO.SaveRows(fn, strs)
            End If
        End If
    End Sub

    Private Sub ImportFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsImportFromFile.Click
        ' Import continues only when BrowseOpenFile sets cCancel True and CsvGridIO.LoadRows sets
        ' error_ True and returns an array.
        Dim ext As String = Me.FileName
        Dim cCancel As Boolean = False
        Dim fn As String = ""
        BrowseOpenFile(fn, cCancel, ext)
        If cCancel = False Then
            Exit Sub
        End If
        Dim error_ As Boolean = False
        Dim strs(,) As String = CsvGridIO.LoadRows(fn, error_)
        If error_ = False Or IsNothing(strs) Then
            Exit Sub
        End If
        ' If the user answers No, the file's rows are appended after the existing rows instead of
        ' replacing them.
        If gridCutPointsTable.RowCount > 0 Then
            Dim msg As String = ResourceStrings.GetString(160363)
            Dim E1 As DialogResult = MessageBox.Show(msg, ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If E1 = Windows.Forms.DialogResult.Yes Then
                gridCutPointsTable.Rows.Clear()
            End If
        End If
        ' Each entry along the second dimension is one file row: field 0 is the name, and fields 1
        ' and 2 are the cut points. Rows missing any of the three are skipped.
        For i As Integer = 0 To strs.GetUpperBound(1)
            If IsNothing(strs(0, i)) Then
                Continue For
            ElseIf String.IsNullOrEmpty(strs(1, i)) Then
                Continue For
            ElseIf String.IsNullOrEmpty(strs(2, i)) Then
                Continue For
            End If
            Dim newrowIndex As Integer = gridCutPointsTable.Rows.Add()
            ' Rows are numbered in column 0 by the running row count, so appended rows continue
            ' the existing numbering.
            gridCutPointsTable.Rows(gridCutPointsTable.RowCount - 1).Cells(0).Value = gridCutPointsTable.RowCount
            gridCutPointsTable.Rows(gridCutPointsTable.RowCount - 1).Cells(1).Value = strs(0, i)
            ' A cut point value is copied only when it is numeric or when the preceding field is a
            ' cut point keyword. These are the same rules IsRowValid applies, so skipped values
            ' leave blank cells that mark the row invalid.
            If IsNumeric(strs(1, i)) Or GeneralHelpers.IsCutPointKeyword(strs(0, i)) Then
                gridCutPointsTable.Rows(gridCutPointsTable.RowCount - 1).Cells(2).Value = strs(1, i)
            End If
            If IsNumeric(strs(2, i)) Or GeneralHelpers.IsCutPointKeyword(strs(1, i)) Then
                gridCutPointsTable.Rows(gridCutPointsTable.RowCount - 1).Cells(3).Value = strs(2, i)
            End If
        Next
        btnCutPointsApplyChanges.Enabled = True
        SetApplyButtonState(ViewMode.chartSettings, True)
    End Sub

    Private Sub ShowSettingsDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutPointsByCarbonNumberEditor.Click
        ' Shows the carbon number editor as a modal dialog at a manual start position.
        CutPointsByCANumber.StartPosition = FormStartPosition.Manual
        Dim _C As DialogResult = DialogResult.None
        _C = CutPointsByCANumber.ShowDialog
    End Sub

    ''' <summary>
    ''' Resets the cut point UI for the given view mode. Each case ends with Exit Sub, so only one
    ''' branch runs.
    ''' </summary>
    Private Sub HandleFormAction(ByVal type As AnalysisViewMode)
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(160579), False)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(117016) & type.ToString(), False)
        End If
        'reset CutPoints Data
        txtCutPointsTotalPercent.Text = Nothing
        Select Case type
            ' Temperature and Absolute modes rebuild the grid from the saved cut points after
            ' AppSettings.UpdateCutPointTemps, and leave the row buttons and Apply disabled until
            ' an edit is made.
            Case AnalysisViewMode.TemperatureMode
                ' RtMixSeriesColorOn is set True at the start of every branch and False at its
                ' end.
                RtMixSeriesColorOn = True
                CutPoints = AppSettings.GetCutPoints()
                ClearAnnotations()
                ClearTempInputs()
                ClearValidationErrors()
                ApplyColorScheme()
                AppSettings.UpdateCutPointTemps()
                ReloadCutPoints()
                SetEditButtonsEnabled(False)
                ' The units label follows the current procedure's temperature scale.
                If Me.Host.CurrProc.IsCelsius Then
                    txtCutPointsTempUnits.Text = ResourceStrings.GetString(23388)
                Else
                    txtCutPointsTempUnits.Text = ResourceStrings.GetString(23414)
                End If
                lblCutPointsTableStatus.Visible = False
                RtMixSeriesColorOn = False
                IsLegendVisible = False
                SetApplyButtonState(ViewMode.chartSettings, True)
                btnCutPointsApplyChanges.Enabled = False
                Exit Sub
            Case AnalysisViewMode.AbsoluteMode
                RtMixSeriesColorOn = True
                CutPoints = AppSettings.GetCutPoints()
                ClearAnnotations()
                ClearTempInputs()
                ClearValidationErrors()
                ApplyColorScheme()
                AppSettings.UpdateCutPointTemps()
                ReloadCutPoints()
                SetEditButtonsEnabled(False)
                lblCutPointsTableStatus.Visible = False
                RtMixSeriesColorOn = False
                IsLegendVisible = False
                SetApplyButtonState(ViewMode.chartSettings, True)
                btnCutPointsApplyChanges.Enabled = False
                Exit Sub
            ' Default mode drops the table entirely: it clears the grid, the in-memory cut points,
            ' the labels and the saved set.
            Case AnalysisViewMode.DefaultMode
                RtMixSeriesColorOn = True
                ClearAnnotations()
                ClearTempInputs()
                ClearValidationErrors()
                ApplyColorScheme()
                gridCutPointsTable.Rows.Clear()
                RtMixSeriesColorOn = False
                IsLegendVisible = False
                CutPoints = Nothing
                _cutPointLabels = Nothing
                AppSettings.SavedCutPoints = Nothing
                SetApplyButtonState(ViewMode.chartSettings, True)
                Exit Sub
            ' Same as Default mode, and it also calls AppSettings.ResetCutPoints so the settings
            ' object is reset before LoadProcedureClick reloads from file.
            Case AnalysisViewMode.UseFileMode
                RtMixSeriesColorOn = True
                ClearAnnotations()
                ClearTempInputs()
                ClearValidationErrors()
                ApplyColorScheme()
                gridCutPointsTable.Rows.Clear()
                AppSettings.ResetCutPoints()
                RtMixSeriesColorOn = False
                IsLegendVisible = False
                CutPoints = Nothing
                _cutPointLabels = Nothing
                AppSettings.SavedCutPoints = Nothing
                SetApplyButtonState(ViewMode.chartSettings, True)
                Exit Sub
        End Select
    End Sub

    Private Sub ClearTempInputs()
        txtCutPointsStartTemp.Text = String.Empty
        txtCutPointsEndTemp.Text = String.Empty
        txtCutPointsSize.Text = String.Empty
    End Sub

    Private Sub ClearValidationErrors()
        ErrorProvider1.SetError(txtCutPointsStartTemp, String.Empty)
        ErrorProvider1.SetError(txtCutPointsEndTemp, String.Empty)
        ErrorProvider1.SetError(txtCutPointsSize, String.Empty)
    End Sub

    Private Sub ApplyColorScheme()
        txtCutPointsStartTemp.ForeColor = CType(DefaultForeColor, Global.System.Drawing.Color)
        txtCutPointsStartTemp.BackColor = CType(DefaultBackColor, Global.System.Drawing.Color)
        txtCutPointsEndTemp.ForeColor = CType(DefaultForeColor, Global.System.Drawing.Color)
        txtCutPointsEndTemp.BackColor = CType(DefaultBackColor, Global.System.Drawing.Color)
        txtCutPointsSize.ForeColor = CType(DefaultForeColor, Global.System.Drawing.Color)
        txtCutPointsSize.BackColor = CType(DefaultBackColor, Global.System.Drawing.Color)
    End Sub

    ''' <summary>
    ''' Shows the saved cut points in the grid. A Nothing saved set leaves the grid empty because of
    ''' FillGrid's checks.
    ''' </summary>
    Private Sub ReloadCutPoints()
        'update temps
        FillGrid(AppSettings.SavedCutPoints)
    End Sub

    ''' <summary>
    ''' Fills the cut point grid from the items in cpi.
    ''' If passed cpi is nothing or empty then the grid is left empty.
    ''' </summary>
    ''' <param name="cpi"></param>
    ''' <remarks></remarks>
    Private Sub FillGrid(ByVal cpi As CutPointItem())

        'Clear GUI data
        gridCutPointsTable.Rows.Clear()

        If IsNothing(cpi) Then
            Exit Sub
        End If

        If cpi.Count = 0 Then
            Exit Sub
        End If

        Dim I As Integer = 0

        With gridCutPointsTable
            For row As Integer = 0 To cpi.Count - 1
                If IsNothing(cpi(row)) = False Then
                    .Rows.Add()
                    .Rows(I).Cells(0).Value = (I + 1).ToString
                    .Rows(I).Cells(1).Value = cpi(row).Name
                    .Rows(I).Cells(2).Value = cpi(row).CP1
                    .Rows(I).Cells(3).Value = cpi(row).CP2
                    I += 1
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Copies every grid row, valid or not, into a new CutPointItem from columns 0 to 6. It returns
    ''' Nothing instead of an empty array when the grid has no rows.
    ''' </summary>
    Public Function ReadCutPointsFromGrid() As CutPointItem()
        If gridCutPointsTable.Rows.Count = 0 Then
            Return Nothing
        Else
            Dim rowCount As Integer = gridCutPointsTable.Rows.Count

            Dim Ary() As CutPointItem = Nothing
            ' The array is sized to the row count, so each item lines up with its grid row index.
            ReDim Ary(rowCount - 1)

            With gridCutPointsTable
                For row As Integer = 0 To gridCutPointsTable.Rows.Count - 1
                    Dim cp_ As CutPointItem = New CutPointItem
                    cp_.ID = .Rows(row).Cells(0).Value
                    cp_.Name = .Rows(row).Cells(1).Value
                    cp_.CP1 = .Rows(row).Cells(2).Value
                    cp_.CP2 = .Rows(row).Cells(3).Value
                    cp_.Time1 = .Rows(row).Cells(4).Value
                    cp_.Time2 = .Rows(row).Cells(5).Value
                    cp_.Percent = .Rows(row).Cells(6).Value
                    Ary(row) = cp_
                    cp_ = Nothing
                Next
            End With
            Return Ary
        End If
    End Function

    Private Sub SetEditButtonsEnabled(ByVal vis As Boolean)
        If vis Then
            btnCutPointsAddRow.Enabled = True
            btnCutPointsInsertRowBefore.Enabled = True
            btnCutPointsInsertRowAfter.Enabled = True
            btnCutPointsDeleteRows.Enabled = True
        End If
        If vis = False Then
            btnCutPointsAddRow.Enabled = False
            btnCutPointsInsertRowBefore.Enabled = False
            btnCutPointsInsertRowAfter.Enabled = False
            btnCutPointsDeleteRows.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reports True when any of the three generation inputs is empty or has an error message set on
    ''' ErrorProvider1.
    ''' </summary>
    Private Function HasValidationErrors() As Boolean
        Dim bool As Boolean = False
        If txtCutPointsStartTemp.Text.Length = 0 Or ErrorProvider1.GetError(txtCutPointsStartTemp).Length > 0 Then bool = True
        If txtCutPointsEndTemp.Text.Length = 0 Or ErrorProvider1.GetError(txtCutPointsEndTemp).Length > 0 Then bool = True
        If txtCutPointsSize.Text.Length = 0 Or ErrorProvider1.GetError(txtCutPointsSize).Length > 0 Then bool = True
        Return bool
    End Function

    ''' <summary>
    ''' A row is valid when column 0 has a value and each cut point column is either numeric or
    ''' preceded by a cut point keyword. A keyword name in column 1 lets column 2 be non-numeric.
    ''' </summary>
    Private Function IsRowValid(ByVal _Index As Integer) As Boolean
        Dim b As Boolean = True

        If String.IsNullOrEmpty(gridCutPointsTable.Rows(_Index).Cells(0).Value) Then b = False

        If IsNumeric(gridCutPointsTable.Rows(_Index).Cells(2).Value) = False And GeneralHelpers.IsCutPointKeyword(gridCutPointsTable.Rows(_Index).Cells(1).Value) = False Then
            b = False
        End If
        If IsNumeric(gridCutPointsTable.Rows(_Index).Cells(3).Value) = False And GeneralHelpers.IsCutPointKeyword(gridCutPointsTable.Rows(_Index).Cells(2).Value) = False Then
            b = False
        End If

        ' The check also shows or hides the table status label, so the label reflects the most
        ' recently checked row.
        If b Then
            lblCutPointsTableStatus.Visible = False
        Else
            lblCutPointsTableStatus.Visible = True
        End If

        Return b

    End Function

End Class
