' Runs the exclusion-ranges tab: the user types a start and an end time, each new range is checked
' against the ranges already listed, and the list view is kept sorted by start time and numbered
' from 1. The list view is the working copy, and its text cells are parsed back to Double with the
' current culture whenever ranges are compared or sorted. _exclusionItems holds a snapshot of the
' ranges as last reset, and UpdateApplyButtonState compares it with what BuildExclusionItems
' returns to decide whether Apply is highlighted. Applying writes BuildExclusionItems into
' AppSettings.ExclusionItems and reruns RefreshAnalysis. HandleExclusionAction resets the tab and
' raises IsDragging, so clearing the text boxes does not run their TextChanged validation.
Imports SDFileLib
Imports SDProcLib
Imports System.Globalization

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Resets the tab for one of three view modes. Each mode raises IsDragging while the boxes are
    ''' cleared, because ClearTimeInputs changes their text and the TextChanged handlers return at
    ''' once while that flag is set. Without it they would run their checks on the emptied boxes.
    ''' Every mode clears IsDirty and turns the Apply highlight off through SetApplyButtonState.
    ''' </summary>
    Private Sub HandleExclusionAction(ByVal action As AnalysisViewMode)

        ' Debug lines are written only when the level is exactly 1.
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("> Event=Analysis", False)
            LogWriter.WriteDebugLog("> Evt::Action=" & action.ToString, False)
        End If

        Select Case action
            ' Normal takes the comparison snapshot before InitializeExclusionItems runs, then
            ' lists AppSettings.ExclusionItems and disables Apply, so nothing counts as changed
            ' yet.
            Case AnalysisViewMode.Normal

                IsDragging = True

                _exclusionItems = AppSettings.LoadExclusionItems()

                ClearAnnotations()
                ClearTimeInputs()
                ClearExclusionList()
                ClearInputErrors2()
                ApplyTextColors()

                AppSettings.InitializeExclusionItems()
                PopulateExclusionList()

                IsDragging = False
                IsDirty = False

                SetApplyButtonState(ViewMode.exclusionSettings, False)
                btnExclusionsApplyChanges.Enabled = False

            ' Initialized drops both the snapshot and the settings' ranges, so
            ' UpdateApplyButtonState later treats both sides as empty, with upper bound 0.
            Case AnalysisViewMode.Initialized

                IsDragging = True

                ClearAnnotations()
                ClearTimeInputs()
                ClearExclusionList()
                ClearInputErrors2()
                ApplyTextColors()

                IsDragging = False
                IsDirty = False

                _exclusionItems = Nothing
                AppSettings.ExclusionItems = Nothing

                SetApplyButtonState(ViewMode.exclusionSettings, False)

            Case AnalysisViewMode.Loaded

                IsDragging = True

                ClearAnnotations()
                ClearTimeInputs()
                ClearExclusionList()
                ClearInputErrors2()
                ApplyTextColors()

                ' The saved ranges are listed again and kept as the baseline, as in Normal.
                AppSettings.LoadSavedSettings() 'load NEW saved data
                PopulateExclusionList()

                IsDragging = False
                IsDirty = False

                ' The snapshot is taken after the saved settings were reloaded and listed, so the
                ' list and the baseline start out matching.
                _exclusionItems = AppSettings.LoadExclusionItems()

                SetApplyButtonState(ViewMode.exclusionSettings, False)

        End Select
    End Sub


#Region "Options Tab"

#Region "Core Processing"

    ''' <summary>
    ''' Validate that start &lt; end, also validate no overlap.
    ''' </summary>
    Private Sub ValidateAndAddExclusion(ByVal dblStartTime As Double, ByVal dblEndTime As Double)

        ' Every check runs even after one fails, so each failing box gets an ErrorProvider
        ' message, and only the last message set on a box is shown. Example with a listed range 2
        ' to 5: 1 to 3 fails because 3 lies inside it, 1 to 6 fails because it encloses it, and 6
        ' to 8 passes. The bounds are inclusive, so a new range starting at exactly 5 is refused
        ' too.
        Dim blnValid As Boolean = True

        'end time greater than start time
        If (dblEndTime <= dblStartTime) Then
            ErrorProvider1.SetError(txtExclusionsEndTime, "Ending time must be greater than starting time.")
            blnValid = False
        End If
        'validate start time in all existing exclusion ranges
        If (IsValueInExistingExclusion(dblStartTime)) Then
            ErrorProvider1.SetError(txtExclusionsStartTime, "Starting time is completely contained within an existing exclusion range.")
            blnValid = False
        End If
        'validate end time in all existing exclusion ranges
        If (IsEndInExistingExclusion(dblEndTime)) Then
            ErrorProvider1.SetError(txtExclusionsEndTime, "Ending time is completely contained within an existing exclusion range.")
            blnValid = False
        End If
        'validate start and end times do not completly overlap any existing exclusion ranges
        If (RangeOverlapsExclusion(dblStartTime, dblEndTime)) Then
            ErrorProvider1.SetError(txtExclusionsStartTime, "Exclusion range completely overlaps an existing range.")
            ErrorProvider1.SetError(txtExclusionsEndTime, "Exclusion range completely overlaps an existing range.")
            blnValid = False
        End If
        'If Start and End times are valid create list entry.
        Dim item As ListViewItem = New ListViewItem()

        Dim sortedItems() As ListViewItem
        ' blnValid already implies start < end, so the row is built only when all four checks
        ' passed.
        If (dblStartTime < dblEndTime And blnValid) Then
            'set subitem properties    FormatNumber(dblEndTime, DecimalPlacestodisplay, IncludeLeadingDigit, UseParensforNegativeNumbers, GroupDigits)
            item.Text = lstExclusionsList.Items.Count + 1
            ' Three decimals, a leading zero and no digit grouping, so 1.5 is listed as 1.500 in
            ' the culture's decimal format. Because there are no group separators, the checks and
            ' the sort can read the text back into a Double with CType.
            item.SubItems.Add(FormatNumber(dblStartTime, 3, TriState.True, TriState.False, TriState.False))
            Dim subItem As ListViewItem.ListViewSubItem = item.SubItems.Add(FormatNumber(dblEndTime, 3, TriState.True, TriState.False, TriState.False))

            'add item to listview
            lstExclusionsList.Items.Add(item)
            item = Nothing

            ' The copy is 1-based: the array has Count+1 slots and slot 0 stays Nothing, which is
            ' the layout SortExclusionItems expects. With three rows listed, slots 1 to 3 are
            ' filled.
            Dim sortArray(lstExclusionsList.Items.Count) As ListViewItem
            Dim existingItem As ListViewItem
            Dim i As Integer = 0
            For Each existingItem In lstExclusionsList.Items
                i += 1
                sortArray(i) = existingItem
            Next
            sortedItems = New ListViewItem(lstExclusionsList.Items.Count) {}
            sortedItems = SortExclusionItems(sortArray)
            ' The list is rebuilt from the sorted copy with new items numbered 1 to n, so the
            ' first column always gives the row's position by start time.
            lstExclusionsList.Items.Clear()

            For x As Integer = 1 To sortedItems.GetUpperBound(0)
                item = New ListViewItem()
                item.Text = x.ToString
                Dim _listViewSubitem1 As ListViewItem.ListViewSubItem = item.SubItems.Add(sortedItems(x).SubItems(1).Text)
                Dim _listViewSubitem2 As ListViewItem.ListViewSubItem = item.SubItems.Add(sortedItems(x).SubItems(2).Text)
                lstExclusionsList.Items.Add(item)
                item = Nothing
            Next

            ' Whatever the snapshot comparison decides, Apply is enabled and highlighted below, so
            ' any accepted addition leaves Apply active.
            UpdateApplyButtonState()
            ' IsDragging is not raised here, so clearing the boxes runs their TextChanged handlers
            ' and they take the empty-text branch. The cleared errors and default colours set next
            ' then apply to both boxes.
            ClearTimeInputs()
            ClearInputErrors2()
            ApplyTextColors()
            ' The chart annotations are cleared and redrawn from the list so the new range shows,
            ' and only then are the axes updated.
            ClearAnnotations()
            DrawExclusionAnnotations()
            UpdateChartAxes()
            btnExclusionsAddToList.BackColor = ButtonBackColor
            btnExclusionsApplyChanges.Enabled = True
            SetApplyButtonState(ViewMode.exclusionSettings, True)
        End If
    End Sub

    Private Sub ClearTimeInputs()

        txtExclusionsStartTime.Text = ""
        txtExclusionsEndTime.Text = ""
    End Sub

    ''' <summary>
    ''' An empty message removes the ErrorProvider icon. HasInputErrors2 reads these messages, so
    ''' stale ones would keep the Add button from being highlighted.
    ''' </summary>
    Private Sub ClearInputErrors2()

        ErrorProvider1.SetError(txtExclusionsStartTime, "")
        ErrorProvider1.SetError(txtExclusionsEndTime, "")
    End Sub

    ''' <summary>
    ''' Both boxes go back to the control defaults, not to the ValidBackColor and ValidForeColor
    ''' that the TextChanged handlers use.
    ''' </summary>
    Private Sub ApplyTextColors()

        txtExclusionsStartTime.ForeColor = CType(DefaultForeColor, Color)
        txtExclusionsStartTime.BackColor = CType(DefaultBackColor, Color)
        txtExclusionsEndTime.ForeColor = CType(DefaultForeColor, Color)
        txtExclusionsEndTime.BackColor = CType(DefaultBackColor, Color)
    End Sub


#End Region

#Region "Listbox Exclusions List Functions"

    ''' <summary>
    ''' PopulateListView
    ''' </summary>
    Private Sub PopulateExclusionList()
        ' Rows come from AppSettings.ExclusionItems, numbered from 1, and slot 0 of that array is
        ' never listed. When the array is Nothing the list is left empty.
        lstExclusionsList.Items.Clear()
        If IsNothing(AppSettings.ExclusionItems) = False Then

            For x As Integer = 1 To AppSettings.ExclusionItems.GetUpperBound(0)

                Dim item As ListViewItem = New ListViewItem()

                item.Text = x.ToString
                ' ExStart and ExEnd are converted to text as they are, without FormatNumber, so
                ' these rows are not forced to three decimals like rows added by hand.
                item.SubItems.Add(AppSettings.ExclusionItems(x).ExStart)
                item.SubItems.Add(AppSettings.ExclusionItems(x).ExEnd)

                lstExclusionsList.Items.Add(item)
                item = Nothing
            Next
        End If
    End Sub

    Private Sub ClearExclusionList()

        For Each listViewItemint As ListViewItem In lstExclusionsList.Items
            lstExclusionsList.Items.Remove(listViewItemint)
        Next
    End Sub

    ''' <summary>
    ''' Sort list view items by their start time
    ''' </summary>
    Private Function SortExclusionItems(ByVal listItems() As ListViewItem) As ListViewItem()

        ' The input is a 1-based array whose slot 0 is unused. Nothing is returned both for a
        ' Nothing array and for an upper bound of 0, which means there are no rows.
        If IsNothing(listItems) Then
            Return Nothing
        Else
            Dim sortedItems() As ListViewItem
            Dim startTimes() As Double
            Dim iUpperBound As Integer = listItems.GetUpperBound(0)

            If iUpperBound = 0 Then
                Return Nothing
            Else
                sortedItems = New ListViewItem(iUpperBound) {}
                startTimes = New Double(iUpperBound) {}

                Dim dblListStartValue As Double

                ' Start times are read back from the listed text using the current culture.
                For x As Integer = 1 To iUpperBound
                    startTimes(x) = CType(listItems(x).SubItems(1).Text, Double)
                Next

                ' Array.Sort includes slot 0, which holds 0.0, so that slot stays first as long as
                ' every start is zero or more. The TextChanged checks keep typed values at zero or
                ' more. Example: starts 5 and 2 give [0, 5, 2], which sorts to [0, 2, 5], so slot
                ' 1 gets the row starting at 2 and slot 2 the row starting at 5.
                Array.Sort(startTimes)

                dblListStartValue = 0
                ' Each sorted start is matched back to its row by a full scan, so the work grows
                ' with the square of the row count. The match relies on unique starts. A start
                ' equal to a listed start lies inside that range and is refused by the add checks.
                ' With equal starts, the last matching row would fill every such slot.
                For y As Integer = 1 To iUpperBound
                    For z As Integer = 1 To iUpperBound
                        dblListStartValue = CType(listItems(z).SubItems(1).Text, Double)
                        If dblListStartValue = startTimes(y) Then sortedItems(y) = listItems(z)
                    Next
                Next

                Return sortedItems
            End If
        End If
    End Function

#End Region

#Region "Verification Functions"

    ''' <summary>
    ''' Returns True only when both boxes hold text and neither has an ErrorProvider message, that
    ''' is, when the pair is ready to add. Or evaluates both sides, which is harmless here.
    ''' </summary>
    Private Function HasInputErrors2() As Boolean

        Dim blnNoError As Boolean = True

        If txtExclusionsStartTime.Text.Length = 0 Or ErrorProvider1.GetError(txtExclusionsStartTime).Length > 0 Then blnNoError = False
        If txtExclusionsEndTime.Text.Length = 0 Or ErrorProvider1.GetError(txtExclusionsEndTime).Length > 0 Then blnNoError = False

        Return blnNoError
    End Function

    ''' <summary>
    ''' Decides whether the listed ranges differ from the snapshot in _exclusionItems, and a Nothing
    ''' array counts as upper bound 0. Different upper bounds mean different counts, so Apply is
    ''' enabled, for example with two ranges in the snapshot and three listed. With equal nonzero
    ''' bounds, each built range from slot 0 up is looked for in the snapshot by exact ExStart and
    ''' ExEnd equality. Order does not matter, but the Double values must match exactly.
    ''' </summary>
    Private Sub UpdateApplyButtonState()

        Dim loadedItems As SDProcLib.ExclusionItem() = BuildExclusionItems()
        Dim iLoadedUpperBound As Integer

        If IsNothing(loadedItems) Then
            iLoadedUpperBound = 0
        Else
            iLoadedUpperBound = loadedItems.GetUpperBound(0)
        End If

        Dim iSettingsUpperBound As Integer

        If IsNothing(_exclusionItems) Then
            iSettingsUpperBound = 0
        Else
            iSettingsUpperBound = _exclusionItems.GetUpperBound(0)
        End If

        If iLoadedUpperBound = 0 And iSettingsUpperBound = 0 Then
            SetApplyButtonState(ViewMode.exclusionSettings, False)

        ElseIf iLoadedUpperBound < iSettingsUpperBound Or iLoadedUpperBound > iSettingsUpperBound Then
            SetApplyButtonState(ViewMode.exclusionSettings, True)
            btnExclusionsApplyChanges.Enabled = True
            btnExclusionsReloadSavedSettings.Enabled = True

        ElseIf iLoadedUpperBound > 0 And iSettingsUpperBound > 0 And iLoadedUpperBound = iSettingsUpperBound Then

            Dim _setValueExists As Boolean

            For iLoaded As Integer = 0 To iLoadedUpperBound
                _setValueExists = False
                For x As Integer = 0 To iSettingsUpperBound
                    If loadedItems(iLoaded).ExStart = _exclusionItems(x).ExStart And loadedItems(iLoaded).ExEnd = _exclusionItems(x).ExEnd Then
                        _setValueExists = True
                    End If
                Next
                If _setValueExists = False Then
                    SetApplyButtonState(ViewMode.exclusionSettings, True)
                    btnExclusionsApplyChanges.Enabled = True
                    btnExclusionsReloadSavedSettings.Enabled = True
                    ' Returning here stops the disabling call after the loop from overriding the
                    ' enabled state. That call is reached only when every built range was found.
                    Exit Sub
                End If
            Next
            SetApplyButtonState(ViewMode.exclusionSettings, False)
        End If
    End Sub
#End Region

#End Region

#Region "BTN: Remove Selected Items"

    ''' <summary>
    ''' Check to see if entry value already exists
    ''' </summary>
    Private Function IsValueInExistingExclusion(ByVal dblSearchValue As Double) As Boolean

        ' True when the value lies in any listed range, bounds included. The scan stops at the
        ' first hit, and each row's cells are parsed back from their text.
        Dim blnDuplicate As Boolean = False
        Dim dblListStartValue As Double = 0
        Dim dblListEndValue As Double = 0

        For Each listViewItemint As ListViewItem In lstExclusionsList.Items
            dblListStartValue = CType(listViewItemint.SubItems(1).Text, Double)
            dblListEndValue = CType(listViewItemint.SubItems(2).Text, Double)

            If dblSearchValue >= dblListStartValue And dblSearchValue <= dblListEndValue Then
                blnDuplicate = True
                Exit For
            End If
        Next

        Return blnDuplicate
    End Function

    ''' <summary>
    ''' Applies the same inclusive test to the end time, so the message can be set on the end box.
    ''' </summary>
    Private Function IsEndInExistingExclusion(ByVal dblSearchValue As Double) As Boolean

        Dim blnDuplicate As Boolean = False
        Dim dblListStartValue As Double = 0
        Dim dblListEndValue As Double = 0

        For Each listViewItemint As ListViewItem In lstExclusionsList.Items
            dblListStartValue = CType(listViewItemint.SubItems(1).Text, Double)
            dblListEndValue = CType(listViewItemint.SubItems(2).Text, Double)

            If dblSearchValue >= dblListStartValue And dblSearchValue <= dblListEndValue Then
                blnDuplicate = True
                Exit For
            End If
        Next

        Return blnDuplicate
    End Function


    ''' <summary>
    ''' True when the new range encloses a listed range, bounds included. Together with the two
    ''' point checks, this catches every overlap. Example: listed 2 to 5 and new 1 to 6 give 1 ≤ 2
    ''' and 6 ≥ 5.
    ''' </summary>
    Private Function RangeOverlapsExclusion(ByVal dblSearchValue1 As Double, ByVal dblSearchValue2 As Double) As Boolean

        Dim blnDuplicate As Boolean = False
        Dim dblListStartValue As Double = 0
        Dim dblListEndValue As Double = 0

        For Each listViewItemint As ListViewItem In lstExclusionsList.Items
            dblListStartValue = CType(listViewItemint.SubItems(1).Text, Double)
            dblListEndValue = CType(listViewItemint.SubItems(2).Text, Double)

            If dblSearchValue1 <= dblListStartValue And dblSearchValue2 >= dblListEndValue Then
                blnDuplicate = True
                Exit For
            End If
        Next

        Return blnDuplicate
    End Function


#End Region

#Region "Form Controls / Buttons"

    ''' <summary>
    ''' Process Start Time Value
    ''' </summary>
    Private Sub OnStartTimeTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExclusionsStartTime.TextChanged

        ' While IsDragging is set the box is being cleared by code, so no validation runs.
        If IsDragging Then Exit Sub

        ' Empty text clears the error but leaves the Add button's enabled state as it was.
        If txtExclusionsStartTime.Text.Length = 0 Then
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor

        ElseIf Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, "Time Must Be Numeric")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
            btnExclusionsAddToList.Enabled = False

        ElseIf IsNumeric(sender.Text) And CType(sender.Text, Double) < 0 Then

            ErrorProvider1.SetError(sender, "Time must be greater than 0")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
            btnExclusionsAddToList.Enabled = False
        Else
            'New LowerLimit text entered, reset Add To List button to Enabled
            btnExclusionsAddToList.Enabled = True
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
            'if txtExclusionsEndTime valid display as valid
            If (HasInputErrors2()) Then

                ' HasInputErrors2 returning True means both boxes are filled and free of errors,
                ' so Add is highlighted with SeriesColorBlank. Otherwise it gets the normal button
                ' colour.
                btnExclusionsAddToList.BackColor = SeriesColorBlank

            Else
                btnExclusionsAddToList.BackColor = ButtonBackColor

            End If
        End If
    End Sub

    ''' <summary>
    ''' Process End Time Value
    ''' </summary>
    Private Sub OnEndTimeTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExclusionsEndTime.TextChanged

        ' Same rules as the start box. Empty text clears the error, non-numeric or negative text
        ' disables Add, and anything else enables Add and highlights it once both boxes are ready.
        ' An error left on this box by the add checks is cleared only when its text changes.
        If IsDragging Then Exit Sub

        If txtExclusionsEndTime.Text.Length = 0 Then
            ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor

        ElseIf Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, "Time Must Be Numeric")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
            btnExclusionsAddToList.Enabled = False

        ElseIf IsNumeric(sender.Text) And CType(sender.Text, Double) < 0 Then

            ErrorProvider1.SetError(sender, "Time must be greater than 0")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
            btnExclusionsAddToList.Enabled = False

        Else
            'New UpperLimit text entered, reset Add To List button to Enabled
            ErrorProvider1.SetError(sender, "")
            btnExclusionsAddToList.Enabled = True
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor

            'if txtExclusionsEndTime valid display as valid
            If (HasInputErrors2()) Then

                btnExclusionsAddToList.BackColor = SeriesColorBlank

            Else
                btnExclusionsAddToList.BackColor = ButtonBackColor

            End If
        End If
    End Sub

    Private Sub OnExclusionItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstExclusionsList.ItemChecked

        ' Any change to a check mark, including unchecking, enables Remove. Remove is disabled
        ' again after a removal.
        btnExclusionsRemoveSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' Add the entered time range to the exclusions list
    ''' </summary>
    Private Sub OnAddExclusionClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExclusionsAddToList.Click

        ' Nothing happens unless both boxes hold text.
        If txtExclusionsStartTime.Text.Length = 0 Or txtExclusionsEndTime.Text.Length = 0 Then Exit Sub

        Dim dblStartTime As Double = 0
        Dim dblEndTime As Double = 0
        ' The text is parsed with the current culture, as the boxes' numeric checks and the
        ' listed values read back with CType are.
        Dim blnStartParsed As Boolean = Double.TryParse(txtExclusionsStartTime.Text, NumberStyles.Any, CultureInfo.CurrentCulture, dblStartTime)
        Dim blnEndParsed As Boolean = Double.TryParse(txtExclusionsEndTime.Text, NumberStyles.Any, CultureInfo.CurrentCulture, dblEndTime)

        ' The range checks, the list update and the chart redraw all happen in
        ' ValidateAndAddExclusion, and nothing is added when a check fails.
        ValidateAndAddExclusion(dblStartTime, dblEndTime)
    End Sub

    ''' <summary>
    ''' There could be multiple items within one list of selected items
    '''  - remove processing
    ''' </summary>
    Private Sub RemoveCheckedExclusions(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExclusionsRemoveSelected.Click

        For Each listViewItemint As ListViewItem In lstExclusionsList.Items
            If listViewItemint.Checked Then
                lstExclusionsList.Items.Remove(listViewItemint)
            End If
        Next

        'Renumber listView items
        If lstExclusionsList.Items.Count > 0 Then
            ' The remaining rows go through the same 1-based copy, sort and renumbering as after
            ' an addition, so rows 1, 2 and 3 with 2 removed become 1 and 2. The Count check
            ' matters: with no rows, SortExclusionItems would return Nothing and the loop below
            ' could not read its bounds.
            Dim sortedListview() As ListViewItem = New ListViewItem(lstExclusionsList.Items.Count) {}
            Dim i As Integer = 0
            For Each listViewItemint As ListViewItem In lstExclusionsList.Items
                i += 1
                sortedListview(i) = listViewItemint
            Next

            Dim testListview3() As ListViewItem = New ListViewItem(lstExclusionsList.Items.Count) {}
            testListview3 = SortExclusionItems(sortedListview)

            lstExclusionsList.Items.Clear()
            For l As Integer = 1 To testListview3.GetUpperBound(0)
                Dim item As ListViewItem = New ListViewItem()
                item.Text = l.ToString
                Dim _listViewSubitem1 As ListViewItem.ListViewSubItem = item.SubItems.Add(testListview3(l).SubItems(1).Text)
                Dim _listViewSubitem2 As ListViewItem.ListViewSubItem = item.SubItems.Add(testListview3(l).SubItems(2).Text)
                Dim _listItem As ListViewItem = lstExclusionsList.Items.Add(item)
                item = Nothing
            Next
        End If

        ' Apply is highlighted and enabled without comparing with the snapshot, and Remove stays
        ' disabled until another row is checked.
        btnExclusionsApplyChanges.BackColor = SeriesColorBlank
        btnExclusionsApplyChanges.Enabled = True
        btnExclusionsRemoveSelected.Enabled = False

    End Sub

    ''' <summary>
    ''' Reset Values
    ''' </summary>
    Private Sub ResetExclusionInputs(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExclusionsClearAll.Click

        ' Clears the list and the inputs and enables Apply, so an empty set of ranges can be
        ' applied.
        ClearExclusionList()
        ClearTimeInputs()
        ClearInputErrors2()
        ApplyTextColors() 'clear out error colors
        btnExclusionsApplyChanges.BackColor = SeriesColorBlank
        btnExclusionsApplyChanges.Enabled = True
    End Sub

    ''' <summary>
    ''' Process Exclusions Settings Changes
    ''' </summary>
    Private Sub LoadSettingsOnLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExclusionsApplyChanges.Click

        ' BE CAREFUL: THIS DUPLICATION IS TO WHERE THE SETTINGS WILL BE SAVED
        AppSettings.ExclusionItems = Nothing

        AppSettings.ExclusionItems = BuildExclusionItems()

        Dim strMessage As String = Nothing
        Dim blnShowMessage As Boolean = False

        ' RefreshAnalysis fills in the message and the flag, and the message is shown only when
        ' the flag is still False afterwards.
        RefreshAnalysis(strMessage, blnShowMessage)

        ' IsDirty is set here, while every reset clears it, and the save button state is refreshed
        ' next. _exclusionItems is not refreshed, so it still holds the ranges from the last
        ' Normal or Loaded reset.
        IsDirty = True

        btnExclusionsApplyChanges.BackColor = ButtonBackColor
        UpdateFeedback()
        UpdateButtonStates(btnSaveProcedure)
        btnExclusionsApplyChanges.Enabled = False
        ' Apply is turned off and the view moves to the Procedure tab.
        SelectTabPage(ViewMode.Procedure)

        If blnShowMessage = False Then
            ShowMessage(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub OnApplyChangesClick2(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExclusionsReloadSavedSettings.Click

        ' The Loaded reset puts the saved ranges back into the list and the snapshot, and the
        ' analysis is then rerun with them.
        HandleExclusionAction(AnalysisViewMode.Loaded)

        Dim strMessage As String = Nothing
        Dim blnShowMessage As Boolean = False

        RefreshAnalysis(strMessage, blnShowMessage)

        If blnShowMessage = False Then
            ShowMessage(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        UpdateFeedback()
    End Sub

#End Region

End Class
