' Handles the custom correlation model editor's menu, button, option and grid events, and loads,
' saves, clears and deletes model files. A model is a table of up to 50 rows that
' PopulateGridFromFile reads through an IniFile object and SettingsStore. It is shown in
' gridCustomModel, checked cell by cell in CellValidating and row by row in ValidateRow, then
' sorted by the first column and written by WriteModelFile. The handlers share _currentFilePath,
' _lastSampleNames, IsInitializing and the dirty flag set through ModelDirty. IsInitializing must
' be raised around option changes made from code so the temperature handlers neither convert
' values nor mark the model dirty. Mode changes all go through ApplyModeControls with a FormState
' value.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.IO

Partial Public NotInheritable Class CorrelationModelForm
    Inherits System.Windows.Forms.Form

    Private Sub OnResetClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ResetToDefaults()
    End Sub

    'File > Save As
    Private Sub OnSaveAsClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuSaveModel.Click
        ' The drop-down is closed first so it is not left open while SaveModel shows its dialogs
        ' and message boxes.
        FileMenu.DropDown.Close()
        ' True makes SaveModel ask for a new path. The Save button passes False, which reuses
        ' _currentFilePath.
        SaveModel(True)
    End Sub

    'Save Button
    Private Sub OnSaveClicked(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnSaveModel.Click
        SaveModel(False)
    End Sub

    'File > Delete Current Model
    Private Sub OnCloseModelMenuClicked(sender As Object, e As EventArgs) Handles MenuDeleteModel.Click
        FileMenu.DropDown.Close()
        ' DeleteModelFile asks before deleting. It does nothing when there is no current path or
        ' the file no longer exists.
        DeleteModelFile()
    End Sub

    'Edit Current Model
    Private Sub OnModelModeMenuClicked(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnEditModel.Click
        ' Only the control mode changes here; the grid contents and the dirty flag are left as
        ' they are.
        ApplyModeControls(FormState.Editing)
    End Sub

    'View Reports Menu
    Private Sub OnFileMenuItemClicked(sender As Object, e As EventArgs) Handles MenuCreateCustomModelsReport.Click
        ' This only closes the menu. The report format is chosen by the TXT and CSV sub-items
        ' below.
        FileMenu.DropDown.Close()
    End Sub

    'Text File Report
    Private Sub OnOpenFileClicked(sender As Object, e As EventArgs) Handles MenuCustomModelsReportTXT.Click
        FileMenu.DropDown.Close()
        ' The string "TXT" or "CSV" is the format argument SaveCalibrationFile receives; the CSV
        ' item passes "CSV" the same way.
        SaveCalibrationFile("TXT")
    End Sub

    'CSV File Report
    Private Sub OnImportFileClicked(sender As Object, e As EventArgs) Handles MenuCustomModelsReportCSV.Click
        FileMenu.DropDown.Close()
        SaveCalibrationFile("CSV")
    End Sub

    Private Sub OnSampleNamesChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtCustomModelSampleNames.TextChanged
        ' While IsInitializing is True, text set from code is ignored here.
        If IsInitializing Then Exit Sub
        ' The text is compared with _lastSampleNames, the names last read from or saved to the
        ' entry file, so typing the same text back does not mark the model dirty. sender is an
        ' Object, so its Text is resolved at run time.
        If sender.Text <> _lastSampleNames Then
            ModelDirty(True)
            btnSaveModel.Enabled = True  ' Double check that save button is enabled
        End If

    End Sub

    Private Sub OnPlaceholderClicked(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtCustomModelSampleNames.Leave

    End Sub

    Private Sub OnDegreesFChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles FahrenheitOption.CheckedChanged
        If IsInitializing Then Exit Sub
        ' CheckedChanged fires both for the option being cleared and for the one being checked.
        ' Leaving early when unchecked means the conversion runs once per switch, not twice.
        If FahrenheitOption.Checked = False Then Exit Sub
        ' The values are converted, and the model marked dirty, only when IsNoneSelected returns
        ' True. In every other case only the save button is enabled.
        If IsNoneSelected() = True Then
            RecalculateFahrenheit()
            ModelDirty(True)
        End If
        btnSaveModel.Enabled = True
    End Sub

    Private Sub OnDegreesCChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CelsiusOption.CheckedChanged
        If IsInitializing Then Exit Sub
        ' This mirrors the Fahrenheit handler: it acts only for the option being checked, and
        ' converts only when IsNoneSelected is True.
        If CelsiusOption.Checked = False Then Exit Sub
        If IsNoneSelected() = True Then
            RecalculateCelsius()
            ModelDirty(True)
        End If
        btnSaveModel.Enabled = True

    End Sub

#Region "gridCustomModel"

    'Validating Data Entry - Only Allow Numeric Entries
    Private Sub OnGridCellValidating(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) _
            Handles gridCustomModel.CellValidating
        Debug.Print("CELLVALIDATING")
        Dim headerText As String = _
            gridCustomModel.Columns(e.ColumnIndex).HeaderText
        Debug.Print(headerText)

        ' The cases are indexed by column position, not by header text. Columns 0 to 7 match the
        ' order in which PopulateGridFromFile fills each row.
        Select Case e.ColumnIndex
            Case 0
                ' Column 0 is the only column where a non-numeric entry sets e.Cancel, which keeps
                ' the user in the cell until the entry parses. IsNumeric("") is False, so a blank
                ' cell is refused here too.
                If Not IsNumeric(e.FormattedValue) Then
                    gridCustomModel.Rows(e.RowIndex).ErrorText = _
                        My.Resources.ErrorTemperature1
                    e.Cancel = True
                ElseIf IsNumeric(e.FormattedValue) = True Then
                    Dim temp As Double
                    temp = CDbl(e.FormattedValue)
                    ' The range check only sets error text and does not cancel, so the value is
                    ' still committed. For example, -400 and 1000.5 are flagged, while -399.9 and
                    ' 1000 pass.
                    If temp <= -400 Or temp > 1000 Then
                        gridCustomModel.Rows(e.RowIndex).ErrorText = My.Resources.ErrorTemperature2
                    Else
                        gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                    End If
                End If
            ' Columns 1 and 2 must be numeric. Because IsNumeric("") is False, a blank cell gets
            ' the not-numeric error, but the edit is not cancelled.
            Case 1, 2
                ' Make sure the data is numeric
                If Not IsNumeric(e.FormattedValue) Then
                    gridCustomModel.Rows(e.RowIndex).ErrorText = _
                        My.Resources.ErrorNotNumeric
                Else
                    gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                End If
            Case 3
                ' Columns 3 to 6 may be left blank; a blank cell clears the row's error text.
                If String.IsNullOrEmpty(CStr(e.FormattedValue)) = False Then
                    If Not IsNumeric(e.FormattedValue) Then
                        gridCustomModel.Rows(e.RowIndex).ErrorText = My.Resources.ErrorSulfur1
                    ElseIf IsNumeric(e.FormattedValue) = True Then
                        Dim temp As Double
                        temp = CDbl(e.FormattedValue)
                        ' Only an upper limit applies: 10 passes and 10.01 is flagged, while any
                        ' negative number passes.
                        If Not (temp <= 10) Then
                            gridCustomModel.Rows(e.RowIndex).ErrorText = My.Resources.ErrorSulfur2
                        Else
                            gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                        End If
                    End If
                Else
                    gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                End If

            Case 4
                If String.IsNullOrEmpty(CStr(e.FormattedValue)) = False Then
                    If Not IsNumeric(e.FormattedValue) Then
                        gridCustomModel.Rows(e.RowIndex).ErrorText = My.Resources.ErrorKey_AEID
                    Else
                        gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                    End If
                Else
                    gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                End If

            Case 5
                If String.IsNullOrEmpty(CStr(e.FormattedValue)) = False Then
                    If Not IsNumeric(e.FormattedValue) Then
                        gridCustomModel.Rows(e.RowIndex).ErrorText = My.Resources.ErrorKey_UnitTechID
                    Else
                        gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                    End If
                Else
                    gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                End If
            Case 6
                If String.IsNullOrEmpty(CStr(e.FormattedValue)) = False Then
                    If Not IsNumeric(e.FormattedValue) Then
                        gridCustomModel.Rows(e.RowIndex).ErrorText = My.Resources.ErrorUnitTypeID
                    Else
                        gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                    End If
                Else
                    gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                End If
            Case 7
                ' Column 7 must equal exactly one of the Value_Yes or Value_No resource strings.
                ' Unlike columns 3 to 6, a blank entry is flagged here.
                If e.FormattedValue <> My.Resources.Value_Yes And e.FormattedValue <> My.Resources.Value_No Then
                    gridCustomModel.Rows(e.RowIndex).ErrorText = My.Resources.ErrorTempForCalibration
                Else
                    gridCustomModel.Rows(e.RowIndex).ErrorText = String.Empty
                End If
        End Select
    End Sub     ' OnGridCellValidating

    Private Sub OnGridCellEndingEdit(sender As Object, e As DataGridViewCellCancelEventArgs) _
            Handles gridCustomModel.CellBeginEdit
        ' This handler is bound to CellBeginEdit, so the edit state is set as soon as any cell
        ' starts editing.
        SetEditState(True)
    End Sub

    Private Sub OnGridCellClick(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
            Handles gridCustomModel.CellEndEdit
        ' After every cell edit, ValidateRow decides whether saving and running the regression are
        ' allowed. A failing row disables both and replaces whatever error text CellValidating set
        ' with the limits message.
        If ValidateRow(e.RowIndex) = True Then
            SetEditState(True)
            btnSaveModel.Enabled = True
            btnCustomModelRunRegression.Enabled = True
            grpTemperatureUnits.Enabled = True
            ' UpdateRowValue runs only after an edit in column 3.
            If e.ColumnIndex = 3 Then
                UpdateRowValue(e.RowIndex)
            End If
            ModelDirty(True)
        Else
            SetEditState(False)
            btnSaveModel.Enabled = False
            btnCustomModelRunRegression.Enabled = False
            gridCustomModel.Rows(e.RowIndex).ErrorText = My.Resources.ErrorCustomModelLimitsCustomModel
        End If


    End Sub

    Private Sub OnGridCellValueNormalized(ByVal sender As Object,
    ByVal e As DataGridViewCellEventArgs) Handles gridCustomModel.CellValueChanged


        ' Header cells report a row index of -1, so they are skipped.
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        If e.ColumnIndex <> 0 Then
            Exit Sub
        End If
        ' Non-numeric text is left untouched here; CellValidating has already reported it.
        If Not IsNumeric(Me.gridCustomModel.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then Return
        Dim d As Double = _
            Double.Parse(Me.gridCustomModel.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString())
        ' The text is replaced with the parsed Double, so column 0 holds numbers and the sorts in
        ' SaveModel and PopulateGridFromFile order it numerically. Double.Parse uses the current
        ' culture.
        Me.gridCustomModel.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = d
    End Sub

    Private Sub OnGridCurrentCellDirty(ByVal sender As Object, ByVal e As EventArgs) _
            Handles gridCustomModel.CurrentCellDirtyStateChanged
        ' Commit the edit right away so the value is kept when the cell is left.
        If (gridCustomModel.IsCurrentCellDirty = True) And _
                (gridCustomModel.CurrentCell.ColumnIndex = 0) Then
            ' Only column 0 is committed on every change, so OnGridCellValueNormalized converts
            ' its value at once. Other columns commit when the edit ends in the usual way.
            gridCustomModel.EndEdit()
        End If
    End Sub ' OnGridCurrentCellDirty


    Private Sub OnGridKeyDown(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles gridCustomModel.KeyDown
        ' The shortcut is Ctrl+Insert.
        If e.Control AndAlso e.KeyCode = System.Windows.Forms.Keys.Insert Then

            Dim actionPerformed As Boolean = False
            ' On an empty grid this call runs with False. If it leaves a row behind, the count is
            ' then above zero, so the next line also runs with True in the same key press.
            If Me.gridCustomModel.Rows.Count = 0 Then InsertGridRow(False, actionPerformed)
            If Me.gridCustomModel.Rows.Count > 0 Then InsertGridRow(True, actionPerformed)
            ' The rest of the block runs only when actionPerformed comes back True.
            If actionPerformed Then
                Dim msg As String = Nothing
                ' msg stays Nothing when the table passes VerifyTableValues. Any message is shown
                ' and keeps the temperature group disabled.
                VerifyTableValues(msg)
                SetEditState(False)
                ModelDirty(True)
                ' The group is disabled before the check and re-enabled only when no message is
                ' returned.
                grpTemperatureUnits.Enabled = False
                If IsNothing(msg) = False Then
                    Dim dialog As DialogResult = _
                        MessageBox.Show(msg, AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    grpTemperatureUnits.Enabled = False
                Else
                    grpTemperatureUnits.Enabled = True
                End If
            End If
        End If

    End Sub ' OnGridKeyDown

    Private Sub OnGridRowsAdded(ByVal sender As Object,
                                          ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles gridCustomModel.RowsAdded
        ' Typing column 0 as Double makes entered text parse as a number. e.RowIndex is the first
        ' of the rows just added.
        gridCustomModel.Rows(e.RowIndex).Cells(0).ValueType = GetType(Double)
    End Sub

    Private Sub OnAddRowClicked(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnCustomAddRow.Click
        Dim rowIndex As Integer = gridCustomModel.Rows.Add()

        ' The new row is addressed as the last row, and its column 0 type is set here as well.
        gridCustomModel.Rows(gridCustomModel.Rows.Count - 1).Cells(0).ValueType = GetType(Double)
        gridCustomModel.CurrentCell = gridCustomModel.Rows(gridCustomModel.Rows.Count - 1).Cells(0)
        ' BeginEdit(True) selects the cell's whole text, so typing replaces it.
        gridCustomModel.BeginEdit(True)
    End Sub

    Private Sub OnDeleteRowsClicked(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnCustomDeleteRows.Click
        If gridCustomModel.Rows.Count = 0 Then
            Exit Sub
        End If

        ' Only whole-row selections count here; selecting single cells still leads to this
        ' message.
        If gridCustomModel.SelectedRows.Count = 0 Then
            ' No rows selected just return
            Dim result5 As DialogResult = _
                MessageBox.Show(My.Resources.CountSelectedRows, AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        For Each row As DataGridViewRow In gridCustomModel.SelectedRows
            gridCustomModel.Rows.Remove(row)
        Next
        ' After rows are deleted, saving stays disabled until a cell edit passes ValidateRow again
        ' in OnGridCellClick.
        ModelDirty(True)
        btnSaveModel.Enabled = False
        grpTemperatureUnits.Enabled = False
    End Sub

    Private Sub OnInsertRowAboveClicked(sender As Object, e As EventArgs) _
            Handles btnCustomInsertRowBefore.Click
        ' Inserting at the current index pushes the current row down by one, so the row just above
        ' it is the new one. For example, with row 4 current, the new row lands at 4, the current
        ' row becomes 5, and 5 - 1 selects row 4.
        Me.gridCustomModel.Rows.Insert(Me.gridCustomModel.CurrentRow.Index, 1)
        Me.gridCustomModel.CurrentCell = _
            gridCustomModel.Rows(gridCustomModel.CurrentRow.Index - 1).Cells(0)
        Dim result As Boolean = Me.gridCustomModel.BeginEdit(True)
    End Sub

    Private Sub OnInsertRowBelowClicked(sender As Object, e As EventArgs) _
            Handles btnCustomInsertRowAfter.Click
        ' The current row keeps its index here, so index + 1 is the new row. For example, with row
        ' 4 current, the new row is at 5.
        Me.gridCustomModel.Rows.Insert(Me.gridCustomModel.CurrentRow.Index + 1, 1)
        Me.gridCustomModel.CurrentCell = _
            gridCustomModel.Rows(gridCustomModel.CurrentRow.Index + 1).Cells(0)
        Dim result As Boolean = Me.gridCustomModel.BeginEdit(True)
    End Sub

#End Region  'gridCustomModel Methods and Event Handlers

    'Run Regression button on the Custom Model tab
    Private Sub OnRunRegressionClicked(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnCustomModelRunRegression.Click
        ' ApplyCalibration runs the regression on the current table.
        ApplyCalibration()
    End Sub

    Private Sub OnModelModeSelected(ByVal state As FormState)
        ' The tab layout is applied before the mode controls.
        ApplyTabLayout(state)
        ApplyModeControls(state)
    End Sub

    ''' <summary>
    ''' The feedback labels and stored names are cleared first so nothing from the previous model
    ''' remains if parts of the file are missing.
    ''' </summary>
    Private Sub LoadModelFile(ByVal modelPath As String)
        _lastSampleNames = Nothing
        ErrorProvider1.Clear()
        lblSlope.Text = String.Empty
        lblIntercept.Text = String.Empty
        Dim sampleNames As String = Nothing
        ' The lookup key is the file name with its extension. It is the same key that SaveModel
        ' and DeleteModelFile pass to UpdateEntryFile.
        sampleNames = ReadConfigValue(Path.GetFileName(modelPath))
        If IsNothing(sampleNames) = False Then
            txtCustomModelSampleNames.Text = sampleNames
            _lastSampleNames = sampleNames
        Else
            txtCustomModelSampleNames.Text = ""
        End If
        Dim isFahrenheit As Boolean
        Dim isMarked As Boolean = EntryFileEditor.IsMarkedLine(modelPath)
        ' Files that are not marked are treated as Fahrenheit and their grid is read from the
        ' unmarked predicted and residual keys. For marked files, IsEnabledFlag decides the unit,
        ' with True meaning Fahrenheit.
        If isMarked = False Then
            isFahrenheit = True
        Else
            isFahrenheit = EntryFileEditor.IsEnabledFlag(modelPath)
        End If
        PopulateGridFromFile(modelPath, isMarked)
        Dim slope As Double = 0
        Dim intercept As Double = 0
        Dim fitOk As Boolean = False
        ComputeLinearFit(slope, intercept, fitOk)
        If fitOk = False Then
            ' Slope is shown to four decimals and intercept to three, e.g. 1.23456 shows as
            ' "1.2346" and -12.3456 as "-12.346". The labels stay empty when the fit fails
            ' (ComputeLinearFit's third argument True).
            lblSlope.Text = slope.ToString("0.0000")
            lblIntercept.Text = intercept.ToString("0.000")
        End If
        ApplyModeControls(FormState.Viewing)
        txtCustomModelName.Text = Path.GetFileNameWithoutExtension(modelPath)
        Dim info As New FileInfo(modelPath)
        ' The extension is upper-cased, so ".d86" also selects D86. Any other extension, including
        ' ".D1160", selects D1160.
        If info.Extension.ToUpper() = ".D86" Then
            rdoCustomModelCorrelationD86.Checked = True
        Else
            rdoCustomModelCorrelationD1160.Checked = True
        End If
        ' With IsInitializing raised, OnDegreesFChanged and OnDegreesCChanged return at once, so
        ' loaded values are not converted or marked dirty.
        IsInitializing = True
        If isFahrenheit Then FahrenheitOption.Checked = True
        If isFahrenheit = False Then CelsiusOption.Checked = True
        IsInitializing = False
        _currentFilePath = modelPath
        ' The dirty flag is cleared last, so no change made during the load leaves the model
        ' flagged as unsaved.
        ModelDirty(False)
        btnCloseModel.Select()
    End Sub

    Private Sub ConfirmNewModel()
        ' The prompt appears only while IsCustomModelSelected is True. SaveModel clears that flag,
        ' so a freshly saved model is cleared without asking.
        If IsCustomModelSelected Then
            Dim result As DialogResult = _
                MessageBox.Show("The current model has unsaved changes. Continue anyway?", _
                                AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.No Then Exit Sub
        End If
        ClearModel()
    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: choose the path, check the values with VerifyTableValues,
    ''' check completeness with AreRowsComplete, validate the sample names, sort, write, then update
    ''' the entry file. Each failure stops before the write.
    ''' </summary>
    Private Sub SaveModel(ByVal saveAs As Boolean)
        Dim modelPath As String = Nothing
        Dim newPath As String = ""
        Dim msg, sampleError As String
        Dim saved As Boolean
        If saveAs Then
            Dim fileOk As Boolean = False
            PromptSaveModelFile(newPath, fileOk)
            ' Cancelling the dialog, or picking a file without a model extension, stops here
            ' before any validation.
            If fileOk = False Then Exit Sub
            modelPath = newPath
        End If
        ' A plain save writes to _currentFilePath, which ResetToDefaults sets to "Untitled" for a
        ' new model.
        If saveAs = False Then modelPath = _currentFilePath
        msg = Nothing
        VerifyTableValues(msg)
        If IsNothing(msg) = False Then
            MessageBox.Show(msg, AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                            MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Else
            If AreRowsComplete() = False Then
                Dim result As DialogResult = _
                    MessageBox.Show("Every row of the model table needs a value.", _
                                    AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Any earlier error is cleared so the GetError call below reflects only this
                ' validation. Together, the next two lines validate the names whenever the box
                ' holds text, whether saveAs is set or not.
                ErrorProvider1.SetError(txtCustomModelSampleNames, "")
                If txtCustomModelSampleNames.TextLength > 0 And saveAs Then ValidateSampleNames()
                If txtCustomModelSampleNames.TextLength > 0 And saveAs = False Then ValidateSampleNames()
                sampleError = Nothing
                sampleError = ErrorProvider1.GetError(txtCustomModelSampleNames)
                ' A sample-name error stops the save without a message box; the error stays shown
                ' on the text box through ErrorProvider1.
                If sampleError.Length > 0 Then Exit Sub
                ' The rows are sorted ascending by column 0 before writing, so the file stores
                ' rows in that order.
                gridCustomModel.Sort(gridCustomModel.Columns(0), ListSortDirection.Ascending)
                saved = False
                WriteModelFile(modelPath, saved)
                If saved = False Then Exit Sub
                txtCustomModelName.Text = Path.GetFileNameWithoutExtension(modelPath)
                ' The entry is updated with the file name and the sample names, under the same key
                ' that LoadModelFile reads.
                UpdateEntryFile(FormState.Saved, Path.GetFileName(modelPath), txtCustomModelSampleNames.Text)
                ModelDirty(False)
                If saveAs Then
                    ApplyModeControls(FormState.Viewing)
                Else
                    ApplyModeControls(FormState.Viewing)
                End If
                _currentFilePath = modelPath
                btnSaveModel.BackColor = AppContext.AppContext.AnalysisForm.ButtonBackColor
                ' Clearing this flag stops ConfirmNewModel from asking after a successful save.
                IsCustomModelSelected = False
            End If
        End If
    End Sub

    Private Sub ReservedStubOne()
    End Sub

    Private Sub ReservedStubTwo()
    End Sub

    Private Sub ResetToDefaults()
        ' "Untitled" is a path that does not exist, so DeleteModelFile does nothing for a new
        ' model. The dirty flag is set so the new model counts as unsaved.
        _currentFilePath = "Untitled"
        ApplyModeControls(FormState.NewModel)
        rdoCustomModelCorrelationD86.Checked = True
        ' The default table has 13 rows.
        LoadDefaultModelRows()
        ModelDirty(True)
        txtCustomModelName.Text = ""
        lblCustomFeedback.Text = "Enter the model data, then run the regression."
    End Sub

    Private Sub DeleteModelFile()
        ' After ClearModel the path is Nothing, so there is nothing to delete.
        If IsNothing(_currentFilePath) Then Exit Sub
        If File.Exists(_currentFilePath) Then
            Dim result As DialogResult = _
                MessageBox.Show("Delete the model " & Path.GetFileNameWithoutExtension(_currentFilePath) & "?", _
                                AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.No Then Exit Sub
            ' The file is deleted before its entry is removed, and ClearModel then returns the
            ' form to the no-model state.
            File.Delete(_currentFilePath)
            UpdateEntryFile(FormState.Deleted, Path.GetFileName(_currentFilePath), "")
            ClearModel()
        End If
    End Sub

    ''' <summary>
    ''' Both outputs are ByRef. fileOk is False after a cancel or when the chosen name lacks a model
    ''' extension. The start folder comes from the AnalysisForm property.
    ''' </summary>
    Private Sub PromptOpenModelFile(ByRef fileName As String, ByRef fileOk As Boolean)
        Dim result As DialogResult = DialogResult.None
        Dim folder As String = AppContext.AppContext.AnalysisForm.ProcedureModifiedDate
        fileName = ""
        OpenFileDialog1.Filter = "D86 Models (*.D86)|*.D86|D1160 Models (*.D1160)|*.D1160"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.InitialDirectory = folder
        result = OpenFileDialog1.ShowDialog()
        If result = DialogResult.OK Then
            fileName = OpenFileDialog1.FileName
        Else
            fileOk = False
            Exit Sub
        End If
        ' The check runs on the upper-cased name, so "a.d1160" passes the six-character test,
        ' while a name such as "a.D86X" fails both tests.
        If Strings.Right(fileName.ToUpper(), 4) = ".D86" Or Strings.Right(fileName.ToUpper(), 6) = ".D1160" Then
            fileOk = True
        Else
            Dim invalid As DialogResult = _
                MessageBox.Show("The selected file is not a valid model file.", "Invalid File", _
                                MessageBoxButtons.OK)
            fileOk = False
        End If
    End Sub

    Private Sub PromptSaveModelFile(ByRef fileName As String, ByRef fileOk As Boolean)
        Dim result As DialogResult
        Dim folder As String = AppContext.AppContext.AnalysisForm.ProcedureModifiedDate
        fileName = ""
        SaveFileDialog1.Filter = "D86 Models (*.D86)|*.D86|D1160 Models (*.D1160)|*.D1160"
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.InitialDirectory = folder
        ' The filter index preselects the file type from the correlation option: 2 for D1160 and 1
        ' for D86.
        If rdoCustomModelCorrelationD1160.Checked Then
            SaveFileDialog1.FilterIndex = 2
        Else
            SaveFileDialog1.FilterIndex = 1
        End If
        result = SaveFileDialog1.ShowDialog()
        If result = DialogResult.OK Then
            fileName = SaveFileDialog1.FileName
        Else
            fileOk = False
            Exit Sub
        End If
        ' The dialog accepts a typed name with any extension, so the extension is checked again
        ' here, as in PromptOpenModelFile.
        If Strings.Right(fileName.ToUpper(), 4) = ".D86" Or Strings.Right(fileName.ToUpper(), 6) = ".D1160" Then
            fileOk = True
        Else
            Dim invalid As DialogResult = _
                MessageBox.Show("The selected file is not a valid model file.", "Invalid File", _
                                MessageBoxButtons.OK)
            fileOk = False
        End If
    End Sub

    ''' <summary>
    ''' This resets to the no-model state: it removes the path and names, empties the grid, labels
    ''' and error icon, and clears the dirty flag.
    ''' </summary>
    Private Sub ClearModel()
        _currentFilePath = Nothing
        _lastSampleNames = Nothing
        gridCustomModel.Rows.Clear()
        ErrorProvider1.SetError(txtCustomModelSampleNames, "")
        txtCustomModelName.Text = ""
        txtCustomModelSampleNames.Text = ""
        lblSlope.Text = String.Empty
        lblIntercept.Text = String.Empty
        ApplyModeControls(FormState.NoModel)
        ModelDirty(False)
    End Sub

    Private Sub PopulateGridFromFile(ByVal modelPath As String, ByVal isMarked As Boolean)
        Dim ini As New IniFile(modelPath)
        Dim index As Integer = 0
        Dim rowIndex As Integer = -1
        ' Sections "1" to "50" are read in order, and rows are appended only for non-empty
        ' sections. rowIndex tracks the last appended row. For example, if section 3 is all zeros,
        ' section 4 fills row index 2.
        gridCustomModel.Rows.Clear()
        For index = 1 To 50
            Dim percentOff As Double = 0
            Dim simDisTemperature As Double = 0
            Dim referenceTemperature As Double = 0
            Dim predicted As Double = 0
            Dim residual As Double = 0
            Dim deviation As Double = 0
            Dim weight As Double = 0
            percentOff = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.PercentOff, ini)
            simDisTemperature = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.Simdis_F, ini)
            referenceTemperature = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.D86_F, ini)
            ' isMarked chooses which predicted and residual keys fill columns 3 and 4; the other
            ' columns use the same keys either way.
            If isMarked = True Then
                predicted = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.MarkedPredicted, ini)
                residual = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.MarkedResidual, ini)
            Else
                predicted = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.Predicted, ini)
                residual = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.Residual, ini)
            End If
            deviation = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.Deviation, ini)
            weight = SettingsStore.GetRegressionDouble(index.ToString(), SettingsStore.RegressionSetting.Weight, ini)
            Dim included As Byte = SettingsStore.GetRegressionByte(index.ToString(), SettingsStore.RegressionSetting.Included, ini)
            ' A section whose seven Double values are all zero is treated as absent; the Included
            ' byte is not part of this test.
            If (percentOff = 0 And simDisTemperature = 0 And referenceTemperature = 0 And predicted = 0 And _
                residual = 0 And deviation = 0 And weight = 0) = False Then
                With gridCustomModel
                    .Rows.Add()
                    rowIndex = rowIndex + 1
                    .Rows(rowIndex).Cells(0).Value = percentOff
                    .Rows(rowIndex).Cells(1).Value = simDisTemperature
                    .Rows(rowIndex).Cells(2).Value = referenceTemperature
                    .Rows(rowIndex).Cells(3).Value = predicted
                    .Rows(rowIndex).Cells(4).Value = residual
                    .Rows(rowIndex).Cells(5).Value = deviation
                    .Rows(rowIndex).Cells(6).Value = weight
                    .Rows(rowIndex).Cells(7).Value = included
                End With
            End If
        Next
        ini = Nothing
        ' The rows are sorted ascending by column 0, the same order SaveModel writes.
        gridCustomModel.Sort(gridCustomModel.Columns(0), ListSortDirection.Ascending)
    End Sub

    Private Sub LoadDefaultModelRows()
        ' Only column 0 is filled, with 0.5, 5, then 10 to 90 in steps of 10, then 95 and 99.5.
        ' The other cells are left empty for the user to fill.
        gridCustomModel.Rows.Clear()
        With gridCustomModel
            .Rows.Add()
            .Rows(0).Cells(0).Value = 0.5
            .Rows.Add()
            .Rows(1).Cells(0).Value = 5.0
            .Rows.Add()
            .Rows(2).Cells(0).Value = 10.0
            .Rows.Add()
            .Rows(3).Cells(0).Value = 20.0
            .Rows.Add()
            .Rows(4).Cells(0).Value = 30.0
            .Rows.Add()
            .Rows(5).Cells(0).Value = 40.0
            .Rows.Add()
            .Rows(6).Cells(0).Value = 50.0
            .Rows.Add()
            .Rows(7).Cells(0).Value = 60.0
            .Rows.Add()
            .Rows(8).Cells(0).Value = 70.0
            .Rows.Add()
            .Rows(9).Cells(0).Value = 80.0
            .Rows.Add()
            .Rows(10).Cells(0).Value = 90.0
            .Rows.Add()
            .Rows(11).Cells(0).Value = 95.0
            .Rows.Add()
            .Rows(12).Cells(0).Value = 99.5
        End With
    End Sub

    Private Sub ReservedStubThree()
    End Sub

End Class 'CorrelationModelForm
