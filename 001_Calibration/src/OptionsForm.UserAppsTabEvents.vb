' Drives the user-applications part of the options form. It builds lists from matching lines of
' the file named by AnalysisForm.FourthLabel. It validates the path, menu text, unique ID and
' extension boxes, and forwards each parameter control change to ApplyStoredValues. The handlers
' share _isLoading, which silences the validators, plus _isDirty and _retryCount, which holds
' either a slot index or a TypeOptionLevel value. Before a level or slot switch, a modified
' UserApplications section is first applied with ApplyChanges(True), so edits land on the view
' that was showing.
Imports System.ComponentModel.BackgroundWorker
Imports System.Environment
Imports System.IO
Imports System.Net.Mime.MediaTypeNames
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports System.Xml

Partial Public NotInheritable Class OptionsForm

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports whether a page named exactly "pgeReportSettings" exists. The name match is
    ''' case-sensitive, and every page is scanned before returning.
    ''' </summary>
    Private Function HasTabPage() As Boolean
        Dim tsBoolean As Boolean = False
        For Each tsPage As TabPage In tabOptions.TabPages
            If tsPage.Name = "pgeReportSettings" Then
                tsBoolean = True
            End If
        Next
        Return tsBoolean
    End Function
    ''' <summary>
    ''' pgeReportSettings, the reporting page, must exist before this is called, because the
    ''' string indexer gives Nothing for an unknown key. Only TextBoxes whose name starts with
    ''' "LABEL", in any case, are recolored. It reaches those on the page and inside GroupBoxes
    ''' one level down; deeper nesting is not visited.
    ''' </summary>
    Private Sub ApplyColorsToTab()
        For Each tsControl As Control In tabOptions.TabPages("pgeReportSettings").Controls
            ' And evaluates both sides, so Name.ToUpper runs for every control on the page, not
            ' only for TextBoxes.
            If TypeOf tsControl Is TextBox And tsControl.Name.ToUpper.StartsWith("LABEL") Then
                tsControl.ForeColor = AppContext.AppContext.AnalysisForm.ValidForeColor
                tsControl.BackColor = AppContext.AppContext.AnalysisForm.ValidBackColor
            End If
        Next
        For Each tsControl As Control In tabOptions.TabPages("pgeReportSettings").Controls
            If TypeOf tsControl Is GroupBox Then
                For Each tsControlTextBox As Control In tsControl.Controls
                    If TypeOf tsControlTextBox Is TextBox And tsControlTextBox.Name.ToUpper.StartsWith("LABEL") Then
                        tsControlTextBox.ForeColor = AppContext.AppContext.AnalysisForm.ValidForeColor
                        tsControlTextBox.BackColor = AppContext.AppContext.AnalysisForm.ValidBackColor
                    End If
                Next
            End If
        Next
    End Sub

#Region "        Load XML"

    ''' <summary>
    ''' Returns four fixed entries, followed in file order by one value for each line of the
    ''' FourthLabel file that matches the default-version pattern. A missing or unreadable file
    ''' yields the four fixed entries alone.
    ''' </summary>
    Private Function LoadUserApplications() As String()
        ' New String(3) sets upper bound 3, so the array starts with four elements and matches are
        ' appended from index 4 on.
        Dim tsDefault() As String = New String(3) {"Version.vb",
        "Public Const DragonIISDVersion As String = ""8.0""",
        "Public Const DBChangeDate As String = ""07/09/2021""", "Public Const LibChangeDate As String = ""06/02/2021"""}

        ' File.Exists is False for an empty or invalid path as well as a missing one, so those
        ' cases also return only the defaults.
        If File.Exists(AppContext.AppContext.AnalysisForm.FourthLabel) = False Then
            Return tsDefault
        End If

        Dim tsString() As String
        Try
            tsString = File.ReadAllLines(AppContext.AppContext.AnalysisForm.FourthLabel)
        Catch ex As Exception
            Return tsDefault
        End Try

        Dim tsValue As String = Nothing
        Dim tsTag As String = Nothing
        For tsCountline As Integer = 0 To tsString.GetUpperBound(0)
            Dim tsTempString As String = tsString(tsCountline)
            Debug.Print(tsTempString)
            ' A line matches only if it begins exactly with the key prefix, so indented lines are
            ' skipped, and ends with the default-version marker. The two cannot overlap, so every
            ' match is at least 41 characters, which keeps Remove(0, 16) in range.
            If tsTempString.StartsWith("<Add key=") And tsTempString.EndsWith(">return to default version</Add>") Then
                ' The two Removes keep the characters from index 16 up to, not including, the last
                ' one. Example: a 50-character matching line gives a 33-character value, indexes
                ' 16 through 48.
                tsValue = tsTempString.Remove(tsTempString.Length - 1)
                tsValue = tsValue.Remove(0, 16)
                ' ReDim Preserve keeps existing entries and adds one slot, which the new value
                ' fills.
                ReDim Preserve tsDefault(tsDefault.GetUpperBound(0) + 1)
                tsDefault(tsDefault.GetUpperBound(0)) = tsValue
            End If
        Next
        Return tsDefault
    End Function

    ''' <summary>
    ''' Same scan as LoadUserApplications, but it starts from the single entry "Version.vb" and
    ''' collects lines ending with the current-version marker. On a missing or unreadable file it
    ''' returns that one-element array.
    ''' </summary>
    Private Function LoadDefaultApplications() As String()
        Dim tsDefault() As String = New String(0) {"Version.vb"}

        If File.Exists(AppContext.AppContext.AnalysisForm.FourthLabel) = False Then
            Return tsDefault
        End If

        Dim tsString() As String
        Try
            tsString = File.ReadAllLines(AppContext.AppContext.AnalysisForm.FourthLabel)
        Catch ex As Exception
            Return tsDefault
        End Try

        Dim tsValue As String = Nothing
        Dim tsTag As String = Nothing
        For tsCountline As Integer = 0 To tsString.GetUpperBound(0)
            Dim tsTempString As String = tsString(tsCountline)
            Debug.Print(tsTempString)
            ' The current-version marker has the same length as the default one, so the
            ' 41-character minimum and the 16-character cut hold here too.
            If tsTempString.StartsWith("<Add key=") And tsTempString.EndsWith(">return to current version</Add>") Then
                tsValue = tsTempString.Remove(tsTempString.Length - 1)
                tsValue = tsValue.Remove(0, 16)
                ReDim Preserve tsDefault(tsDefault.GetUpperBound(0) + 1)
                tsDefault(tsDefault.GetUpperBound(0)) = tsValue
            End If
        Next
        Return tsDefault
    End Function

    ''' <summary>
    ''' Enum ToString gives the member names, Simdis first and Preflight second; no file is read.
    ''' </summary>
    Private Function GetLevelNames() As String()
        Dim tsDefault() As String = New String(1) {Codes.ReferenceModel.Simdis.ToString, Codes.ReferenceModel.Preflight.ToString}
        Return tsDefault
    End Function

#End Region

#Region "        Command ButtonVersion"

    ''' <summary>
    ''' Any answer other than No continues with the reset.
    ''' </summary>
    Private Sub OnConfirmSave(sender As Object, e As EventArgs) Handles btnUserApplicationsClearSettings.Click
        Dim tsReturnStatus As DialogResult = DialogResult.Cancel
        tsReturnStatus = MessageBox.Show("Clear Settings will remove all settings to factory default. Want to proceed ?",
                                         _messageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If tsReturnStatus = DialogResult.No Then Exit Sub

        ' Records are reloaded right after the write, before the editor is cleared and controls
        ' are retagged and recolored; LoadRecords runs again after those steps.
        WriteUserApplicationEntry()
        RecordStore.LoadRecords()
        ClearEditor()
        TagControls()
        ApplyTextColors()
        UpdateButtonCaptions()
        RecordStore.LoadRecords()
    End Sub

    Private Sub OnAutoSwitchChanged(sender As Object, e As EventArgs) Handles btnUserApplicationsApplyChanges.Click
        ' ApplyChanges runs only when ConfirmProcedureSave returns True, and gets False here where
        ' the level and slot handlers pass True.
        If ConfirmProcedureSave() = False Then Exit Sub
        ApplyChanges(False)
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when this button becomes checked and when its partner clears it,
    ''' so pending edits are applied on either firing, while the reset below runs only for the
    ''' checked one.
    ''' </summary>
    Private Sub OnProcedureLevelChanged(sender As Object, e As EventArgs) Handles rdoProcedureLevel.CheckedChanged
        If HasModifiedSection(AnalysisScope.UserApplications) Then ApplyChanges(True)
        If rdoProcedureLevel.Checked Then
            _isDirty = False
            ' The procedure level sets _isDirty to False and the global level sets it to True;
            ' _retryCount takes a TypeOptionLevel value here, the same field the slot buttons set
            ' to 0 through 5.
            _retryCount = TypeOptionLevel.ProcedureLevel
            ClearEditor()
            TagControls()
            ApplyTextColors()
            UpdateButtonCaptions()
            UpdateButtonFonts()
            EnableUserApplicationSettings()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the procedure-level handler. Unlike the clear-settings path, both level handlers
    ''' also call UpdateButtonFonts and EnableUserApplicationSettings.
    ''' </summary>
    Private Sub OnGlobalLevelChanged(sender As Object, e As EventArgs) Handles rdoGlobalLevel.CheckedChanged
        If HasModifiedSection(AnalysisScope.UserApplications) Then ApplyChanges(True)
        If rdoGlobalLevel.Checked Then
            _isDirty = True
            _retryCount = TypeOptionLevel.Global
            ClearEditor()
            TagControls()
            ApplyTextColors()
            UpdateButtonCaptions()
            UpdateButtonFonts()
            EnableUserApplicationSettings()
        End If
    End Sub

#End Region

#Region "   commandButtonVersionFileName"

    Private Sub OnSortByNameClick(sender As Object, e As EventArgs) Handles btnUserApplications1.Click
        If HasModifiedSection(AnalysisScope.UserApplications) Then ApplyChanges(True)
        ' Pending edits are applied before _retryCount takes the new slot number, so they go to
        ' the slot that was showing. Slots run from 0 to 5. The same field holds a TypeOptionLevel
        ' value in the level handlers.
        _retryCount = 0
        RefreshAllControls(1)
    End Sub

    ''' <summary>
    ''' Each slot button sets _retryCount to its zero-based slot and passes the one-based number to
    ''' RefreshAllControls: this second button sets 1 and passes 2.
    ''' </summary>
    Private Sub OnSortByDateClick(sender As Object, e As EventArgs) Handles btnUserApplications2.Click
        If HasModifiedSection(AnalysisScope.UserApplications) Then ApplyChanges(True)
        _retryCount = 1
        RefreshAllControls(2)
    End Sub

    Private Sub OnSortBySizeClick(sender As Object, e As EventArgs) Handles btnUserApplications3.Click
        If HasModifiedSection(AnalysisScope.UserApplications) Then ApplyChanges(True)
        _retryCount = 2
        RefreshAllControls(3)
    End Sub

    Private Sub OnSortByTypeClick(sender As Object, e As EventArgs) Handles btnUserApplications4.Click
        If HasModifiedSection(AnalysisScope.UserApplications) Then ApplyChanges(True)
        _retryCount = 3
        RefreshAllControls(4)
    End Sub

    Private Sub OnSortByOwnerClick(sender As Object, e As EventArgs) Handles btnUserApplications5.Click
        If HasModifiedSection(AnalysisScope.UserApplications) Then ApplyChanges(True)
        _retryCount = 4
        RefreshAllControls(5)
    End Sub

    Private Sub OnSortByStatusClick(sender As Object, e As EventArgs) Handles btnUserApplications6.Click
        If HasModifiedSection(AnalysisScope.UserApplications) Then ApplyChanges(True)
        _retryCount = 5
        RefreshAllControls(6)
    End Sub

    ''' <summary>
    ''' FileName is reset so the dialog opens with no preselected name. On OK the path goes into the
    ''' text box, which raises TextChanged and so runs ValidateFilePath; on Cancel the box is
    ''' unchanged.
    ''' </summary>
    Private Sub OnBrowseFileClick(sender As Object, e As EventArgs) Handles btnUserApplicationsFileName.Click
        OpenFileDialog1.Filter = PrivateConstants.FileDialogVersion
        OpenFileDialog1.FileName = ""
        Dim tsReturnStatus As DialogResult = OpenFileDialog1.ShowDialog()
        If tsReturnStatus = DialogResult.OK Then
            txtUserApplicationsFileName.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' sender is typed Object, so Text, ForeColor and BackColor are resolved by late binding at run
    ''' time. The check runs on every text change unless _isLoading is set.
    ''' </summary>
    Private Sub ValidateFilePath(sender As Object, e As EventArgs) Handles txtUserApplicationsFileName.TextChanged
        If _isLoading Then Exit Sub
        If IsNothing(sender.Text) = False Then
            ' A TextBox gives an empty string rather than Nothing, and File.Exists("") is False,
            ' so an empty box is flagged. A directory path fails too, since File.Exists is True
            ' only for files.
            If File.Exists(sender.Text) = False Then
                ErrorProvider1.SetError(sender, "Executable does not exist.")
                RefreshControlEnabledState()
                sender.ForeColor = _chartColor5
                sender.BackColor = _chartColor6
                Exit Sub
            End If
        End If
        ' An empty message clears the ErrorProvider icon. Only this valid path reaches
        ' ApplyStoredValues, so a missing file is never stored from here.
        ErrorProvider1.SetError(sender, "")
        RefreshControlEnabledState()
        sender.ForeColor = _chartColor3
        sender.BackColor = _chartColor4
        ApplyStoredValues(sender)
    End Sub

    ''' <summary>
    ''' Runs on Leave rather than per keystroke: blank text is flagged and not stored.
    ''' </summary>
    Private Sub ValidateRequiredText(sender As Object, e As EventArgs) Handles txtUserApplicationsMenuItemText.Leave
        If _isLoading Then Exit Sub
        If String.IsNullOrEmpty(sender.Text) = True Then
            ErrorProvider1.SetError(sender, "No value entered.")
            RefreshControlEnabledState()
            sender.ForeColor = _chartColor5
            sender.BackColor = _chartColor6
        Else
            ErrorProvider1.SetError(sender, "")
            RefreshControlEnabledState()
            sender.ForeColor = _chartColor3
            sender.BackColor = _chartColor4
            ApplyStoredValues(sender)
        End If
    End Sub

    Private Sub ValidateTextPattern(sender As Object, e As EventArgs) Handles txtUserApplicationsUniqueIDName.Leave
        If _isLoading Then Exit Sub
        If String.IsNullOrEmpty(sender.Text) = True Then
            ErrorProvider1.SetError(sender, "No unique ID entered.")
            RefreshControlEnabledState()
            sender.ForeColor = _chartColor5
            sender.BackColor = _chartColor6
        Else
            If IsNothing(sender.Text) = False Then
                Dim tsText As String = sender.Text
                ' Only leading and trailing space characters are trimmed, not tabs, so inner
                ' spaces decide the test: " ab " passes and "a b" is rejected. InStr gives a
                ' one-based position, or 0 when no space is found.
                tsText = tsText.TrimStart(" "c)
                tsText = tsText.TrimEnd(" "c)
                If InStr(tsText, " ", CompareMethod.Binary) > 0 Then
                    ErrorProvider1.SetError(sender, "Unique ID cannot contain spaces.")
                    RefreshControlEnabledState()
                    sender.ForeColor = _chartColor5
                    sender.BackColor = _chartColor6
                    Exit Sub
                End If
            End If
            ' The duplicate lookup uses the untrimmed sender.Text, so " ab " is checked as typed,
            ' spaces included.
            If RecordStore.ContainsRecordName(sender.Text) = True Then
                ErrorProvider1.SetError(sender, "Unique ID name already exists.")
                RefreshControlEnabledState()
                sender.ForeColor = _chartColor5
                sender.BackColor = _chartColor6
            Else
                ErrorProvider1.SetError(sender, "")
                RefreshControlEnabledState()
                sender.ForeColor = _chartColor3
                sender.BackColor = _chartColor4
                ApplyStoredValues(sender)
            End If
        End If
    End Sub

#End Region

#Region "     OutpuFile version"

    ''' <summary>
    ''' Selecting one radio in a group also raises CheckedChanged on the one being cleared, so a
    ''' single click can reach ApplyStoredValues twice, once for each button.
    ''' </summary>
    Private Sub OnCommandFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter1NoParameter.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnDirectoryFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter1SampleFileName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnFilterFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter1ResultFileName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnSizeFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter1SampleName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnAgeFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter1CSVStandardOutputFile.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnOwnerFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter1CSVDetailedOutputFile.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    ''' <summary>
    ''' The length check keeps Substring(0, 1) from failing on empty text. "csv" becomes ".csv",
    ''' ".csv" stays, and an empty box stays empty; the value is stored in every case.
    ''' </summary>
    Private Sub OnPrefixFieldValidated(sender As Object, e As EventArgs) Handles txtUserApplicationsParameter1NewFileExtension.Leave
        If sender.Text.Length > 0 Then
            If sender.Text.Substring(0, 1) <> "." Then
                sender.Text = "." & sender.Text
            End If
        End If
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnSuffixFieldValidated(sender As Object, e As EventArgs)
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnTitleFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter1Other.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnHostFieldValidated(sender As Object, e As EventArgs) Handles txtUserApplicationsParameter1Other.Leave
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnPortFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter2NoParameter.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnUserFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter2SampleFileName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnPasswordFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter2ResultFileName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnTimeoutFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter2SampleName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnRetryFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter2CSVStandardOutputFile.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnLogFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter2CSVDetailedOutputFile.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    ''' <summary>
    ''' Same leading-dot rule as the parameter 1 extension box, applied to parameter 2.
    ''' </summary>
    Private Sub OnSuffixListValidated(sender As Object, e As EventArgs) Handles txtUserApplicationsParameter2NewFileExtension.Leave
        If sender.Text.Length > 0 Then
            If sender.Text.Substring(0, 1) <> "." Then
                sender.Text = "." & sender.Text
            End If
        End If
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnPathListValidated(sender As Object, e As EventArgs)
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnTagFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter2Other.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnLabelFieldValidated(sender As Object, e As EventArgs) Handles txtUserApplicationsParameter2Other.Leave
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnNoteFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter3NoParameter.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnVersionFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter3SampleFileName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnKeyFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter3ResultFileName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnSecretFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter3SampleName.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnScopeFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter3CSVStandardOutputFile.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnRegionFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter3CSVDetailedOutputFile.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    ''' <summary>
    ''' Same leading-dot rule, applied to parameter 3.
    ''' </summary>
    Private Sub OnNamePrefixValidated(sender As Object, e As EventArgs) Handles txtUserApplicationsParameter3NewFileExtension.Leave
        If sender.Text.Length > 0 Then
            If sender.Text.Substring(0, 1) <> "." Then
                sender.Text = "." & sender.Text
            End If
        End If
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnNameListValidated(sender As Object, e As EventArgs)
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnCodeFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter3Other.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

    Private Sub OnIdFieldValidated(sender As Object, e As EventArgs) Handles txtUserApplicationsParameter3Other.Leave
        ApplyStoredValues(sender)
    End Sub

    ''' <summary>
    ''' The no-parameter option of parameter 4 forwards to ApplyStoredValues like the others.
    ''' </summary>
    Private Sub OnSlugFieldValidated(sender As Object, e As EventArgs) Handles rdoUserApplicationsParameter4NoParameter.CheckedChanged
        ApplyStoredValues(sender)
    End Sub

#End Region

End Class
