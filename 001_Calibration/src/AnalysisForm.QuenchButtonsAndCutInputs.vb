' Handles the inputs on the quench and cut-point settings of the analysis form. Text fields are
' checked as they are typed: the result is recorded on ErrorProvider1 and in the field's colours,
' and CutPointFieldsValid later reads those recorded errors to decide whether Generate is enabled.
' Manual quench ranges live as rows in lstQuenchList, each row holding a row number and three
' values. Apply stores the rows in AppSettings.QuenchRanges, validates the whole setup and then
' moves to the procedure tab. The flags BlankSeriesColorOn and RtMixSeriesColorOn make the quench
' and cut-point checks do nothing, so fields filled by code are not judged until those flags are
' cleared.
Option Strict Off
Option Explicit On
Imports DragonSD_AX
Imports SDFileLib
Imports System.Globalization

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    Private Sub ValidateAutoThreshold(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles txtQuenchAutoThreshold.TextChanged

        ' While BlankSeriesColorOn is set the handler returns at once, so the error marker and
        ' colours from the last check stay as they were.
        If BlankSeriesColorOn Then Exit Sub

        ' An empty field is accepted and its error cleared, but unlike the final branch it does
        ' not reset the tracked control.
        If txtQuenchAutoThreshold.Text.Length = 0 Then
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
        ElseIf Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, "Please only use numbers.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
        ElseIf IsNumeric(sender.Text) And CDbl(sender.Text) < 0.0 Then
            ErrorProvider1.SetError(sender, "The value cannot be less than zero.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
        Else
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor

            ' Only a non-empty, numeric, non-negative threshold reaches this call.
            Call ResetTrackedControl(sender)
        End If
    End Sub

    Private Sub ApplyAutoQuenchState(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles chkQuenchAuto.CheckedChanged

        If BlankSeriesColorOn Then Exit Sub

        ' With Option Strict Off the 0 and 1 become False and True. Auto mode enables only the
        ' automatic group, and the mode is written to AppSettings.OptionState.AutoQuench now,
        ' before Apply is pressed.
        If chkQuenchAuto.Checked Then
            grpQuenchRanges.Enabled = 0
            grpQuenchAutomatic.Enabled = 1

            AppSettings.OptionState.AutoQuench = 1
        Else
            grpQuenchRanges.Enabled = 1
            grpQuenchAutomatic.Enabled = 0

            AppSettings.OptionState.AutoQuench = 0
        End If

        Call ResetTrackedControl(sender)
    End Sub

    Private Sub UpdateRemoveButtonState(
        ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs
    ) Handles lstQuenchList.ItemChecked

        ' The button starts disabled and is enabled at the first checked row found, so an empty
        ' list or a list with no checked rows leaves it disabled.
        btnQuenchRangeRemoveSelected.Enabled = 0

        If lstQuenchList.Items.Count > 0 Then
            For Each VAR_LISTITEM As ListViewItem In lstQuenchList.Items
                If IsNothing(VAR_LISTITEM) = 0 Then
                    If VAR_LISTITEM.Checked Then
                        btnQuenchRangeRemoveSelected.Enabled = 1
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub
    Private Sub ParseQuenchRange(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles btnQuenchRangeAddToList.Click
        '
        ' Exit if any of our quench range fields is empty.
        '
        If txtQuenchStartTime.Text.Length = 0 Or txtQuenchEndTime.Text.Length = 0 Or txtQuenchFactor.Text.Length = 0 Then
            ' If any of the three fields is blank the click does nothing, and no message is shown.
            Exit Sub
        End If

        Dim VAR_QUENCH_BEGIN As Double = 0
        Dim VAR_QUENCH_FINAL As Double = 0
        Dim VAR_QUENCH_FACTR As Double = 0

        '
        ' Convert our text into values.
        '  Make sure they can be converted and then add them
        '  to our queue.
        '
        Dim bolQuenchStartTime As Boolean = Double.TryParse(txtQuenchStartTime.Text, NumberStyles.Number, CultureInfo.InvariantCulture, VAR_QUENCH_BEGIN)
        ' A text that fails to parse leaves its variable at 0, and that 0 is what reaches
        ' ValidateAndAddRange.
        Double.TryParse(txtQuenchEndTime.Text, NumberStyles.Number, CultureInfo.InvariantCulture, VAR_QUENCH_FINAL)
        Dim bolQuenchFactor As Boolean = Double.TryParse(txtQuenchFactor.Text, NumberStyles.Number, CultureInfo.InvariantCulture, VAR_QUENCH_FACTR)
        ' ValidateAndAddRange decides whether the range is accepted; this handler makes no range
        ' checks of its own.
        ValidateAndAddRange(VAR_QUENCH_BEGIN, VAR_QUENCH_FINAL, VAR_QUENCH_FACTR)
    End Sub

    Private Sub RemoveSelectedRanges(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles btnQuenchRangeRemoveSelected.Click
        '
        ' Let's try to remove our checked items.
        '
        For Each VAR_ITEM As ListViewItem In lstQuenchList.Items
            If VAR_ITEM.Checked Then
                lstQuenchList.Items.Remove(VAR_ITEM)
            End If
        Next VAR_ITEM

        ' The rows that remain are sorted by start time and rebuilt so they are numbered 1 to n
        ' without gaps; for example, removing row 2 of 3 leaves the two other rows numbered 1 and
        ' 2.
        If lstQuenchList.Items.Count > 0 Then
            ' The upper bound equals Count, so n rows fill indices 1 to n and index 0 stays
            ' Nothing.
            Dim VAR_ITEM_TEMP_ARRAY(lstQuenchList.Items.Count + 0) As ListViewItem

            Dim VAR_ARRAY_INDEX As Integer = 0

            For Each VAR_ITEM As ListViewItem In lstQuenchList.Items
                VAR_ARRAY_INDEX += 1
                VAR_ITEM_TEMP_ARRAY(VAR_ARRAY_INDEX) = VAR_ITEM
            Next VAR_ITEM

            Dim VAR_ITEM_ARRAY(lstQuenchList.Items.Count + 0) As ListViewItem
            VAR_ITEM_ARRAY = SortByStartTime(VAR_ITEM_TEMP_ARRAY)

            lstQuenchList.Items.Clear()

            ' Reading starts at index 1 and runs to the upper bound of the array that
            ' SortByStartTime returns, so index 0 of that array is never read.
            For VAR_ARRAY_INDEX = 1 To VAR_ITEM_ARRAY.GetUpperBound(0)
                Dim VAR_ITEM As New ListViewItem

                ' The new row takes its position as its number and copies sub items 1 to 3 from
                ' the sorted row.
                VAR_ITEM.Text = VAR_ARRAY_INDEX.ToString
                VAR_ITEM.SubItems.Add(VAR_ITEM_ARRAY(VAR_ARRAY_INDEX).SubItems(1).Text)
                VAR_ITEM.SubItems.Add(VAR_ITEM_ARRAY(VAR_ARRAY_INDEX).SubItems(2).Text)

                Dim var_subitem As ListViewItem.ListViewSubItem = VAR_ITEM.SubItems.Add(VAR_ITEM_ARRAY(VAR_ARRAY_INDEX).SubItems(3).Text)

                Dim VAR_ITEM_INSERTED As ListViewItem = lstQuenchList.Items.Add(VAR_ITEM)
                VAR_ITEM = Nothing
            Next
        End If
        ' These steps run even when the list is now empty: Apply is enabled, Remove is disabled,
        ' and the chart annotations are redrawn from the current rows.
        Call SetApplyButtonState(ViewMode.QuenchingSettings, 1)
        btnQuenchApplyChanges.Enabled = 1
        btnQuenchRangeRemoveSelected.Enabled = 0
        Call ClearAnnotations()
        Call DrawQuenchAnnotations()
    End Sub

    Private Sub ResetQuenchState(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles btnQuenchRangeClearAll.Click
        '
        ' Clear all of our memory buffers and disable buttons.
        '
        Call ClearQuenchList()
        ' The False argument is passed to all three helper calls below.
        Call ClearAnnotations()

        Call ClearQuenchInputs(False)
        Call ClearGroupErrors(False)
        Call ApplyGroupColors(False)

        ' The button takes the blank colour and is enabled, as clearing the exclusions does, so
        ' the emptied list can be applied.
        btnQuenchApplyChanges.BackColor = SeriesColorBlank
        ' Apply stays enabled so that the emptied list can be stored.
        btnQuenchApplyChanges.Enabled = 1
    End Sub

    Private Sub ClearAutoFields(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles btnQuenchAutoClearAll.Click
        '
        ' Clear all of our automatic quench fields.
        '
        txtQuenchAutoStartTime.Text = ""
        ' Only the four automatic fields are cleared; the AutoQuench setting and the checkbox are
        ' left alone.
        txtQuenchAutoEndTime.Text = ""
        txtQuenchAutoThreshold.Text = ""
        txtQuenchAutoFactor.Text = ""
    End Sub

    Private Sub SaveQuenchChanges(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles btnQuenchApplyChanges.Click
        Dim VAR_TEMP_ARRAY As String = ""
        ' ValidateAutoTimes returns its problems in the string, and a non-empty result stops the
        ' click before any setting or annotation is changed.
        Call ValidateAutoTimes(VAR_TEMP_ARRAY)
        If VAR_TEMP_ARRAY <> "" Then
            ShowMessage(VAR_TEMP_ARRAY, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '
        ' Clear our chart annotations.
        '
        Call ClearAnnotations()

        ' The automatic inputs are read before the ranges are rebuilt, and the group colours are
        ' refreshed only after that, and only in auto mode.
        Call ReadQuenchAutoInputs()

        ' The old ranges are dropped and replaced by whatever BuildQuenchItems produces from the
        ' current list.
        AppSettings.QuenchRanges = Nothing
        AppSettings.QuenchRanges = BuildQuenchItems()

        '
        ' Refresh our group colors when the automatic quench is used.
        '
        If chkQuenchAuto.Checked Then
            Call ApplyGroupColors(False)
        End If

        Dim VAR_RX_SCAN_ARRAY As String = Nothing
        ' The flag starts True and ValidateQuenchSetup fills in both the message and the flag; a
        ' False result is reported only at the end.
        Dim VAR_RX_SCAN_OK As Boolean = 1
        Call ValidateQuenchSetup(VAR_RX_SCAN_ARRAY, VAR_RX_SCAN_OK)

        ' By this point the settings are already stored, so a validation failure reported below
        ' does not undo them; the button colour, feedback and tab switch happen in either case.
        CalibrationSeriesColorOn = 1
        btnQuenchApplyChanges.BackColor = ButtonBackColor
        Call UpdateFeedback()
        Call UpdateButtonStates(btnSaveProcedure)
        btnQuenchApplyChanges.Enabled = 0

        ' The message is shown after the tab switch, so the user sees it on the procedure page.
        Call SelectTabPage(ViewMode.Procedure)

        If VAR_RX_SCAN_OK = 0 Then
            ShowMessage(VAR_RX_SCAN_ARRAY, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub ExportCutPoints(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles btnQuenchReloadSavedSettings.Click

        ' The saved quench mode is restored and then validated by the same call Apply uses, but
        ' the buttons and the current tab are left as they are.
        Call ApplyQuenchMode(AnalysisViewMode.Saved)

        Dim VAR_ARRAY_STR As String = Nothing
        Dim VAR_EXEC_BOL As Boolean = 1

        Call ValidateQuenchSetup(VAR_ARRAY_STR, VAR_EXEC_BOL)

        If VAR_EXEC_BOL = 0 Then
            ShowMessage(VAR_ARRAY_STR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Call UpdateFeedback()
    End Sub

    Private Sub ValidateCutStartTemp(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles txtCutPointsStartTemp.TextChanged
        '
        ' Don't do a thing if we are still starting up or in the middle of a
        '  complex activity.  We will finish up once that is finalized.
        '
        If RtMixSeriesColorOn Then Exit Sub

        ' This guard uses RtMixSeriesColorOn, not BlankSeriesColorOn, so the quench flag does not
        ' silence the cut-point checks.
        If txtCutPointsStartTemp.Text.Length = 0 Then
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
        ElseIf Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, "Please only use numbers.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor

            ' A non-numeric value disables Generate directly, without checking the other two
            ' fields.
            btnCutPointsGenerateCuts.Enabled = 0
        Else
            ' This field's error is cleared before CutPointFieldsValid runs, so it counts as
            ' valid, and Generate is enabled only if the start, end and size fields all have no
            ' error.
            ErrorProvider1.SetError(sender, "")
            btnCutPointsGenerateCuts.Enabled = CutPointFieldsValid()
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor

            ' The button's colour follows HasValidationErrors, separately from whether it is
            ' enabled.
            If HasValidationErrors() Then
                btnCutPointsGenerateCuts.BackColor = SeriesColorBlank
            Else
                btnCutPointsGenerateCuts.BackColor = ButtonBackColor
            End If
        End If
    End Sub
    Private Sub FormatAutoValue(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles txtCutPointsStartTemp.Leave
        '
        ' Format our number once the field is left.
        '
        If Not IsNumeric(sender.Text) Then Exit Sub
        ' FormatNumber rewrites the text using the regional number format; the new text fires
        ' TextChanged and is checked again, and IsNumeric still accepts it.
        sender.Text = FormatNumber(CDbl(sender.Text))
    End Sub

    Private Sub ValidateCutEndTemp(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles txtCutPointsEndTemp.TextChanged
        '
        ' Don't do a thing if we are still starting up or in the middle of a
        '  complex activity.  We will finish up once that is finalized.
        '
        If RtMixSeriesColorOn Then Exit Sub

        If txtCutPointsEndTemp.Text.Length = 0 Then
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
        ElseIf Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, "Please only use numbers.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor

            ' The same rules as for the start temperature apply to the end temperature.
            btnCutPointsGenerateCuts.Enabled = 0
        Else
            ErrorProvider1.SetError(sender, "")
            ' The field's own error is cleared first, so only the start and size fields can still
            ' block Generate.
            btnCutPointsGenerateCuts.Enabled = CutPointFieldsValid()
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor

            If HasValidationErrors() Then
                btnCutPointsGenerateCuts.BackColor = SeriesColorBlank
            Else
                btnCutPointsGenerateCuts.BackColor = ButtonBackColor
            End If
        End If
    End Sub

    Private Sub FormatCutValue(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles txtCutPointsEndTemp.Leave
        '
        ' Format our number once the field is left.
        '
        If Not IsNumeric(sender.Text) Then Exit Sub
        sender.Text = FormatNumber(CDbl(sender.Text))
    End Sub


    Private Sub ValidateCutSize(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles txtCutPointsSize.TextChanged
        '
        ' Don't do a thing if we are still starting up or in the middle of a
        '  complex activity.  We will finish up once that is finalized.
        '
        If RtMixSeriesColorOn Then Exit Sub

        If txtCutPointsSize.Text.Length = 0 Then
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
        ElseIf Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, "Please only use numbers.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor

            btnCutPointsGenerateCuts.Enabled = 0
        ElseIf IsNumeric(sender.Text) And CDbl(sender.Text) < 0.0 Then
            ErrorProvider1.SetError(sender, "The value cannot be less than zero.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor

            btnCutPointsGenerateCuts.Enabled = 0
        Else
            ErrorProvider1.SetError(sender, "")
            ' Generate is enabled here only when neither temperature field has an error.
            btnCutPointsGenerateCuts.Enabled = CutPointFieldsValid()
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor

            If HasValidationErrors() Then
                btnCutPointsGenerateCuts.BackColor = SeriesColorBlank
            Else
                btnCutPointsGenerateCuts.BackColor = ButtonBackColor
            End If
        End If
    End Sub

    Private Sub FormatQuenchValue(
        ByVal sender As System.Object, ByVal e As System.EventArgs
    ) Handles txtCutPointsSize.Leave
        '
        ' Format our number once the field is left.
        '
        If Not IsNumeric(sender.Text) Then Exit Sub
        ' Same reformatting as for the temperature fields, which fires a fresh size check.
        sender.Text = FormatNumber(CDbl(sender.Text))
    End Sub

    Private Sub ValidateGridCell(
        ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs
    ) Handles gridCutPointsTable.CellValidating
        '
        ' What column are we working with?
        '
        Dim VAR_GRID_COLUMN_NAME As String = gridCutPointsTable.Columns(e.ColumnIndex).HeaderText
        Dim VAR_GRID_COLUMN_INT As Integer = e.ColumnIndex

        ' The rule is chosen by column index; cells in columns after 2 pass with no check.
        Select Case (VAR_GRID_COLUMN_INT)
            Case 0
                '
                ' What sort of user input are we working with?
                '
                If String.IsNullOrEmpty(e.FormattedValue.ToString()) Then
                    gridCutPointsTable.Rows(e.RowIndex).ErrorText = "(Cut Level) cannot be blank."

                    ' Cancelling the validation keeps the cell in edit mode until a non-blank
                    ' level is entered.
                    e.Cancel = 1
                Else
                    '
                    ' Indicate success.
                    '
                    e.Cancel = 0
                    gridCutPointsTable.Rows(e.RowIndex).ErrorText = String.Empty
                End If
            Case 1
                ' A number such as "25" is accepted, as is any text
                ' GeneralHelpers.IsCutPointKeyword accepts; anything else keeps the cell in edit
                ' mode.
                If Not (IsNumeric(e.FormattedValue.ToString())) And Not GeneralHelpers.IsCutPointKeyword(e.FormattedValue.ToString()) Then
                    gridCutPointsTable.Rows(e.RowIndex).ErrorText = "(Temperature) must be a number or quench Specific Object Number (SO#)."

                    e.Cancel = 1
                Else
                    '
                    ' Indicate success.
                    '
                    e.Cancel = 0
                    gridCutPointsTable.Rows(e.RowIndex).ErrorText = String.Empty
                End If
            Case 2
                ' Column 2 follows the same rule as column 1, with its own message.
                If Not (IsNumeric(e.FormattedValue.ToString())) And Not GeneralHelpers.IsCutPointKeyword(e.FormattedValue.ToString()) Then
                    gridCutPointsTable.Rows(e.RowIndex).ErrorText = "(Pattern Line) must be a number or Specific Object Number (SO#)."

                    e.Cancel = 1
                Else
                    '
                    ' Indicate success.
                    '
                    e.Cancel = 0
                    gridCutPointsTable.Rows(e.RowIndex).ErrorText = String.Empty
                End If
        End Select
    End Sub

    Private Sub OnGridCellCancel(
        ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs
    ) Handles gridCutPointsTable.CellBeginEdit

        ' Starting an edit in any cell enables the edit buttons, before the value has been
        ' validated.
        SetEditButtonsEnabled(1)
    End Sub

    Private Function CutPointFieldsValid() As Boolean
        ' An empty field has no error recorded, so it counts as valid; the result is True only
        ' when all three fields have no recorded error.
        Return ErrorProvider1.GetError(txtCutPointsStartTemp) = "" AndAlso
            ErrorProvider1.GetError(txtCutPointsEndTemp) = "" AndAlso
            ErrorProvider1.GetError(txtCutPointsSize) = ""
    End Function

End Class
