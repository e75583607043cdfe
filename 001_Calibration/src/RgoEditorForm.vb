Option Compare Text

''' <summary>
''' Option Compare Text at the top of this file makes every = and &lt;&gt; between strings in this
''' class ignore case. So "destroyed" passes as Destroyed, and section headers match in RgoExists,
''' GetRgoRecords and RenameRgoHeader whatever their case. The file holds sections: a "[Name]"
''' header line, an optional "Units=Deg C" or "Units=Deg F" line, then data lines of the form "%
''' Off&lt;Tab&gt;Temperature,Valid Window", for example "12.5&lt;Tab&gt;300,10".
''' </summary>
Public NotInheritable Class RgoEditorForm
    '------------------------------------------------------------------------------
    ' RgoEditorForm =    RGO Editor
    '------------------------------------------------------------------------------

    '------------------------------------------------------------------------------
    ' Form Global Variables
    '------------------------------------------------------------------------------
    Dim bSaved As Boolean
    ''' <summary>
    ''' True while code sets the unit buttons. Their handlers then only update the header, and skip
    ''' conversion and the pending-changes flag.
    ''' </summary>
    Dim bSuppressEvents As Boolean
    Dim bEditingMode As Boolean
    ''' <summary>
    ''' Row color for Editing and Locked. ciReadWriteColor is used for NewRgo and ReadOnly.
    ''' </summary>
    Dim ciReadOnlyColor As Color = Color.LightGray
    Dim ciReadWriteColor As Color = Color.White

    '------------------------------------------------------------------------------
    ' EditMode - editor states
    '------------------------------------------------------------------------------
    Private Enum EditMode As Integer
        Idle = 0
        Editing = 1
        Selected = 2
        Renaming = 3
        Adding = 4
        Locked = 5
        Unset = 6
        NewRgo = 7
        Saved = 8
        [ReadOnly] = 9
    End Enum

    '------------------------------------------------------------------------------
    ' RgoRecord - one data line of an RGO
    '------------------------------------------------------------------------------
    Public Structure RgoRecord
        ''' <summary>
        ''' Name holds the % Off text from the file: a number, Destroyed or Disabled. All three
        ''' fields keep the text as read.
        ''' </summary>
        Public Name As String
        Public Temperature As String
        Public ValidWindow As String
    End Structure

#Region "Form Methods"

    '------------------------------------------------------------------------------
    ' Form Load
    '------------------------------------------------------------------------------
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Events are suppressed while the unit buttons are set below. Their handlers then only
        ' update the header, and neither convert nor mark changes pending.
        Me.bSuppressEvents = True

        Call HelpLauncher.OpenHelp(Me)

        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("RGO Editor: form load started", True)

        ' Exactly one of this block and the next runs, depending on AnalysisForm.HasProcedureFile(). Each checks one unit
        ' button.
        If AppContext.AppContext.AnalysisForm.HasProcedureFile() Then
            If AppSettings.ActiveOptions.AnalysisUseCelcius Then
                rdoDegC.Checked = True
            Else
                rdoDegF.Checked = True
            End If
        End If

        '*** Set the selected temperature unit from the last reviewed value ***
        If AppContext.AppContext.AnalysisForm.HasProcedureFile() = False Then
            Dim Q4 As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            ' A result of 0 selects Celsius, and any other value selects Fahrenheit.
            If AppSettings.DefaultTemperatureIsCelsius(Q4) = 0 Then
                rdoDegC.Checked = True
            Else
                rdoDegF.Checked = True
            End If
            Q4 = Nothing
        End If

        Call ResetEditor()

        Call FormHelper.SetFormIcon(Me)
        ' Taken from the designer size, so the form can grow but never shrink below it.
        Me.MinimumSize = Me.Size

        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("RGO Editor: form load finished", True)

        ' Cleared last, so nothing above runs a unit conversion.
        Me.bSuppressEvents = False

    End Sub

    Private Sub Form1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' KeyPreview is True in the designer, so Enter is seen here first and moves focus like
        ' Tab. e.Handled keeps the Enter from reaching the control.
        If e.KeyChar = ChrW(Keys.Enter) Then
            SendKeys.Send(ChrW(Keys.Tab))
            e.Handled = True
        End If
    End Sub

    Private Sub Form1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview lets F1 reach the form whichever control has focus.
        If e.KeyCode = Keys.F1 Then
            'Show the help for this form
            Call HelpManager.ShowHelpForTab(Me.Name)
        End If

    End Sub

    '------------------------------------------------------------------------------
    ' Handler for clicking Close button
    '------------------------------------------------------------------------------
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        'Close the form 
        MyBase.Dispose()
    End Sub

    '------------------------------------------------------------------------------
    ' Handler for clicking Cancel button
    '------------------------------------------------------------------------------
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        'Cancel editing and reset the form.
        Call ResetEditor()
    End Sub

    Private Sub lstRGOs_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstRGOs.SelectedIndexChanged
        ' LoadRgoList clears the list, which raises this event with index -1.
        If lstRGOs.SelectedIndex = -1 Then Exit Sub

        Dim strSelectedRGO As String = CStr(lstRGOs.SelectedItem)

        If IsNothing(strSelectedRGO) Then Exit Sub
        If strSelectedRGO.Length = 0 Then Exit Sub

        Call LoadRgoGrid(strSelectedRGO)
        ' Setting the text runs txtRGOName_TextChanged. Because the name exists and is selected,
        ' only Remove is enabled there.
        Me.txtRGOName.Text = strSelectedRGO
        ' Adding enables the row buttons and Edit RGO but leaves the grid read-only. Cells become
        ' editable only through Edit RGO.
        Call SetEditorMode(EditMode.Adding)

        ' Selecting an RGO marks changes pending before any edit, so Save will not report them as
        ' already saved.
        Call SetEditingState(True)

    End Sub

    Private Sub txtRGOName_TextChanged(sender As Object, e As System.EventArgs) Handles txtRGOName.TextChanged
        ' bEditingMode is True only while btnEditRGO_Click sets the text. The buttons then keep
        ' the states NewRgo gave them.
        If Me.bEditingMode Then Exit Sub

        btnAddRGO.Visible = True
        btnRenameRGO.Visible = True
        btnRemoveRGO.Visible = True

        ' Each RgoExists call reads the whole file and compares the name untrimmed, ignoring case.
        ' An existing selected name allows only Remove. A new name with a selection allows Add and
        ' Rename. With no selection, Add and Add Row are allowed.
        btnAddRGO.Enabled = False
        btnRenameRGO.Enabled = False
        btnRemoveRGO.Enabled = False

        'Enable RGO remove only for RGOs that exist in the file
        If RgoExists(sender.Text) And lstRGOs.SelectedIndex > -1 Then
            btnRemoveRGO.Enabled = True
        End If

        If RgoExists(sender.Text) = False And lstRGOs.SelectedIndex > -1 Then
            btnAddRGO.Enabled = True
            btnRenameRGO.Enabled = True
        End If

        'No RGO selected: allow adding a new one.
        If lstRGOs.SelectedIndex = -1 Then
            btnAddRGO.Enabled = True
            btnAddRow.Enabled = True
        End If

        btnAddRGO.Visible = True
        btnRenameRGO.Visible = True
        btnRemoveRGO.Visible = True
    End Sub

    Private Sub gridRGO_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles gridRGO.CellValidating

        '----------------------------------------------------------------------------------
        'This is a structured event that is fired when a cell leaves the edit mode
        'It checks to make sure that the values are all in the proper format and
        'that they are within the proper limits.
        '----------------------------------------------------------------------------------

        Debug.Print("Validating")

        Dim cHeadName As String = gridRGO.Columns(e.ColumnIndex).HeaderText

        Debug.Print(cHeadName)

        ' Only % Off (case 0) cancels the edit and keeps the user in the cell. Temperature and
        ' Valid Window only show the row error and accept the text, leaving IsRowValid to keep
        ' such rows out of the file.
        Select Case e.ColumnIndex
            Case 0
                'If data is not Numeric it must be 'Destroyed' or 'Disabled', otherwise give error message.
                If IsNumeric(e.FormattedValue) = False Then
                    If e.FormattedValue <> "Destroyed" And e.FormattedValue <> "Disabled" Then
                        gridRGO.Rows(e.RowIndex).ErrorText = "Data must be numeric or be equal to Destroyed or Disabled."
                        e.Cancel = True
                        Exit Select
                    End If
                End If
                'If data is Numeric, check its magnitude. Give error message, cancel edit if Numeric data is not in bounds. 
                If IsNumeric(e.FormattedValue) Then
                    Dim d As Double = CDbl(e.FormattedValue)
                    ' Bounds are inclusive: 0 and 100 pass, -0.1 and 100.1 do not.
                    If d < 0 Or d > 100 Then
                        gridRGO.Rows(e.RowIndex).ErrorText = "Enter a temperature between 0 and 100 percent inclusive."
                        e.Cancel = True
                        Exit Select
                    End If
                End If
                ' Cleared only when every check passed. Any Exit Select above leaves its message
                ' on the row.
                gridRGO.Rows(e.RowIndex).ErrorText = String.Empty
            Case 1
                'Column Temperature. Non-Numeric data gets an error message.
                If IsNumeric(e.FormattedValue) = False Then
                    gridRGO.Rows(e.RowIndex).ErrorText = "Data must be numeric."
                    Exit Select
                End If
                gridRGO.Rows(e.RowIndex).ErrorText = String.Empty
            Case 2
                'Column Valid Window. Non-Numeric data gets an error message.
                If IsNumeric(e.FormattedValue) = False Then
                    gridRGO.Rows(e.RowIndex).ErrorText = "Data must be numeric."
                    Exit Select
                End If
                gridRGO.Rows(e.RowIndex).ErrorText = String.Empty
        End Select

    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when a cell in the gridRGO table enters edit mode.
    '------------------------------------------------------------------------------
    Private Sub gridRGO_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles gridRGO.CellBeginEdit

        Debug.Print("Beginning Edit")

        Call SetRowButtonsEnabled(False)

    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when a cell in the gridRGO table leaves edit mode.
    '------------------------------------------------------------------------------
    Private Sub gridRGO_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridRGO.CellEndEdit

        Debug.Print("Value Changed")

        ' Only the edited row is checked. Other invalid rows do not block Save, and WriteRgo skips
        ' them.
        If IsRowValid(e.RowIndex) Then
            Call SetRowButtonsEnabled(True)
            If lstRGOs.SelectedIndex > -1 Then
                Call SetEditingState(True)
                btnSaveChanges.Enabled = True
                ' Once an edit of a listed RGO gives a valid row, the unit buttons are disabled so
                ' no conversion runs over unsaved edits. Locked and NewRgo enable them again.
                grpTemperatureUnits.Enabled = False
            End If
        End If

        'Disable the save until all data has values and passes cell validation.
        If IsRowValid(e.RowIndex) = False Then
            Call SetRowButtonsEnabled(False)
            If lstRGOs.SelectedIndex > -1 Then btnSaveChanges.Enabled = False
        End If

        'Replace the Destroyed and Disabled entries with their configured values
        If CStr(gridRGO.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = "Destroyed" Then
            If AppSettings.ActiveOptions.AnalysisIBPDefinition = 0 Then gridRGO.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 100.0
            If AppSettings.ActiveOptions.AnalysisIBPDefinition > 0 Then gridRGO.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = AppSettings.ActiveOptions.AnalysisIBPDefinition
        End If

        ' Same rule with option AnalysisFBPDefinition: 0 gives 100.0, a positive AnalysisFBPDefinition gives AnalysisFBPDefinition, a negative AnalysisFBPDefinition leaves the
        ' text.
        If CStr(gridRGO.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = "Disabled" Then
            If AppSettings.ActiveOptions.AnalysisFBPDefinition = 0 Then gridRGO.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 100.0
            If AppSettings.ActiveOptions.AnalysisFBPDefinition > 0 Then gridRGO.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = AppSettings.ActiveOptions.AnalysisFBPDefinition
        End If

    End Sub

    '------------------------------------------------------------------------------
    ' Stores numeric entries of the % Off column as numbers.
    '------------------------------------------------------------------------------
    Private Sub gridRGO_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridRGO.CellValueChanged
        ' Changing a column header, as SetTemperatureHeader does, raises this event with RowIndex
        ' -1.
        If e.RowIndex < 0 Then Exit Sub

        ' Storing % Off as a Double makes the Sort on column 0 compare numbers; as text, "10"
        ' would sort before "9". Destroyed and Disabled are left as text here, and CellEndEdit
        ' replaces them.
        If e.ColumnIndex = 0 Then
            If IsNumeric(gridRGO.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                Dim dValue As Double = Double.Parse(gridRGO.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString)
                gridRGO.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dValue
            End If
        End If
    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when the btnEditRGO button is clicked. 
    '------------------------------------------------------------------------------
    Private Sub btnEditRGO_Click(sender As System.Object, e As System.EventArgs) Handles btnEditRGO.Click
        ' Guards txtRGOName_TextChanged while the name is copied in, so the button states NewRgo
        ' sets are not overwritten.
        Me.bEditingMode = True

        If lstRGOs.SelectedIndex > -1 Then
            Me.txtRGOName.Text = CStr(Me.lstRGOs.SelectedItem)
        End If

        ' NewRgo and ReadOnly are the modes that make the grid writable and white. Editing and
        ' Locked make it read-only and gray.
        Call SetEditorMode(EditMode.NewRgo)

        Me.bEditingMode = False
    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when the btnAddRow button is clicked.
    '------------------------------------------------------------------------------
    Private Sub btnAddRow_Click(sender As System.Object, e As System.EventArgs) Handles btnAddRow.Click

        'Create a new row in the table, Row number is gridRGO.Rows.Count - 1,
        'because row count is cardinal and zero indexing is correct.
        Dim newRowIndex As Integer = gridRGO.Rows.Add()
        ' Count - 1 is the row just added, equal to newRowIndex, only because AllowUserToAddRows
        ' is False, so there is no placeholder row at the end.
        gridRGO.CurrentCell = gridRGO.Rows(gridRGO.Rows.Count - 1).Cells(0)
        ' BeginEdit returns False and starts no edit when the grid is read-only, as in Editing and
        ' Locked modes.
        Dim bIsEditing As Boolean = gridRGO.BeginEdit(True)

        Call SetEditorMode(EditMode.Adding)

    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when the btnDeleteRows button is clicked.
    '------------------------------------------------------------------------------
    Private Sub btnDeleteRows_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteRows.Click
        ' With no rows there is nothing to select or remove.
        If gridRGO.Rows.Count = 0 Then Exit Sub 'to prevent exception when deleting & last row is 1
        'Get a collection of selected rows
        If gridRGO.SelectedRows.Count = 0 Then
            MessageBox.Show("Choose one or more lines to delete.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        'Iterate through the selected rows
        For Each DVRows As DataGridViewRow In gridRGO.SelectedRows
            'Deleting the row from the table.
            gridRGO.Rows.Remove(DVRows)
        Next
        ' Reached even when nothing was selected, so the state becomes pending after the message
        ' too.
        Call SetEditingState(True)
        Call SetEditorMode(EditMode.Adding)
    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when the btnInsertRowBefore button is clicked.
    '------------------------------------------------------------------------------
    Private Sub btnInsertRowBefore_Click(sender As System.Object, e As System.EventArgs) Handles btnInsertRowBefore.Click
        If gridRGO.CurrentRow Is Nothing Then Exit Sub
        gridRGO.Rows.Insert(gridRGO.CurrentRow.Index, 1)
        ' Inserting at the current index pushes the current row down by one, so CurrentRow.Index -
        ' 1 is the new row. With row 3 current, the new row is 3 and the old one becomes 4.
        gridRGO.CurrentCell = gridRGO.Rows(gridRGO.CurrentRow.Index - 1).Cells(0)
        gridRGO.BeginEdit(True)
    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when the btnInsertRowAfter button is clicked.
    '------------------------------------------------------------------------------
    Private Sub btnInsertRowAfter_Click(sender As System.Object, e As System.EventArgs) Handles btnInsertRowAfter.Click
        If gridRGO.CurrentRow Is Nothing Then Exit Sub
        gridRGO.Rows.Insert(gridRGO.CurrentRow.Index + 1, 1)
        ' Inserting after leaves the current row in place, so the new row is CurrentRow.Index + 1.
        ' With row 3 current, it lands at 4.
        gridRGO.CurrentCell = gridRGO.Rows(gridRGO.CurrentRow.Index + 1).Cells(0)
        gridRGO.BeginEdit(True)
    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when the btnSaveChanges button is clicked.
    '------------------------------------------------------------------------------
    Private Sub btnSaveChanges_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveChanges.Click

        ' bSaved is True after ResetEditor or a completed save, add, rename or remove, until
        ' SetEditingState(True) marks a change.
        If Me.bSaved = True Then
            Dim nSaveWarning As DialogResult = MessageBox.Show("Changes already saved for this rgo configuration.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else

            'Data Check: at least one line must hold valid data
            Dim literr As Boolean = False
            Dim strRGOName As String
            Dim BB As Boolean
            For literr1 As Integer = 0 To gridRGO.Rows.Count - 1
                ' One valid row is enough here. Invalid rows are dropped without notice by
                ' WriteRgo.
                If IsRowValid(literr1) Then literr = True
            Next

            If literr = False Then
                MessageBox.Show("Please fill all fields with data and verify all values are in the correct range.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                'If no RGO is selected, warn operator what to do.
                If lstRGOs.SelectedItems.Count = 0 Then
                    Dim nSaveWarning As DialogResult = MessageBox.Show("Select an RGO to save.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    strRGOName = CStr(lstRGOs.SelectedItem)
                    If (strRGOName.Length = 0) Then Exit Sub

                    ' Sorted before writing because WriteRgo writes rows in grid order, so the
                    ' section is stored in ascending % Off. This is numeric order only while
                    ' column 0 holds Doubles.
                    Me.gridRGO.Sort(Me.gridRGO.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

                    ' WriteRgo only appends, so the old section is taken out first. Without that,
                    ' the file would hold two sections with this name. RemoveEntry sets BB True when
                    ' it rewrote the file; BB False stops the save before anything is written.
                    BB = False
                    'Remove the existing RGO from the file before writing it again.
                    Call FileEntryStore.RemoveEntry(strRGOName, BB)

                    If BB = False Then
                        Dim nSaveWarning As DialogResult = MessageBox.Show("Former line successfully renamed. Current lines need to be in ascending order", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        Call WriteRgo(strRGOName, BB)
                        If BB = True Then
                            MessageBox.Show("Former line successfully renamed. Current lines need to be in ascending order", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            Call LoadRgoList()
                            Call SetEditingState(False)
                            Me.txtRGOName.Text = ""
                            Call SetEditorMode(EditMode.Saved)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when the btnRenameRGO button is clicked.
    '------------------------------------------------------------------------------
    Private Sub btnRenameRGO_Click(sender As System.Object, e As System.EventArgs) Handles btnRenameRGO.Click
        'Naming fails if name already exists in file or if it is blank.

        Dim strRGOName As String = txtRGOName.Text.Trim
        Dim BB As Boolean

        If strRGOName.Length = 0 Then
            'Naming fails if name is blank.
            Dim namecheck As DialogResult = MessageBox.Show("RGO name is blank. Enter a value.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.txtRGOName.Select()
        Else
            'Should fail if name is not unique
            For Each i In lstRGOs.Items
                ' The check covers every listed name, the selected one included, so a rename that
                ' only changes case is refused. List items are compared untrimmed against the
                ' trimmed text box.
                If i.ToString.ToUpper = strRGOName.ToUpper Then
                    Dim namecheck As DialogResult = MessageBox.Show("RGO line name: " & strRGOName & " already exists. Pick a different name.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next

            If lstRGOs.SelectedItems.Count = 0 Then
                Dim nSaveWarning As DialogResult = MessageBox.Show("Select an RGO to rename.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else

                BB = False
                ' The rename is done as remove-then-append. The current grid rows are written
                ' under the new name, and the section moves to the end of the file.
                Call FileEntryStore.RemoveEntry(CStr(lstRGOs.SelectedItem), BB)

                'Rename Lines 
                If BB = False Then
                    Dim nSaveWarning As DialogResult = MessageBox.Show("Line could not be renamed. Duplicate name exists.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Call WriteRgo(strRGOName, BB)
                    If BB = True Then
                        Dim nSaveWarning As DialogResult = MessageBox.Show("Line could not be renamed. Duplicate name exists.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        Call LoadRgoList()
                        Call SetEditingState(False)
                        Me.txtRGOName.Text = ""
                        Call SetEditorMode(EditMode.Saved)
                    End If
                End If
            End If

        End If

    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when the btnRemoveRGO button is clicked.
    '------------------------------------------------------------------------------
    Private Sub btnRemoveRGO_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveRGO.Click
        If lstRGOs.SelectedItems.Count = 0 Then
            Dim nSaveWarning As DialogResult = MessageBox.Show("Select an RGO.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Dim strRGOName As String = CStr(lstRGOs.SelectedItem)

            If strRGOName.Length = 0 Then Exit Sub

            Dim CanDelete As DialogResult = MessageBox.Show("Delete " & strRGOName & "?", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            ' Closing the box without pressing a button also returns Cancel.
            If CanDelete = DialogResult.Cancel Then Exit Sub

            Dim BB As Boolean = False
            Call FileEntryStore.RemoveEntry(strRGOName, BB)

            ' RemoveEntry sets BB True when it rewrote the file without the section.
            If BB = False Then
                Dim DeletionFailure As DialogResult = MessageBox.Show("Failed to delete selected RGO line. It does not exist in file.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Call LoadRgoList()
                Call SetEditingState(False)
                Me.txtRGOName.Text = ""
                Call SetEditorMode(EditMode.Saved)
            End If
        End If

    End Sub

    '------------------------------------------------------------------------------
    ' Subroutine for when the btnAddRGO button is clicked.
    '------------------------------------------------------------------------------
    Private Sub btnAddRGO_Click(sender As System.Object, e As System.EventArgs) Handles btnAddRGO.Click

        'Validate the new name
        Dim strRGOName As String = txtRGOName.Text.Trim
        Dim bHasLines As Boolean
        Dim bb As Boolean

        If strRGOName.Length = 0 Then
            'Naming fails if the name is empty
            Dim NameCheck As DialogResult = MessageBox.Show("Enter RGO line name.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.txtRGOName.Select()
        Else
            'Naming fails if the name is already in use.
            For Each Iteminlist In lstRGOs.Items
                If Iteminlist.ToString.ToUpper = strRGOName.ToUpper Then
                    Dim NameCheck As DialogResult = MessageBox.Show("RGO line name: " & strRGOName & " already exists. Pick a different name.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next

            'Naming fails if no valid lines are present 
            bHasLines = False
            For i As Integer = 0 To gridRGO.Rows.Count - 1
                If IsRowValid(i) Then bHasLines = True
            Next

            If bHasLines = False Then
                Dim LineCheck As DialogResult = MessageBox.Show("Enter at least one line with valid data before adding the RGO.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                'Adds the RGO to file.  
                bb = False
                ' The result of RemoveEntry is discarded and bb is reset, so only WriteRgo decides
                ' success. Names already in the list were refused above.
                Call FileEntryStore.RemoveEntry(strRGOName, bb)
                bb = False
                Call WriteRgo(strRGOName, bb)

                If bb = True Then
                    MessageBox.Show("Failed to add RGO " & strRGOName & ".", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Call LoadRgoList()
                    Call SetEditingState(False)
                    Me.txtRGOName.Text = ""
                    Call SetEditorMode(EditMode.Saved)
                End If
            End If
        End If

    End Sub

    '------------------------------------------------------------------------------
    ' Handler for the rdoDegF_CheckedChanged event
    '------------------------------------------------------------------------------
    Private Sub rdoDegF_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdoDegF.CheckedChanged

        ' The header is set before the suppression check, so it follows the buttons even when Form
        ' Load or LoadRgoGrid switch units.
        Call SetTemperatureHeader(True)

        ' Both handlers fire on one switch. Converting only on the side being unchecked gives one
        ' conversion per switch.
        If (Me.bSuppressEvents) Then Exit Sub
        'Exit Sub if rdoDegF is checked; the conversion runs when it is unchecked.
        If (rdoDegF.Checked) Then Exit Sub
        'Convert the temperature column to Degrees Celsius.
        Call ConvertToCelsius()

        ' A conversion rewrites every row's values, so changes are marked pending.
        Call SetEditingState(True)

    End Sub

    Private Sub rdoDegC_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdoDegC.CheckedChanged
        Call SetTemperatureHeader(False)

        If (Me.bSuppressEvents) Then Exit Sub
        'Exit Sub if rdoDegC is checked; the conversion runs when it is unchecked.
        If (rdoDegC.Checked) Then Exit Sub
        'Convert the temperature column to Degrees Fahrenheit.
        Call ConvertToFahrenheit()

        Call SetEditingState(True)
    End Sub

    '------------------------------------------------------------------------------
    ' Sets the state of various controls on the form based on what
    ' operation is being performed.
    '------------------------------------------------------------------------------
    Private Sub SetEditorMode(ByVal RGOMode As EditMode)

        ' Each case sets only the controls it names. Everything else keeps the state left by
        ' earlier calls, so the result depends on call order. Unset changes nothing, and Saved
        ' only disables Save.
        Select Case RGOMode
            Case EditMode.Idle
                'All edit buttons disabled
                Me.btnAddRGO.Enabled = False
                Me.btnRemoveRGO.Enabled = False
                Me.btnRenameRGO.Enabled = False
                Me.btnEditRGO.Enabled = False
                Me.btnSaveChanges.Enabled = False
                Me.btnAddRow.Enabled = False
                Me.btnDeleteRows.Enabled = False
                Me.btnInsertRowAfter.Enabled = False
                Me.btnInsertRowBefore.Enabled = False
                Me.txtRGOName.ReadOnly = True

            Case EditMode.Editing
                '------------------------------------------------------------------------------
                'GridRGO is read only and contains no lines  
                '------------------------------------------------------------------------------
                'Edit lines Button Panel disabled
                Me.btnAddRow.Enabled = False
                Me.btnDeleteRows.Enabled = False
                Me.btnInsertRowBefore.Enabled = False
                Me.btnInsertRowAfter.Enabled = False

                'Edit RGO button disabled
                Me.btnEditRGO.Enabled = False
                Me.btnSaveChanges.Enabled = False

                Me.grpTemperatureUnits.Enabled = False

                'Grid disabled
                Me.gridRGO.ReadOnly = True
                Me.gridRGO.RowsDefaultCellStyle.BackColor = Me.ciReadOnlyColor
                Me.txtRGOName.ReadOnly = True

            Case EditMode.Renaming
                Me.btnSaveChanges.Enabled = True
                Me.btnAddRow.Enabled = True
                Me.btnDeleteRows.Enabled = True
                Me.btnInsertRowBefore.Enabled = True
                Me.btnInsertRowAfter.Enabled = True
                Me.txtRGOName.ReadOnly = False

            Case EditMode.Selected
                '------------------------------------------------------------------------------
                'Line selected in GridRGO. 
                '------------------------------------------------------------------------------
                'Line add buttons enabled
                Me.btnAddRow.Enabled = True
                Me.btnDeleteRows.Enabled = True
                Me.btnInsertRowBefore.Enabled = True
                Me.btnInsertRowAfter.Enabled = True

                'Edit RGO button disabled
                Me.btnEditRGO.Enabled = False
                Me.txtRGOName.ReadOnly = False

            Case EditMode.Adding
                '------------------------------------------------------------------------------
                'Group selected in GridRGO.
                '------------------------------------------------------------------------------
                'Edit lines buttons enabled
                Me.btnAddRow.Enabled = True
                Me.btnDeleteRows.Enabled = True
                Me.btnInsertRowBefore.Enabled = True
                Me.btnInsertRowAfter.Enabled = True
                Me.btnEditRGO.Enabled = True
                Me.txtRGOName.ReadOnly = False

            Case EditMode.Locked
                Me.btnSaveChanges.Enabled = True

                'Edit lines and add buttons enabled
                Me.btnAddRow.Enabled = True
                Me.btnDeleteRows.Enabled = True

                Me.btnInsertRowAfter.Enabled = True
                Me.btnInsertRowBefore.Enabled = True

                'Edit RGO button disabled
                Me.btnEditRGO.Enabled = False

                'Grid disabled
                Me.gridRGO.ReadOnly = True
                Me.gridRGO.RowsDefaultCellStyle.BackColor = Me.ciReadOnlyColor

                Me.grpTemperatureUnits.Enabled = True

                Me.txtRGOName.ReadOnly = True

            Case EditMode.Unset

            Case EditMode.NewRgo
                '------------------------------------------------------------------------------
                'GridRGO is editable
                '------------------------------------------------------------------------------
                Me.btnAddRow.Enabled = True
                Me.btnDeleteRows.Enabled = True
                Me.btnInsertRowBefore.Enabled = True
                Me.btnInsertRowAfter.Enabled = True
                Me.btnSaveChanges.Enabled = True
                Me.btnAddRGO.Enabled = True
                Me.btnRenameRGO.Enabled = True
                Me.grpTemperatureUnits.Enabled = True
                Me.gridRGO.ReadOnly = False
                Me.gridRGO.RowsDefaultCellStyle.BackColor = Me.ciReadWriteColor
                Me.txtRGOName.ReadOnly = False

            Case EditMode.Saved
                Me.btnSaveChanges.Enabled = False

            Case EditMode.ReadOnly
                Me.gridRGO.ReadOnly = False
                Me.gridRGO.RowsDefaultCellStyle.BackColor = Me.ciReadWriteColor

        End Select

    End Sub

    Private Sub ResetEditor()
        '------------------------------------------------------------------------------
        ' Resets the rgo table and fills the list from the rgo file.
        '------------------------------------------------------------------------------

        Call LoadRgoList()

        Me.txtRGOName.Text = vbNullString
        Call SetEditorMode(EditMode.Editing)

        ' Needed for the designer's ColumnHeadersDefaultCellStyle to show. With visual styles on,
        ' header colors are otherwise ignored.
        Me.gridRGO.EnableHeadersVisualStyles = False

        ' Leaves bSaved True, so Save reports the changes as already saved until an edit calls
        ' SetEditingState(True).
        Call SetEditingState(False)

    End Sub

    Private Sub SetEditingState(bEditing As Boolean)

        ' bSaved always ends as the inverse of bEditing.
        If bEditing Then

            'Changes pending
            Me.btnSaveChanges.BackColor = AppContext.AppContext.AnalysisForm.SeriesColorBlank

            Me.bSaved = False

        End If

        If bEditing = False Then

            'No changes pending
            Me.btnSaveChanges.BackColor = System.Drawing.Color.LightGray

            Me.bSaved = True

        End If

    End Sub

    Private Sub SetRowButtonsEnabled(bEnabled As Boolean)

        If bEnabled Then

            Me.btnAddRow.Enabled = True

            Me.btnInsertRowBefore.Enabled = True

            Me.btnInsertRowAfter.Enabled = True

            Me.btnDeleteRows.Enabled = True

        End If

        If bEnabled = False Then

            Me.btnAddRow.Enabled = False

            Me.btnInsertRowBefore.Enabled = False

            Me.btnInsertRowAfter.Enabled = False

            Me.btnDeleteRows.Enabled = False

        End If

    End Sub

    Private Sub LoadRgoList()
        '------------------------------------------------------------------------------
        ' Clears the rgo table and fills the list from the rgo file.
        '------------------------------------------------------------------------------
        Dim lines As String()

        ' Clearing the grid here means ResetEditor and every successful save, add, rename or
        ' remove leave the grid empty.
        Me.gridRGO.Rows.Clear()
        Me.lstRGOs.Items.Clear()

        lines = GetRgoNames()
        ' Nothing covers a missing file, an unreadable file and a file with no headers. The list
        ' is then left empty.
        If IsNothing(lines) = True Then Exit Sub

        'Fill list
        For q As Integer = 1 To lines.GetUpperBound(0) Step 1
            Me.lstRGOs.Items.Add(lines(q))
        Next

    End Sub

    '------------------------------------------------------------------------------
    ' Populates the gridRGO table with data from the Rgo file.
    '------------------------------------------------------------------------------
    Private Sub LoadRgoGrid(ByVal strRGOType As String)
        Dim myLine As RgoRecord()
        myLine = GetRgoRecords(strRGOType)

        ' With no valid records, the grid is left empty.
        Me.gridRGO.Rows.Clear()
        If IsNothing(myLine) = True Then Exit Sub

        'Populate the data
        Me.gridRGO.Rows.Clear()

        ' dataGridRow is always q - 1, since one grid row is added per record.
        Dim dataGridRow As Integer = -1

        For q As Integer = 1 To myLine.GetUpperBound(0) Step 1

            Me.gridRGO.Rows.Add()

            dataGridRow += 1

            ' Under Option Compare Text this compare ignores case, so ToUpper does not stop the
            ' match. Destroyed and Disabled become numbers here, as in CellEndEdit. Other values
            ' go through CDbl, so the sort below is numeric.
            If myLine(q).Name.ToString.ToUpper = "Destroyed" Then
                If AppSettings.ActiveOptions.AnalysisIBPDefinition = 0 Then Me.gridRGO.Rows(dataGridRow).Cells(0).Value = 100.0
                If AppSettings.ActiveOptions.AnalysisIBPDefinition > 0 Then Me.gridRGO.Rows(dataGridRow).Cells(0).Value = AppSettings.ActiveOptions.AnalysisIBPDefinition

            ElseIf myLine(q).Name.ToString.ToUpper = "Disabled" Then
                If AppSettings.ActiveOptions.AnalysisFBPDefinition = 0 Then Me.gridRGO.Rows(dataGridRow).Cells(0).Value = 100.0
                If AppSettings.ActiveOptions.AnalysisFBPDefinition > 0 Then Me.gridRGO.Rows(dataGridRow).Cells(0).Value = AppSettings.ActiveOptions.AnalysisFBPDefinition

            Else
                Me.gridRGO.Rows(dataGridRow).Cells(0).Value = CDbl(myLine(q).Name)
            End If

            Me.gridRGO.Rows(dataGridRow).Cells(1).Value = myLine(q).Temperature
            Me.gridRGO.Rows(dataGridRow).Cells(2).Value = myLine(q).ValidWindow
        Next

        Me.gridRGO.Sort(Me.gridRGO.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        ' True from FileEntryStore.IsEntryActive selects Fahrenheit, False selects Celsius. Events
        ' are suppressed, so the header follows the stored RGO but the values are not converted.
        If FileEntryStore.IsEntryActive(strRGOType) And rdoDegC.Checked Then
            'Match the temperature units of the stored RGO without converting
            Me.bSuppressEvents = True
            rdoDegF.Checked = True
            Me.bSuppressEvents = False
        End If

        If FileEntryStore.IsEntryActive(strRGOType) = False And rdoDegF.Checked Then
            Me.bSuppressEvents = True
            rdoDegC.Checked = True
            Me.bSuppressEvents = False
        End If
    End Sub

    '------------------------------------------------------------------------------
    ' Renames an RGO header line in the RGO file 
    '------------------------------------------------------------------------------
    Private Sub RenameRgoHeader(ByVal strRGOType As String, ByVal strNewType As String, ByRef bb As Boolean)
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("Rename RGO: started", True)
            LogWriter.WriteDebugLog("Rename RGO: " & strRGOType & " to " & strNewType, True)
        End If

        'Initialize to failure
        bb = True

        ' bb starts as failure and is cleared only after the file is written. Only the first
        ' matching header is replaced, and the match ignores case.
        If System.IO.File.Exists(AppContext.AppContext.AnalysisForm.ProcedureDescription) = False Then
            MessageBox.Show("Error writing RGO file." & vbCrLf & vbCrLf & strRGOType & " could not be renamed.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim AllLines() As String
            Try
                AllLines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureDescription)
            Catch ex As Exception
                Exit Sub
            End Try

            'Search for specified rgo
            For m As Integer = 0 To AllLines.GetUpperBound(0)
                'Find the header line with specified RGO Type
                If AllLines(m) = "[" & strRGOType & "]" Then
                    'Replace Line with New RGO Type
                    AllLines(m) = "[" & strNewType & "]"
                    System.IO.File.WriteAllLines(AppContext.AppContext.AnalysisForm.ProcedureDescription, AllLines)

                    bb = False
                    Exit Sub
                End If
            Next
            'No Match Found
            If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("Rename RGO: RGO not found", True)
        End If

    End Sub

    '------------------------------------------------------------------------------
    ' Appends an RGO with the grid lines to the RGO file 
    '------------------------------------------------------------------------------
    Private Sub AppendRgoLines(ByVal strRGOType As String, ByRef bb As Boolean)

        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("Write RGO: started", True)
            LogWriter.WriteDebugLog("Write RGO: " & strRGOType, True)
        End If

        bb = True
        If System.IO.File.Exists(AppContext.AppContext.AnalysisForm.ProcedureDescription) = False Then
            MessageBox.Show("Error writing RGO file." & vbCrLf & vbCrLf & strRGOType & " was not written to file.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim AllLines() As String
            Dim LineNum As Integer
            Dim UpperBound As Integer
            Dim NewSize As Integer
            Try
                AllLines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureDescription)
            Catch ex As Exception
                Exit Sub
            End Try

            ' Unlike WriteRgo, this rewrites the whole file and writes no Units= line. It exits
            ' with bb still True when no row is valid.
            LineNum = 1
            For m As Integer = 0 To gridRGO.Rows.Count - 1
                If IsRowValid(m) Then LineNum += 1
            Next
            'Checks for a zero line 
            If LineNum = 1 Then Exit Sub

            'LineNum is the number of valid lines + 2
            LineNum += 1

            ' LineNum ends as the number of valid rows + 2, and the array grows by LineNum - 1
            ' slots: one header plus one per valid row. With a 10-line file (UpperBound 9) and 3
            ' valid rows, LineNum becomes 5. The array is resized to 0..13, the header goes to
            ' index 10 and the rows to 11..13.
            UpperBound = AllLines.GetUpperBound(0)
            NewSize = UpperBound + 1

            'Preserves the original data and adds space for the header and the lines.
            ReDim Preserve AllLines(UpperBound + LineNum - 1)
            AllLines(NewSize) = "[" & strRGOType & "]"

            For i As Integer = 0 To gridRGO.Rows.Count - 1
                If IsRowValid(i) Then
                    NewSize += 1
                    Dim index1row As String = CStr(gridRGO.Rows(i).Cells(0).Value)
                    Dim index1cell As String = CStr(gridRGO.Rows(i).Cells(1).Value)
                    Dim index1valid As String = CStr(gridRGO.Rows(i).Cells(2).Value)
                    'First Param is % off
                    'Second Param is temperature
                    'Third Param is valid window
                    AllLines(NewSize) = index1row & vbTab & index1cell & "," & index1valid
                End If
            Next

            System.IO.File.WriteAllLines(AppContext.AppContext.AnalysisForm.ProcedureDescription, AllLines)

            bb = False
            If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("Write RGO: finished", True)
        End If
    End Sub

    '------------------------------------------------------------------------------
    ' Appends the RGO with the grid lines to the RGO file 
    ' Does NOT support Blank cells
    '------------------------------------------------------------------------------
    Private Sub WriteRgo(ByVal strRGOType As String, ByRef bb As Boolean)

        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("Write RGO: started", True)
            LogWriter.WriteDebugLog("Write RGO: " & strRGOType, True)
        End If

        bb = True

        If System.IO.File.Exists(AppContext.AppContext.AnalysisForm.ProcedureDescription) = False Then
            Dim DeletionFailure As DialogResult = MessageBox.Show("Error writing RGO file." & vbCrLf & vbCrLf & strRGOType & " was not written to file.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' Append keeps the existing content and adds the section at the end of the file. bb is
            ' cleared only after the writer is closed.
            Using strW As New System.IO.StreamWriter(System.IO.File.Open(AppContext.AppContext.AnalysisForm.ProcedureDescription, System.IO.FileMode.Append))

                'write the header line
                strW.WriteLine("[" & strRGOType & "]")

                'Write Temperature Units Line
                If rdoDegC.Checked Then strW.WriteLine("Units=Deg C")
                ' If neither button is checked, no Units= line is written.
                If rdoDegF.Checked Then strW.WriteLine("Units=Deg F")

                'Write the lines
                For m As Integer = 0 To gridRGO.Rows.Count - 1
                    ' Invalid rows are skipped, so the section holds only rows IsRowValid accepts,
                    ' in grid order.
                    If IsRowValid(m) Then
                        ' Each line is written in the form GetRgoRecords reads back: % Off, a tab,
                        ' Temperature, a comma, Valid Window.
                        Dim index1Val As String = CStr(gridRGO.Rows(m).Cells(0).Value)
                        Dim index1cell As String = CStr(gridRGO.Rows(m).Cells(1).Value)
                        Dim index1valid As String = CStr(gridRGO.Rows(m).Cells(2).Value)
                        'First Param is % off
                        'Second Param is temperature
                        'Third Param is valid window
                        strW.WriteLine(index1Val & vbTab & index1cell & "," & index1valid)
                    End If
                Next
            End Using

            bb = False
            If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("Write RGO: finished", True)
        End If
    End Sub

    '------------------------------------------------------------------------------
    'Convert Data Units from Fahrenheit to Degrees Celsius
    '------------------------------------------------------------------------------
    Private Sub ConvertToCelsius()

        Dim i As Integer
        For i = 0 To gridRGO.Rows.Count - 1
            ' Rows with an empty % Off or Temperature are skipped. The second loop uses the same
            ' test, so a Valid Window is converted only on rows that pass it.
            If IsNothing(gridRGO.Rows(i).Cells(0).Value) = False And IsNothing(gridRGO.Rows(i).Cells(1).Value) = False Then
                If IsNumeric(gridRGO.Rows(i).Cells(1).Value) Then
                    gridRGO.Rows(i).Cells(1).Value = GeneralHelpers.FormatScaled(CDbl(gridRGO.Rows(i).Cells(1).Value), gridRGO.Rows(i).Cells(1).Value.ToString)
                End If
            End If
        Next

        For j As Integer = 0 To gridRGO.Rows.Count - 1
            If IsNothing(gridRGO.Rows(j).Cells(0).Value) = False And IsNothing(gridRGO.Rows(j).Cells(1).Value) = False Then
                If IsNumeric(gridRGO.Rows(j).Cells(2).Value) Then
                    gridRGO.Rows(j).Cells(2).Value = GeneralHelpers.FormatPercent(CDbl(gridRGO.Rows(j).Cells(2).Value), gridRGO.Rows(j).Cells(2).Value.ToString)
                End If
            End If
        Next

    End Sub

    '------------------------------------------------------------------------------
    'Convert Data Units from Celsius to Degrees Fahrenheit
    '------------------------------------------------------------------------------
    Private Sub ConvertToFahrenheit()

        Dim i As Integer
        For i = 0 To gridRGO.Rows.Count - 1
            If IsNothing(gridRGO.Rows(i).Cells(0).Value) = False And IsNothing(gridRGO.Rows(i).Cells(1).Value) = False Then
                If IsNumeric(gridRGO.Rows(i).Cells(1).Value) Then
                    gridRGO.Rows(i).Cells(1).Value = GeneralHelpers.FormatUnscaled(CDbl(gridRGO.Rows(i).Cells(1).Value), gridRGO.Rows(i).Cells(1).Value.ToString)
                End If
            End If
        Next

        For j As Integer = 0 To gridRGO.Rows.Count - 1
            If IsNothing(gridRGO.Rows(j).Cells(0).Value) = False And IsNothing(gridRGO.Rows(j).Cells(1).Value) = False Then
                If IsNumeric(gridRGO.Rows(j).Cells(2).Value) Then
                    gridRGO.Rows(j).Cells(2).Value = GeneralHelpers.FormatPerUnit(CDbl(gridRGO.Rows(j).Cells(2).Value), gridRGO.Rows(j).Cells(2).Value.ToString)
                End If
            End If
        Next

    End Sub

    '------------------------------------------------------------------------------
    ' Sets the unit of the Temperature column header 
    '------------------------------------------------------------------------------
    Private Sub SetTemperatureHeader(ByVal blnF As Boolean)

        If blnF Then
            Me.gridRGO.Columns(1).HeaderText = "Temperature (°F)"
        Else
            Me.gridRGO.Columns(1).HeaderText = "Temperature (°C)"
        End If
    End Sub

    '------------------------------------------------------------------------------
    ' Function to get all RGO names from the current RGO file. 
    '------------------------------------------------------------------------------
    Private Function GetRgoNames() As String()

        ' Slot 0 stays empty and names fill 1 to count, which is why LoadRgoList starts at 1.
        ' The array starts at indexes 1 to 100 and grows when more names are found.
        Dim RGOCollection(100) As String

        If System.IO.File.Exists(AppContext.AppContext.AnalysisForm.ProcedureDescription) = False Then
            MessageBox.Show("Error Reading RGO file" & vbCrLf & vbCrLf, AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If

        Dim AllLines() As String

        Try
            AllLines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureDescription)
        Catch ex As Exception
            Return Nothing
        End Try

        Dim thisline As String = Nothing
        Dim count As Integer = 0
        Dim strHeaderTypeLine As String = Nothing

        For line As Integer = 0 To AllLines.GetUpperBound(0) Step 1

            strHeaderTypeLine = Nothing 'If line does not have RGO header chars then it is nothing 

            thisline = AllLines(line)
            Debug.Print(thisline)

            ' A header must start and end with a bracket on the raw line, so leading or trailing
            ' spaces make it an ordinary line. "[]" gives an empty name and is not counted.
            If thisline.StartsWith("[") And thisline.EndsWith("]") Then
                'This line is the RGO Type Header Line 
                strHeaderTypeLine = thisline.Replace("[", vbNullString)
                strHeaderTypeLine = strHeaderTypeLine.Replace("]", vbNullString)

                If strHeaderTypeLine.Length > 0 Then
                    count += 1
                    If count > RGOCollection.GetUpperBound(0) Then ReDim Preserve RGOCollection(count)
                    RGOCollection(count) = strHeaderTypeLine
                End If
            End If

        Next

        'Send back to parent code with RGOCollection chopped to right size
        If count = 0 Then
            ' Nothing is returned when there are no headers as well as when the file is missing or
            ' unreadable. Only the missing-file case shows a message.
            Return Nothing
        Else
            ReDim Preserve RGOCollection(count)
            Return RGOCollection
        End If

    End Function

    '------------------------------------------------------------------------------
    'Get the lines of an RGO from the current RGO file
    '------------------------------------------------------------------------------
    Private Function GetRgoRecords(ByVal strRGOType As String) As RgoRecord()

        ' Slot 0 is never filled. Records occupy indexes 1 to count, so callers loop from 1, and
        ' the array grows past index 100 when more records are found.
        Dim RGOCollection(100) As RgoRecord

        'Make sure file exists
        If System.IO.File.Exists(AppContext.AppContext.AnalysisForm.ProcedureDescription) = False Then
            MessageBox.Show("Error Reading RGO File" & vbCrLf & vbCrLf & AppContext.AppContext.AnalysisForm.ProcedureDescription, AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If

        Dim AllLines() As String
        Try
            AllLines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureDescription)
        Catch ex As Exception
            Return Nothing
        End Try

        Dim thisline As String = Nothing
        Dim AddRGO As Boolean = False
        Dim line As Integer = 0

        'Find the header line of the RGO
        For line = 0 To AllLines.GetUpperBound(0) Step 1
            thisline = AllLines(line)
            Debug.Print(thisline)
            ' Only the first section with this name is read. Later sections with the same name are
            ' never reached.
            If thisline = "[" & strRGOType & "]" Then
                AddRGO = True
                Exit For
            End If
        Next

        If AddRGO = False Then Return Nothing

        Dim index1 As String = vbTab
        Dim index2 As String = ","
        Dim index1value As String = Nothing
        Dim index2value As String = Nothing
        Dim index3value As String = Nothing
        Dim count As Integer = 0
        Dim pntr1 As Integer = 0
        Dim pntr2 As Integer = 0
        Dim bLineValid As Boolean = False

        'Read the data lines up to the next header line
        For line = line + 1 To AllLines.GetUpperBound(0) Step 1
            thisline = AllLines(line)

            ' Any line that starts with "[" ends the section, even if it does not end with "]".
            If thisline.StartsWith("[") Then
                Exit For 'exits loop when next RGO type header line is encountered 
            End If

            bLineValid = True
            pntr1 = thisline.IndexOf(index1)
            pntr2 = thisline.IndexOf(index2)

            ' A data line is used only when at least one non-blank character comes before a tab and
            ' a comma comes after that tab. The split is at the first tab and the first comma: for
            ' "12.5<Tab>300,10", pntr1 = 4 and pntr2 = 8, giving "12.5", "300" and "10". The
            ' Units= line has no tab, so it is skipped here.
            If pntr1 > 0 And pntr2 > pntr1 Then
                index1value = thisline.Substring(0, pntr1)
                index1value = index1value.Trim()

                index2value = thisline.Substring(pntr1 + 1, pntr2 - pntr1 - 1)
                index2value = index2value.Trim()

                index3value = thisline.Substring(pntr2 + 1, thisline.Length - pntr2 - 1)
                index3value = index3value.Trim()

                If index1value.Length > 0 And index2value.Length > 0 And index3value.Length > 0 Then
                    If IsNumeric(index2value) = False Then bLineValid = False
                    If IsNumeric(index3value) = False Then bLineValid = False
                    If IsNumeric(index1value) = False Then
                        If index1value <> "Destroyed" And index1value <> "Disabled" Then bLineValid = False
                    End If
                ElseIf index1value.Length = 0 Then
                    bLineValid = False
                End If

                'Add the line to the collection if valid 
                If bLineValid Then
                    count += 1
                    If count > RGOCollection.GetUpperBound(0) Then ReDim Preserve RGOCollection(count)
                    RGOCollection(count).Name = index1value
                    RGOCollection(count).Temperature = index2value
                    RGOCollection(count).ValidWindow = index3value
                End If
            End If
        Next

        'Send back to parent code with RGOCollection chopped to right size
        If count = 0 Then
            Return Nothing
        Else
            ReDim Preserve RGOCollection(count)
            Return RGOCollection
        End If

    End Function

    '------------------------------------------------------------------------------------
    ' Function to test whether a line holds valid data. 
    '------------------------------------------------------------------------------------
    Private Function IsRowValid(e As Integer) As Boolean

        ' e is a row index. Every check runs and any failure makes the row invalid. Column 0 takes
        ' a number from 0 to 100 inclusive, or Destroyed or Disabled in any case. Columns 1 and 2
        ' take any text IsNumeric accepts.
        Dim lineValid As Boolean = True

        If String.IsNullOrEmpty(CStr(gridRGO.Rows(e).Cells(0).Value)) Then
            lineValid = False
        End If

        If IsNumeric(gridRGO.Rows(e).Cells(0).Value) = False Then
            If gridRGO.Rows(e).Cells(0).Value <> "Destroyed" And gridRGO.Rows(e).Cells(0).Value <> "Disabled" Then
                lineValid = False
            End If
        End If

        If IsNumeric(gridRGO.Rows(e).Cells(0).Value) Then
            Dim q1 As Double = CDbl(gridRGO.Rows(e).Cells(0).Value)
            If q1 < 0 Or q1 > 100 Then
                lineValid = False
            End If
        End If

        If String.IsNullOrEmpty(CStr(gridRGO.Rows(e).Cells(1).Value)) Then
            lineValid = False
        End If

        If IsNumeric(gridRGO.Rows(e).Cells(1).Value) = False Then
            lineValid = False
        End If

        If String.IsNullOrEmpty(CStr(gridRGO.Rows(e).Cells(2).Value)) Then
            lineValid = False
        End If

        If IsNumeric(gridRGO.Rows(e).Cells(2).Value) = False Then
            lineValid = False
        End If

        Return lineValid

    End Function

    '------------------------------------------------------------------------------------
    ' Checks for an RGO in the file by name.
    '------------------------------------------------------------------------------------
    Private Function RgoExists(strRGO As String) As Boolean

        'Test that the RGO file exists
        If System.IO.File.Exists(AppContext.AppContext.AnalysisForm.ProcedureDescription) = False Then
            ' A missing or unreadable file counts as the RGO not existing.
            Return False
        End If

        Dim AllLines() As String
        Try
            AllLines = System.IO.File.ReadAllLines(AppContext.AppContext.AnalysisForm.ProcedureDescription)
        Catch ex As Exception
            Return False
        End Try

        'Find if the RGO is there
        Dim thisline As String = Nothing
        Dim strHeaderTypeLine As String = Nothing

        For line As Integer = 0 To AllLines.GetUpperBound(0) Step 1

            thisline = AllLines(line)
            Debug.Print(thisline)

            ' Same header test as GetRgoNames. The compare with strRGO ignores case and is not
            ' trimmed.
            If thisline.StartsWith("[") And thisline.EndsWith("]") Then
                'This line is the RGO Type Header Line
                strHeaderTypeLine = thisline.Replace("[", vbNullString)
                strHeaderTypeLine = strHeaderTypeLine.Replace("]", vbNullString)

                If strHeaderTypeLine = strRGO Then Return True

            End If
        Next
        Return False

    End Function

    '------------------------------------------------------------------------------
    ' Event Handler for errors raised by gridRGO
    '------------------------------------------------------------------------------
    Private Sub gridRGO_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles gridRGO.DataError
        ' Handling DataError keeps the grid from showing its default error dialog. The error is
        ' only printed to the debug output.
        Debug.Print(e.ToString)
    End Sub
#End Region

End Class
