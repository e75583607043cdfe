' Lets a user open, edit, check and save one sample type, a file read and written through IniFile
' that holds a temperature unit, expected IBP and FBP temperatures with their windows, and a
' numbered list of sample names. Text-change handlers check each box as it is typed and tag it
' against a baseline captured after each load or save. Those tags drive the save-button highlight
' and the unsaved-changes prompts. Saving runs in a fixed order: empty-field check, a scan of the
' other sample-type files for shared sample names, the IBP/FBP band check, then the write.
' Switching the unit radio buttons rewrites the temperature and window boxes in place, and a
' report gathers every sample-type file in the data directory into text or CSV with a
' name-to-types index.
#Region " Using "

Imports System.IO

#End Region

#Region " Module Notes "

#Region " Version Notes "

#Region " 1.1.0.0 "

'-Initial release.

#End Region

#End Region

#End Region

''' <summary>
''' The form holds one sample type at a time: _sampleTypeFilePath names it, and _suppressEvents
''' guards every bulk change of the boxes so the handlers do not check or tag half-loaded values.
''' </summary>
Public Class SampleTypeForm

#Region " Types "

    ''' <summary>
    ''' SetFormMode handles only Empty, Idle, Editing, Saving and Validating; the other four values
    ''' leave the controls as they are.
    ''' </summary>
    Public Enum FormMode
        Empty
        Loaded
        Editing
        Saving
        Validating
        Closing
        Idle
        [Error]
        Locked
    End Enum

    ''' <summary>
    ''' One row of the sample-types report, filled by LoadAllSampleTypes; every value is kept as
    ''' text, and SampleNames is the type's names joined into one string.
    ''' </summary>
    Public Structure SampleRecord
        Dim FilePath As String
        Dim Name As String
        Dim Units As String
        Dim IbpTemperature As String
        Dim IbpWindow As String
        Dim FbpTemperature As String
        Dim FbpWindow As String
        Dim SampleNames As String
    End Structure

#End Region

#Region " Member Variables "

    ''' <summary>
    ''' True while code rather than the user changes the boxes; each TextChanged handler, both unit
    ''' handlers, both Leave checks and CheckForChanges exit at once while it is set, so every
    ''' caller that sets it must set it back to False.
    ''' </summary>
    Private _suppressEvents As Boolean
    ''' <summary>
    ''' Path of the open type: Nothing after a close, a path from the resource table after New, and
    ''' the chosen file after Save As. Plain Save writes only when a file exists at this path, and
    ''' FindSampleNameUsage skips the file at this exact path.
    ''' </summary>
    Private _sampleTypeFilePath As String
    Private _changedColor As Color = Color.Aqua
    ''' <summary>
    ''' Field initializers run before the constructor body calls InitializeComponent, so this holds
    ''' the form's BackColor before the designer settings apply; SetSaveButtonHighlight(False) puts
    ''' it back on the save button.
    ''' </summary>
    Private _defaultBackColor As Color = Me.BackColor
    Private _validForeColor As Color = Color.Black
    Private _validBackColor As Color = Color.LightGreen
    Private _errorForeColor As Color = Color.White
    Private _errorBackColor As Color = Color.Red
    ''' <summary>
    ''' Baseline text per control Name, rebuilt by CaptureOriginalValues after each load or save;
    ''' while it is Nothing, CheckForChanges tags nothing, so no edit counts as a change.
    ''' </summary>
    Private _originalValues As Dictionary(Of String, String)
    Private _isReady As Boolean = False

#End Region

#Region " Methods "

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The unit buttons are set before ClearForm. The boxes are still empty then, so the conversion
    ''' that a change of unit runs changes nothing at load.
    ''' </summary>
    Private Sub SampleTypeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(76819), False)
        HelpLauncher.OpenHelp(Me)
        ' With a procedure file open, the unit follows the application options; without one, it
        ' follows the default read from an IniFile named by ActiveTitle, where 1 selects Celsius
        ' and any other value Fahrenheit.
        If AppContext.AppContext.AnalysisForm.HasProcedureFile() Then
            If AppSettings.ActiveOptions.AnalysisUseCelcius Then
                rdoDegC.Checked = True
            Else : rdoDegF.Checked = True
            End If
        End If
        If AppContext.AppContext.AnalysisForm.HasProcedureFile() = False Then
            Dim ini As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            Select Case AppSettings.DefaultTemperatureIsCelsius(ini)
                Case 1 : rdoDegC.Checked = True
                Case Else : rdoDegF.Checked = True
            End Select
            ini = Nothing
        End If
        ' ClearForm leaves every box empty with every Tag at 0, and Empty mode enables all
        ' controls, so the form starts with nothing to save.
        ClearForm()
        SetFormMode(FormMode.Empty)
        lblFeedback.Text = ResourceStrings.GetString(76886)
        btnOpenSampleType.Select()
        FormHelper.SetFormIcon(Me)
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(77088), False)
    End Sub

    Private Sub SampleTypeForm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Enter is swallowed at form level and replaced by a key sequence from the resource table;
        ' Handled stops the Enter character itself from going any further.
        If e.KeyChar = ChrW(13) Then
            SendKeys.Send(ResourceStrings.GetString(16074))
            e.Handled = True
        End If
    End Sub

    Private Sub SampleTypeForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            HelpManager.ShowHelpForTab(Me.Name)
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel clears the boxes but keeps _sampleTypeFilePath and _originalValues, so later
        ' edits are still compared with the last loaded or saved values and Save still targets the
        ' same file.
        ClearForm()
        SetFormMode(FormMode.Editing)
        lblFeedback.Text = ResourceStrings.GetString(76886)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Only the five text boxes' Tags count as changes; No keeps the form open with its edits,
        ' and Yes disposes it without saving.
        If HasChanges() Then
            Dim result As DialogResult = MessageBox.Show(ResourceStrings.GetString(77151), AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If result = DialogResult.No Then Exit Sub
        End If
        Me.Dispose()
    End Sub

    Private Sub SetFormMode(mode As FormMode)
        ' Each handled mode shows all six menu items and enables the open, close and save buttons,
        ' the names box and the four value boxes, so the controls end in the same state whichever
        ' of the five modes is passed.
        Select Case mode
            Case FormMode.Empty
                MenuOpenSampleType.Visible = True
                MenuCloseSampleType.Visible = True
                MenuSaveSampleType.Visible = True
                MenuSaveSampleTypeAs.Visible = True
                MenuNewSampleType.Visible = True
                MenuDeleteSampleType.Visible = True
                btnOpenSampleType.Enabled = True
                btnCloseSampleType.Enabled = True
                btnSaveSampleType.Enabled = True
                btnSaveSampleType.Visible = True
                txtSampleTypeSampleNames.Enabled = True
                txtExpectedIBPTemperature.Enabled = True
                txtExpectedIBPWindow.Enabled = True
                txtExpectedFBPTemperature.Enabled = True
                txtExpectedFBPWindow.Enabled = True
                lblFeedback.Visible = True
            Case FormMode.Idle
                MenuOpenSampleType.Visible = True
                MenuCloseSampleType.Visible = True
                MenuSaveSampleType.Visible = True
                MenuSaveSampleTypeAs.Visible = True
                MenuNewSampleType.Visible = True
                MenuDeleteSampleType.Visible = True
                btnOpenSampleType.Enabled = True
                btnCloseSampleType.Enabled = True
                btnSaveSampleType.Enabled = True
                btnSaveSampleType.Visible = True
                txtSampleTypeSampleNames.Enabled = True
                txtExpectedIBPTemperature.Enabled = True
                txtExpectedIBPWindow.Enabled = True
                txtExpectedFBPTemperature.Enabled = True
                txtExpectedFBPWindow.Enabled = True
                lblFeedback.Visible = True
            Case FormMode.Editing
                MenuOpenSampleType.Visible = True
                MenuCloseSampleType.Visible = True
                MenuSaveSampleType.Visible = True
                MenuSaveSampleTypeAs.Visible = True
                MenuNewSampleType.Visible = True
                MenuDeleteSampleType.Visible = True
                btnOpenSampleType.Enabled = True
                btnCloseSampleType.Enabled = True
                btnSaveSampleType.Enabled = True
                btnSaveSampleType.Visible = True
                txtSampleTypeSampleNames.Enabled = True
                txtExpectedIBPTemperature.Enabled = True
                txtExpectedIBPWindow.Enabled = True
                txtExpectedFBPTemperature.Enabled = True
                txtExpectedFBPWindow.Enabled = True
                lblFeedback.Visible = True
            Case FormMode.Saving
                MenuOpenSampleType.Visible = True
                MenuCloseSampleType.Visible = True
                MenuSaveSampleType.Visible = True
                MenuSaveSampleTypeAs.Visible = True
                MenuNewSampleType.Visible = True
                MenuDeleteSampleType.Visible = True
                btnOpenSampleType.Enabled = True
                btnSaveSampleType.Enabled = True
                btnSaveSampleType.Visible = True
                btnCloseSampleType.Enabled = True
                txtSampleTypeSampleNames.Enabled = True
                txtExpectedIBPTemperature.Enabled = True
                txtExpectedIBPWindow.Enabled = True
                txtExpectedFBPTemperature.Enabled = True
                txtExpectedFBPWindow.Enabled = True
                lblFeedback.Visible = True
            Case FormMode.Validating
                MenuOpenSampleType.Visible = True
                MenuCloseSampleType.Visible = True
                MenuSaveSampleType.Visible = True
                MenuSaveSampleTypeAs.Visible = True
                MenuNewSampleType.Visible = True
                MenuDeleteSampleType.Visible = True
                btnOpenSampleType.Enabled = True
                btnSaveSampleType.Enabled = True
                btnSaveSampleType.Visible = True
                btnCloseSampleType.Enabled = True
                txtSampleTypeSampleNames.Enabled = True
                txtExpectedIBPTemperature.Enabled = True
                txtExpectedIBPWindow.Enabled = True
                txtExpectedFBPTemperature.Enabled = True
                txtExpectedFBPWindow.Enabled = True
                lblFeedback.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' SelectOpenFile leaves isValid False on cancel or on a file with the wrong suffix; nothing
    ''' loads then, and the current type and its edits stay.
    ''' </summary>
    Private Sub MenuOpenSampleType_Click(sender As Object, e As EventArgs) Handles MenuOpenSampleType.Click
        FileMenu.DropDown.Close()
        Dim isValid As Boolean = False
        Dim filePath As String = ""
        SelectOpenFile(filePath, isValid)
        If isValid = False Then Exit Sub
        OpenSampleType(filePath)
    End Sub

    Private Sub btnOpenSampleType_Click(sender As Object, e As EventArgs) Handles btnOpenSampleType.Click
        Dim isValid As Boolean = False
        Dim filePath As String = ""
        SelectOpenFile(filePath, isValid)
        If isValid = False Then Exit Sub
        OpenSampleType(filePath)
    End Sub

    Private Sub MenuNewSampleType_Click(sender As Object, e As EventArgs) Handles MenuNewSampleType.Click
        NewSampleType()
    End Sub

    Private Sub MenuCloseSampleType_Click(sender As Object, e As EventArgs) Handles MenuCloseSampleType.Click
        FileMenu.DropDown.Close()
        CloseSampleType()
    End Sub

    Private Sub btnCloseSampleType_Click(sender As Object, e As EventArgs) Handles btnCloseSampleType.Click
        _isReady = False
        CloseSampleType()
        btnOpenSampleType.Select()
        _isReady = True
    End Sub

    Private Sub MenuSaveSampleType_Click(sender As Object, e As EventArgs) Handles MenuSaveSampleType.Click
        FileMenu.DropDown.Close()
        SaveSampleType()
    End Sub

    Private Sub btnSaveSampleType_Click(sender As Object, e As EventArgs) Handles btnSaveSampleType.Click
        SaveSampleType()
    End Sub

    Private Sub MenuSaveSampleTypeAs_Click(sender As Object, e As EventArgs) Handles MenuSaveSampleTypeAs.Click
        SaveSampleTypeAs()
    End Sub

    Private Sub MenuDeleteSampleType_Click(sender As Object, e As EventArgs) Handles MenuDeleteSampleType.Click
        FileMenu.DropDown.Close()
        DeleteSampleType()
    End Sub

    ''' <summary>
    ''' This parent item only closes the menu; the report itself is written by the TXT and CSV
    ''' sub-items.
    ''' </summary>
    Private Sub MenuCreateSampleTypesReport_Click(sender As Object, e As EventArgs) Handles MenuCreateSampleTypesReport.Click
        FileMenu.DropDown.Close()
    End Sub

    Private Sub MenuSampleTypesReportTXT_Click(sender As Object, e As EventArgs) Handles MenuSampleTypesReportTXT.Click
        FileMenu.DropDown.Close()
        ' The pattern string selects the writer in CreateSampleTypesReport; any value other than
        ' the two it knows falls back to text.
        CreateSampleTypesReport("*.txt")
    End Sub

    Private Sub MenuSampleTypesReportCSV_Click(sender As Object, e As EventArgs) Handles MenuSampleTypesReportCSV.Click
        FileMenu.DropDown.Close()
        CreateSampleTypesReport("*.csv")
    End Sub

    ''' <summary>
    ''' The names box has no format check. Any edit is tagged against the baseline, and a tagged box
    ''' turns the valid colour; editing it back to its original text clears the tag but leaves the
    ''' colour.
    ''' </summary>
    Private Sub txtSampleTypeSampleNames_TextChanged(sender As Object, e As EventArgs) Handles txtSampleTypeSampleNames.TextChanged
        If _suppressEvents Then Exit Sub
        CheckForChanges(sender)
        If sender.Tag = 1 Then
            sender.BackColor = _validBackColor
        End If
    End Sub

    Private Sub txtSampleTypeSampleNames_Leave(sender As Object, e As EventArgs) Handles txtSampleTypeSampleNames.Leave
    End Sub

    ''' <summary>
    ''' Any text IsNumeric accepts passes here, negatives included, and every outcome still calls
    ''' CheckForChanges so the save highlight follows the edit. The ErrorProvider mark set here is
    ''' what ValidateTemperatures later counts at save.
    ''' </summary>
    Private Sub txtExpectedIBPTemperature_TextChanged(sender As Object, e As EventArgs) Handles txtExpectedIBPTemperature.TextChanged
        If _suppressEvents Then Exit Sub
        If Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(77371))
            sender.ForeColor = _errorForeColor
            sender.BackColor = _errorBackColor
            CheckForChanges(sender)
        Else
            ErrorProvider1.SetError(sender, "")
            sender.ForeColor = _validForeColor
            sender.BackColor = _validBackColor
            CheckForChanges(sender)
        End If
    End Sub

    ''' <summary>
    ''' Runs only when all four boxes hold numbers, and it only ever adds an error: a passing check
    ''' does not clear the mark, which stays until the next TextChanged of this box or a passing
    ''' ValidateTemperatures. Example: IBP 100, window 5, FBP 104, window 2 gives 105 &gt;= 102, so
    ''' the bands overlap and this box is marked; with FBP 200 and window 10 it is 105 &gt;= 190,
    ''' which passes.
    ''' </summary>
    Private Sub txtExpectedIBPTemperature_Leave(sender As Object, e As EventArgs) Handles txtExpectedIBPTemperature.Leave
#Region " Validate "
        If _suppressEvents Then Exit Sub
        If Not IsNumeric(sender.Text) Then Exit Sub
        If Not IsNumeric(txtExpectedIBPWindow.Text) Then Exit Sub
        If Not IsNumeric(txtExpectedFBPTemperature.Text) Then Exit Sub
        If Not IsNumeric(txtExpectedFBPWindow.Text) Then Exit Sub
        If CDbl(sender.Text) + CDbl(txtExpectedIBPWindow.Text) >= _
        CDbl(txtExpectedFBPTemperature.Text) - CDbl(txtExpectedFBPWindow.Text) Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(77428))
            sender.ForeColor = _errorForeColor
            sender.BackColor = _errorBackColor
        End If
#End Region
    End Sub

    ''' <summary>
    ''' A window must be numeric and strictly above zero; 0 or -2 get a different message from text
    ''' that is not a number.
    ''' </summary>
    Private Sub txtExpectedIBPWindow_TextChanged(sender As Object, e As EventArgs) Handles txtExpectedIBPWindow.TextChanged
        If _suppressEvents Then Exit Sub
        If Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(77371))
            sender.ForeColor = _errorForeColor
            sender.BackColor = _errorBackColor
            CheckForChanges(sender)
        ElseIf CDbl(sender.Text) <= 0 Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(77662))
            sender.ForeColor = _errorForeColor
            sender.BackColor = _errorBackColor
            CheckForChanges(sender)
        Else
            ErrorProvider1.SetError(sender, "")
            sender.ForeColor = _validForeColor
            sender.BackColor = _validBackColor
            CheckForChanges(sender)
        End If
    End Sub

    ''' <summary>
    ''' Same numeric rule as the IBP box; the band comparison with IBP waits for Leave.
    ''' </summary>
    Private Sub txtExpectedFBPTemperature_TextChanged(sender As Object, e As EventArgs) Handles txtExpectedFBPTemperature.TextChanged
        If _suppressEvents Then Exit Sub
        If Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(77371))
            sender.ForeColor = _errorForeColor
            sender.BackColor = _errorBackColor
            CheckForChanges(sender)
        Else
            ErrorProvider1.SetError(sender, "")
            sender.ForeColor = _validForeColor
            sender.BackColor = _validBackColor
            CheckForChanges(sender)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the IBP Leave check from the FBP side, with &lt;= so bands that touch also count as
    ''' overlap. Example: FBP 200, window 10 against IBP 100, window 5 gives 190 &lt;= 105, false,
    ''' so no mark; FBP 104, window 2 gives 102 &lt;= 105 and marks this box.
    ''' </summary>
    Private Sub txtExpectedFBPTemperature_Leave(sender As Object, e As EventArgs) Handles txtExpectedFBPTemperature.Leave
#Region " Validate "
        If _suppressEvents Then Exit Sub
        If Not IsNumeric(sender.Text) Then Exit Sub
        If Not IsNumeric(txtExpectedFBPWindow.Text) Then Exit Sub
        If Not IsNumeric(txtExpectedIBPTemperature.Text) Then Exit Sub
        If Not IsNumeric(txtExpectedIBPWindow.Text) Then Exit Sub
        If CDbl(sender.Text) - CDbl(txtExpectedFBPWindow.Text) <= _
            CDbl(txtExpectedIBPTemperature.Text) + CDbl(txtExpectedIBPWindow.Text) Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(77751))
            sender.ForeColor = _errorForeColor
            sender.BackColor = _errorBackColor
        End If
#End Region
    End Sub

    ''' <summary>
    ''' Same rule as the IBP window: numeric and strictly above zero.
    ''' </summary>
    Private Sub txtExpectedFBPWindow_TextChanged(sender As Object, e As EventArgs) Handles txtExpectedFBPWindow.TextChanged
        If _suppressEvents Then Exit Sub
        If Not IsNumeric(sender.Text) Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(77371))
            sender.ForeColor = _errorForeColor
            sender.BackColor = _errorBackColor
            CheckForChanges(sender)
        ElseIf CDbl(sender.Text) <= 0 Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(77662))
            sender.ForeColor = _errorForeColor
            sender.BackColor = _errorBackColor
            CheckForChanges(sender)
        Else
            ErrorProvider1.SetError(sender, "")
            sender.ForeColor = _validForeColor
            sender.BackColor = _validBackColor
            CheckForChanges(sender)
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both buttons when the choice moves, so the Checked test lets only
    ''' the newly selected one convert. Conversion sets box text while events are live, so each
    ''' converted box is rechecked and tagged against the baseline, which lights the save button
    ''' when the values differ from it.
    ''' </summary>
    Private Sub rdoDegF_Click(sender As Object, e As EventArgs) Handles rdoDegF.CheckedChanged
        If _suppressEvents Or rdoDegF.Checked = False Then Exit Sub
        ConvertToFahrenheit()
    End Sub

    ''' <summary>
    ''' Same guard as the Fahrenheit handler, converting the other way.
    ''' </summary>
    Private Sub rdoDegC_Click(sender As Object, e As EventArgs) Handles rdoDegC.CheckedChanged
        If _suppressEvents Or rdoDegC.Checked = False Then Exit Sub
        ConvertToCelsius()
    End Sub

    ''' <summary>
    ''' Events stay suppressed for the whole reset, so emptying the boxes neither marks them as
    ''' non-numeric nor tags them as changed. The baseline and _sampleTypeFilePath are left alone;
    ''' callers that need them reset set them themselves.
    ''' </summary>
    Private Sub ClearForm()
        _suppressEvents = True
        txtSampleTypeName.Text = ""
        ErrorProvider1.SetError(txtSampleTypeName, "")
        txtSampleTypeSampleNames.Text = ""
        ErrorProvider1.SetError(txtSampleTypeSampleNames, "")
        txtExpectedIBPTemperature.Text = ""
        ErrorProvider1.SetError(txtExpectedIBPTemperature, "")
        txtExpectedIBPWindow.Text = ""
        ErrorProvider1.SetError(txtExpectedIBPWindow, "")
        txtExpectedFBPTemperature.Text = ""
        ErrorProvider1.SetError(txtExpectedFBPTemperature, "")
        txtExpectedFBPWindow.Text = ""
        ErrorProvider1.SetError(txtExpectedFBPWindow, "")
        ResetTextBoxColors()
        SetSaveButtonHighlight(False)
        ResetTags()
        btnOpenSampleType.Select()
        txtSampleTypeSampleNames.Select()
        _suppressEvents = False
    End Sub

    ''' <summary>
    ''' On OK with a path whose last four characters, upper-cased, equal the suffix from the
    ''' resource table, filePath holds the path and isValid is True. Cancel leaves filePath empty
    ''' and isValid False; a wrong suffix shows a message and also returns False, though filePath
    ''' keeps the chosen path.
    ''' </summary>
    Private Sub SelectOpenFile(ByRef filePath As String, ByRef isValid As Boolean)
        Dim result As DialogResult = Nothing
        Dim folder As String = AppContext.AppContext.AnalysisForm.DataDirectory
        filePath = ""
        OpenFileDialog1.Filter = ResourceStrings.GetString(77991)
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.InitialDirectory = folder
        result = OpenFileDialog1.ShowDialog()
        If result = DialogResult.OK Then
            filePath = OpenFileDialog1.FileName
        Else
            isValid = False
            Exit Sub
        End If
        If Strings.Right(filePath.ToUpper(), 4) = ResourceStrings.GetString(78068) Then
            isValid = True
        Else
            Dim messageResult As DialogResult = MessageBox.Show(ResourceStrings.GetString(78091), ResourceStrings.GetString(20157), _
                                                   MessageBoxButtons.OK)
            isValid = False
        End If
    End Sub

    ''' <summary>
    ''' Events stay suppressed through the load, so the loaded text raises no checks, colours or
    ''' tags. The baseline is captured after LoadSampleType because that call may already have
    ''' converted the values to the form's unit, so the baseline holds the values as shown.
    ''' </summary>
    Private Sub OpenSampleType(filePath As String)
        _suppressEvents = True
        LoadSampleType(filePath)
        CaptureOriginalValues()
        ResetTags()
        SetFormMode(FormMode.Idle)
        txtSampleTypeName.Text = System.IO.Path.GetFileNameWithoutExtension(filePath)
        _sampleTypeFilePath = filePath
        SetSaveButtonHighlight(False)
        txtSampleTypeSampleNames.Select()
        _suppressEvents = False
    End Sub

    ''' <summary>
    ''' Same prompt as closing the form; No leaves the type open. Once the path is Nothing,
    ''' DeleteSampleType and ReloadSampleNames exit at once.
    ''' </summary>
    Private Sub CloseSampleType()
        If HasChanges() Then
            Dim result As DialogResult = MessageBox.Show(ResourceStrings.GetString(77151), AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If result = DialogResult.No Then Exit Sub
        End If
        ClearForm()
        _sampleTypeFilePath = Nothing
        SetFormMode(FormMode.Empty)
    End Sub

    ''' <summary>
    ''' No baseline is captured here, so edits are tagged against the previous type's baseline if
    ''' one exists, and not at all otherwise. Plain Save writes only where a file already exists at
    ''' the path set here (see WriteSampleType), while Save As picks a real file.
    ''' </summary>
    Private Sub NewSampleType()
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(78164), False)
        _sampleTypeFilePath = ResourceStrings.GetString(61885)
        ClearForm()
        SetFormMode(FormMode.Saving)
        lblFeedback.Text = ResourceStrings.GetString(78243)
        txtSampleTypeSampleNames.Select()
    End Sub

#Region " Private Methods "

    ''' <summary>
    ''' The four values come from one settings section and go into the boxes before any unit
    ''' conversion. Sample names are read from keys 1 to 100, skipping missing or empty keys, so
    ''' names under keys 1, 2 and 5 still give three names.
    ''' </summary>
    Private Sub LoadSampleType(filePath As String)
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(78445), False)
        Dim ini As IniFile = New IniFile(filePath)
        Dim units As String = Nothing
        units = SettingsStore.GetExportString(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.Temp_Unit, ini)
        txtExpectedIBPTemperature.Text = SettingsStore.GetExportDouble(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.IBP, ini)
        txtExpectedIBPWindow.Text = SettingsStore.GetExportDouble(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.IBP_Window, ini)
        txtExpectedFBPTemperature.Text = SettingsStore.GetExportDouble(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.FBP, ini)
        txtExpectedFBPWindow.Text = SettingsStore.GetExportDouble(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.FBP_Window, ini)
        Dim names As String = Nothing
        Dim count As Integer = 0
        For index As Integer = 1 To 100
            Dim name As String = Nothing
            name = SettingsStore.GetExportString(index.ToString(), SettingsStore.ExportSetting.Sample_Name, ini)
            If Not IsNothing(name) Then
                If name.Length > 0 Then
                    names = names + name + ResourceStrings.GetString(78557)
                    count = count + 1
                End If
            End If
        Next
        ' These unit strings are the ones WriteSampleType writes for Celsius and for Fahrenheit. A
        ' file saved in Celsius is converted when the form shows Fahrenheit, and the reverse; when
        ' the units match, the values load unchanged. The names box is filled after this, and
        ' conversion touches only the value boxes.
        If units.ToUpper() = ResourceStrings.GetString(4390) And rdoDegF.Checked Then ConvertToFahrenheit()
        If units.ToUpper() = ResourceStrings.GetString(4387) And rdoDegC.Checked Then ConvertToCelsius()
        ' Removes the last character, which is the separator appended after the final name. When
        ' no names are found, the text box is emptied, so no earlier type's names stay.
        If count > 0 Then txtSampleTypeSampleNames.Text = names.Substring(0, names.Length - 1) Else txtSampleTypeSampleNames.Text = ""
        ini = Nothing
    End Sub

    ''' <summary>
    ''' Used after a name conflict to put back the names stored in the file in place of the typed
    ''' list. It does nothing for a type with no file yet, and when the file lists no names it
    ''' leaves the box as typed.
    ''' </summary>
    Private Sub ReloadSampleNames()
        If String.IsNullOrEmpty(_sampleTypeFilePath) Then Exit Sub
        If File.Exists(_sampleTypeFilePath) = False Then Exit Sub
        Dim ini As New IniFile(_sampleTypeFilePath)
        Dim names As String = Nothing
        Dim count As Integer = 0
        For index As Integer = 1 To 100
            Dim name As String = Nothing
            name = SettingsStore.GetExportString(index.ToString(), SettingsStore.ExportSetting.Sample_Name, ini)
            If Not IsNothing(name) Then
                If name.Length > 0 Then
                    names = names + name + ResourceStrings.GetString(78557)
                    count = count + 1
                End If
            End If
        Next
        If count > 0 Then txtSampleTypeSampleNames.Text = names.Substring(0, names.Length - 1)
    End Sub

    Private Sub SaveTemperatureUnits()
    End Sub

#End Region

    ''' <summary>
    ''' Seven entries keyed by control Name: the five boxes and both unit buttons. CheckForChanges
    ''' looks up only text boxes, so the unit entries are recorded but a unit switch by itself tags
    ''' nothing; it shows only through the box values it rewrites.
    ''' </summary>
    Public Sub CaptureOriginalValues()
        _originalValues = Nothing
        _originalValues = New Dictionary(Of String, String)
        _originalValues.Add(txtSampleTypeSampleNames.Name, txtSampleTypeSampleNames.Text)
        _originalValues.Add(txtExpectedIBPTemperature.Name, txtExpectedIBPTemperature.Text)
        _originalValues.Add(txtExpectedIBPWindow.Name, txtExpectedIBPWindow.Text)
        _originalValues.Add(txtExpectedFBPTemperature.Name, txtExpectedFBPTemperature.Text)
        _originalValues.Add(txtExpectedFBPWindow.Name, txtExpectedFBPWindow.Text)
        _originalValues.Add(rdoDegF.Name, rdoDegF.Checked.ToString())
        _originalValues.Add(rdoDegC.Name, rdoDegC.Checked.ToString())
    End Sub

    ''' <summary>
    ''' The sender's Tag becomes 1 when its text differs from the baseline and 0 when it matches
    ''' again, then HasChanges over all five boxes decides the highlight. Example: baseline IBP
    ''' "100", typed "105" tags the box and lights the button; typing "100" again untags it, and the
    ''' light goes off if no other box is tagged. The save button is enabled here but never
    ''' disabled.
    ''' </summary>
    Private Sub CheckForChanges(sender As Object)
        If _suppressEvents Then Exit Sub
        If IsNothing(_originalValues) Then Exit Sub
        If _originalValues.ContainsKey(sender.Name) And TypeOf sender Is TextBox Then
            Dim box As TextBox = CType(sender, TextBox)
            If box.Text <> _originalValues(box.Name) Then
                box.Tag = 1
            Else
                box.Tag = 0
            End If
            box = Nothing
            If HasChanges() Then
                SetSaveButtonHighlight(True)
                btnSaveSampleType.Enabled = True
            Else
                SetSaveButtonHighlight(False)
            End If
        End If
        ' Same rule for a ComboBox sender, comparing its Text with the baseline.
        If _originalValues.ContainsKey(sender.Name) And TypeOf sender Is ComboBox Then
            Dim combo As ComboBox = CType(sender, ComboBox)
            If combo.Text.ToString() <> _originalValues(combo.Name) Then
                combo.Tag = 1
            Else
                combo.Tag = 0
            End If
            combo = Nothing
            If HasChanges() Then
                SetSaveButtonHighlight(True)
                btnSaveSampleType.Enabled = True
            Else
                SetSaveButtonHighlight(False)
            End If
        End If
    End Sub

    Private Sub SetSaveButtonHighlight(highlight As Boolean)
        If highlight Then
            btnSaveSampleType.BackColor = _changedColor
        Else
            btnSaveSampleType.BackColor = _defaultBackColor
        End If
    End Sub

    ''' <summary>
    ''' Zero means unchanged to HasChanges; each load, save, clear and new type passes through here.
    ''' </summary>
    Private Sub ResetTags()
        txtSampleTypeSampleNames.Tag = 0
        txtExpectedIBPTemperature.Tag = 0
        txtExpectedIBPWindow.Tag = 0
        txtExpectedFBPTemperature.Tag = 0
        txtExpectedFBPWindow.Tag = 0
    End Sub

    ''' <summary>
    ''' errorMessage is set only on failure and otherwise left as passed, so callers pass Nothing
    ''' and test for it. The band check runs only when all four boxes are numeric.
    ''' </summary>
    Private Sub ValidateTemperatures(ByRef errorMessage As String)
        Dim errorCount As Integer = 0
        Dim errorText As String = Nothing
        If IsNumeric(txtExpectedIBPTemperature.Text) And _
        IsNumeric(txtExpectedIBPWindow.Text) And _
        IsNumeric(txtExpectedFBPTemperature.Text) And _
        IsNumeric(txtExpectedFBPWindow.Text) Then
            If CDbl(txtExpectedIBPTemperature.Text) + CDbl(txtExpectedIBPWindow.Text) >= _
            CDbl(txtExpectedFBPTemperature.Text) - CDbl(txtExpectedFBPWindow.Text) Then
                ErrorProvider1.SetError(txtExpectedIBPTemperature, ResourceStrings.GetString(77428))
                errorCount = errorCount + 1
            Else
                ' When the bands are apart, the band marks on both temperature boxes are cleared, and
                ' a window's mark only while the window is above zero.
                ErrorProvider1.SetError(txtExpectedIBPTemperature, "")
                If CDbl(txtExpectedIBPWindow.Text) > 0 Then ErrorProvider1.SetError(txtExpectedIBPWindow, "")
                ErrorProvider1.SetError(txtExpectedFBPTemperature, "")
                If CDbl(txtExpectedFBPWindow.Text) > 0 Then ErrorProvider1.SetError(txtExpectedFBPWindow, "")
            End If
        End If
        ' The count then reads the marks already on all four boxes, so a non-numeric value or a
        ' window not above zero that was flagged while typing fails the save even when the band
        ' check was skipped. Only whether the count is above zero matters.
        errorText = ErrorProvider1.GetError(txtExpectedIBPTemperature)
        If errorText <> "" Then errorCount = errorCount + 1
        errorText = Nothing
        errorText = ErrorProvider1.GetError(txtExpectedIBPWindow)
        If errorText <> "" Then errorCount = errorCount + 1
        errorText = Nothing
        errorText = ErrorProvider1.GetError(txtExpectedFBPTemperature)
        If errorText <> "" Then errorCount = errorCount + 1
        errorText = Nothing
        errorText = ErrorProvider1.GetError(txtExpectedFBPWindow)
        If errorText <> "" Then errorCount = errorCount + 1
        errorText = Nothing
        errorText = Nothing
        If errorCount > 0 Then errorMessage = ResourceStrings.GetString(78562)
    End Sub

    ''' <summary>
    ''' The steps stop at the first failure: empty fields, names shared with other types, band
    ''' overlap, then the write. A name conflict restores the file's names in the box before
    ''' returning.
    ''' </summary>
    Private Sub SaveSampleType()
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(78724), False)
        If HasEmptyFields() = True Then
            Dim result As DialogResult = MessageBox.Show(ResourceStrings.GetString(78803), AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim hasConflict As Boolean = False
        CheckSampleNameConflicts(hasConflict)
        If hasConflict = True Then
            ReloadSampleNames()
            Exit Sub
        End If
        Dim errorMessage As String = Nothing
        ValidateTemperatures(errorMessage)
        If Not IsNothing(errorMessage) Then
            MessageBox.Show(errorMessage, AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        WriteSampleType(False)
        ' A type with no file at its path was not written (WriteSampleType said so): its edits stay.
        If File.Exists(_sampleTypeFilePath) = False Then Exit Sub
        ' After a write the tags, colours and baseline are reset, so the saved values become the
        ' new reference for change checks.
        ResetTags()
        SetSaveButtonHighlight(False)
        ResetTextBoxColors()
        CaptureOriginalValues()
        SetFormMode(FormMode.Empty)
        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(78886), False)
    End Sub

#Region " Version 1.2.0.0 "

    ''' <summary>
    ''' For Save, the values go into a fresh temporary file beside the target; only afterwards is
    ''' the target deleted and the temporary file copied over it. A failure while writing leaves the
    ''' old file in place, and names dropped since the last save cannot linger. For Save As, the
    ''' caller has just recreated filePath empty, so values go straight into it.
    ''' </summary>
    Private Sub WriteSampleType(isSaveAs As Boolean, Optional filePath As String = Nothing)
        Dim ini As IniFile
        Dim tempFilePath As String = _sampleTypeFilePath & ResourceStrings.GetString(52456)
        Select Case isSaveAs
            Case True
                ini = New IniFile(filePath)
            Case Else
                ' A type that has never been written, as after New or Close, has no file here, so
                ' Save stops with a message and the caller keeps the edits.
                If File.Exists(_sampleTypeFilePath) = False Then
                    Dim result As DialogResult = MessageBox.Show(ResourceStrings.GetString(78961), AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                If File.Exists(tempFilePath) Then
                    File.Delete(tempFilePath)
                End If
                ' File.Create returns an open stream, so it is closed before IniFile works on the
                ' same path.
                Dim stream As FileStream = File.Create(tempFilePath)
                stream.Close()
                stream = Nothing
                ini = New IniFile(tempFilePath)
        End Select
        Dim hasError As Boolean = False
        Dim failed As Boolean = True
        Dim value As String = Nothing
        Dim units As String = Nothing
        failed = False
        value = txtExpectedIBPTemperature.Text
        ' The unit string follows the radio button and is the string LoadSampleType compares
        ' against when reading the file back.
        If rdoDegC.Checked Then
            units = ResourceStrings.GetString(4390)
        Else : units = ResourceStrings.GetString(4387)
        End If
        SettingsStore.SetExportValue(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.Temp_Unit, units, failed, ini)
        If failed = True Then hasError = True
        SettingsStore.SetExportValue(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.IBP, value, failed, ini)
        If failed = True Then hasError = True
        failed = False
        value = txtExpectedIBPWindow.Text
        SettingsStore.SetExportValue(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.IBP_Window, value, failed, ini)
        If failed = True Then hasError = True
        failed = False
        value = txtExpectedFBPTemperature.Text
        SettingsStore.SetExportValue(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.FBP, value, failed, ini)
        If failed = True Then hasError = True
        failed = False
        value = txtExpectedFBPWindow.Text
        SettingsStore.SetExportValue(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.FBP_Window, value, failed, ini)
        If failed = True Then hasError = True
        ' The list is split on commas and empty parts are skipped, so names are numbered from 1
        ' without gaps. Example: "A,,B" stores A under key 1 and B under key 2. Parts are not
        ' trimmed, so "A, B" stores " B" with its leading space.
        Dim names As String() = txtSampleTypeSampleNames.Text.Split(","c)
        Dim nameIndex As Integer = 0
        If names.Count > 0 Then
            For i As Integer = 0 To names.GetUpperBound(0)
                value = names(i)
                If value.Length > 0 Then
                    nameIndex = nameIndex + 1
                    SettingsStore.SetExportValue(nameIndex.ToString(), SettingsStore.ExportSetting.Sample_Name, value, failed, ini)
                End If
            Next
        End If
        ini = Nothing
        ' The old file is deleted before the copy, so CopyFile does not meet an existing target.
        If isSaveAs = False Then
            File.Delete(_sampleTypeFilePath)
            Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(tempFilePath, _sampleTypeFilePath)
            If File.Exists(tempFilePath) Then File.Delete(tempFilePath)
        End If
    End Sub

    ''' <summary>
    ''' The checks match Save; then a file is chosen, any file already there is deleted and an empty
    ''' one created for WriteSampleType. The form adopts the new path and baseline and stays in Idle
    ''' with the type open.
    ''' </summary>
    Private Sub SaveSampleTypeAs()
        If HasEmptyFields() = True Then
            Dim result As DialogResult = MessageBox.Show(ResourceStrings.GetString(78803), AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim hasConflict As Boolean = False
        CheckSampleNameConflicts(hasConflict)
        If hasConflict = True Then
            ReloadSampleNames()
            Exit Sub
        End If
        Dim errorMessage As String = Nothing
        ValidateTemperatures(errorMessage)
        If Not IsNothing(errorMessage) Then
            Dim errorResult As DialogResult = MessageBox.Show(errorMessage, AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim newFilePath As String = ""
        Dim isValid As Boolean = False
        SelectSaveFile(newFilePath, isValid)
        If isValid = False Then Exit Sub
        If File.Exists(newFilePath) Then
            File.Delete(newFilePath)
        End If
        Dim stream As FileStream = File.Create(newFilePath)
        stream.Close()
        stream = Nothing
        WriteSampleType(True, newFilePath)
        _sampleTypeFilePath = newFilePath
        txtSampleTypeName.Text = Path.GetFileNameWithoutExtension(_sampleTypeFilePath)
        ResetTags()
        SetSaveButtonHighlight(False)
        ResetTextBoxColors()
        CaptureOriginalValues()
        SetFormMode(FormMode.Idle)
    End Sub

    ''' <summary>
    ''' Same as Save As but without the shared-name check, and it ends in Empty mode.
    ''' </summary>
    Private Sub SaveSampleTypeCopy()
        If HasEmptyFields() = True Then
            MessageBox.Show(ResourceStrings.GetString(78803), AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim errorMessage As String = Nothing
        ValidateTemperatures(errorMessage)
        If Not IsNothing(errorMessage) Then
            Dim errorResult As DialogResult = MessageBox.Show(errorMessage, AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim newFilePath As String = ""
        Dim isValid As Boolean = False
        SelectSaveFile(newFilePath, isValid)
        If isValid = False Then Exit Sub
        If File.Exists(newFilePath) Then
            File.Delete(newFilePath)
        End If
        Dim stream As FileStream = File.Create(newFilePath)
        stream.Close()
        WriteSampleType(True, newFilePath)
        _sampleTypeFilePath = newFilePath
        txtSampleTypeName.Text = Path.GetFileNameWithoutExtension(newFilePath)
        ResetTags()
        SetSaveButtonHighlight(False)
        ResetTextBoxColors()
        CaptureOriginalValues()
        SetFormMode(FormMode.Empty)
    End Sub

    ''' <summary>
    ''' Black text on white is the neutral look, distinct from the green of a box that passed its
    ''' check.
    ''' </summary>
    Private Sub ResetTextBoxColors()
        txtSampleTypeSampleNames.BackColor = Color.White
        txtSampleTypeSampleNames.ForeColor = Color.Black
        txtExpectedIBPTemperature.BackColor = Color.White
        txtExpectedIBPTemperature.ForeColor = Color.Black
        txtExpectedIBPWindow.BackColor = Color.White
        txtExpectedIBPWindow.ForeColor = Color.Black
        txtExpectedFBPTemperature.BackColor = Color.White
        txtExpectedFBPTemperature.ForeColor = Color.Black
        txtExpectedFBPWindow.BackColor = Color.White
        txtExpectedFBPWindow.ForeColor = Color.Black
    End Sub

    Private Sub FindSampleNameConflictsInFolder(sampleNames As String, ByRef hasConflict As Boolean, ByRef conflicts As String())
    End Sub

    ''' <summary>
    ''' Each comma-separated name is trimmed and looked up in the other sample-type files; every
    ''' type that lists it adds one message entry and sets hasConflict. Example: "A, B" where A
    ''' appears in types X and Y gives two entries and B none. Entries start at index 1, since the
    ''' array is resized to count before each write, and ReDim Preserve keeps earlier entries.
    ''' </summary>
    Private Sub FindSampleNameConflicts(sampleNames As String, ByRef hasConflict As Boolean, ByRef conflicts As String())
        hasConflict = False
        Dim names As String() = sampleNames.Split(","c)
        Dim name As String = Nothing
        Dim count As Integer = 0
        If names.Count > 0 Then
            For i As Integer = 0 To names.GetUpperBound(0)
                name = names(i).Trim()
                If name.Length > 0 Then
                    Dim usedIn As New List(Of String)
                    If FindSampleNameUsage(name, usedIn) Then
                        For Each typeName As String In usedIn
                            count = count + 1
                            ReDim Preserve conflicts(count)
                            conflicts(count) = ResourceStrings.GetString(64369) & name & ResourceStrings.GetString(79143) & typeName
                            hasConflict = True
                        Next
                    End If
                    usedIn = Nothing
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same rules as SelectOpenFile, through the save dialog: isValid is True only on OK with the
    ''' expected suffix.
    ''' </summary>
    Private Sub SelectSaveFile(ByRef filePath As String, ByRef isValid As Boolean)
        Dim result As DialogResult
        Dim folder As String = AppContext.AppContext.AnalysisForm.DataDirectory
        filePath = ""
        SaveFileDialog1.Filter = ResourceStrings.GetString(77991)
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.InitialDirectory = folder
        result = SaveFileDialog1.ShowDialog()
        If result = DialogResult.OK Then
            filePath = SaveFileDialog1.FileName
        Else
            isValid = False
            Exit Sub
        End If
        If Strings.Right(filePath.ToUpper(), 4) = ResourceStrings.GetString(78068) Then
            isValid = True
        Else
            Dim messageResult As DialogResult = MessageBox.Show(ResourceStrings.GetString(78091), ResourceStrings.GetString(20157), _
                                         MessageBoxButtons.OK)
            isValid = False
        End If
    End Sub

    ''' <summary>
    ''' A Nothing path returns at once, and so does a path with no file behind it. Otherwise the
    ''' user must confirm, then the file is deleted and the form emptied.
    ''' </summary>
    Private Sub DeleteSampleType()
        If IsNothing(_sampleTypeFilePath) Then
            Exit Sub
        ElseIf File.Exists(_sampleTypeFilePath) Then
            Dim result As DialogResult = MessageBox.Show(ResourceStrings.GetString(79200) & Path.GetFileNameWithoutExtension(_sampleTypeFilePath) & _
            ResourceStrings.GetString(52716), AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If result = DialogResult.No Then Exit Sub
            File.Delete(_sampleTypeFilePath)
            ClearForm()
            SetFormMode(FormMode.Empty)
        End If
    End Sub

    Private Sub CreateReport()
    End Sub

#End Region

    ''' <summary>
    ''' The warning lists every conflict and offers only OK; hasConflict is True when the box
    ''' returns OK, which makes the save stop. When nothing is found, hasConflict stays False.
    ''' </summary>
    Private Sub CheckSampleNameConflicts(ByRef hasConflict As Boolean)
        hasConflict = False
        Dim found As Boolean = False
        Dim conflicts As String() = Nothing
        FindSampleNameConflicts(txtSampleTypeSampleNames.Text, found, conflicts)
        Dim unused As Boolean = False
        If found Then
            Dim message As String = ResourceStrings.GetString(79289)
            Dim result As DialogResult
            Dim upper As Integer = conflicts.GetUpperBound(0)
            For i As Integer = 0 To upper
                message = message + conflicts(i) + ResourceStrings.GetString(79443)
            Next
            message = message + ResourceStrings.GetString(79452)
            result = MessageBox.Show(message, AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                                         MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If result = DialogResult.OK Then hasConflict = True
        End If
    End Sub

#Region " Sample Type Event Wrappers "

    ''' <summary>
    ''' Both temperature boxes go through FormatScaled and both windows through FormatPercent; empty
    ''' or non-numeric boxes are left as they are. When run from a unit click, events are live, so
    ''' each rewritten box is rechecked and tagged.
    ''' </summary>
    Private Sub ConvertToFahrenheit()
        Dim box As TextBox = Nothing
        box = txtExpectedIBPTemperature
        If box.TextLength > 0 Then
            If IsNumeric(box.Text) Then box.Text = GeneralHelpers.FormatScaled(CDbl(box.Text), box.Text)
        End If
        box = txtExpectedFBPTemperature
        If box.TextLength > 0 Then
            If IsNumeric(box.Text) Then box.Text = GeneralHelpers.FormatScaled(CDbl(box.Text), box.Text)
        End If
        box = txtExpectedIBPWindow
        If box.TextLength > 0 Then
            If IsNumeric(box.Text) Then box.Text = GeneralHelpers.FormatPercent(CDbl(box.Text), box.Text)
        End If
        box = txtExpectedFBPWindow
        If box.TextLength > 0 Then
            If IsNumeric(box.Text) Then box.Text = GeneralHelpers.FormatPercent(CDbl(box.Text), box.Text)
        End If
    End Sub

    ''' <summary>
    ''' Reverse pair: FormatUnscaled for the temperatures and FormatPerUnit for the windows, with
    ''' the same skips.
    ''' </summary>
    Private Sub ConvertToCelsius()
        Dim box As TextBox = Nothing
        box = txtExpectedIBPTemperature
        If box.TextLength > 0 Then
            If IsNumeric(box.Text) Then box.Text = GeneralHelpers.FormatUnscaled(CDbl(box.Text), box.Text)
        End If
        box = txtExpectedFBPTemperature
        If box.TextLength > 0 Then
            If IsNumeric(box.Text) Then box.Text = GeneralHelpers.FormatUnscaled(CDbl(box.Text), box.Text)
        End If
        box = txtExpectedIBPWindow
        If box.TextLength > 0 Then
            If IsNumeric(box.Text) Then box.Text = GeneralHelpers.FormatPerUnit(CDbl(box.Text), box.Text)
        End If
        box = txtExpectedFBPWindow
        If box.TextLength > 0 Then
            If IsNumeric(box.Text) Then box.Text = GeneralHelpers.FormatPerUnit(CDbl(box.Text), box.Text)
        End If
    End Sub

#End Region

#Region " Version 1.2.0.0 "

    ''' <summary>
    ''' Only "*.txt" and "*.csv" are known, and anything else is written as text. The report stops
    ''' with a message when the folder yields no types, and without one when no report path can be
    ''' built or the write fails.
    ''' </summary>
    Private Sub CreateSampleTypesReport(format As String)
        If format <> "*.txt" And format <> "*.csv" Then format = "*.txt"
        Dim sampleTypes As List(Of SampleRecord) = LoadAllSampleTypes()
        If sampleTypes Is Nothing OrElse sampleTypes.Count = 0 Then
            MessageBox.Show(ResourceStrings.GetString(79736))
            Exit Sub
        End If
        Dim nameIndex As Dictionary(Of String, List(Of String)) = BuildSampleNameIndex(sampleTypes)
        Dim reportPath As String = GetReportFilePath(format)
        If String.IsNullOrEmpty(reportPath) Then Exit Sub
        Dim written As Boolean = False
        If format = "*.txt" Then
            WriteTextReport(reportPath, sampleTypes, nameIndex, written)
        Else
            WriteCsvReport(reportPath, sampleTypes, nameIndex, written)
        End If
        If written = False Then Exit Sub
        If File.Exists(reportPath) = False Then Exit Sub
        ' A CSV report opens in the viewer when the classes-root key is present, otherwise through
        ' OpenFile when the component check passes. A text report opens only through OpenFile, and
        ' nothing opens when neither check passes.
        Dim hasViewer As Boolean = GeneralHelpers.IsComponentInstalled()
        Dim hasClassesRootKey As Boolean = GeneralHelpers.IsClassesRootKeyPresent()
        Dim isCsv As Boolean = False
        If format = "*.csv" Then isCsv = True
        If isCsv And hasClassesRootKey Then
            GeneralHelpers.OpenFileInViewer(reportPath)
        ElseIf isCsv And hasViewer Then
            GeneralHelpers.OpenFile(reportPath)
        ElseIf hasViewer Then
            GeneralHelpers.OpenFile(reportPath)
        End If
    End Sub

    ''' <summary>
    ''' An existing report is first opened with no sharing to show that nothing else holds it, then
    ''' deleted; if that fails, a message names the path and nothing is written. Each type takes
    ''' five lines and a blank line, and the index lists each sample name followed by its types, one
    ''' per line. written is True only when the file exists afterwards; Nothing or empty records
    ''' leave it False with no message.
    ''' </summary>
    Private Sub WriteTextReport(reportPath As String, records As List(Of SampleRecord), nameIndex As Dictionary(Of String, List(Of String)), ByRef written As Boolean)
        written = False
        If String.IsNullOrEmpty(reportPath) Then Exit Sub
        Dim stream As FileStream = Nothing
        If IsNothing(records) Then
        ElseIf records.Count = 0 Then
        Else
            If File.Exists(reportPath) Then
                Try
                    stream = File.Open(reportPath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    stream.Close()
                    File.Delete(reportPath)
                Catch ex As Exception
                    Dim message As String = ResourceStrings.GetString(79813) & reportPath
                    MessageBox.Show(message, AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    If stream IsNot Nothing Then stream.Close()
                    Exit Sub
                End Try
            End If
            Dim header As String = GetReportHeader("*.txt")
            Using writer As New StreamWriter(reportPath)
                writer.Write(header)
                writer.WriteLine("")
                For Each record As SampleRecord In records
                    writer.WriteLine(ResourceStrings.GetString(79993) & record.Name)
                    writer.WriteLine(ResourceStrings.GetString(80020) & record.Units)
                    writer.WriteLine(ResourceStrings.GetString(80073) & record.IbpTemperature & ResourceStrings.GetString(80090) & record.IbpWindow)
                    writer.WriteLine(ResourceStrings.GetString(80101) & record.FbpTemperature & ResourceStrings.GetString(80090) & record.FbpWindow)
                    writer.WriteLine(ResourceStrings.GetString(64344) & record.SampleNames)
                    writer.WriteLine("")
                Next
                ' No index section is written when BuildSampleNameIndex returned Nothing.
                If nameIndex IsNot Nothing AndAlso nameIndex.Count > 0 Then
                    writer.WriteLine("")
                    header = GetIndexHeader("*.txt")
                    writer.Write(header)
                    writer.WriteLine("")
                    For Each pair As KeyValuePair(Of String, List(Of String)) In nameIndex
                        writer.WriteLine(ResourceStrings.GetString(64369) & pair.Key & ResourceStrings.GetString(80118))
                        Dim typeNames As List(Of String) = pair.Value
                        For Each typeName As String In typeNames
                            writer.WriteLine(typeName)
                        Next
                        writer.WriteLine("")
                    Next
                End If
            End Using
            If File.Exists(reportPath) Then written = True
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the text report, but each value is wrapped in the quote string, and each band
    ''' line holds the temperature, a label and the window as separate fields joined by the
    ''' delimiter. The whole name list goes into one quoted field, and in the index each type name
    ''' is one quoted line.
    ''' </summary>
    Private Sub WriteCsvReport(reportPath As String, records As List(Of SampleRecord), nameIndex As Dictionary(Of String, List(Of String)), ByRef written As Boolean)
        written = False
        If String.IsNullOrEmpty(reportPath) Then Exit Sub
        Dim stream As FileStream = Nothing
        If IsNothing(records) Then
        ElseIf records.Count = 0 Then
        Else
            If File.Exists(reportPath) Then
                Try
                    stream = File.Open(reportPath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    stream.Close()
                    File.Delete(reportPath)
                Catch ex As Exception
                    Dim message As String = ResourceStrings.GetString(79813) & reportPath
                    MessageBox.Show(message, AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    If stream IsNot Nothing Then stream.Close()
                    Exit Sub
                End Try
            End If
            Dim header As String = GetReportHeader("*.csv")
            Dim quote As String = ResourceStrings.GetString(22168)
            Dim delimiter As String = ResourceStrings.GetString(66361)
            Using writer As New StreamWriter(reportPath)
                writer.Write(header)
                writer.WriteLine("")
                For Each record As SampleRecord In records
                    writer.WriteLine(ResourceStrings.GetString(80205) & _
          quote & record.Name & quote)
                    writer.WriteLine(ResourceStrings.GetString(80230) & _
          record.Units)
                    writer.WriteLine(ResourceStrings.GetString(80277) & _
          quote & record.IbpTemperature & quote & delimiter & _
          ResourceStrings.GetString(80286) & _
          delimiter & quote & record.IbpWindow & quote)
                    writer.WriteLine(ResourceStrings.GetString(80293) & _
          quote & record.FbpTemperature & quote & delimiter & _
          ResourceStrings.GetString(80286) & _
          delimiter & quote & record.FbpWindow & quote)
                    writer.WriteLine(ResourceStrings.GetString(80302) & _
          quote & record.SampleNames & quote)
                    writer.WriteLine("")
                Next
                If nameIndex IsNot Nothing AndAlso nameIndex.Count > 0 Then
                    writer.WriteLine("")
                    header = GetIndexHeader("*.csv")
                    writer.Write(header)
                    writer.WriteLine("")
                    For Each pair As KeyValuePair(Of String, List(Of String)) In nameIndex
                        writer.WriteLine( _
     ResourceStrings.GetString(64369) & _
     quote & _
     pair.Key & _
     quote & ResourceStrings.GetString(80118))
                        Dim typeNames As List(Of String) = pair.Value
                        For Each typeName As String In typeNames
                            writer.WriteLine(quote & typeName & quote)
                        Next
                        writer.WriteLine("")
                    Next
                End If
            End Using
            If File.Exists(reportPath) Then written = True
        End If
    End Sub

    ''' <summary>
    ''' A box counts as changed only through a Tag of 1 set by CheckForChanges; the unit buttons are
    ''' not checked here, so a unit switch counts only through the boxes it rewrites.
    ''' </summary>
    Private Function HasChanges() As Boolean
        If txtSampleTypeSampleNames.Tag = 1 Then Return True
        If txtExpectedIBPTemperature.Tag = 1 Then Return True
        If txtExpectedIBPWindow.Tag = 1 Then Return True
        If txtExpectedFBPTemperature.Tag = 1 Then Return True
        If txtExpectedFBPWindow.Tag = 1 Then Return True
        Return False
    End Function

    Private Function FindSampleTypeFile(sampleName As String, ByRef filePath As String) As Boolean
    End Function

    ''' <summary>
    ''' Scans every file in the data directory whose upper-cased extension equals the sample-type
    ''' suffix, skipping the file at _sampleTypeFilePath by exact string. Keys 0 to 100 are read and
    ''' matching ignores case, so "abc" matches "ABC". A type adds its name once per matching key,
    ''' so a type that lists the name twice appears twice; typeNames is replaced with a new list on
    ''' each call.
    ''' </summary>
    Private Function FindSampleNameUsage(sampleName As String, ByRef typeNames As List(Of String)) As Boolean
        Dim folderInfo As New DirectoryInfo(AppContext.AppContext.AnalysisForm.DataDirectory)
        Dim files As FileInfo() = folderInfo.GetFiles()
        Dim index As Integer = 0
        typeNames = New List(Of String)
        Dim found As Boolean = False
        For Each fileInfo As FileInfo In files
            If fileInfo.Extension.ToString().ToUpper() = ResourceStrings.GetString(78068) Then
                Dim fullName As String = fileInfo.FullName
                If fullName <> _sampleTypeFilePath Then
                    Dim ini As New IniFile(fullName)
                    index = 0
                    Do While index <= 100
                        Dim name As String = Nothing
                        name = SettingsStore.GetExportString(index.ToString(), SettingsStore.ExportSetting.Sample_Name, ini)
                        If Not IsNothing(name) Then
                            If name.Length > 0 Then
                                If name.ToUpper() = sampleName.ToUpper() Then
                                    typeNames.Add(Path.GetFileNameWithoutExtension(fullName))
                                    found = True
                                End If
                            End If
                        End If
                        index = index + 1
                    Loop
                    fullName = Nothing
                    ini = Nothing
                End If
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Only zero-length text counts as empty; a box holding spaces passes here, and for the value
    ''' boxes it is left to the numeric checks.
    ''' </summary>
    Private Function HasEmptyFields() As Boolean
        If txtSampleTypeSampleNames.Text.Length = 0 Then Return True
        If txtExpectedIBPTemperature.Text.Length = 0 Then Return True
        If txtExpectedIBPWindow.Text.Length = 0 Then Return True
        If txtExpectedFBPTemperature.Text.Length = 0 Then Return True
        If txtExpectedFBPWindow.Text.Length = 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty list, when the folder is unset or missing or matches no files;
    ''' CreateSampleTypesReport treats both alike. Each matching file becomes one record named after
    ''' its file, with values read as in LoadSampleType and names from keys 0 to 100 joined by a
    ''' separator.
    ''' </summary>
    Private Function LoadAllSampleTypes() As List(Of SampleRecord)
        Dim folder As String = AppContext.AppContext.AnalysisForm.DataDirectory
        Dim extension As String = ResourceStrings.GetString(80319)
        If String.IsNullOrEmpty(folder) Then Return Nothing
        If Directory.Exists(folder) = False Then Return Nothing
        Dim files As String() = Directory.GetFiles(folder, ResourceStrings.GetString(16521) & extension)
        If files.Count = 0 Then Return Nothing
        Dim records As List(Of SampleRecord) = New List(Of SampleRecord)
        For Each filePath As String In files
            Dim ini As New IniFile(filePath)
            Dim record As SampleRecord = Nothing
            Dim names As String
            record.FilePath = filePath
            record.Name = Path.GetFileNameWithoutExtension(filePath)
            record.Units = SettingsStore.GetExportString(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.Temp_Unit, ini)
            record.IbpTemperature = SettingsStore.GetExportDouble(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.IBP, ini)
            record.IbpWindow = SettingsStore.GetExportDouble(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.IBP_Window, ini)
            record.FbpTemperature = SettingsStore.GetExportDouble(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.FBP, ini)
            record.FbpWindow = SettingsStore.GetExportDouble(ResourceStrings.GetString(78532), SettingsStore.ExportSetting.FBP_Window, ini)
            names = String.Empty
            Dim index As Integer = 0
            Do While index <= 100
                Dim name As String = SettingsStore.GetExportString(index.ToString(), SettingsStore.ExportSetting.Sample_Name, ini)
                If Not IsNothing(name) Then
                    If name.Length > 0 Then
                        names = names & name & ResourceStrings.GetString(64705)
                    End If
                End If
                index = index + 1
            Loop
            ' The trim runs only when the joined text ends with the separator string, and TrimEnd
            ' then removes every trailing comma.
            If names.EndsWith(ResourceStrings.GetString(64705)) Then
                names = names.TrimEnd(","c)
            End If
            record.SampleNames = names
            records.Add(record)
            record = Nothing
        Next
        Return records
    End Function

    ''' <summary>
    ''' The file name is the name part of ThirdLabel, and for CSV one substring of it is replaced by
    ''' another from the resource table. An empty folder or name gives an empty path, which the
    ''' caller treats as a stop; a missing folder is created.
    ''' </summary>
    Private Function GetReportFilePath(format As String) As String
        If format <> "*.txt" And format <> "*.csv" Then format = "*.txt"
        Dim folder As String = AppContext.AppContext.AnalysisForm.DataDirectory
        Dim fileName As String = Path.GetFileName(AppContext.AppContext.AnalysisForm.ThirdLabel)
        If format = "*.csv" Then
            fileName = fileName.Replace(ResourceStrings.GetString(64708), ResourceStrings.GetString(64717))
        End If
        If String.IsNullOrEmpty(folder) Then Return String.Empty
        If String.IsNullOrEmpty(fileName) Then Return String.Empty
        If Directory.Exists(folder) = False Then Directory.CreateDirectory(folder)
        Return folder & ResourceStrings.GetString(64726) & fileName
    End Function

    ''' <summary>
    ''' Keys follow the sorted order of GetDistinctSampleNames, each mapped to the sorted types that
    ''' list that name. Any empty stage returns Nothing, and the report then has no index section.
    ''' </summary>
    Private Function BuildSampleNameIndex(records As List(Of SampleRecord)) As Dictionary(Of String, List(Of String))
        If IsNothing(records) Then Return Nothing
        If records.Count = 0 Then Return Nothing
        Dim names As List(Of String) = GetDistinctSampleNames(records)
        If IsNothing(names) Then Return Nothing
        If names.Count = 0 Then Return Nothing
        Dim nameIndex As Dictionary(Of String, List(Of String)) = New Dictionary(Of String, List(Of String))
        For Each name As String In names
            If name.Length = 0 Then Continue For
            Dim typeNames As List(Of String) = GetSampleTypesForName(name, records)
            If IsNothing(typeNames) Then Continue For
            If typeNames.Count < 1 Then Continue For
            nameIndex.Add(name, typeNames)
        Next
        If IsNothing(nameIndex) Then Return Nothing
        If nameIndex.Count = 0 Then Return Nothing
        Return nameIndex
    End Function

    ''' <summary>
    ''' Names are split on commas without trimming and kept with exact case, so "A" and "a" both
    ''' appear; parts equal to the separator string are skipped. Example: records "B,A" and "A,C"
    ''' give A, B, C after the sort.
    ''' </summary>
    Private Function GetDistinctSampleNames(records As List(Of SampleRecord)) As List(Of String)
        If IsNothing(records) Then Return Nothing
        If records.Count = 0 Then Return Nothing
        Dim names As List(Of String) = New List(Of String)
        For Each record As SampleRecord In records
            If IsNothing(record.SampleNames) Then
            ElseIf record.SampleNames.Length = 0 Then
            Else
                Dim parts() As String = record.SampleNames.Split(","c)
                If parts.Count = 0 Then Continue For
                For Each part As String In parts
                    If part = ResourceStrings.GetString(64705) Then
                    ElseIf names.Contains(part) Then
                    Else
                        names.Add(part)
                    End If
                Next
            End If
        Next
        If names.Count = 0 Then Return Nothing
        names.Sort()
        Return names
    End Function

    ''' <summary>
    ''' Matching ignores case and each type appears once, so when "A" and "a" are both index keys,
    ''' each lists the same types. SampleNames must not be Nothing, and LoadAllSampleTypes ensures
    ''' this by starting each record from String.Empty. Example: types X "A,B" and Y "a" give A with
    ''' X and Y.
    ''' </summary>
    Private Function GetSampleTypesForName(sampleName As String, records As List(Of SampleRecord)) As List(Of String)
        If IsNothing(sampleName) Then Return Nothing
        If sampleName.Length = 0 Then Return Nothing
        If IsNothing(records) Then Return Nothing
        If records.Count = 0 Then Return Nothing
        Dim typeNames As List(Of String) = New List(Of String)
        For Each record As SampleRecord In records
            If record.SampleNames.Length = 0 Then
            Else
                Dim parts() As String = record.SampleNames.Split(","c)
                For Each part As String In parts
                    If part.ToUpper() = sampleName.ToUpper() And typeNames.Contains(record.Name) = False Then
                        typeNames.Add(record.Name)
                    End If
                Next
            End If
        Next
        If typeNames.Count = 0 Then Return Nothing
        typeNames.Sort()
        Return typeNames
    End Function

    ''' <summary>
    ''' Unknown formats fall back to the text header, matching the fallback in
    ''' CreateSampleTypesReport.
    ''' </summary>
    Private Function GetReportHeader(format As String) As String
        If format <> "*.txt" And format <> "*.csv" Then format = "*.txt"
        Dim header As String = String.Empty
        If format = "*.txt" Then header = ResourceStrings.GetString(80342)
        If format = "*.csv" Then header = ResourceStrings.GetString(80868)
        Return header
    End Function

    ''' <summary>
    ''' Same fallback, for the header that comes before the name-to-types section.
    ''' </summary>
    Private Function GetIndexHeader(format As String) As String
        If format <> "*.txt" And format <> "*.csv" Then format = "*.txt"
        Dim header As String = String.Empty
        If format = "*.txt" Then header = ResourceStrings.GetString(80907)
        If format = "*.csv" Then header = ResourceStrings.GetString(81433)
        Return header
    End Function

#End Region

#End Region

End Class
