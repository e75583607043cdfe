' Edits six user-defined application slots on the options form's user application settings page.
' The selected slot index is _retryCount (0 to 5), and _isDirty chooses whether records come from
' RecordStore.PrimaryRecords (True) or RecordStore.SecondaryRecords (False). RefreshAllControls is
' the main refresh path: it may apply pending edits first, then clears the editor, loads the
' chosen record into the controls and rebuilds the preview, button fonts and the _reportLabels
' snapshot. ApplyChanges confirms and validates, saves through one of two routines depending on
' _isDirty, then refreshes the same views and writes the settings to the INI file. The change
' handlers all forward their sender to ApplyStoredValues, and Option Compare Text makes the file's
' string comparisons with = and <> case-insensitive.
Option Compare Text

Imports DragonBaseLib

Partial Public NotInheritable Class OptionsForm
    Inherits Form

    Private Sub OnSettingChanged(sender As System.Object, e As System.EventArgs) Handles rdoUserApplicationsParameter4SampleFileName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnOptionChanged(sender As System.Object, e As System.EventArgs) Handles rdoUserApplicationsParameter4ResultFileName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnFieldChanged(sender As System.Object, e As System.EventArgs) Handles rdoUserApplicationsParameter4SampleName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnSelectionChanged(sender As System.Object, e As System.EventArgs) Handles rdoUserApplicationsParameter4CSVStandardOutputFile.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnValueChanged(sender As System.Object, e As System.EventArgs) Handles rdoUserApplicationsParameter4CSVDetailedOutputFile.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the fourth parameter's extension box and makes sure a non-empty entry
    ''' starts with a dot before it is stored. For example "csv" becomes ".csv", ".csv" is left
    ''' alone, and an empty box stays empty. sender is typed Object, so Text is reached by late
    ''' binding.
    ''' </summary>
    Private Sub OnTextCommitted(sender As System.Object, e As System.EventArgs) Handles txtUserApplicationsParameter4NewFileExtension.Leave
        If (sender.Text.Length > 0) Then
            If (sender.Text.Chars(0) <> ".") Then
                sender.Text = "." & sender.Text
            End If
        End If
        ApplyStoredValues(sender)
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached elsewhere with AddHandler.
    ''' </summary>
    Private Sub OnStateChanged(sender As System.Object, e As System.EventArgs)
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnTabChanged(sender As System.Object, e As System.EventArgs) Handles rdoUserApplicationsParameter4Other.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnCheckChanged(sender As System.Object, e As System.EventArgs) Handles txtUserApplicationsParameter4Other.Leave
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnLayoutChanged(sender As System.Object, e As System.EventArgs) Handles rdoUserApplicationsAutoRunAfterReportPrintOrShow.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnFormatChanged(sender As System.Object, e As System.EventArgs) Handles rdoUserApplicationsPrintSimdisReport.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so, like OnStateChanged, it runs only when attached with AddHandler.
    ''' </summary>
    Private Sub OnModeChanged(sender As System.Object, e As System.EventArgs)
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnLevelChanged(sender As System.Object, e As System.EventArgs) Handles chkUserApplicationsSaveSimdisPDFReport.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnUnitChanged(sender As System.Object, e As System.EventArgs) Handles chkUserApplicationsEnabled.CheckStateChanged
        ApplyStoredValues(sender)
    End Sub

    ''' <summary>
    ''' Selects slot 0 and reloads the records from RecordStore. If neither level radio button is
    ''' checked, Global is checked so one of the two levels is always selected afterwards.
    ''' </summary>
    Private Sub ResetLevelSelection()
        _retryCount = 0
        RecordStore.LoadRecords()
        If rdoGlobalLevel.Checked = False And rdoProcedureLevel.Checked = False Then
            rdoGlobalLevel.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Sets each of the six slot buttons to the file name of its record's FilePath, or to a
    ''' numbered placeholder. The same _isDirty test as LoadSelectedApplication chooses the array,
    ''' so the captions match the records being edited.
    ''' </summary>
    Private Sub UpdateButtonCaptions()
        Dim uaArray As RecordStore.RecordEntry() = Nothing
        If _isDirty Then
            uaArray = RecordStore.PrimaryRecords
        End If
        If _isDirty = False Then
            uaArray = RecordStore.SecondaryRecords
        End If

        ' With no array loaded, all six buttons get placeholders. Otherwise indexes 0 to 5 are
        ' read directly, so the array must have at least six entries.
        If IsNothing(uaArray) Then
            btnUserApplications1.Text = "<User Defined Application 1>"
            btnUserApplications2.Text = "<User Defined Application 2>"
            btnUserApplications3.Text = "<User Defined Application 3>"
            btnUserApplications4.Text = "<User Defined Application 4>"
            btnUserApplications5.Text = "<User Defined Application 5>"
            btnUserApplications6.Text = "<User Defined Application 6>"
        Else
            ' Only the file name part is shown. For example "C:\Tools\report.exe" gives
            ' "report.exe". A Nothing path falls back to the placeholder.
            If IsNothing(uaArray(0).FilePath) = False Then
                btnUserApplications1.Text = System.IO.Path.GetFileName(uaArray(0).FilePath)
            Else
                btnUserApplications1.Text = "<User Defined Application 1>"
            End If
            If IsNothing(uaArray(1).FilePath) = False Then
                btnUserApplications2.Text = System.IO.Path.GetFileName(uaArray(1).FilePath)
            Else
                btnUserApplications2.Text = "<User Defined Application 2>"
            End If
            If IsNothing(uaArray(2).FilePath) = False Then
                btnUserApplications3.Text = System.IO.Path.GetFileName(uaArray(2).FilePath)
            Else
                btnUserApplications3.Text = "<User Defined Application 3>"
            End If
            If IsNothing(uaArray(3).FilePath) = False Then
                btnUserApplications4.Text = System.IO.Path.GetFileName(uaArray(3).FilePath)
            Else
                btnUserApplications4.Text = "<User Defined Application 4>"
            End If
            If IsNothing(uaArray(4).FilePath) = False Then
                btnUserApplications5.Text = System.IO.Path.GetFileName(uaArray(4).FilePath)
            Else
                btnUserApplications5.Text = "<User Defined Application 5>"
            End If
            If IsNothing(uaArray(5).FilePath) = False Then
                btnUserApplications6.Text = System.IO.Path.GetFileName(uaArray(5).FilePath)
            Else
                btnUserApplications6.Text = "<User Defined Application 6>"
            End If
        End If
        uaArray = Nothing
    End Sub

    ''' <summary>
    ''' Locks slot switching while the current slot fails validation. With errors, only the button
    ''' for the selected slot stays enabled. For example, with _retryCount = 2 only
    ''' btnUserApplications3 is enabled. Without errors all six are enabled. The two level radio
    ''' buttons stay enabled in both cases.
    ''' </summary>
    Private Sub RefreshControlEnabledState()
        Dim strError As String = ""
        CollectValidationErrors(AnalysisScope.UserApplications, strError)
        If strError <> "" Then
            rdoGlobalLevel.Enabled = True
            rdoProcedureLevel.Enabled = True
            If _retryCount = 0 Then
                btnUserApplications1.Enabled = True
            Else
                btnUserApplications1.Enabled = False
            End If
            If _retryCount = 1 Then
                btnUserApplications2.Enabled = True
            Else
                btnUserApplications2.Enabled = False
            End If
            If _retryCount = 2 Then
                btnUserApplications3.Enabled = True
            Else
                btnUserApplications3.Enabled = False
            End If
            If _retryCount = 3 Then
                btnUserApplications4.Enabled = True
            Else
                btnUserApplications4.Enabled = False
            End If
            If _retryCount = 4 Then
                btnUserApplications5.Enabled = True
            Else
                btnUserApplications5.Enabled = False
            End If
            If _retryCount = 5 Then
                btnUserApplications6.Enabled = True
            Else
                btnUserApplications6.Enabled = False
            End If
        End If
        ' A separate test rather than Else, but strError does not change between the two tests, so
        ' exactly one branch runs.
        If strError = "" Then
            rdoGlobalLevel.Enabled = True
            rdoProcedureLevel.Enabled = True
            btnUserApplications1.Enabled = True
            btnUserApplications2.Enabled = True
            btnUserApplications3.Enabled = True
            btnUserApplications4.Enabled = True
            btnUserApplications5.Enabled = True
            btnUserApplications6.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole page for the selected slot. The steps run in order: clear, load, then
    ''' derive the preview, fonts and snapshot from the loaded values.
    ''' </summary>
    Private Sub RefreshAllControls(ByVal intLevel As Integer)
        ' Pending edits in this section are offered for saving first. Passing True makes
        ' ApplyChanges ask for OK/Cancel, and Cancel leaves them unsaved before the editor is
        ' cleared.
        If HasModifiedSection(AnalysisScope.UserApplications) Then
            ApplyChanges(True)
        End If
        ' Clearing first means anything the loaded record does not set stays blank instead of
        ' showing the previous slot's values. This includes radio groups whose mode is outside 0
        ' to 6 and both auto-run options.
        ClearEditor()
        LoadSelectedApplication()
        UpdateCommandLinePreview()
        UpdateButtonFonts()
        ' Taken after loading, so _reportLabels holds the values of the slot just shown.
        ' ClearEditor set it to Nothing, so it must be rebuilt here.
        SnapshotControlValues()
        TagControls()
        ApplyTextColors()
        ' The clear-settings button is usable only when UserApplicationFileExists reports a file
        ' to clear.
        If UserApplicationFileExists() Then
            btnUserApplicationsClearSettings.Enabled = True
        Else
            btnUserApplicationsClearSettings.Enabled = False
        End If
        DisableUserApplicationSettings()
    End Sub

    ''' <summary>
    ''' Copies the record at index _retryCount from the array chosen by _isDirty into the editor
    ''' controls. If that array is Nothing, it returns before touching any control.
    ''' </summary>
    Private Sub LoadSelectedApplication()

        Dim udtUserAppSettings As RecordStore.RecordEntry
        If _isDirty Then
            If IsNothing(RecordStore.PrimaryRecords) Then
                Exit Sub
            Else
                udtUserAppSettings = RecordStore.PrimaryRecords(_retryCount)
            End If
        End If
        If _isDirty = False Then
            If IsNothing(RecordStore.SecondaryRecords) Then
                Exit Sub
            Else
                udtUserAppSettings = RecordStore.SecondaryRecords(_retryCount)
            End If
        End If

        ' _isLoading stays True for the whole block of writes below. Many of those writes raise
        ' CheckedChanged or similar events on controls whose handlers call ApplyStoredValues.
        _isLoading = True
        If udtUserAppSettings.EnabledFlag = True Then
            chkUserApplicationsEnabled.Checked = True
        Else
            chkUserApplicationsEnabled.Checked = False
        End If
        txtUserApplicationsFileName.Text = udtUserAppSettings.FilePath
        txtUserApplicationsMenuItemText.Text = udtUserAppSettings.LookupKey
        txtUserApplicationsUniqueIDName.Text = udtUserAppSettings.Identifier

        ' The mode value selects one radio button per parameter group: 0 no parameter, 1 sample
        ' file name, 2 result file name, 3 sample name, 4 detailed CSV, 5 standard CSV, 6 other.
        ' Checking one radio clears the others in its group. A value outside 0 to 6 leaves the
        ' group as it was.
        Select Case udtUserAppSettings.PrimaryMode
            Case 0
                rdoUserApplicationsParameter1NoParameter.Checked = True
            Case 1
                rdoUserApplicationsParameter1SampleFileName.Checked = True
            Case 2
                rdoUserApplicationsParameter1ResultFileName.Checked = True
            Case 3
                rdoUserApplicationsParameter1SampleName.Checked = True
            Case 4
                rdoUserApplicationsParameter1CSVDetailedOutputFile.Checked = True
            Case 5
                rdoUserApplicationsParameter1CSVStandardOutputFile.Checked = True
            Case 6
                rdoUserApplicationsParameter1Other.Checked = True
        End Select
        txtUserApplicationsParameter1Other.Text = udtUserAppSettings.PrimaryDefault
        txtUserApplicationsParameter1NewFileExtension.Text = udtUserAppSettings.PrimaryText

        ' The second parameter group uses the same 0 to 6 mapping as the first.
        Select Case udtUserAppSettings.SecondaryMode
            Case 0
                rdoUserApplicationsParameter2NoParameter.Checked = True
            Case 1
                rdoUserApplicationsParameter2SampleFileName.Checked = True
            Case 2
                rdoUserApplicationsParameter2ResultFileName.Checked = True
            Case 3
                rdoUserApplicationsParameter2SampleName.Checked = True
            Case 4
                rdoUserApplicationsParameter2CSVDetailedOutputFile.Checked = True
            Case 5
                rdoUserApplicationsParameter2CSVStandardOutputFile.Checked = True
            Case 6
                rdoUserApplicationsParameter2Other.Checked = True
        End Select
        txtUserApplicationsParameter2Other.Text = udtUserAppSettings.SecondaryDefault
        txtUserApplicationsParameter2NewFileExtension.Text = udtUserAppSettings.SecondaryText

        ' The third parameter group uses the same 0 to 6 mapping.
        Select Case udtUserAppSettings.TertiaryMode
            Case 0
                rdoUserApplicationsParameter3NoParameter.Checked = True
            Case 1
                rdoUserApplicationsParameter3SampleFileName.Checked = True
            Case 2
                rdoUserApplicationsParameter3ResultFileName.Checked = True
            Case 3
                rdoUserApplicationsParameter3SampleName.Checked = True
            Case 4
                rdoUserApplicationsParameter3CSVDetailedOutputFile.Checked = True
            Case 5
                rdoUserApplicationsParameter3CSVStandardOutputFile.Checked = True
            Case 6
                rdoUserApplicationsParameter3Other.Checked = True
        End Select
        txtUserApplicationsParameter3Other.Text = udtUserAppSettings.TertiaryDefault
        txtUserApplicationsParameter3NewFileExtension.Text = udtUserAppSettings.TertiaryText

        ' The fourth parameter group uses the same 0 to 6 mapping. Its radio buttons and extension
        ' box are the ones wired to the handlers above.
        Select Case udtUserAppSettings.QuaternaryMode
            Case 0
                rdoUserApplicationsParameter4NoParameter.Checked = True
            Case 1
                rdoUserApplicationsParameter4SampleFileName.Checked = True
            Case 2
                rdoUserApplicationsParameter4ResultFileName.Checked = True
            Case 3
                rdoUserApplicationsParameter4SampleName.Checked = True
            Case 4
                rdoUserApplicationsParameter4CSVDetailedOutputFile.Checked = True
            Case 5
                rdoUserApplicationsParameter4CSVStandardOutputFile.Checked = True
            Case 6
                rdoUserApplicationsParameter4Other.Checked = True
        End Select
        txtUserApplicationsParameter4Other.Text = udtUserAppSettings.QuaternaryDefault
        txtUserApplicationsParameter4NewFileExtension.Text = udtUserAppSettings.QuaternaryText

        ' The two auto-run radio buttons are only ever checked here, never unchecked. Any other
        ' flag value leaves them as ClearEditor set them.
        If udtUserAppSettings.ActiveFlag = SimdisAutoRunUserAppEnum.AfterReportPrintOrShow Then
            rdoUserApplicationsAutoRunAfterReportPrintOrShow.Checked = True
        End If

        If udtUserAppSettings.RequiredFlag = SimdisUserAppAutoRunPrintOrShowEnum.PrintSimdisReport Then
            rdoUserApplicationsPrintSimdisReport.Checked = True
        End If

        If udtUserAppSettings.HiddenFlag = True Then
            chkUserApplicationsSaveSimdisPDFReport.Checked = True
        Else
            chkUserApplicationsSaveSimdisPDFReport.Checked = False
        End If
        _isLoading = False
        udtUserAppSettings = Nothing
    End Sub

    ''' <summary>
    ''' Shows the selected slot by giving its button a bold font and the other five buttons regular
    ''' fonts. Each font is rebuilt from the button's current family and size, so only the style
    ''' changes.
    ''' </summary>
    Private Sub UpdateButtonFonts()

        If _retryCount = 0 Then
            btnUserApplications1.Font = New Font(btnUserApplications1.Font.FontFamily, btnUserApplications1.Font.Size, FontStyle.Bold)
        Else
            btnUserApplications1.Font = New Font(btnUserApplications1.Font.FontFamily, btnUserApplications1.Font.Size, FontStyle.Regular)
        End If
        If _retryCount = 1 Then
            btnUserApplications2.Font = New Font(btnUserApplications2.Font.FontFamily, btnUserApplications2.Font.Size, FontStyle.Bold)
        Else
            btnUserApplications2.Font = New Font(btnUserApplications2.Font.FontFamily, btnUserApplications2.Font.Size, FontStyle.Regular)
        End If
        If _retryCount = 2 Then
            btnUserApplications3.Font = New Font(btnUserApplications3.Font.FontFamily, btnUserApplications3.Font.Size, FontStyle.Bold)
        Else
            btnUserApplications3.Font = New Font(btnUserApplications3.Font.FontFamily, btnUserApplications3.Font.Size, FontStyle.Regular)
        End If
        If _retryCount = 3 Then
            btnUserApplications4.Font = New Font(btnUserApplications4.Font.FontFamily, btnUserApplications4.Font.Size, FontStyle.Bold)
        Else
            btnUserApplications4.Font = New Font(btnUserApplications4.Font.FontFamily, btnUserApplications4.Font.Size, FontStyle.Regular)
        End If
        If _retryCount = 4 Then
            btnUserApplications5.Font = New Font(btnUserApplications5.Font.FontFamily, btnUserApplications5.Font.Size, FontStyle.Bold)
        Else
            btnUserApplications5.Font = New Font(btnUserApplications5.Font.FontFamily, btnUserApplications5.Font.Size, FontStyle.Regular)
        End If
        If _retryCount = 5 Then
            btnUserApplications6.Font = New Font(btnUserApplications6.Font.FontFamily, btnUserApplications6.Font.Size, FontStyle.Bold)
        Else
            btnUserApplications6.Font = New Font(btnUserApplications6.Font.FontFamily, btnUserApplications6.Font.Size, FontStyle.Regular)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds _reportLabels as a map from control name to current value. Text boxes store their
    ''' text, and check boxes and radio buttons store "True" or "False". Only controls inside a
    ''' GroupBox on the page are visited. Controls placed directly on the page are skipped.
    ''' </summary>
    Public Sub SnapshotControlValues()

        _reportLabels = Nothing
        _reportLabels = New Dictionary(Of String, String)

        For Each ctl As Control In Me.pgeUserApplicationSettings.Controls
            System.Diagnostics.Debug.Print(ctl.Name)

            If TypeOf ctl Is GroupBox Then
                ' Enumerate through all the controls on the form and add the text boxes that are true or false loops
                For Each TextControl As Control In ctl.Controls
                    System.Diagnostics.Debug.Print(TextControl.Name)
                    ' Select Case True takes the first case whose condition holds. Each control
                    ' directly inside a group box is recorded only if its upper-cased name starts
                    ' with the resource prefix for its type.
                    Select Case True
                        Case TypeOf TextControl Is TextBox And (TextControl.Name.ToUpper.StartsWith(My.Resources.ResourceUISD_Setup.SQL_Prefix_Textbox))
                            Dim tbControl As TextBox = CType(TextControl, TextBox)
                            _reportLabels.Add(tbControl.Name, tbControl.Text)
                            tbControl = Nothing
                        Case TypeOf TextControl Is CheckBox And (TextControl.Name.ToUpper.StartsWith(My.Resources.ResourceUISD_Setup.SQL_Prefix_Checkbox))
                            Dim chkBox As CheckBox = CType(TextControl, CheckBox)
                            _reportLabels.Add(chkBox.Name, chkBox.Checked.ToString)
                            chkBox = Nothing
                        Case TypeOf TextControl Is RadioButton And (TextControl.Name.ToUpper.StartsWith(My.Resources.ResourceUISD_Setup.SQL_Prefix_RadioButton))
                            Dim rdoButton As RadioButton = CType(TextControl, RadioButton)
                            _reportLabels.Add(rdoButton.Name, rdoButton.Checked.ToString)
                        ' A tab control inside a group box is walked one level further: every
                        ' TextBox, CheckBox and RadioButton in the group boxes on each tab page is
                        ' recorded without any name prefix check.
                        Case TypeOf TextControl Is TabControl And (TextControl.Name.ToUpper.StartsWith(STR_CTRL_PREFIX_TABCONTROL))
                            Dim tb1 As TabControl = CType(TextControl, TabControl)
                            For Each tp As TabPage In tb1.TabPages
                                For Each ctl1 As Control In tp.Controls
                                    If TypeOf ctl1 Is GroupBox Then
                                        For Each TextControl1 As Control In ctl1.Controls
                                            System.Diagnostics.Debug.Print(TextControl1.Name)
                                            Select Case True
                                                Case TypeOf TextControl1 Is TextBox
                                                    Dim tbControl As TextBox = CType(TextControl1, TextBox)
                                                    ' Dictionary.Add throws if a name is already
                                                    ' present, so each recorded control name must be
                                                    ' unique across the page.
                                                    _reportLabels.Add(tbControl.Name, tbControl.Text)
                                                    tbControl = Nothing
                                                Case TypeOf TextControl1 Is CheckBox
                                                    Dim chkBox As CheckBox = CType(TextControl1, CheckBox)
                                                    _reportLabels.Add(chkBox.Name, chkBox.Checked.ToString)
                                                    chkBox = Nothing
                                                Case TypeOf TextControl1 Is RadioButton
                                                    Dim rdoButton As RadioButton = CType(TextControl1, RadioButton)
                                                    _reportLabels.Add(rdoButton.Name, rdoButton.Checked.ToString)
                                                    rdoButton = Nothing
                                            End Select
                                        Next
                                    End If
                                Next
                            Next
                    End Select
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves the selected slot's editor values. A negative _retryCount means no slot is selected,
    ''' so nothing is done. When bCheckCount is True, the user must confirm with OK before anything
    ''' is checked or saved.
    ''' </summary>
    Private Sub ApplyChanges(ByVal bCheckCount As Boolean)
        If _retryCount < 0 Then
            Exit Sub
        End If

        If bCheckCount Then
            Dim vbResult As DialogResult = DialogResult.OK
            vbResult = MessageBox.Show(STR_USER_APPS_CONFIRM_MSG, _messageCaption, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
            If vbResult = DialogResult.Cancel Then
                Exit Sub
            End If
        End If
        ' An empty required field stops the save with a warning before validation runs.
        If HasEmptyUserApplicationField() = True Then
            MessageBox.Show(STR_UAPP_SAVE_arrayUserApps_WHILE_RUNNING_MSG, _messageCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Validation uses the same CollectValidationErrors call as RefreshControlEnabledState. Any
        ' error text is shown and blocks the save, so nothing is written while the slot is
        ' invalid.
        Dim strError As String = ""
        CollectValidationErrors(AnalysisScope.UserApplications, strError)
        If strError <> "" Then
            MessageBox.Show(strError, _messageCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' The same _isDirty test that chose the record array chooses the save routine, so edits go
        ' back to the set they were loaded from.
        If _isDirty Then
            SaveUserApplicationSettings()
        End If
        If _isDirty = False Then
            SaveUserApplicationFileSettings()
        End If

        ' After saving, the preview and button captions are rebuilt from the stored records, and
        ' _reportLabels is retaken from the current controls. The apply button's back colour is
        ' then reset to _chartColor2.
        UpdateCommandLinePreview()
        UpdateButtonCaptions()
        TagControls()
        SnapshotControlValues()
        ApplyTextColors()
        btnUserApplicationsApplyChanges.BackColor = _chartColor2
        UpdateFeedbackLabel()

        ' Settings are written to the INI file only at this final step, after every check above
        ' has passed.
        My.Application.SaveSettingsToIniFile()

    End Sub

    ''' <summary>
    ''' Blanks every editor field and unchecks every parameter and auto-run option, so afterwards no
    ''' option in any group is selected. _isLoading is held True for the whole reset, like in
    ''' LoadSelectedApplication. _reportLabels is set to Nothing and stays that way until
    ''' SnapshotControlValues rebuilds it.
    ''' </summary>
    Private Sub ClearEditor()
        _reportLabels = Nothing
        _isLoading = True
        chkUserApplicationsEnabled.Checked = False
        txtUserApplicationsFileName.Text = ""
        txtUserApplicationsMenuItemText.Text = ""
        txtUserApplicationsUniqueIDName.Text = ""
        txtUserApplicationsCommandLinePreview.Text = ""
        rdoUserApplicationsParameter1NoParameter.Checked = False
        rdoUserApplicationsParameter1SampleFileName.Checked = False
        rdoUserApplicationsParameter1ResultFileName.Checked = False
        rdoUserApplicationsParameter1SampleName.Checked = False
        rdoUserApplicationsParameter1CSVStandardOutputFile.Checked = False
        rdoUserApplicationsParameter1CSVDetailedOutputFile.Checked = False
        rdoUserApplicationsParameter1Other.Checked = False
        txtUserApplicationsParameter1NewFileExtension.Text = ""
        rdoUserApplicationsParameter2NoParameter.Checked = False
        rdoUserApplicationsParameter2SampleFileName.Checked = False
        rdoUserApplicationsParameter2ResultFileName.Checked = False
        rdoUserApplicationsParameter2SampleName.Checked = False
        rdoUserApplicationsParameter2CSVStandardOutputFile.Checked = False
        rdoUserApplicationsParameter2CSVDetailedOutputFile.Checked = False
        rdoUserApplicationsParameter2Other.Checked = False
        txtUserApplicationsParameter2NewFileExtension.Text = ""
        rdoUserApplicationsParameter3NoParameter.Checked = False
        rdoUserApplicationsParameter3SampleFileName.Checked = False
        rdoUserApplicationsParameter3ResultFileName.Checked = False
        rdoUserApplicationsParameter3SampleName.Checked = False
        rdoUserApplicationsParameter3CSVStandardOutputFile.Checked = False
        rdoUserApplicationsParameter3CSVDetailedOutputFile.Checked = False
        rdoUserApplicationsParameter3Other.Checked = False
        txtUserApplicationsParameter3NewFileExtension.Text = ""
        rdoUserApplicationsParameter4NoParameter.Checked = False
        rdoUserApplicationsParameter4SampleFileName.Checked = False
        rdoUserApplicationsParameter4ResultFileName.Checked = False
        rdoUserApplicationsParameter4SampleName.Checked = False
        rdoUserApplicationsParameter4CSVStandardOutputFile.Checked = False
        rdoUserApplicationsParameter4CSVDetailedOutputFile.Checked = False
        rdoUserApplicationsParameter4Other.Checked = False
        txtUserApplicationsParameter4NewFileExtension.Text = ""
        rdoUserApplicationsAutoRunAfterReportPrintOrShow.Checked = False
        rdoUserApplicationsPrintSimdisReport.Checked = False
        chkUserApplicationsSaveSimdisPDFReport.Checked = False
        _isLoading = False
    End Sub

    ''' <summary>
    ''' The preview text comes from RecordStore.BuildRecordSummary for the selected slot index and
    ''' the same _isDirty choice of record set used everywhere else here.
    ''' </summary>
    Private Sub UpdateCommandLinePreview()
        txtUserApplicationsCommandLinePreview.Text = RecordStore.BuildRecordSummary(_retryCount, _isDirty)
    End Sub

End Class
