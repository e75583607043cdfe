' Edits a grid of rows that each hold a key value and four further numbers, loaded from and saved
' to an ini file at the path held in AnalysisForm.OperatorName. Cell events check typed values,
' fill a row's neighbouring cells from LookupCutPointValues, and show cautions based on which
' other values the grid already holds. Row buttons add, insert and delete rows. The save button
' runs HighlightInvalidRows and ValidateInputs, then sorts, writes with SaveModelData and reloads
' with LoadModelData, while SetUnsavedState and SetRowEditButtons keep the save button colour,
' HasPendingChanges and the row buttons in step. ApplyModeControls sets the custom-model menus,
' buttons and grid for each FormState, and SetFormState applies it before reloading. Column
' indexes, flags, loop bounds and dialog codes all come from ResourceData and texts from
' ResourceStrings, so exact behaviour follows those stored values.
Imports System.IO

Partial Public NotInheritable Class CorrelationModelForm
	Inherits Form

#Region " CONTROL PANEL - APPLICATION "

#Region " EVENT PROCEDURE DELEGATES "

	''' <summary>
	''' Defines the grid cell validating event
	''' </summary>
	''' <param name="e"></param>
	''' <param name="o"></param>
	Private Sub ValidateCell(ByVal e As Object, ByVal o As DataGridViewCellValidatingEventArgs) _
		Handles gridD2887X4.CellValidating

		'------------------------------------------------------------
		'	For Debugging
		'------------------------------------------------------------
		Debug.Print(ResourceStrings.GetString(57441))

		' The header text is read only for the debug output that follows; Debug.Print runs only in
		' builds that define DEBUG, and neither line affects the checks below.
		Dim CurrentColumnName As String = gridD2887X4.Columns(o.ColumnIndex).HeaderText
		Debug.Print(CurrentColumnName)

		' Select Case stops at the first match, so if the single column index below also falls
		' inside the later range, only the stricter first case runs for it. A column matching
		' neither case gets no check at all.
		Select Case (o.ColumnIndex)

			' Each test below turns a Boolean into 1 or 0 and compares it with a stored integer. A
			' true IsNumeric becomes 1, so the branch is taken only when that stored integer is
			' also 1, and vice versa for 0.
			Case ResourceData.ReadInt32(25408)

				'============================================================
				'	IF value is NOT a number   ------------------------------
				'============================================================
				If (If(IsNumeric(o.FormattedValue), 1, 0) = ResourceData.ReadInt32(25412)) Then

					'
					' Bad data.  Don't allow it.
					'
					gridD2887X4.Rows(o.RowIndex).ErrorText = ResourceStrings.GetString(57494)
					' Cancel is true when the stored integer is nonzero; a cancelled validation
					' keeps focus in the cell, so the user cannot leave it until the text changes
					' or the edit is abandoned.
					o.Cancel = ResourceData.ReadInt32(25416) <> 0

				Else

					'============================================================
					'	IF number is a restricted value   -----------------------
					'============================================================
					If IsNumeric(o.FormattedValue) Then

						' CDbl runs only after IsNumeric has accepted the same formatted text, so
						' the conversion cannot fail here and uses the same current-culture rules.
						Dim myValue As Double = CDbl(o.FormattedValue)

						' Thirteen clauses are joined with And, which evaluates every clause and
						' passes only when all hold. In each clause, a value equal to that
						' clause's double yields 1 and any other value yields 0, and the result
						' must equal the clause's stored integer. The comparisons are exact, so
						' for example 0.1000001 does not count as equal to 0.1.
						If (If(myValue = ResourceData.ReadDouble(25420), 1, 0) = ResourceData.ReadInt32(25428)) And
						   (If(myValue = ResourceData.ReadDouble(25432), 1, 0) = ResourceData.ReadInt32(25440)) And
						   (If(myValue = ResourceData.ReadDouble(25444), 1, 0) = ResourceData.ReadInt32(25452)) And
						   (If(myValue = ResourceData.ReadDouble(25456), 1, 0) = ResourceData.ReadInt32(25464)) And
						   (If(myValue = ResourceData.ReadDouble(25468), 1, 0) = ResourceData.ReadInt32(25476)) And
						   (If(myValue = ResourceData.ReadDouble(25480), 1, 0) = ResourceData.ReadInt32(25488)) And
						   (If(myValue = ResourceData.ReadDouble(25492), 1, 0) = ResourceData.ReadInt32(25500)) And
						   (If(myValue = ResourceData.ReadDouble(25504), 1, 0) = ResourceData.ReadInt32(25512)) And
						   (If(myValue = ResourceData.ReadDouble(25516), 1, 0) = ResourceData.ReadInt32(25524)) And
						   (If(myValue = ResourceData.ReadDouble(25528), 1, 0) = ResourceData.ReadInt32(25536)) And
						   (If(myValue = ResourceData.ReadDouble(25540), 1, 0) = ResourceData.ReadInt32(25548)) And
						   (If(myValue = ResourceData.ReadDouble(25552), 1, 0) = ResourceData.ReadInt32(25560)) And
						   (If(myValue = ResourceData.ReadDouble(25564), 1, 0) = ResourceData.ReadInt32(25572)) Then

							'
							' Error:  Value must be one of the allowed values
							'
							gridD2887X4.Rows(o.RowIndex).ErrorText = ResourceStrings.GetString(57589)
							' Same cancellation rule as for the non-numeric case: a nonzero stored
							' integer keeps the user in the cell.
							o.Cancel = ResourceData.ReadInt32(25576) <> 0
							' Leaving here skips the line that clears the row's error text, so the
							' message stays on the row.
							Exit Sub

						End If

					End If

					'
					' Good data.  Clear error message
					'
					gridD2887X4.Rows(o.RowIndex).ErrorText = String.Empty

				End If

			' Both ends of this column range are stored and inclusive. Unlike the first case, a
			' non-numeric value here only sets the row's error text and never sets Cancel, so the
			' edit is committed with the error still shown on the row.
			Case ResourceData.ReadInt32(25580) To ResourceData.ReadInt32(25584)

				'============================================================
				'	IF value is NOT a number   ------------------------------
				'============================================================
				If (If(IsNumeric(o.FormattedValue), 1, 0) = ResourceData.ReadInt32(25596)) Then

					'
					' Bad data.  Show the error.
					'
					gridD2887X4.Rows(o.RowIndex).ErrorText = ResourceStrings.GetString(18844)

				Else

					'============================================================
					'	IF value IS a number   -----------------------------------
					'============================================================
					'
					' Good data.  Clear error message
					'
					gridD2887X4.Rows(o.RowIndex).ErrorText = String.Empty

				End If

		End Select

	End Sub

	''' <summary>
	''' Defines the grid begin edit event
	''' </summary>
	''' <param name="e"></param>
	''' <param name="o"></param>
	Private Sub HandleCellEditCancelled(ByVal e As Object, ByVal o As DataGridViewCellCancelEventArgs) _
		Handles gridD2887X4.CellBeginEdit

		'
		' Set the row edit buttons
		'
		Debug.Print(ResourceStrings.GetString(57686))
		' Row buttons change as soon as any cell enters edit mode; a nonzero stored integer means
		' enable.
		SetRowEditButtons(ResourceData.ReadInt32(25600) <> 0)

	End Sub

	''' <summary>
	''' Defines the grid cell end edit event
	''' </summary>
	''' <param name="e"></param>
	''' <param name="o"></param>
	Private Sub HandleCellValueChanged(ByVal e As Object, ByVal o As DataGridViewCellEventArgs) _
		Handles gridD2887X4.CellEndEdit

		' Debug output only.
		Debug.Print(ResourceStrings.GetString(57737))

		' Nothing means no caution. Each later check may overwrite it, and all the checks run in
		' order, so the last matching message is the one shown.
		Dim myCautionMessage As String = Nothing

		'
		' Fill the neighbouring cells with the values
		' looked up for the edited value
		'
		If (IsRowEmpty(o)) Then
			' This reads the committed cell Value, not the formatted text that was checked during
			' validation.
			If (IsNumeric(gridD2887X4.Rows(o.RowIndex).Cells(o.ColumnIndex).Value)) Then

				' The edited cell's number becomes the lookup key and is also compared as text
				' against the special values below.
				Dim myCutPoint As Double =
				    CDbl(gridD2887X4.Rows(o.RowIndex).Cells(o.ColumnIndex).Value)

				' The lookup's array is checked for Nothing first; only when the check passes are
				' its elements indexed.
				Dim myCutPointValues() As Double = LookupCutPointValues(myCutPoint)
				If (If(IsNothing(myCutPointValues), 1, 0) = ResourceData.ReadInt32(25604)) Then
					' Four elements are each copied to a cell at a stored offset from the edited
					' column; each element index and each column offset is read separately, so
					' they need not line up one to one.
					If (If(IsNothing(myCutPointValues(ResourceData.ReadInt32(25608))), 1, 0) = ResourceData.ReadInt32(25612)) Then
						' Setting a cell Value programmatically raises CellValueChanged, so each
						' filled cell also goes through NormalizeNumericCell.
						gridD2887X4.Rows(o.RowIndex).
							Cells(o.ColumnIndex + ResourceData.ReadInt32(25616)).Value = myCutPointValues(ResourceData.ReadInt32(25620))
					End If
					If (If(IsNothing(myCutPointValues(ResourceData.ReadInt32(25624))), 1, 0) = ResourceData.ReadInt32(25628)) Then
						gridD2887X4.Rows(o.RowIndex).
							Cells(o.ColumnIndex + ResourceData.ReadInt32(25632)).Value = myCutPointValues(ResourceData.ReadInt32(25636))
					End If
					If (If(IsNothing(myCutPointValues(ResourceData.ReadInt32(25640))), 1, 0) = ResourceData.ReadInt32(25644)) Then
						gridD2887X4.Rows(o.RowIndex).
							Cells(o.ColumnIndex + ResourceData.ReadInt32(25648)).Value = myCutPointValues(ResourceData.ReadInt32(25652))
					End If
					If (If(IsNothing(myCutPointValues(ResourceData.ReadInt32(25656))), 1, 0) = ResourceData.ReadInt32(25660)) Then
						gridD2887X4.Rows(o.RowIndex).
							Cells(o.ColumnIndex + ResourceData.ReadInt32(25664)).Value = myCutPointValues(ResourceData.ReadInt32(25668))
					End If
				End If

				'
				' Caution messages for two special values
				'
				If (myCutPoint.ToString = ResourceStrings.GetString(57784)) = True Then
					' When the edited key's text equals a stored string, the presence of two other
					' stored values, tested through HasRowWithValue, chooses one of three
					' messages: one for each combination of present and absent. The key's text
					' comes from Double.ToString under the current culture, so 5 renders as "5"
					' and not "5.0", and a comma-decimal culture renders 2.5 as "2,5".
					If (If(HasRowWithValue(ResourceStrings.GetString(57789)), 1, 0) = ResourceData.ReadInt32(25680)) And
					   (If(HasRowWithValue(ResourceStrings.GetString(57794)), 1, 0) = ResourceData.ReadInt32(25684)) Then
						' Message for the combination in which both HasRowWithValue results equal
						' their stored integers.
						myCautionMessage = ResourceStrings.GetString(57799)
					End If
					' Here the first value's presence is used directly as a Boolean, while the
					' second still goes through the 1-or-0 comparison.
					If HasRowWithValue(ResourceStrings.GetString(57789)) And
					   (If(HasRowWithValue(ResourceStrings.GetString(57794)), 1, 0) = ResourceData.ReadInt32(25688)) Then
						' Message for the first value present, with the second tested against its
						' stored integer.
						myCautionMessage = ResourceStrings.GetString(58047)
					End If
					' The mirror of the previous test: the second value's presence is used
					' directly.
					If (If(HasRowWithValue(ResourceStrings.GetString(57789)), 1, 0) = ResourceData.ReadInt32(25692)) And
					   HasRowWithValue(ResourceStrings.GetString(57794)) Then
						' Message for the second value present.
						myCautionMessage = ResourceStrings.GetString(58279)
					End If
				End If
				' The same three-way choice for a second special key; its pair of values overlaps
				' the first check in one value.
				If (myCutPoint.ToString = ResourceStrings.GetString(58511)) = True Then
					' Neither HasRowWithValue result is used directly in this test; both go
					' through the 1-or-0 comparison.
					If (If(HasRowWithValue(ResourceStrings.GetString(57794)), 1, 0) = ResourceData.ReadInt32(25704)) And
					   (If(HasRowWithValue(ResourceStrings.GetString(58516)), 1, 0) = ResourceData.ReadInt32(25708)) Then
						' Message for the combination in which both results equal their stored
						' integers.
						myCautionMessage = ResourceStrings.GetString(58521)
					End If
					' First value tested directly as a Boolean, second against its stored integer.
					If HasRowWithValue(ResourceStrings.GetString(57794)) And
					   (If(HasRowWithValue(ResourceStrings.GetString(58516)), 1, 0) = ResourceData.ReadInt32(25712)) Then
						' Message for the first of the two values present.
						myCautionMessage = ResourceStrings.GetString(58769)
					End If
					' Second value tested directly as a Boolean.
					If (If(HasRowWithValue(ResourceStrings.GetString(57794)), 1, 0) = ResourceData.ReadInt32(25716)) And
					   HasRowWithValue(ResourceStrings.GetString(58516)) Then
						' Message for the second of the two values present.
						myCautionMessage = ResourceStrings.GetString(59001)
					End If
				End If

			End If

		End If

		'
		'---------------------------------------------
		'	1.  Set the row edit and save buttons
		'---------------------------------------------
		'
		If (RowHasErrors(o.RowIndex)) Then
			' A row with errors sets the row buttons, the save button and the unsaved state from
			' stored flags.
			SetRowEditButtons(ResourceData.ReadInt32(25720) <> 0)
			btnD2887X4SaveChanges.Enabled = ResourceData.ReadInt32(25724) <> 0
			' Only the error branch touches the unsaved state; a row without errors leaves the
			' save button colour and HasPendingChanges as they were.
			SetUnsavedState(ResourceData.ReadInt32(25728) <> 0)
		Else
			' A row without errors sets the row buttons and save button from their own stored
			' flags.
			SetRowEditButtons(ResourceData.ReadInt32(25732) <> 0)
			btnD2887X4SaveChanges.Enabled = ResourceData.ReadInt32(25736) <> 0
		End If

		'
		'---------------------------------------------
		'	2.  Display any cautionary messages
		'---------------------------------------------
		'
		If (If(IsNothing(myCautionMessage), 1, 0) = ResourceData.ReadInt32(25740)) Then
			' The button and icon codes are cast from stored integers to the enums. The dialog
			' result is not used, so the message is informational.
			Dim myResult As DialogResult =
				MessageBox.Show(myCautionMessage,
				                AppContext.AppContext.AnalysisForm.ApplicationTitle,
				                CType(ResourceData.ReadInt32(25744), MessageBoxButtons),
				                CType(ResourceData.ReadInt32(25748), MessageBoxIcon))
		End If

	End Sub

	''' <summary>
	''' Rewrites a numeric cell in one stored column as a Double, so later sorting and CDbl on save
	''' see a number rather than the typed string.
	''' </summary>
	Private Sub NormalizeNumericCell(ByVal e As Object, ByVal o As DataGridViewCellEventArgs) _
		Handles gridD2887X4.CellValueChanged

		' Rows with an index below a stored minimum are ignored; CellValueChanged can report a
		' header row index of -1.
		If Not o.RowIndex >= ResourceData.ReadInt32(25752) Then Exit Sub

		Select Case (o.ColumnIndex)
			Case ResourceData.ReadInt32(25756)

				' Non-numeric text is left as typed; flagging it is done by ValidateCell.
				If (IsNumeric(gridD2887X4.Rows(o.RowIndex).Cells(o.ColumnIndex).Value)) Then

					'
					' Store the cell text as a number
					'
					Dim myValue As Double =
					    Double.Parse(gridD2887X4.Rows(o.RowIndex).Cells(o.ColumnIndex).Value.ToString)
					' Double.Parse uses the current culture, like IsNumeric, so any text that
					' passed the check above parses here.
					gridD2887X4.Rows(o.RowIndex).Cells(o.ColumnIndex).Value = myValue

				End If

		End Select

	End Sub

	''' <summary>
	''' Add Row routine into grid
	''' </summary>
	''' <param name="e"></param>
	''' <param name="o"></param>
	Private Sub AddRow(ByVal e As Object, ByVal o As EventArgs) _
		Handles StandardAddRowButton.Click

		' Rows.Add returns the new index, but the current cell is chosen by counting back a stored
		' offset from Rows.Count. When the grid shows the new-row placeholder, that placeholder is
		' included in Count.
		Dim NewRowIndex As Integer = gridD2887X4.Rows.Add()
		gridD2887X4.CurrentCell = gridD2887X4.Rows(gridD2887X4.Rows.Count - ResourceData.ReadInt32(25760)).Cells(ResourceData.ReadInt32(25764))
		' The argument to BeginEdit, when true, selects all of the cell's text; the Boolean result
		' is ignored.
		Dim myBoolean As Boolean = gridD2887X4.BeginEdit(ResourceData.ReadInt32(25768) <> 0)

	End Sub

	''' <summary>
	''' Delete Rows routine from grid
	''' </summary>
	''' <param name="e"></param>
	''' <param name="o"></param>
	Private Sub DeleteSelectedRows(ByVal e As Object, ByVal o As EventArgs) _
		Handles StandardDeleteRowsButton.Click

		' Nothing is done when the row count equals a stored value.
		If gridD2887X4.Rows.Count = ResourceData.ReadInt32(25772) Then Exit Sub

		'
		' Which row(s) are selected
		'
		If (gridD2887X4.SelectedRows.Count = ResourceData.ReadInt32(25776)) Then
			' After this message the method carries on. The loop below then removes whatever rows
			' are currently selected, and the changes are marked unsaved even when nothing was
			' removed.
			Dim myResult As DialogResult =
				MessageBox.Show(ResourceStrings.GetString(59233),
				                AppContext.AppContext.AnalysisForm.ApplicationTitle,
				                CType(ResourceData.ReadInt32(25780), MessageBoxButtons),
				                CType(ResourceData.ReadInt32(25784), MessageBoxIcon))
		End If

		' Each selected row is removed from the grid.
		For Each myRow As DataGridViewRow In gridD2887X4.SelectedRows
			gridD2887X4.Rows.Remove(myRow)
		Next myRow

		'
		' Mark the changes as unsaved
		'
		SetUnsavedState(ResourceData.ReadInt32(25788) <> 0)

	End Sub

	''' <summary>
	''' Insert Rows routine into grid - Insert Row Before button
	''' </summary>
	''' <param name="e"></param>
	''' <param name="o"></param>
	Private Sub InsertRowBefore(ByVal e As Object, ByVal o As EventArgs) _
		Handles btnD2887X4InsertRowBefore.Click

		' The stored count of new rows goes in at the current row's index, pushing the current row
		' down. The new current cell is found from CurrentRow.Index minus a stored offset, in a
		' stored column.
		gridD2887X4.Rows.Insert(gridD2887X4.CurrentRow.Index, ResourceData.ReadInt32(25792))
		gridD2887X4.CurrentCell = gridD2887X4.Rows(gridD2887X4.CurrentRow.Index - ResourceData.ReadInt32(25796)).Cells(ResourceData.ReadInt32(25800))
		' Editing starts in the chosen cell; the argument selects all text when true.
		gridD2887X4.BeginEdit(ResourceData.ReadInt32(25804) <> 0)

	End Sub

	''' <summary>
	''' Insert Rows routine into grid - Insert Row After button
	''' </summary>
	''' <param name="e"></param>
	''' <param name="o"></param>
	Private Sub InsertRowAfter(ByVal e As Object, ByVal o As EventArgs) _
		Handles btnD2887X4InsertRowAfter.Click

		' Rows go in at the current index plus a stored offset, so they appear after the current
		' row when that offset is positive.
		gridD2887X4.Rows.Insert(gridD2887X4.CurrentRow.Index + ResourceData.ReadInt32(25808), ResourceData.ReadInt32(25812))
		' The new current cell is found from CurrentRow.Index plus a stored offset, in a stored
		' column.
		gridD2887X4.CurrentCell = gridD2887X4.Rows(gridD2887X4.CurrentRow.Index + ResourceData.ReadInt32(25816)).Cells(ResourceData.ReadInt32(25820))
		gridD2887X4.BeginEdit(ResourceData.ReadInt32(25824) <> 0)

	End Sub

	''' <summary>
	''' Check, sort and save the rows in the grid with the "Save Changes" button
	''' </summary>
	''' <param name="e"></param>
	''' <param name="o"></param>
	Private Sub SortRows(ByVal e As Object, ByVal o As EventArgs) _
		Handles btnD2887X4SaveChanges.Click

		'
		'	Initialize Data
		'
		Dim myErrorMessage As String = Nothing
		' The save stops with a message if myErrorMessage is no longer Nothing after this call.
		HighlightInvalidRows(myErrorMessage)
		If (If(IsNothing(myErrorMessage), 1, 0) = ResourceData.ReadInt32(25828)) Then
			Dim myMsgBoxResult As DialogResult =
				MessageBox.Show(myErrorMessage,
				                AppContext.AppContext.AnalysisForm.ApplicationTitle,
				                CType(ResourceData.ReadInt32(25832), MessageBoxButtons),
				                CType(ResourceData.ReadInt32(25836), MessageBoxIcon))
			'
			' HighlightInvalidRows returned an error
			'
			Exit Sub
		End If

		' Only after both checks pass is the grid sorted by a stored column and direction, written
		' to the file, and reloaded, so the grid then shows exactly what the file holds. After
		' that the save button returns to its unchanged colour.
		If (If(ValidateInputs(myErrorMessage), 1, 0) = ResourceData.ReadInt32(25840)) Then
			MessageBox.Show(myErrorMessage,
			                AppContext.AppContext.AnalysisForm.ApplicationTitle,
			                CType(ResourceData.ReadInt32(25844), MessageBoxButtons),
			                CType(ResourceData.ReadInt32(25848), MessageBoxIcon))
			'
			' ValidateInputs returned an error
			'
			Exit Sub
		End If

		'
		' Sort the grid
		'
		gridD2887X4.Sort(gridD2887X4.Columns(ResourceData.ReadInt32(25852)), CType(ResourceData.ReadInt32(25856), System.ComponentModel.ListSortDirection))

		'
		' Save data to .ini file
		'
		SaveModelData(ResourceData.ReadInt32(25860) <> 0)

		'
		' Read data from .ini file to grid
		'
		LoadModelData()

		'
		' Reset the "Save Changes" button
		'
		SetUnsavedState(ResourceData.ReadInt32(25864) <> 0)

	End Sub

	''' <summary>
	''' Reset the grid values with the button
	''' </summary>
	''' <param name="e"></param>
	''' <param name="o"></param>
	Private Sub ConfirmClearRows(ByVal e As Object, ByVal o As EventArgs) _
		Handles btnD2887X4Restore.Click

		'
		' Restore the rows after confirmation
		'
		Dim myDialogResult As DialogResult = CType(ResourceData.ReadInt32(25868), DialogResult)
		' The initial value assigned just above is always replaced by the user's answer.
		myDialogResult = MessageBox.Show(ResourceStrings.GetString(59312),
		                                 AppContext.AppContext.AnalysisForm.ApplicationTitle,
		                                 CType(ResourceData.ReadInt32(25872), MessageBoxButtons),
		                                 CType(ResourceData.ReadInt32(25876), MessageBoxIcon))

		' The answer is compared as an integer with a stored DialogResult code.
		If CInt(myDialogResult) = ResourceData.ReadInt32(25880) Then
			' Rows from LoadReferenceRows replace the grid contents before they are written, so
			' the file takes the reference values.
			LoadReferenceRows()
			' The stored flag passed here chooses how SaveModelData handles the modification
			' timestamp.
			SaveModelData(ResourceData.ReadInt32(25884) <> 0)
			SetUnsavedState(ResourceData.ReadInt32(25888) <> 0)
			' Row buttons and the save button are then set from stored flags, independent of any
			' row errors.
			SetRowEditButtons(ResourceData.ReadInt32(25892) <> 0)
			btnD2887X4SaveChanges.Enabled = ResourceData.ReadInt32(25896) <> 0
		End If

	End Sub

#End Region

#Region " EVENT PROCEDURES "

	''' <summary>
	''' Case routine to modify the buttons that hide or are enabled
	''' </summary>
	''' <param name="e"></param>
	Private Sub ApplyModeControls(ByVal e As FormState)

		' Sets the custom-model menus, buttons, groups and grid from stored flags for the given
		' state. The Delete, FileMenu and FileMenuGridHasData cases set only some controls, and
		' states not listed set none, so those controls keep what an earlier state left them with.
		Select Case e

			' The Normal case does not touch the custom grid's ReadOnly setting, its colour or the
			' feedback label.
			Case FormState.Normal
				Me.MenuOpenModel.Visible = ResourceData.ReadInt32(24908) <> 0
				Me.MenuCloseModel.Visible = ResourceData.ReadInt32(24912) <> 0
				Me.MenuSaveModel.Visible = ResourceData.ReadInt32(24916) <> 0
				Me.MenuSaveModelAs.Visible = ResourceData.ReadInt32(24920) <> 0
				Me.MenuNewModel.Visible = ResourceData.ReadInt32(24924) <> 0
				Me.MenuDeleteModel.Visible = ResourceData.ReadInt32(24928) <> 0

				Me.btnOpenModel.Enabled = ResourceData.ReadInt32(24932) <> 0
				Me.btnCloseModel.Enabled = ResourceData.ReadInt32(24936) <> 0

				Me.btnSaveModel.Enabled = ResourceData.ReadInt32(24940) <> 0
				Me.btnSaveModel.Visible = ResourceData.ReadInt32(24944) <> 0

				Me.btnEditModel.Visible = ResourceData.ReadInt32(24948) <> 0

				Me.btnCustomAddRow.Enabled = ResourceData.ReadInt32(24952) <> 0
				Me.btnCustomDeleteRows.Enabled = ResourceData.ReadInt32(24956) <> 0
				Me.btnCustomInsertRowBefore.Enabled = ResourceData.ReadInt32(24960) <> 0
				Me.btnCustomInsertRowAfter.Enabled = ResourceData.ReadInt32(24964) <> 0
				Me.btnCustomModelRunRegression.Enabled = ResourceData.ReadInt32(24968) <> 0

				Me.grpCustomModelCorrelationType.Enabled = ResourceData.ReadInt32(24972) <> 0

				Me.grpModelSelection.Enabled = ResourceData.ReadInt32(24976) <> 0

				Me.grpTemperatureUnits.Enabled = ResourceData.ReadInt32(24980) <> 0

			' NoEdit restores the base row colour and sets the grid's ReadOnly from a stored flag.
			Case FormState.NoEdit

				Me.MenuOpenModel.Visible = ResourceData.ReadInt32(24984) <> 0
				Me.MenuCloseModel.Visible = ResourceData.ReadInt32(24988) <> 0
				Me.MenuSaveModel.Visible = ResourceData.ReadInt32(24992) <> 0
				Me.MenuSaveModelAs.Visible = ResourceData.ReadInt32(24996) <> 0
				Me.MenuNewModel.Visible = ResourceData.ReadInt32(25000) <> 0
				Me.MenuDeleteModel.Visible = ResourceData.ReadInt32(25004) <> 0

				Me.btnOpenModel.Enabled = ResourceData.ReadInt32(25008) <> 0
				Me.btnCloseModel.Enabled = ResourceData.ReadInt32(25012) <> 0

				Me.btnSaveModel.Enabled = ResourceData.ReadInt32(25016) <> 0
				Me.btnSaveModel.Visible = ResourceData.ReadInt32(25020) <> 0

				Me.btnEditModel.Visible = ResourceData.ReadInt32(25024) <> 0

				Me.btnCustomAddRow.Enabled = ResourceData.ReadInt32(25028) <> 0
				Me.btnCustomDeleteRows.Enabled = ResourceData.ReadInt32(25032) <> 0
				Me.btnCustomInsertRowBefore.Enabled = ResourceData.ReadInt32(25036) <> 0
				Me.btnCustomInsertRowAfter.Enabled = ResourceData.ReadInt32(25040) <> 0
				Me.btnCustomModelRunRegression.Enabled = ResourceData.ReadInt32(25044) <> 0

				Me.grpCustomModelCorrelationType.Enabled = ResourceData.ReadInt32(25048) <> 0

				Me.grpModelSelection.Enabled = ResourceData.ReadInt32(25052) <> 0

				Me.grpTemperatureUnits.Enabled = ResourceData.ReadInt32(25056) <> 0

				Me.lblCustomFeedback.Visible = ResourceData.ReadInt32(25060) <> 0

				Me.gridCustomModel.RowsDefaultCellStyle.BackColor = _baseColor
				Me.gridCustomModel.ReadOnly = ResourceData.ReadInt32(25064) <> 0

			' Sort also sets the edit button's Enabled, which Normal and NoEdit leave alone.
			Case FormState.Sort

				Me.MenuOpenModel.Visible = ResourceData.ReadInt32(25068) <> 0
				Me.MenuCloseModel.Visible = ResourceData.ReadInt32(25072) <> 0
				Me.MenuSaveModel.Visible = ResourceData.ReadInt32(25076) <> 0
				Me.MenuSaveModelAs.Visible = ResourceData.ReadInt32(25080) <> 0
				Me.MenuNewModel.Visible = ResourceData.ReadInt32(25084) <> 0
				Me.MenuDeleteModel.Visible = ResourceData.ReadInt32(25088) <> 0

				Me.btnOpenModel.Enabled = ResourceData.ReadInt32(25092) <> 0
				Me.btnCloseModel.Enabled = ResourceData.ReadInt32(25096) <> 0

				Me.btnSaveModel.Enabled = ResourceData.ReadInt32(25100) <> 0
				Me.btnSaveModel.Visible = ResourceData.ReadInt32(25104) <> 0

				Me.btnEditModel.Visible = ResourceData.ReadInt32(25108) <> 0
				Me.btnEditModel.Enabled = ResourceData.ReadInt32(25112) <> 0

				Me.btnCustomAddRow.Enabled = ResourceData.ReadInt32(25116) <> 0
				Me.btnCustomDeleteRows.Enabled = ResourceData.ReadInt32(25120) <> 0
				Me.btnCustomInsertRowBefore.Enabled = ResourceData.ReadInt32(25124) <> 0
				Me.btnCustomInsertRowAfter.Enabled = ResourceData.ReadInt32(25128) <> 0
				Me.btnCustomModelRunRegression.Enabled = ResourceData.ReadInt32(25132) <> 0

				Me.grpCustomModelCorrelationType.Enabled = ResourceData.ReadInt32(25136) <> 0

				Me.grpModelSelection.Enabled = ResourceData.ReadInt32(25140) <> 0

				Me.grpTemperatureUnits.Enabled = ResourceData.ReadInt32(25144) <> 0

				Me.lblCustomFeedback.Visible = ResourceData.ReadInt32(25148) <> 0

			' These three states share one layout, which greys the grid rows with _inactiveColor
			' and sets the sample-names box.
			Case FormState.FullScreen, FormState.Resize, FormState.Export

				Me.MenuOpenModel.Visible = ResourceData.ReadInt32(25152) <> 0
				Me.MenuCloseModel.Visible = ResourceData.ReadInt32(25156) <> 0
				Me.MenuSaveModel.Visible = ResourceData.ReadInt32(25160) <> 0
				Me.MenuSaveModelAs.Visible = ResourceData.ReadInt32(25164) <> 0
				Me.MenuNewModel.Visible = ResourceData.ReadInt32(25168) <> 0
				Me.MenuDeleteModel.Visible = ResourceData.ReadInt32(25172) <> 0

				Me.btnOpenModel.Enabled = ResourceData.ReadInt32(25176) <> 0
				Me.btnSaveModel.Enabled = ResourceData.ReadInt32(25180) <> 0
				Me.btnSaveModel.Visible = ResourceData.ReadInt32(25184) <> 0
				Me.btnCloseModel.Enabled = ResourceData.ReadInt32(25188) <> 0

				Me.btnEditModel.Visible = ResourceData.ReadInt32(25192) <> 0
				Me.btnEditModel.Enabled = ResourceData.ReadInt32(25196) <> 0

				Me.btnCustomAddRow.Enabled = ResourceData.ReadInt32(25200) <> 0
				Me.btnCustomDeleteRows.Enabled = ResourceData.ReadInt32(25204) <> 0
				Me.btnCustomInsertRowBefore.Enabled = ResourceData.ReadInt32(25208) <> 0
				Me.btnCustomInsertRowAfter.Enabled = ResourceData.ReadInt32(25212) <> 0
				Me.btnCustomModelRunRegression.Enabled = ResourceData.ReadInt32(25216) <> 0

				Me.grpCustomModelCorrelationType.Enabled = ResourceData.ReadInt32(25220) <> 0

				Me.grpModelSelection.Enabled = ResourceData.ReadInt32(25224) <> 0

				Me.grpTemperatureUnits.Enabled = ResourceData.ReadInt32(25228) <> 0

				Me.gridCustomModel.ReadOnly = ResourceData.ReadInt32(25232) <> 0
				Me.gridCustomModel.RowsDefaultCellStyle.BackColor = _inactiveColor
				Me.txtCustomModelSampleNames.Enabled = ResourceData.ReadInt32(25236) <> 0

				Me.lblCustomFeedback.Visible = ResourceData.ReadInt32(25240) <> 0

			' Delete leaves the menus and the open, close, save and edit buttons unchanged.
			Case FormState.Delete

				Me.btnCustomAddRow.Enabled = ResourceData.ReadInt32(25244) <> 0
				Me.btnCustomDeleteRows.Enabled = ResourceData.ReadInt32(25248) <> 0
				Me.btnCustomInsertRowBefore.Enabled = ResourceData.ReadInt32(25252) <> 0
				Me.btnCustomInsertRowAfter.Enabled = ResourceData.ReadInt32(25256) <> 0

				Me.gridCustomModel.ReadOnly = ResourceData.ReadInt32(25260) <> 0
				Me.gridCustomModel.RowsDefaultCellStyle.BackColor = _baseColor
				Me.txtCustomModelSampleNames.Enabled = ResourceData.ReadInt32(25264) <> 0

				Me.grpTemperatureUnits.Enabled = ResourceData.ReadInt32(25268) <> 0

				Me.btnCustomModelRunRegression.Enabled = ResourceData.ReadInt32(25272) <> 0

			' New sets the edit button's Enabled but not its Visible.
			Case FormState.New

				Me.MenuOpenModel.Visible = ResourceData.ReadInt32(25276) <> 0
				Me.MenuCloseModel.Visible = ResourceData.ReadInt32(25280) <> 0
				Me.MenuSaveModel.Visible = ResourceData.ReadInt32(25284) <> 0
				Me.MenuSaveModelAs.Visible = ResourceData.ReadInt32(25288) <> 0
				Me.MenuNewModel.Visible = ResourceData.ReadInt32(25292) <> 0
				Me.MenuDeleteModel.Visible = ResourceData.ReadInt32(25296) <> 0

				Me.btnOpenModel.Enabled = ResourceData.ReadInt32(25300) <> 0
				Me.btnSaveModel.Enabled = ResourceData.ReadInt32(25304) <> 0
				Me.btnSaveModel.Visible = ResourceData.ReadInt32(25308) <> 0
				Me.btnCloseModel.Enabled = ResourceData.ReadInt32(25312) <> 0

				Me.btnEditModel.Enabled = ResourceData.ReadInt32(25316) <> 0

				Me.btnCustomAddRow.Enabled = ResourceData.ReadInt32(25320) <> 0
				Me.btnCustomDeleteRows.Enabled = ResourceData.ReadInt32(25324) <> 0
				Me.btnCustomInsertRowBefore.Enabled = ResourceData.ReadInt32(25328) <> 0
				Me.btnCustomInsertRowAfter.Enabled = ResourceData.ReadInt32(25332) <> 0
				Me.btnCustomModelRunRegression.Enabled = ResourceData.ReadInt32(25336) <> 0

				Me.grpCustomModelCorrelationType.Enabled = ResourceData.ReadInt32(25340) <> 0

				Me.grpModelSelection.Enabled = ResourceData.ReadInt32(25344) <> 0

				Me.grpTemperatureUnits.Enabled = ResourceData.ReadInt32(25348) <> 0

				Me.lblCustomFeedback.Visible = ResourceData.ReadInt32(25352) <> 0

			' FileMenu changes only visibility and leaves all Enabled states alone.
			Case FormState.FileMenu

				Me.FileMenu.Visible = ResourceData.ReadInt32(25356) <> 0
				Me.btnOpenModel.Visible = ResourceData.ReadInt32(25360) <> 0
				Me.btnCloseModel.Visible = ResourceData.ReadInt32(25364) <> 0
				Me.btnSaveModel.Visible = ResourceData.ReadInt32(25368) <> 0
				Me.btnEditModel.Visible = ResourceData.ReadInt32(25372) <> 0

			Case FormState.FileMenuGridHasData

				Me.FileMenu.Visible = ResourceData.ReadInt32(25376) <> 0
				Me.btnOpenModel.Visible = ResourceData.ReadInt32(25380) <> 0
				Me.btnCloseModel.Visible = ResourceData.ReadInt32(25384) <> 0
				Me.btnSaveModel.Visible = ResourceData.ReadInt32(25388) <> 0
				Me.btnEditModel.Visible = ResourceData.ReadInt32(25392) <> 0

				' The edit button's state depends on the custom grid having more rows than a
				' stored threshold; Rows.Count includes the new-row placeholder when the grid
				' shows one.
				If gridCustomModel.Rows.Count > ResourceData.ReadInt32(25396) Then
					Me.btnEditModel.Enabled = ResourceData.ReadInt32(25400) <> 0
				Else
					Me.btnEditModel.Enabled = ResourceData.ReadInt32(25404) <> 0
				End If

		End Select

	End Sub

	''' <summary>
	''' Apply a form state to the tabs and controls and reload the grid
	''' </summary>
	''' <param name="e"></param>
	Private Sub SetFormState(ByVal e As FormState)

		' Order matters: layout and control states come first, then the grid is refilled from the
		' file. That discards any grid edits not yet saved, which is why the unsaved state is
		' reset last.
		ApplyTabLayout(e)
		ApplyModeControls(e)
		LoadModelData()
		SetUnsavedState(ResourceData.ReadInt32(25900) <> 0)

	End Sub

#End Region

#Region " EVENT PROCEDURE SUB ROUTINES "

	''' <summary>
	''' Grid is populated by reading in data from the .ini file
	''' </summary>
	Private Sub LoadModelData()

		'
		' Does the .ini file exist?
		' If not, warn user that this file is missing.
		'
		If (If(File.Exists(AppContext.AppContext.AnalysisForm.OperatorName), 1, 0) = ResourceData.ReadInt32(25904)) Then
			' When the file is missing, a message shows and the method exits without clearing the
			' grid, so its previous rows stay on screen.
			MessageBox.Show(ResourceStrings.GetString(59526),
			                AppContext.AppContext.AnalysisForm.ApplicationTitle,
			                CType(ResourceData.ReadInt32(25908), MessageBoxButtons),
			                CType(ResourceData.ReadInt32(25912), MessageBoxIcon))
			Exit Sub
		End If

		'
		' Read .ini file
		'
		Dim myIniFile As New IniFile(AppContext.AppContext.AnalysisForm.OperatorName)
		' The ini section counter is re-set after the grid is cleared, so this first value is
		' always overwritten.
		Dim myRowCounter As Integer = ResourceData.ReadInt32(25916)
		' myCounter is advanced before each use, so its start value plus the stored step must
		' equal the index Rows.Add returns for the first row added.
		Dim myCounter As Integer = ResourceData.ReadInt32(25920)

		'
		' Fill grid with values from the .ini file sections
		'
		gridD2887X4.Rows.Clear()
		' This is the starting section number; sections are named by this counter's text.
		myRowCounter = ResourceData.ReadInt32(25924)

		' A Do ... Loop While body runs at least once, so one section is read even if the start
		' already exceeds the stored end bound.
		Do
			'
			' Temporaries
			'
			Dim myRowId As Integer = ResourceData.ReadInt32(25928)
			' These defaults are replaced on every pass by the values read from the section.
			Dim myKeyValue As Double = ResourceData.ReadDouble(25932)
			Dim myValue1 As Double = ResourceData.ReadDouble(25940)
			Dim myValue2 As Double = ResourceData.ReadDouble(25948)
			Dim myValue3 As Double = ResourceData.ReadDouble(25956)
			Dim myValue4 As Double = ResourceData.ReadDouble(25964)

			' CInt rounds to the nearest integer, with halves going to the even one, so a stored
			' 2.5 becomes 2 and 3.5 becomes 4.
			myRowId = CInt(SettingsStore.GetCalibrationDouble(myRowCounter.ToString, CType(ResourceData.ReadInt32(25972), SettingsStore.CalibrationSetting), myIniFile))
			'
			' read all the values from ini file
			'
			myKeyValue = SettingsStore.GetCalibrationDouble(myRowCounter.ToString, CType(ResourceData.ReadInt32(25976), SettingsStore.CalibrationSetting), myIniFile)
			' The four values of a section are read under four separate stored setting kinds.
			myValue1 = SettingsStore.GetCalibrationDouble(myRowCounter.ToString, CType(ResourceData.ReadInt32(25980), SettingsStore.CalibrationSetting), myIniFile)
			myValue2 = SettingsStore.GetCalibrationDouble(myRowCounter.ToString, CType(ResourceData.ReadInt32(25984), SettingsStore.CalibrationSetting), myIniFile)
			myValue3 = SettingsStore.GetCalibrationDouble(myRowCounter.ToString, CType(ResourceData.ReadInt32(25988), SettingsStore.CalibrationSetting), myIniFile)
			myValue4 = SettingsStore.GetCalibrationDouble(myRowCounter.ToString, CType(ResourceData.ReadInt32(25992), SettingsStore.CalibrationSetting), myIniFile)

			'
			' If valid row:
			'
			If (myRowId = ResourceData.ReadInt32(25996)) And
			   (If((myKeyValue = ResourceData.ReadDouble(26000)) And
			       (myValue1 = ResourceData.ReadDouble(26008)) And
			       (myValue2 = ResourceData.ReadDouble(26016)) And
			       (myValue3 = ResourceData.ReadDouble(26024)) And
			       (myValue4 = ResourceData.ReadDouble(26032)), 1, 0) = ResourceData.ReadInt32(26040)) Then

				'
				' Write values from ini file to grid data cells
				'
				Dim myGrid As DataGridView = gridD2887X4
				' A section becomes a grid row only when its row id equals a stored integer and
				' the 1-or-0 result of all five values matching their stored doubles equals
				' another stored integer. With that integer at 0, a section is kept unless all
				' five values match; with 1, only matching sections are kept.
				Dim myGridRowNumber As Integer = myGrid.Rows.Add()
				' The cells are written through myCounter rather than the index Rows.Add returned,
				' so the two must stay in step.
				myCounter = myCounter + ResourceData.ReadInt32(26044)

				' Each value goes to a stored column index, which must match the columns that
				' SaveModelData reads.
				myGrid.Rows(myCounter).Cells(ResourceData.ReadInt32(26048)).Value = myKeyValue
				myGrid.Rows(myCounter).Cells(ResourceData.ReadInt32(26052)).Value = myValue1
				myGrid.Rows(myCounter).Cells(ResourceData.ReadInt32(26056)).Value = myValue2
				myGrid.Rows(myCounter).Cells(ResourceData.ReadInt32(26060)).Value = myValue3
				myGrid.Rows(myCounter).Cells(ResourceData.ReadInt32(26064)).Value = myValue4

				' Only the local reference is cleared; the grid itself is unchanged.
				myGrid = Nothing

			End If

			'
			' Read next row from ini file
			'
			myRowCounter = myRowCounter + ResourceData.ReadInt32(26068)

		Loop While myRowCounter <= ResourceData.ReadInt32(26072)

		'
		' Postscript
		'
		Dim myModifiedTimeDate As String = Nothing
		' The timestamp comes from a section named by a stored string rather than a row number.
		myModifiedTimeDate = SettingsStore.GetCalibrationString(ResourceStrings.GetString(59706), CType(ResourceData.ReadInt32(26076), SettingsStore.CalibrationSetting), myIniFile)
		' A missing timestamp leaves the label empty; otherwise the label shows a stored prefix
		' followed by the timestamp text.
		If IsNothing(myModifiedTimeDate) Then
			Me.lblModificationDateTime.Text = ""
		Else
			Me.lblModificationDateTime.Text =
				ResourceStrings.GetString(59721) & myModifiedTimeDate
		End If

		'
		' Cleanup
		'
		myIniFile = Nothing

	End Sub

	''' <summary>
	''' Enable or disable the row edit buttons
	''' </summary>
	''' <param name="e"></param>
	Private Sub SetRowEditButtons(ByVal e As Boolean)

		' The two blocks are independent. The second runs when the flag as 1 or 0 equals a stored
		' integer, so depending on that value both blocks or neither may run for the same
		' argument; when both run, the second block's values are the ones left.
		If e Then
			'
			' Enable the row edit buttons
			'
			Me.StandardAddRowButton.Enabled = ResourceData.ReadInt32(26080) <> 0
			' Enable branch: all four row buttons take their states from stored flags.
			Me.btnD2887X4InsertRowBefore.Enabled = ResourceData.ReadInt32(26084) <> 0
			Me.btnD2887X4InsertRowAfter.Enabled = ResourceData.ReadInt32(26088) <> 0
			Me.StandardDeleteRowsButton.Enabled = ResourceData.ReadInt32(26092) <> 0
		End If

		If (If(e, 1, 0) = ResourceData.ReadInt32(26096)) Then
			'
			' Disable the row edit buttons
			'
			Me.StandardAddRowButton.Enabled = ResourceData.ReadInt32(26100) <> 0
			' Disable branch: the same four buttons take their own stored flags.
			Me.btnD2887X4InsertRowBefore.Enabled = ResourceData.ReadInt32(26104) <> 0
			Me.btnD2887X4InsertRowAfter.Enabled = ResourceData.ReadInt32(26108) <> 0
			Me.StandardDeleteRowsButton.Enabled = ResourceData.ReadInt32(26112) <> 0
		End If

	End Sub

	''' <summary>
	''' Change the color of the button when changes been made; reset back when saved
	''' </summary>
	''' <param name="e"></param>
	Private Sub SetUnsavedState(ByVal e As Boolean)

		'
		' Changes made
		'
		If e Then
			' The save button takes the application's blank-series colour while changes are
			' pending.
			Me.btnD2887X4SaveChanges.BackColor = AppContext.AppContext.AnalysisForm.SeriesColorBlank
			' HasPendingChanges is set together with the colour, so the two stay in step.
			HasPendingChanges = ResourceData.ReadInt32(26116) <> 0
		End If

		' This runs independently of the block above; the flag as 1 or 0 is compared with a stored
		' integer.
		If (If(e, 1, 0) = ResourceData.ReadInt32(26120)) Then
			'
			' No changes
			'
			Me.btnD2887X4SaveChanges.BackColor = AppContext.AppContext.AnalysisForm.ButtonBackColor
			' The save button returns to the standard button colour, and HasPendingChanges takes
			' its stored flag.
			HasPendingChanges = ResourceData.ReadInt32(26124) <> 0
		End If

	End Sub

	''' <summary>
	''' Update the values for each row in the .ini file
	''' </summary>
	Private Sub SaveModelData(Optional ByVal e As Boolean = False)

		'
		' Does ini file exist?
		'
		If (If(File.Exists(AppContext.AppContext.AnalysisForm.OperatorName), 1, 0) = ResourceData.ReadInt32(26128)) Then
			' When the file is missing, a message shows and nothing is written, so grid edits
			' exist only on screen.
			Dim myResult As DialogResult =
				MessageBox.Show(ResourceStrings.GetString(59752),
				                AppContext.AppContext.AnalysisForm.ApplicationTitle,
				                CType(ResourceData.ReadInt32(26132), MessageBoxButtons),
				                CType(ResourceData.ReadInt32(26136), MessageBoxIcon))
			' Leaving here skips every write, including the timestamp.
			Exit Sub
		End If

		' The same path is used as in LoadModelData, so a save followed by a load round-trips
		' through one file.
		Dim myIniFile As New IniFile(AppContext.AppContext.AnalysisForm.OperatorName)
		' One persistence flag is passed to every write.
		Dim myPersistent As Boolean = ResourceData.ReadInt32(26140) <> 0
		Dim myExists As Boolean = ResourceData.ReadInt32(26144) <> 0
		' The value written to the first setting of a section; it is re-set from a stored integer
		' at the start of each section.
		Dim myNewRowToWrite As Integer = ResourceData.ReadInt32(26148)
		Dim myStoredKey As Double = ResourceData.ReadDouble(26152)
		Dim myKeyValue As Double = ResourceData.ReadDouble(26160)
		Dim myValue1 As Double = ResourceData.ReadDouble(26168)
		Dim myValue2 As Double = ResourceData.ReadDouble(26176)
		Dim myValue3 As Double = ResourceData.ReadDouble(26184)
		Dim myValue4 As Double = ResourceData.ReadDouble(26192)

		' Only ini sections whose numbers lie in this stored inclusive range are updated. A grid
		' row whose key appears in no such section is never written, so saving updates existing
		' sections and adds none.
		For myRowCounter As Integer = ResourceData.ReadInt32(26200) To ResourceData.ReadInt32(26348)

			'
			' reset row
			'
			myNewRowToWrite = ResourceData.ReadInt32(26204)
			' Each section starts as not found; only a matching grid row below changes that.
			myExists = ResourceData.ReadInt32(26208) <> 0

			'
			' read the key value from ini file
			'
			myStoredKey = ResourceData.ReadDouble(26212)
			' The section's stored key is read and matched against each grid row's key column.
			myStoredKey = SettingsStore.GetCalibrationDouble(myRowCounter.ToString, CType(ResourceData.ReadInt32(26220), SettingsStore.CalibrationSetting), myIniFile)

			' Sections whose key fails this stored 1-or-0 test are skipped entirely, so nothing of
			' theirs is rewritten.
			If (If(myStoredKey = ResourceData.ReadDouble(26224), 1, 0) = ResourceData.ReadInt32(26232)) Then

				'
				' read all the values from the grid
				'
				For myGridRowNumber As Integer = ResourceData.ReadInt32(26240) To gridD2887X4.Rows.Count - ResourceData.ReadInt32(26236)

					' These defaults are replaced at once by the row's cells.
					myKeyValue = ResourceData.ReadDouble(26244)
					myValue1 = ResourceData.ReadDouble(26252)
					myValue2 = ResourceData.ReadDouble(26260)
					myValue3 = ResourceData.ReadDouble(26268)
					myValue4 = ResourceData.ReadDouble(26276)

					' CDbl turns an empty cell (Nothing) into 0; cells made Doubles by
					' NormalizeNumericCell convert directly.
					myKeyValue = CDbl(gridD2887X4.Rows(myGridRowNumber).Cells(ResourceData.ReadInt32(26284)).Value)
					myValue1 = CDbl(gridD2887X4.Rows(myGridRowNumber).Cells(ResourceData.ReadInt32(26288)).Value)
					myValue2 = CDbl(gridD2887X4.Rows(myGridRowNumber).Cells(ResourceData.ReadInt32(26292)).Value)
					myValue3 = CDbl(gridD2887X4.Rows(myGridRowNumber).Cells(ResourceData.ReadInt32(26296)).Value)
					myValue4 = CDbl(gridD2887X4.Rows(myGridRowNumber).Cells(ResourceData.ReadInt32(26300)).Value)

					' The match is exact equality of doubles, so a key that was rounded
					' differently on screen and in the file does not match.
					If (myStoredKey = myKeyValue) Then
						' The first grid row with an equal key wins, and the inner loop stops, so
						' the four values kept are that row's.
						myExists = ResourceData.ReadInt32(26304) <> 0

						myNewRowToWrite = ResourceData.ReadInt32(26308)
						' Exit For stops the grid search at the first matching row.
						Exit For
					End If

				Next myGridRowNumber

				'
				' Write the row values to the .ini file
				'
				If myExists Then
					' On a match, the first setting receives myNewRowToWrite rather than the key,
					' followed by the matching row's four values.
					SettingsStore.SetCalibrationValue(CStr(myRowCounter), CType(ResourceData.ReadInt32(26316), SettingsStore.CalibrationSetting), myNewRowToWrite.ToString, myPersistent, myIniFile)
					SettingsStore.SetCalibrationValue(CStr(myRowCounter), CType(ResourceData.ReadInt32(26320), SettingsStore.CalibrationSetting), myValue1.ToString, myPersistent, myIniFile)
					SettingsStore.SetCalibrationValue(CStr(myRowCounter), CType(ResourceData.ReadInt32(26324), SettingsStore.CalibrationSetting), myValue2.ToString, myPersistent, myIniFile)
					SettingsStore.SetCalibrationValue(CStr(myRowCounter), CType(ResourceData.ReadInt32(26328), SettingsStore.CalibrationSetting), myValue3.ToString, myPersistent, myIniFile)
					SettingsStore.SetCalibrationValue(CStr(myRowCounter), CType(ResourceData.ReadInt32(26332), SettingsStore.CalibrationSetting), myValue4.ToString, myPersistent, myIniFile)
				End If
				' With no match, only the first setting is written, using the reset value, and the
				' section's other values are left in the file.
				If (If(myExists, 1, 0) = ResourceData.ReadInt32(26336)) Then
					SettingsStore.SetCalibrationValue(CStr(myRowCounter), CType(ResourceData.ReadInt32(26340), SettingsStore.CalibrationSetting), myNewRowToWrite.ToString, myPersistent, myIniFile)
				End If

			End If

		Next myRowCounter

		' With the flag mapped to 1 or 0 matching a stored integer, the current time is formatted
		' with a stored pattern, saved under the timestamp section and shown in the label.
		If (If(e, 1, 0) = ResourceData.ReadInt32(26352)) Then
			Dim curTimeString As String
			Dim curDate As Date = Date.Now
			curTimeString = curDate.ToString(ResourceStrings.GetString(4387))
			SettingsStore.SetCalibrationValue(ResourceStrings.GetString(59706), CType(ResourceData.ReadInt32(26356), SettingsStore.CalibrationSetting), curTimeString, myPersistent, myIniFile)
			Me.lblModificationDateTime.Text =
				ResourceStrings.GetString(59721) & curTimeString
		End If

		' When the flag is true the timestamp is written blank and the label cleared; since both
		' blocks can run for one argument, this one has the final say.
		If e Then
			SettingsStore.SetCalibrationValue(ResourceStrings.GetString(59706), CType(ResourceData.ReadInt32(26360), SettingsStore.CalibrationSetting), "", myPersistent, myIniFile)
			Me.lblModificationDateTime.Text = ""
		End If

		' Only the local reference is dropped; writes already made through SetCalibrationValue are
		' not undone.
		myIniFile = Nothing

	End Sub

#End Region

#End Region

End Class
