' Runs the folders and file-naming tab of the options form. Four path text boxes edit the entries
' of _folderSets, keyed by the name selected in lstFoldersLocations, while the check boxes, radio
' buttons and numeric box pass their changes to ApplyControlSetting. LoadOptionsIntoControls fills
' the controls from ConfigStore and LogWriter and rebuilds _folderSets. Selecting a list item then
' copies that entry's four fields into the text boxes, and each edit must name an existing
' directory before it is written back into the same entry. CaptureOptionsSnapshot and
' TagOptionControls then record the tab's values and mark its controls, and every text handler
' returns early while _isLoading is set, which ApplyChanges relies on when it saves and reloads.
Imports DragonBaseLib
Partial Public NotInheritable Class OptionsForm
    Inherits Form

#Region "Form/Control Events"


#Region "Text Change Events Where Entry Is Checked"
    ''' <summary>
    ''' Runs on every change to the procedures box. The text is accepted only when it names an
    ''' existing directory and the list's current text is a key of _folderSets. It is then stored in
    ''' that entry's Path and the box gets the _chartColor3/_chartColor4 pair; otherwise it gets the
    ''' _chartColor5/_chartColor6 pair. sender is Object, so Text, backcolor and forecolor are
    ''' resolved late-bound at run time.
    ''' </summary>
    Private Sub ValidateProceduresPath(sender As Object, e As EventArgs) Handles txtFoldersProceduresLocation.TextChanged
        ' Skipping while _isLoading keeps programmatic fills from LoadOptionsIntoControls and
        ' ApplyChanges from writing back into _folderSets or recolouring the box.
        If _isLoading = True Then
            'Don't process if Form is Loading ... just return
            Exit Sub
        End If

        'Ensure the dictionary is not nothing before anything else
        If IsNothing(_folderSets) Then
            ' With no entries loaded there is nothing to update, so any earlier error mark is
            ' cleared and the colours are left as they are.
            Me.ErrorProvider1.SetError(sender, String.Empty)
            Exit Sub
        End If

        ' bValidEntry starts in the Success state and each failed check below moves it to Failure.
        ' It is never moved back, so one failed check is enough to stop the write-back.
        Dim bValidEntry As Boolean = Ctype(SWS_ProcessingFlags.Success, Boolean)
        If IsNothing(sender.Text) Then
            Me.ErrorProvider1.SetError(sender, SWS_strErrorCode_01_Proc_Folder)
            bValidEntry = Ctype(SWS_ProcessingFlags.Failure, Boolean)
        End If

        ' Directory.Exists returns False for an empty or whitespace string, so a cleared box fails
        ' here and is marked with the 06 code rather than the 01 code.
        If IsNothing(sender.Text) = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
            If System.IO.Directory.Exists(sender.Text) = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
                Me.ErrorProvider1.SetError(sender, SWS_strErrorCode_06_Proc_Folder)
                bValidEntry = Ctype(SWS_ProcessingFlags.Failure, Boolean)
            End If
        End If

        ' The key comes from the list's displayed text, not from the box, so the edit always lands
        ' on the entry currently selected in lstFoldersLocations. A valid path whose list text
        ' matches no key still gets the invalid colours, and its error mark is not cleared.
        Dim sKey As String = Me.lstFoldersLocations.Text
        If _folderSets.ContainsKey(sKey) = True And bValidEntry = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
            ' The entry is read, changed and stored back under the same key, so the update reaches
            ' the dictionary whether Entry is a class or a structure.
            Dim v_sdDictionary As ConfigStore.Entry = _folderSets.Item(sKey)
            v_sdDictionary.Path = sender.Text
            _folderSets.Item(sKey) = v_sdDictionary
            Me.ErrorProvider1.SetError(sender, String.Empty)
            sender.backcolor = _chartColor3
            sender.forecolor = _chartColor4
            ' ApplyControlSetting receives the list box, not the text box, so the path change is
            ' reported against the locations list.
            Me.ApplyControlSetting(Me.lstFoldersLocations)
        Else
            sender.backcolor = _chartColor5
            sender.forecolor = _chartColor6
        End If
    End Sub
    ''' <summary>
    ''' Same steps as ValidateProceduresPath with error code 02, but the accepted text is stored in
    ''' the entry's Kind field, which LoadSelectedLocation reads back into this box.
    ''' </summary>
    Private Sub ValidateReportsPath(sender As Object, e As EventArgs) Handles txtFoldersReportsLocation.TextChanged
        If _isLoading = True Then
            'Don't process if Form is Loading ... just return
            Exit Sub
        End If

        'Ensure the dictionary is not nothing before anything else
        If IsNothing(_folderSets) Then
            Me.ErrorProvider1.SetError(sender, String.Empty)
            Exit Sub
        End If

        Dim bValidEntry As Boolean = Ctype(SWS_ProcessingFlags.Success, Boolean)
        If IsNothing(sender.Text) Then
            Me.ErrorProvider1.SetError(sender, SWS_strErrorCode_02_Proc_Folder)
            bValidEntry = Ctype(SWS_ProcessingFlags.Failure, Boolean)
        End If

        If IsNothing(sender.Text) = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
            If System.IO.Directory.Exists(sender.Text) = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
                ' A missing directory uses the same 06 code in all four validators; only the
                ' Nothing case has a code of its own for each box.
                Me.ErrorProvider1.SetError(sender, SWS_strErrorCode_06_Proc_Folder)
                bValidEntry = Ctype(SWS_ProcessingFlags.Failure, Boolean)
            End If
        End If

        Dim sKey As String = Me.lstFoldersLocations.Text
        If _folderSets.ContainsKey(sKey) = True And bValidEntry = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
            Dim v_sdDictionary As ConfigStore.Entry = _folderSets.Item(sKey)
            v_sdDictionary.Kind = sender.Text
            _folderSets.Item(sKey) = v_sdDictionary
            Me.ErrorProvider1.SetError(sender, String.Empty)
            sender.backcolor = _chartColor3
            sender.forecolor = _chartColor4
            Me.ApplyControlSetting(Me.lstFoldersLocations)
        Else
            sender.backcolor = _chartColor5
            sender.forecolor = _chartColor6
        End If

    End Sub
    ''' <summary>
    ''' Same steps with error code 03; the accepted text goes to the entry's Value field, the field
    ''' LoadSelectedLocation shows in the results box.
    ''' </summary>
    Private Sub ValidateResultsPath(sender As Object, e As EventArgs) Handles txtFoldersResultsLocation.TextChanged
        If _isLoading = True Then
            'Don't process if Form is Loading ... just return
            Exit Sub
        End If

        'Ensure the dictionary is not nothing before anything else
        If IsNothing(_folderSets) Then
            Me.ErrorProvider1.SetError(sender, String.Empty)
            Exit Sub
        End If

        Dim bValidEntry As Boolean = Ctype(SWS_ProcessingFlags.Success, Boolean)
        If IsNothing(sender.Text) Then
            Me.ErrorProvider1.SetError(sender, SWS_strErrorCode_03_Proc_Folder)
            bValidEntry = Ctype(SWS_ProcessingFlags.Failure, Boolean)
        End If

        If IsNothing(sender.Text) = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
            If System.IO.Directory.Exists(sender.Text) = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
                Me.ErrorProvider1.SetError(sender, SWS_strErrorCode_06_Proc_Folder)
                bValidEntry = Ctype(SWS_ProcessingFlags.Failure, Boolean)
            End If
        End If


        Dim sKey As String = Me.lstFoldersLocations.Text
        If _folderSets.ContainsKey(sKey) = True And bValidEntry = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
            Dim v_sdDictionary As ConfigStore.Entry = _folderSets.Item(sKey)
            v_sdDictionary.Value = sender.Text
            _folderSets.Item(sKey) = v_sdDictionary
            Me.ErrorProvider1.SetError(sender, String.Empty)
            sender.backcolor = _chartColor3
            sender.forecolor = _chartColor4
            Me.ApplyControlSetting(Me.lstFoldersLocations)
        Else
            sender.backcolor = _chartColor5
            sender.forecolor = _chartColor6
        End If

    End Sub
    ''' <summary>
    ''' Same steps with error code 04; the accepted text goes to the entry's Group field, shown
    ''' again in the CDF box by LoadSelectedLocation.
    ''' </summary>
    Private Sub ValidateCdfPath(sender As Object, e As EventArgs) Handles txtFoldersCDFLocation.TextChanged
        If _isLoading = True Then
            'Don't process if Form is Loading ... just return
            Exit Sub
        End If

        'Ensure the dictionary is not nothing before anything else
        If IsNothing(_folderSets) Then
            Me.ErrorProvider1.SetError(sender, String.Empty)
            Exit Sub
        End If

        Dim bValidEntry As Boolean = Ctype(SWS_ProcessingFlags.Success, Boolean)
        If IsNothing(sender.Text) Then
            Me.ErrorProvider1.SetError(sender, SWS_strErrorCode_04_Proc_Folder)
            bValidEntry = Ctype(SWS_ProcessingFlags.Failure, Boolean)
        End If

        If IsNothing(sender.Text) = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
            If System.IO.Directory.Exists(sender.Text) = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
                Me.ErrorProvider1.SetError(sender, SWS_strErrorCode_06_Proc_Folder)
                bValidEntry = Ctype(SWS_ProcessingFlags.Failure, Boolean)
            End If
        End If


        Dim sKey As String = Me.lstFoldersLocations.Text
        If _folderSets.ContainsKey(sKey) = True And bValidEntry = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
            Dim v_sdDictionary As ConfigStore.Entry = _folderSets.Item(sKey)
            v_sdDictionary.Group = sender.Text
            _folderSets.Item(sKey) = v_sdDictionary
            Me.ErrorProvider1.SetError(sender, String.Empty)
            sender.backcolor = _chartColor3
            sender.forecolor = _chartColor4
            Me.ApplyControlSetting(Me.lstFoldersLocations)
        Else
            sender.backcolor = _chartColor5
            sender.forecolor = _chartColor6
        End If

    End Sub
#End Region

#Region "Folder Options"

    ''' <summary>
    ''' These handlers only hand the changed control to ApplyControlSetting. None of them checks
    ''' _isLoading, so they also run when LoadOptionsIntoControls sets Checked or Value.
    ''' </summary>
    Private Sub SyncStateOnEdit(sender As Object, e As EventArgs) Handles chkFoldersCreateResultandReportSubFolders.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnToggle(sender As Object, e As EventArgs) Handles chkFoldersCreateSDFinAutomatedRunMode.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnSelect(sender As Object, e As EventArgs) Handles chkFoldersCreateAutomatedQCReportPDFs.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnLeave(sender As Object, e As EventArgs) Handles chkFoldersCreateAutomatedSampleReportPDFs.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnEnter(sender As Object, e As EventArgs) Handles chkFoldersMessageLogging.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    ''' <summary>
    ''' Besides calling ApplyControlSetting, this handler writes a debug log record when trace
    ''' logging is toggled. The _isLoading guard keeps the Checked assignments in
    ''' LoadOptionsIntoControls from producing such a record.
    ''' </summary>
    Private Sub SyncStateAndNotifyTracing(sender As Object, e As EventArgs) Handles chkFoldersTraceLogging.CheckedChanged
        Me.ApplyControlSetting(sender)
        If _isLoading = False Then
            If Me.chkFoldersTraceLogging.Checked = True Then
                LogWriter.WriteDebugLog(SWS_MsgCode_TraceLoggingOn, True)
            Else
                LogWriter.WriteDebugLog(SWS_MsgCode_TraceLoggingOff, True)
            End If
        End If
    End Sub

    Private Sub SyncStateOnClick(sender As Object, e As EventArgs) Handles chkFoldersErrorLogging.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    ''' <summary>
    ''' ValueChanged fires both for user edits and for the Value assignment in
    ''' LoadOptionsIntoControls.
    ''' </summary>
    Private Sub SyncStateOnValueChange(sender As Object, e As EventArgs) Handles numFoldersMRULimit.ValueChanged
        Me.ApplyControlSetting(sender)
    End Sub

#End Region

#Region "File Name Construction"
    ''' <summary>
    ''' Each file-name radio button forwards its change. A new selection raises CheckedChanged on
    ''' both the cleared button and the newly checked one, so ApplyControlSetting runs for each.
    ''' </summary>
    Private Sub SyncStateOnCheck(sender As Object, e As EventArgs) Handles rdoFilesSampleName_mmddyyyy.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnTextChange(sender As Object, e As EventArgs) Handles rdoFilesSampleName_mmddyyyy_hhmm.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnKeyUp(sender As Object, e As EventArgs) Handles rdoFilesSampleName_GCFileName_mmddyyyy.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnMouseUp(sender As Object, e As EventArgs) Handles rdoFilesmmddyyyy_SampleName.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnMouseDown(sender As Object, e As EventArgs) Handles rdoFilesmmddyyyy_hhmm_SampleName.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnDoubleClick(sender As Object, e As EventArgs) Handles rdoFilesyyyymmdd_hhmm_SampleName.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnGotFocus(sender As Object, e As EventArgs) Handles rdoFilesGCFileName_mmddyyyy.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnResize(sender As Object, e As EventArgs) Handles rdoFilesGCFileName_mmddyyyy_hhmm.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnPaint(sender As Object, e As EventArgs) Handles rdoFilesmmddyyyy_GCFileName.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnDrag(sender As Object, e As EventArgs) Handles rdoFilesmmddyyyy_hhmm_GCFileName.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

    Private Sub SyncStateOnDrop(sender As Object, e As EventArgs) Handles rdoFilesyyyymmdd_hhmm_GCFileName.CheckedChanged
        Me.ApplyControlSetting(sender)
    End Sub

#End Region

#Region "Populate Folder Location Text BOxes"
    ''' <summary>
    ''' Opens the folder dialog at the current path, or at the application's startup folder when the
    ''' box is empty. Only an OK result writes the chosen path into the box, and that assignment
    ''' raises TextChanged, so ValidateProceduresPath checks and stores it like typed text.
    ''' </summary>
    Private Sub BrowseProceduresFolder(sender As Object, e As EventArgs) Handles btnFoldersProceduresLocation.Click
        If Me.txtFoldersProceduresLocation.Text.Length > c4_ZERO Then
            Me.FolderBrowserDialog1.SelectedPath = Me.txtFoldersProceduresLocation.Text
        Else
            Me.FolderBrowserDialog1.SelectedPath = System.Windows.Forms.Application.StartupPath
        End If

        If Me.FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            Me.txtFoldersProceduresLocation.Text = Me.FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for the reports box; a chosen path is checked and stored by
    ''' ValidateReportsPath.
    ''' </summary>
    Private Sub BrowseReportsFolder(sender As Object, e As EventArgs) Handles btnFoldersReportsLocation.Click
        If Me.txtFoldersReportsLocation.Text.Length > c4_ZERO Then
            Me.FolderBrowserDialog1.SelectedPath = Me.txtFoldersReportsLocation.Text
        Else
            Me.FolderBrowserDialog1.SelectedPath = System.Windows.Forms.Application.StartupPath
        End If

        If Me.FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            Me.txtFoldersReportsLocation.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the results box; a chosen path is checked and stored by
    ''' ValidateResultsPath.
    ''' </summary>
    Private Sub BrowseResultsFolder(sender As Object, e As EventArgs) Handles btnFoldersResultsLocation.Click
        If Me.txtFoldersResultsLocation.Text.Length > c4_ZERO Then
            Me.FolderBrowserDialog1.SelectedPath = Me.txtFoldersResultsLocation.Text
        Else
            Me.FolderBrowserDialog1.SelectedPath = System.Windows.Forms.Application.StartupPath
        End If

        If Me.FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            Me.txtFoldersResultsLocation.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the CDF box; a chosen path is checked and stored by ValidateCdfPath.
    ''' </summary>
    Private Sub BrowseCdfFolder(sender As Object, e As EventArgs) Handles btnFoldersCDFLocation.Click
        If Me.txtFoldersCDFLocation.Text.Length > c4_ZERO Then
            Me.FolderBrowserDialog1.SelectedPath = Me.txtFoldersCDFLocation.Text
        Else
            Me.FolderBrowserDialog1.SelectedPath = System.Windows.Forms.Application.StartupPath
        End If

        If Me.FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            Me.txtFoldersCDFLocation.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Fills the four path boxes from the entry whose key matches the selected item. bRemoveText
    ''' stays in the Success state only when _folderSets and the list both hold items and something
    ''' is selected. Any failed condition clears all four boxes instead.
    ''' </summary>
    Private Sub LoadSelectedLocation(sender As Object, e As EventArgs) Handles lstFoldersLocations.SelectedIndexChanged
        Dim bRemoveText As Boolean = Ctype(SWS_ProcessingFlags.Success, Boolean)
        If IsNothing(_folderSets) Then
            bRemoveText = Ctype(SWS_ProcessingFlags.Failure, Boolean)
        ElseIf _folderSets.Count = c4_ZERO Then
            bRemoveText = Ctype(SWS_ProcessingFlags.Failure, Boolean)
        End If
        If lstFoldersLocations.Items.Count = c4_ZERO Then
            bRemoveText = Ctype(SWS_ProcessingFlags.Failure, Boolean)
        End If
        If lstFoldersLocations.SelectedIndex < c4_ZERO Then
            bRemoveText = Ctype(SWS_ProcessingFlags.Failure, Boolean)
        End If


        If bRemoveText = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
            Dim v_sdDictionary As ConfigStore.Entry = Nothing
            ' Keys are compared upper-cased instead of through ContainsKey, so a list item that
            ' differs only in case still finds its entry, and the first match wins. When none
            ' matches, the boxes keep their previous text.
            For Each k As KeyValuePair(Of String, ConfigStore.Entry) In _folderSets
                If k.Key.ToUpper = lstFoldersLocations.SelectedItem.ToString.ToUpper Then
                    v_sdDictionary = k.Value
                    ' These assignments raise TextChanged. Outside a load, the validators then
                    ' write the same values back into the selected entry and recolour each box,
                    ' which also flags a stored path that no longer exists.
                    Me.txtFoldersProceduresLocation.Text = v_sdDictionary.Path
                    Me.txtFoldersReportsLocation.Text = v_sdDictionary.Kind
                    Me.txtFoldersResultsLocation.Text = v_sdDictionary.Value
                    Me.txtFoldersCDFLocation.Text = v_sdDictionary.Group
                    Exit For
                End If
            Next
        End If
        If bRemoveText = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
            ' Setting Text to Nothing empties the boxes and raises TextChanged; when _folderSets
            ' is Nothing the validators only clear their error marks.
            Me.txtFoldersProceduresLocation.Text = Nothing
            Me.txtFoldersReportsLocation.Text = Nothing
            Me.txtFoldersResultsLocation.Text = Nothing
            Me.txtFoldersCDFLocation.Text = Nothing
        End If
        ' The edit box mirrors the list's text after every selection change, including when the
        ' path boxes were cleared.
        Me.txtFoldersEditLocation.Text = Me.lstFoldersLocations.Text
    End Sub

    ''' <summary>
    ''' Saves only after ConfirmProcedureSave returns the Success value and CollectValidationErrors
    ''' leaves no text in strErrorMessage, which is read back after the call. Any text is shown in
    ''' an error box and nothing is saved.
    ''' </summary>
    Private Sub ApplyChanges(sender As Object, e As EventArgs) Handles btnFoldersApplyChanges.Click
        If ConfirmProcedureSave() = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
            Dim strErrorMessage As String = String.Empty
            Me.CollectValidationErrors(AnalysisScope.Folders, strErrorMessage)
            If strErrorMessage <> String.Empty Then
                Dim names As DialogResult = MessageBox.Show(strErrorMessage, Me._messageCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' After saving, the controls are reloaded with _isLoading set, so the text
                ' validators and the trace-logging handler skip their work. The snapshot and tags
                ' are then retaken from the freshly loaded values. _isLoading is cleared only
                ' after ApplyTextBoxColors, and the apply button is given _chartColor2.
                Me.SaveFormOptions()
                Me._isLoading = Ctype(SWS_ProcessingFlags.Success, Boolean)
                Me.LoadOptionsIntoControls()
                Me.CaptureOptionsSnapshot()
                Me.TagOptionControls()
                Me.ApplyTextBoxColors()
                Me._isLoading = Ctype(SWS_ProcessingFlags.Failure, Boolean)
                Me.btnFoldersApplyChanges.BackColor = Me._chartColor2
                Me.UpdateFeedbackLabel()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the controls and retakes the snapshot and tags, then calls UpdateApplyButton for the
    ''' folders scope with the Failure value. _isLoading is not set here, so the text validators and
    ''' the trace-logging handler run while the controls are refilled.
    ''' </summary>
    Private Sub DiscardChanges(sender As Object, e As EventArgs)

        Me.LoadOptionsIntoControls()
        Me.CaptureOptionsSnapshot()
        Me.TagOptionControls()
        Me.UpdateApplyButton(AnalysisScope.Folders, Ctype(SWS_ProcessingFlags.Failure, Boolean))

    End Sub
#End Region

#Region "Set Options"
    ''' <summary>
    ''' Reads every setting on the tab from ConfigStore and LogWriter, then rebuilds _folderSets and
    ''' the locations list. The assignments raise the change handlers above, so callers that need
    ''' them quiet set _isLoading first, as ApplyChanges does.
    ''' </summary>
    Private Sub LoadOptionsIntoControls()
        Dim intRadioButton As Integer = ConfigStore.registry_GetUserSettings_aBoolean_iRadioButton_RadioBox
        Dim enumFilesOrFolders As FileSaveType = ConfigStore.registry_GetUserSettings_aBoolean_iRadioButton_FileOrFolder

        Dim r As RadioButton
        ' The For Each casts each control in the group box to RadioButton, so the group must hold
        ' only radio buttons. The button whose Text equals the stored FileSaveType name is
        ' checked, and if none matches the current selection is kept.
        For Each r In grpFoldersFileNameOptions.Controls
            If r.Text = enumFilesOrFolders.ToString Then
                r.Checked = Ctype(SWS_ProcessingFlags.Success, Boolean)
            End If
        Next

        ' Stored numbers become check states by comparison with c4_ZERO: any value above it checks
        ' the box.
        Me.chkFoldersCreateResultandReportSubFolders.Checked = ConfigStore.registry_GetUserSettings_aBoolean_bCreateResultandReportSubFolders > c4_ZERO
        Me.chkFoldersCreateSDFinAutomatedRunMode.Checked = ConfigStore.registry_GetUserSettings_aBoolean_bCreateCDFFilesInAutomatedRunMode > c4_ZERO
        Me.chkFoldersCreateAutomatedQCReportPDFs.Checked = ConfigStore.registry_GetUserSettings_aBoolean_bCreate_QC_PDFs > c4_ZERO
        Me.chkFoldersCreateAutomatedSampleReportPDFs.Checked = ConfigStore.registry_GetUserSettings_aBoolean_bCreate_Sample_PDFs > c4_ZERO

        ' Two blocks, chosen by the unavailable flag. With the Failure value, the logging boxes
        ' show LogWriter's connection settings. With the Success value, error logging is set to
        ' Success and message and trace logging to Failure, both in LogWriter and on screen, and
        ' all three boxes are disabled.
        If LogWriter.SQL_IsSQLServerUnavailable = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
            Me.chkFoldersMessageLogging.Checked = LogWriter.g_Connection_Message_Logging > c4_ZERO
            Me.chkFoldersTraceLogging.Checked = LogWriter.g_Connection_Trace_Logging > c4_ZERO
            Me.chkFoldersErrorLogging.Checked = LogWriter.g_Connection_Error_Logging > c4_ZERO
        End If
        If LogWriter.SQL_IsSQLServerUnavailable = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
            LogWriter.g_Connection_Error_Logging = SWS_ProcessingFlags.Success
            LogWriter.g_Connection_Message_Logging = SWS_ProcessingFlags.Failure
            LogWriter.g_Connection_Trace_Logging = SWS_ProcessingFlags.Failure
            Me.chkFoldersErrorLogging.Checked = SWS_ProcessingFlags.Success
            Me.chkFoldersMessageLogging.Checked = SWS_ProcessingFlags.Failure
            Me.chkFoldersTraceLogging.Checked = SWS_ProcessingFlags.Failure
            Me.chkFoldersMessageLogging.Enabled = SWS_ProcessingFlags.Failure
            Me.chkFoldersTraceLogging.Enabled = SWS_ProcessingFlags.Failure
            Me.chkFoldersErrorLogging.Enabled = SWS_ProcessingFlags.Failure
        End If

        ' The limit comes from the analysis form's MaxEntryCount through its string form.
        ' NumericUpDown.Value throws ArgumentOutOfRangeException if the number lies outside the
        ' control's Minimum and Maximum.
        Me.numFoldersMRULimit.Value = CType(AppContext.AppContext.AnalysisForm.MaxEntryCount.ToString, Decimal)

        'GetUser Set Locations
        Dim dListOfLocationsFromTheRegistry As New Dictionary(Of Integer, ConfigStore.Entry)
        ' LoadEntries replaces the empty dictionary created on the line above; its integer keys
        ' set the order in which names are listed.
        dListOfLocationsFromTheRegistry = ConfigStore.LoadEntries()
        Dim v_sdDictionary As ConfigStore.Entry = Nothing
        ' _folderSets is dropped and the list cleared before the rebuild. With no stored entries
        ' _folderSets stays Nothing, which the validators and LoadSelectedLocation treat as
        ' nothing to edit.
        _folderSets = Nothing
        Me.lstFoldersLocations.Items.Clear()
        If dListOfLocationsFromTheRegistry.Count > c4_ZERO Then
            _folderSets = New Dictionary(Of String, ConfigStore.Entry)
            ' Keys are probed from c4_ZERO up to and including Count, and missing ones are
            ' skipped. With Count 3, every present key up to 3 is read in ascending order even if
            ' one in between is absent. Any key above Count is never read.
            For i As Integer = c4_ZERO To dListOfLocationsFromTheRegistry.Count
                If dListOfLocationsFromTheRegistry.ContainsKey(i) Then
                    v_sdDictionary = dListOfLocationsFromTheRegistry.Item(i)
                    Dim itemNumber As Integer = Me.lstFoldersLocations.Items.Add(v_sdDictionary.Name)
                    ' A repeated name makes Dictionary.Add throw ArgumentException after its list
                    ' item has already been added.
                    _folderSets.Add(v_sdDictionary.Name, v_sdDictionary)
                End If
            Next
            ' After the list is refilled nothing is selected, so setting index 0 raises
            ' SelectedIndexChanged and fills the text boxes. The second assignment then moves the
            ' selection to c3_One when the list has that many names; a single name stays selected.
            Me.lstFoldersLocations.SelectedIndex = c4_ZERO
            If Me.lstFoldersLocations.Items.Count > c3_One Then Me.lstFoldersLocations.SelectedIndex = c3_One
        End If
    End Sub


    ''' <summary>
    ''' Records the tab's current values in _fileNameMap, keyed by control name with the value as
    ''' text, and stores each _folderSets entry's Copy() in _parameterMapOne. Only controls sitting
    ''' directly inside a group box on the tab named by the resource string are visited.
    ''' </summary>
    Private Sub CaptureOptionsSnapshot()
        'Folders
        _fileNameMap = Nothing
        _fileNameMap = New Dictionary(Of String, String)
        Dim c_Level_1_Control As Control
        Dim c_Level_2_Control As Control

        ' TabPages is indexed by a key string taken from the resources, so the tab's Name must
        ' equal that string.
        For Each c_Level_1_Control In Me.tabOptions.TabPages(My.Resources.ResourceUISD_Setup.SQLDB_StringTable_AllOldDateSim_TabName).Controls

            If TypeOf c_Level_1_Control Is GroupBox = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                ' The Select Case has only Case Else, so every group box is handled the same way.
                Select Case c_Level_1_Control.Name
                    Case Else
                        For Each c_Level_2_Control In c_Level_1_Control.Controls

                            If TypeOf c_Level_2_Control Is CheckBox = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                ' Names are upper-cased before StartsWith, so a control is
                                ' recorded only when its upper-cased name begins with the resource
                                ' prefix. A prefix containing lowercase letters matches nothing.
                                If c_Level_2_Control.Name.ToUpper.StartsWith(My.Resources.ResourceUISD_Setup.SQL_Prefix_Checkbox) = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                    Dim chk As CheckBox = c_Level_2_Control
                                    ' Check states are stored through Boolean.ToString as "True"
                                    ' or "False". Dictionary.Add throws if two recorded controls
                                    ' share a name.
                                    _fileNameMap.Add(chk.Name, chk.Checked.ToString)
                                    chk = Nothing
                                End If
                            End If

                            If TypeOf c_Level_2_Control Is TextBox = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                If c_Level_2_Control.Name.ToUpper.StartsWith(My.Resources.ResourceUISD_Setup.SQL_Prefix_Textbox) = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                    Dim txt As TextBox = c_Level_2_Control
                                    _fileNameMap.Add(txt.Name, txt.Text)
                                    txt = Nothing
                                End If
                            End If

                            If TypeOf c_Level_2_Control Is RadioButton = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                If c_Level_2_Control.Name.ToUpper.StartsWith(My.Resources.ResourceUISD_Setup.SQL_Prefix_RadioButton) = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                    Dim chk As RadioButton = c_Level_2_Control
                                    _fileNameMap.Add(chk.Name, chk.Checked.ToString)
                                    chk = Nothing
                                End If
                            End If

                            ' Here the cast comes before the prefix check; it cannot fail because
                            ' the TypeOf test already holds.
                            If TypeOf c_Level_2_Control Is NumericUpDown = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                Dim num As NumericUpDown = c_Level_2_Control
                                If num.Name.ToUpper.StartsWith(My.Resources.ResourceUISD_Setup.SQL_Prefix_Numeric) = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                    _fileNameMap.Add(num.Name, num.Value.ToString)
                                    num = Nothing
                                End If
                            End If
                        Next
                End Select
            End If
        Next

        ' _parameterMapOne is either Nothing or holds at least one entry. It is Nothing when
        ' _folderSets is Nothing or empty, so readers must allow for Nothing rather than an empty
        ' map.
        _parameterMapOne = Nothing
        If IsNothing(Me._folderSets) = Ctype(SWS_ProcessingFlags.Failure, Boolean) Then
            If Me._folderSets.Count > c4_ZERO Then
                _parameterMapOne = New Dictionary(Of String, ConfigStore.Entry)
                For Each kvp As KeyValuePair(Of String, ConfigStore.Entry) In Me._folderSets
                    _parameterMapOne.Add(kvp.Key, kvp.Value.Copy())
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Walks the same controls as CaptureOptionsSnapshot, with the same prefix rules, and stores a
    ''' type id in each Tag. Check boxes get c_One, radio buttons c_Two and numeric boxes
    ''' SWS_DragonSimdisOptionTypeId_Numeric. Text boxes get no tag here, while the locations list
    ''' is tagged with the string type id.
    ''' </summary>
    Private Sub TagOptionControls()
        'Folders
        Dim c_Level_1_Control As Control
        Dim c_Level_2_Control As Control

        For Each c_Level_1_Control In Me.tabOptions.TabPages(My.Resources.ResourceUISD_Setup.SQLDB_StringTable_AllOldDateSim_TabName).Controls

            If TypeOf c_Level_1_Control Is GroupBox = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                Select Case c_Level_1_Control.Name
                    Case Else
                        For Each c_Level_2_Control In c_Level_1_Control.Controls

                            If TypeOf c_Level_2_Control Is CheckBox = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                If c_Level_2_Control.Name.ToUpper.StartsWith(My.Resources.ResourceUISD_Setup.SQL_Prefix_Checkbox) = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                    c_Level_2_Control.Tag = c_One
                                End If
                            End If

                            If TypeOf c_Level_2_Control Is RadioButton = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                If c_Level_2_Control.Name.ToUpper.StartsWith(My.Resources.ResourceUISD_Setup.SQL_Prefix_RadioButton) = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                    c_Level_2_Control.Tag = c_Two
                                End If
                            End If

                            If TypeOf c_Level_2_Control Is NumericUpDown = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                If c_Level_2_Control.Name.ToUpper.StartsWith(My.Resources.ResourceUISD_Setup.SQL_Prefix_Numeric) = Ctype(SWS_ProcessingFlags.Success, Boolean) Then
                                    c_Level_2_Control.Tag = SWS_DragonSimdisOptionTypeId_Numeric
                                End If
                            End If
                        Next
                End Select
            End If
        Next
        Me.lstFoldersLocations.Tag = SWS_DragonSimdisOptionTypeId_String
    End Sub

#End Region


End Class
