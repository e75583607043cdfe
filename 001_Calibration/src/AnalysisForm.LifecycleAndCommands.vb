' Runs the analysis window's life cycle and routes its toolbar and menu commands. On Load,
' LoadProject checks the settings file and creates working folders under the start-up folder. It
' then uses the command-line arguments to choose between an interactive start and a batch run that
' loads a procedure and an analysis file and then closes the window. InitializeWorkspace creates a
' new SDMain host, applies settings, builds the tab dictionaries and sets log levels.
' BaselineView.IsBatchMode is shared state: ShowMessage, FormClosing and InitializeWorkspace all
' consult it, so it must be set before those run. Button and menu handlers mostly delegate to
' routines elsewhere in the class.
Imports System.IO
Imports DragonSD_AX

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

#Region " Declarations "

    ''' <summary>
    ''' Each flag is read from ResourceData as an integer, and any nonzero value means True.
    ''' IsLoaded decides which log-level blocks InitializeWorkspace runs, _isGridVisible is flipped
    ''' by ToggleUncorrectedSample, and _isBusy2 is reassigned at the start and end of
    ''' InitializeWorkspace.
    ''' </summary>
    Private AllowEdit As Boolean = ResourceData.ReadInt32(129904) <> 0
    Private _isBusy As Boolean = ResourceData.ReadInt32(129908) <> 0
    Private _isGridVisible As Boolean = ResourceData.ReadInt32(129912) <> 0
    Private IsLoaded As Boolean = ResourceData.ReadInt32(129916) <> 0
    ''' <summary>
    ''' These five fields are built from the same resource string appended to the application
    ''' folder, so they hold equal text until other code assigns them.
    ''' </summary>
    Private BlankFileCreated As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(162445)
    Private CalibrantFileCreated As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(162445)
    Private ExpectedIbpDefinition As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(162445)
    Private ExpectedFbpDefinition As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(162445)
    Private FirstLabel As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(162445)
    ''' <summary>
    ''' Unit and label paths follow the same pattern as above, but each uses its own resource
    ''' string.
    ''' </summary>
    Private _tempUnits As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(190251)
    Private _pressureUnits As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(190288)
    Private _massUnits As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(190325)
    Friend ThirdLabel As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(190362)
    Friend FourthLabel As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(190409)
    Private CalibrationFile As String = My.Application.Info.DirectoryPath & ResourceStrings.GetString(190484)
    ''' <summary>
    ''' Status texts come straight from resources, with no folder prefix.
    ''' </summary>
    Private BlankStatus As String = ResourceStrings.GetString(190607)
    Private CalibrantStatus As String = ResourceStrings.GetString(190654)
    ''' <summary>
    ''' ButtonBackColor is what the save handlers restore on btnSaveProcedure after a successful
    ''' save.
    ''' </summary>
    Friend SeriesColorBlank As Color = Color.Aqua
    Friend ButtonBackColor As Color = Color.LightGray
    Friend ValidBackColor As Color = Color.Black
    Friend ValidForeColor As Color = Color.LightGreen
    Friend ErrorBackColor As Color = Color.White
    Friend ErrorForeColor As Color = Color.Red
    ''' <summary>
    ''' Shadows hides the inherited Control.DefaultForeColor and DefaultBackColor for code that
    ''' reaches them through this form. They are typed Object, so callers must cast them back to
    ''' Color.
    ''' </summary>
    Friend Shadows DefaultForeColor As Object = Color.Black
    Friend Shadows DefaultBackColor As Object = Color.White
    ''' <summary>
    ''' ApplicationTitle is the caption of every message box this file shows, except the debug-log
    ''' prompt in InitializeWorkspace, which reads the same resource directly.
    ''' </summary>
    Friend ApplicationTitle As String = ResourceStrings.GetString(20157)
    Private _isBusy2 As Boolean = ResourceData.ReadInt32(129920) <> 0

#Region " Form Settings "

    ''' <summary>
    ''' Each get and each set opens its own IniFile on ActiveTitle and drops it afterwards, so
    ''' nothing is cached between calls. The getter and the setter take their setting selector from
    ''' different resource entries.
    ''' </summary>
    Public Property GeneralSettingValue As Integer
        Get
            Dim settingsFile As New IniFile(ActiveTitle)
            Return SettingsStore.GetGeneralInt(CType(ResourceData.ReadInt32(74684), SettingsStore.GeneralSetting), settingsFile)
        End Get
        Set(value As Integer)
            Dim settingsFile As New IniFile(ActiveTitle)
            Dim failed As Boolean
            ' The integer is stored as text through CStr, and GetGeneralInt turns it back into a
            ' number on read.
            SettingsStore.SetGeneralValue(CType(ResourceData.ReadInt32(74688), SettingsStore.GeneralSetting), CStr(value), failed, settingsFile)
            settingsFile = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Built like GeneralSettingValue: a fresh IniFile per access, with the file-history selector
    ''' for each direction read from its own resource entry.
    ''' </summary>
    Public Property LastOpenedFile As String
        Get
            Dim settingsFile As New IniFile(ActiveTitle)
            Return SettingsStore.GetLastFileOpened(CType(ResourceData.ReadInt32(74692), SettingsStore.FileHistorySetting), settingsFile)
        End Get
        Set(value As String)
            Dim settingsFile As New IniFile(ActiveTitle)
            Dim failed As Boolean
            SettingsStore.SetLastFileOpened(CType(ResourceData.ReadInt32(74696), SettingsStore.FileHistorySetting), value, failed, settingsFile)
            settingsFile = Nothing
        End Set
    End Property

#End Region

#Region " Environment "


#End Region

#Region " Threads "


#End Region

#End Region

    Public Sub New()
        InitializeComponent()
        ' WinForms honours the Location assigned at the end of this constructor only when
        ' StartPosition is Manual.
        StartPosition = CType(ResourceData.ReadInt32(129924), FormStartPosition)
        Dim targetScreen As Screen
        ' The IsNothing test on the application's MainForm, compared with a resource value,
        ' chooses between the screen holding the main form and the screen holding this form.
        If If(IsNothing(My.Application.ApplicationContext.MainForm), 1, 0) = ResourceData.ReadInt32(129928) Then
            targetScreen = Screen.FromControl(My.Application.ApplicationContext.MainForm)
        Else
            targetScreen = Screen.FromControl(Me)
        End If
        ' The free space (working-area width minus form width) is divided by a resource-read
        ' divisor using integer division \, so fractions are truncated. When the form is wider
        ' than the working area, the free space is negative.
        Dim posX As Integer = targetScreen.WorkingArea.Left + (targetScreen.WorkingArea.Width - Me.Width) \ ResourceData.ReadInt32(129932)
        Dim posY As Integer = targetScreen.WorkingArea.Top + (targetScreen.WorkingArea.Height - Me.Height) \ ResourceData.ReadInt32(129936)
        Me.Location = New Point(posX, posY)
    End Sub

    ''' <summary>
    ''' LoadProject may call Close while Load is still running, when the settings file check fails
    ''' or a batch run finishes.
    ''' </summary>
    Private Sub OnLoadForm(sender As Object, e As EventArgs) Handles Me.Load
        LoadProject()
    End Sub

    ''' <summary>
    ''' Exit in the File menu and the Exit button close the main window; OnFormClosing asks about
    ''' unsaved changes and cleans up.
    ''' </summary>
    Private Sub OnExitClick(sender As Object, e As EventArgs) Handles MenuExit.Click, btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' This handler has three outcomes. The IsBlankVisible branch only reassigns that flag and sets
    ''' e.Cancel from resources. The batch branch releases every file reference without asking. The
    ''' interactive branch asks the user, then saves and releases unless the close was cancelled.
    ''' </summary>
    Private Sub OnFormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If If(IsBlankVisible, 1, 0) = ResourceData.ReadInt32(74700) Then
            IsBlankVisible = ResourceData.ReadInt32(74704) <> 0
            e.Cancel = ResourceData.ReadInt32(74708) <> 0
        Else
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(74712) Then
                LogWriter.WriteDebugLog(ResourceStrings.GetString(124796), ResourceData.ReadInt32(74716) <> 0)
                LogWriter.WriteDebugLog(ResourceStrings.GetString(124829) & Environment.CommandLine, ResourceData.ReadInt32(74720) <> 0)
            End If
            ' In batch mode there is no prompt and no SaveProcedureToFolder call; the references
            ' are dropped and RunCleanup runs straight away.
            If BaselineView.IsBatchMode Then
                ProcedureFile = Nothing
                ReferenceFile = Nothing
                TargetFile = Nothing
                ActiveRTMixFile = Nothing
                NewRTMixFile = Nothing
                ResultFile = Nothing
                OutputFile = Nothing
                LogFile = Nothing
                Host = Nothing
                FormHelper.RunCleanup()
            Else
                ' The answer is pre-set from a resource value, so the comparisons below have a
                ' defined value even before a message box is shown.
                Dim answer As DialogResult = CType(ResourceData.ReadInt32(74724), DialogResult)
                ' This early return skips both the prompt and the cleanup. It depends on the batch
                ' flag and on whether the ActiveTitle settings file exists.
                If If(BaselineView.IsBatchMode, 1, 0) = ResourceData.ReadInt32(74728) And If(File.Exists(ActiveTitle), 1, 0) = ResourceData.ReadInt32(74732) Then Return
                ' VB's Or and And do not short-circuit, so all three HasPendingChanges calls,
                ' HasMatchingProcFileSuffix and HasProcedureFile run on every close. The result
                ' picks which of the two messages is shown.
                If (HasPendingChanges(CType(ResourceData.ReadInt32(74736), ViewMode)) Or HasPendingChanges(CType(ResourceData.ReadInt32(74740), ViewMode)) Or HasPendingChanges(CType(ResourceData.ReadInt32(74744), ViewMode))) And If(GeneralHelpers.HasMatchingProcFileSuffix(), 1, 0) = ResourceData.ReadInt32(74748) And HasProcedureFile() Then
                    answer = MessageBox.Show(ResourceStrings.GetString(124866), ApplicationTitle, CType(ResourceData.ReadInt32(74752), MessageBoxButtons), CType(ResourceData.ReadInt32(74756), MessageBoxIcon))
                    ' Only a reply equal to the resource-read result sets e.Cancel. Any other
                    ' reply leaves the close going ahead.
                    If CInt(answer) = ResourceData.ReadInt32(74760) Then e.Cancel = ResourceData.ReadInt32(74764) <> 0
                Else
                    answer = MessageBox.Show(ResourceStrings.GetString(125114), ApplicationTitle, CType(ResourceData.ReadInt32(74768), MessageBoxButtons), CType(ResourceData.ReadInt32(74772), MessageBoxIcon))
                    If CInt(answer) = ResourceData.ReadInt32(74776) Then e.Cancel = ResourceData.ReadInt32(74780) <> 0
                End If
                ' SaveProcedureToFolder runs first, while Host and the file fields still hold
                ' their objects. The curve state is then reset, and the references are cleared
                ' before RunCleanup.
                If If(e.Cancel, 1, 0) = ResourceData.ReadInt32(74784) Then
                    SaveProcedureToFolder()
                    CurveCalculations.InitializeState()
                    CurveCalculations.ClearState()
                    CurveCalculations.ResetDisplayOptions()
                    TargetFile = Nothing
                    ProcedureFile = Nothing
                    ActiveRTMixFile = Nothing
                    ReferenceFile = Nothing
                    NewRTMixFile = Nothing
                    ResultFile = Nothing
                    OutputFile = Nothing
                    LogFile = Nothing
                    Host = Nothing
                    FormHelper.RunCleanup()
                End If
            End If
        End If
    End Sub

    Private Sub OnResize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Chart and dashboard visibility is set from resources before and after the splitter
        ' adjustment. InitializeWorkspace uses the same pattern around its setup.
        Chart1.Visible = ResourceData.ReadInt32(74788) <> 0
        tabDashboard.Visible = ResourceData.ReadInt32(74792) <> 0
        AdjustSplitterDistance()
        Chart1.Visible = ResourceData.ReadInt32(74796) <> 0
        tabDashboard.Visible = ResourceData.ReadInt32(74800) <> 0
    End Sub

    Private Sub OnShown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown fires after the window is first painted, so any message from the decimal-separator
        ' check appears over a visible form.
        CheckDecimalSeparator()
    End Sub

    ''' <summary>
    ''' Form-level key events reach these handlers for keys aimed at child controls only when
    ''' KeyPreview is True. When the typed character's code matches the resource value, SendKeys
    ''' queues a replacement key sequence and the original character is marked handled.
    ''' </summary>
    Private Sub OnKeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        If AscW(e.KeyChar) = ResourceData.ReadInt32(74804) Then
            SendKeys.Send(ResourceStrings.GetString(16074))
            e.Handled = ResourceData.ReadInt32(74808) <> 0
        End If
    End Sub

    Private Sub OnKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Every key-down is echoed to the console through a resource format string, before any
        ' shortcut is tested.
        Console.WriteLine(String.Format(ResourceStrings.GetString(125209), e.KeyCode))
        ' Each shortcut uses the same test. Without Ctrl held, the If returns the resource value,
        ' so the shortcut fires only if that value is nonzero. With Ctrl held, it fires when the
        ' key code equals its own resource code. The blocks are separate Ifs, not ElseIf, so one
        ' key could trigger several of them if their codes coincide.
        If If(Not e.Control, ResourceData.ReadInt32(74816), If(CInt(e.KeyCode) = ResourceData.ReadInt32(74812), 1, 0)) <> 0 Then
            AutoAssignCalibrationPoint()
            e.Handled = ResourceData.ReadInt32(74820) <> 0
        End If
        If If(Not e.Control, ResourceData.ReadInt32(74828), If(CInt(e.KeyCode) = ResourceData.ReadInt32(74824), 1, 0)) <> 0 Then
            CommitCalibrationPoint()
            e.Handled = ResourceData.ReadInt32(74832) <> 0
        End If
        If If(Not e.Control, ResourceData.ReadInt32(74840), If(CInt(e.KeyCode) = ResourceData.ReadInt32(74836), 1, 0)) <> 0 Then
            DispatchRemoveCalibration()
            e.Handled = ResourceData.ReadInt32(74844) <> 0
        End If
        If If(Not e.Control, ResourceData.ReadInt32(74852), If(CInt(e.KeyCode) = ResourceData.ReadInt32(74848), 1, 0)) <> 0 Then
            ApplyCalibrationRange()
            e.Handled = ResourceData.ReadInt32(74856) <> 0
        End If
        If If(Not e.Control, ResourceData.ReadInt32(74864), If(CInt(e.KeyCode) = ResourceData.ReadInt32(74860), 1, 0)) <> 0 Then
            ApplyAreaRejectValue()
            e.Handled = ResourceData.ReadInt32(74868) <> 0
        End If
        If If(Not e.Control, ResourceData.ReadInt32(74876), If(CInt(e.KeyCode) = ResourceData.ReadInt32(74872), 1, 0)) <> 0 Then
            ' The two selection shortcuts share SelectCalibrationByKey and differ only in the
            ' resource string passed to it.
            SelectCalibrationByKey(ResourceStrings.GetString(125272))
            e.Handled = ResourceData.ReadInt32(74880) <> 0
        End If
        If If(Not e.Control, ResourceData.ReadInt32(74888), If(CInt(e.KeyCode) = ResourceData.ReadInt32(74884), 1, 0)) <> 0 Then
            SelectCalibrationByKey(ResourceStrings.GetString(125281))
            e.Handled = ResourceData.ReadInt32(74892) <> 0
        End If
        ' The help key is tested without any Ctrl check, and it opens the same help topic as the
        ' User Manual menu item.
        If CInt(e.KeyCode) = ResourceData.ReadInt32(74896) Then HelpManager.ShowHelpForTab(Me.Name)
    End Sub

    ''' <summary>
    ''' The start-up sequence first checks for the settings file, then resets the blank flag and
    ''' creates the working folders. It then reads the command line. Paths that return early skip
    ''' ApplyNewProcedureDefaults, which only the final fall-through path runs.
    ''' </summary>
    Private Sub LoadProject()
        ' If the ActiveTitle settings file check fails, the form reports it and closes from inside
        ' Load, and none of the set-up below runs.
        If If(FileIO.FileSystem.FileExists(ActiveTitle), 1, 0) = ResourceData.ReadInt32(74900) Then
            ShowMessage(ResourceStrings.GetString(125298), CType(ResourceData.ReadInt32(74904), MessageBoxButtons), CType(ResourceData.ReadInt32(74908), MessageBoxIcon))
            Close()
        Else
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(74912) Then
                LogWriter.WriteDebugLog(ResourceStrings.GetString(125452), ResourceData.ReadInt32(74916) <> 0)
                LogWriter.WriteDebugLog(ResourceStrings.GetString(124829) & Environment.CommandLine, ResourceData.ReadInt32(74920) <> 0)
            End If
            IsBlankVisible = ResourceData.ReadInt32(74924) <> 0
            ' Directory.CreateDirectory does nothing when the folder already exists, so the Exists
            ' tests only avoid a redundant call.
            If If(Directory.Exists(Application.StartupPath & ResourceStrings.GetString(125473)), 1, 0) = ResourceData.ReadInt32(74928) Then Directory.CreateDirectory(Application.StartupPath & ResourceStrings.GetString(125473))
            If If(Directory.Exists(Application.StartupPath & ResourceStrings.GetString(125484)), 1, 0) = ResourceData.ReadInt32(74932) Then Directory.CreateDirectory(Application.StartupPath & ResourceStrings.GetString(125484))
            If If(Directory.Exists(Application.StartupPath & ResourceStrings.GetString(125495)), 1, 0) = ResourceData.ReadInt32(74936) Then
                Dim createdFolder As DirectoryInfo = Directory.CreateDirectory(Application.StartupPath & ResourceStrings.GetString(125495))
            End If
            ' The batch flag is reset before the arguments are read, so a previous value does not
            ' leak into this start-up.
            BaselineView.IsBatchMode = ResourceData.ReadInt32(74940) <> 0
            Dim commandArgs As String() = Environment.GetCommandLineArgs()
            ' GetCommandLineArgs puts the program path at element 0, so the upper bound of the
            ' one-dimensional array equals the number of user arguments. The two Case values
            ' select the two supported argument shapes.
            If If(commandArgs.GetUpperBound(ResourceData.ReadInt32(74944)) < ResourceData.ReadInt32(74948), 1, 0) = ResourceData.ReadInt32(74952) Then
                Select Case commandArgs.GetUpperBound(ResourceData.ReadInt32(74956))
                    Case ResourceData.ReadInt32(74960)
                        ' In the first argument shape, the argument must start with a resource
                        ' prefix. The procedure path is then the first value read from that source
                        ' file by ReportWriter2.
                        If If(commandArgs(ResourceData.ReadInt32(74968)).ToString().StartsWith(ResourceStrings.GetString(116073)), 1, 0) = ResourceData.ReadInt32(74972) Then
                            Dim sourcePath As String = commandArgs(ResourceData.ReadInt32(74976))
                            If IsSourceFileValid(sourcePath) Then
                                Dim procedurePath As String = ReportWriter2.ReadFirstValue(sourcePath)
                                If IsTargetFileValid(procedurePath) Then
                                    ' The batch flag is set before InitializeWorkspace and changed
                                    ' again after it. The workspace set-up, including the start-up
                                    ' action and the debug prompt, sees the first value, and
                                    ' LoadProcedure sees the second.
                                    BaselineView.IsBatchMode = ResourceData.ReadInt32(74980) <> 0
                                    InitializeWorkspace()
                                    BaselineView.IsBatchMode = ResourceData.ReadInt32(74984) <> 0
                                    ' loadFailed is not read after this LoadProcedure call; the
                                    ' method returns whatever the load reports.
                                    Dim loadFailed As Boolean = ResourceData.ReadInt32(74988) <> 0
                                    LoadProcedure(procedurePath, ResourceData.ReadInt32(74992) <> 0, loadFailed, ResourceData.ReadInt32(74996) <> 0)
                                    Return
                                End If
                                ' When the procedure named in the source file fails validation,
                                ' the workspace still starts, but without a procedure and without
                                ' new-procedure defaults.
                                InitializeWorkspace()
                                Return
                            End If
                        End If
                    Case ResourceData.ReadInt32(74964)
                        ' The second argument shape is the batch run: a source file naming the
                        ' procedure, plus an analysis file to process.
                        BaselineView.IsBatchMode = ResourceData.ReadInt32(75000) <> 0
                        Dim sourceFile As String = commandArgs(ResourceData.ReadInt32(75004))
                        If IsSourceFileValid(sourceFile) Then
                            Dim procedureFilePath As String = ReportWriter2.ReadFirstValue(sourceFile)
                            If IsTargetFileValid(procedureFilePath) Then
                                Dim analysisFile As String = commandArgs(ResourceData.ReadInt32(75008))
                                If IsAnalysisFileValid(analysisFile) Then
                                    ' The window is hidden for the batch run, and BatchSource
                                    ' takes the second value from the same source file.
                                    Me.Visible = ResourceData.ReadInt32(75012) <> 0
                                    BaselineView.BatchSource = ReportWriter2.ReadSecondValue(sourceFile)
                                    Dim loadFailed As Boolean = ResourceData.ReadInt32(75016) <> 0
                                    InitializeWorkspace()
                                    LoadProcedure(procedureFilePath, ResourceData.ReadInt32(75020) <> 0, loadFailed, ResourceData.ReadInt32(75024) <> 0)
                                    ' A failed procedure load ends the run without loading the
                                    ' analysis file.
                                    If If(loadFailed, 1, 0) = ResourceData.ReadInt32(75028) Then
                                        Close()
                                        Return
                                    End If
                                    LoadFileAndRefresh(analysisFile, ResourceData.ReadInt32(75032) <> 0)
                                    ' After the analysis file is loaded and refreshed, the form
                                    ' closes, so a successful batch run ends the program's window
                                    ' without user input.
                                    Close()
                                    Return
                                End If
                                ' The validators are called again here. Their results decide
                                ' whether the run reports the file that failed and closes, or
                                ' falls through to the normal start-up below.
                                If If(IsAnalysisFileValid(analysisFile), 1, 0) = ResourceData.ReadInt32(75036) Then
                                    ShowMessage(analysisFile & ResourceStrings.GetString(125512), CType(ResourceData.ReadInt32(75040), MessageBoxButtons), CType(ResourceData.ReadInt32(75044), MessageBoxIcon))
                                    Close()
                                    Return
                                End If
                            End If
                            If If(IsTargetFileValid(procedureFilePath), 1, 0) = ResourceData.ReadInt32(75048) Then
                                ShowMessage(ResourceStrings.GetString(125545) & sourceFile & ResourceStrings.GetString(125512), CType(ResourceData.ReadInt32(75052), MessageBoxButtons), CType(ResourceData.ReadInt32(75056), MessageBoxIcon))
                                Close()
                                Return
                            End If
                        End If
                        If If(IsSourceFileValid(sourceFile), 1, 0) = ResourceData.ReadInt32(75060) Then
                            ShowMessage(sourceFile & ResourceStrings.GetString(125512), CType(ResourceData.ReadInt32(75064), MessageBoxButtons), CType(ResourceData.ReadInt32(75068), MessageBoxIcon))
                            Close()
                            Return
                        End If
                End Select
            End If
            ' Reached when no argument shape matched or when validation fell through. The
            ' workspace starts with defaults for a new procedure.
            InitializeWorkspace()
            ApplyNewProcedureDefaults()
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh workspace. Each call creates a new SDMain host, and IsSuppressed and _isBusy2
    ''' are set at the start and set again at the end, bracketing the set-up. The chart and
    ''' dashboard are hidden while this runs.
    ''' </summary>
    Private Sub InitializeWorkspace()
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(75072) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(125634), ResourceData.ReadInt32(75076) <> 0)
        Chart1.Visible = ResourceData.ReadInt32(75080) <> 0
        tabDashboard.Visible = ResourceData.ReadInt32(75084) <> 0
        Dim settingsFile As New IniFile(ActiveTitle)
        Host = New SDMain()
        IsSuppressed = ResourceData.ReadInt32(75088) <> 0
        _isBusy2 = ResourceData.ReadInt32(75092) <> 0
        BuildAnalysisSnapshot()
        PopulateAnalysisMethods()
        ' And does not short-circuit here, so StartupAction reads the settings file even when
        ' batch mode rules the action out. When the action is not run, the feedback label is
        ' cleared.
        If AppSettings.StartupAction(settingsFile) = ResourceData.ReadInt32(75096) And If(BaselineView.IsBatchMode, 1, 0) = ResourceData.ReadInt32(75100) Then
            AppSettings.RunStartupAction()
        Else
            lblFeedback.Text = ""
        End If
        ' A report-settings slot is chosen before ApplyReportSettings and
        ' CalibrationCalculator.ReloadSettings read from it.
        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(75104), ReportSettingsCache.SettingSlot)
        ApplyReportSettings()
        CalibrationCalculator.ReloadSettings()
        UpdateShortCutLabels()
        ' Each path is the start-up folder plus a resource name. ProcedureModifiedDate,
        ' DataDirectory and FileName all get the same path as the third folder LoadProject
        ' creates.
        ProcedureName = Application.StartupPath & ResourceStrings.GetString(125683)
        ProcedureDescription = Application.StartupPath & ResourceStrings.GetString(125758)
        OperatorName = Application.StartupPath & ResourceStrings.GetString(125807)
        ProcedureCreatedDate = Application.StartupPath & ResourceStrings.GetString(125848)
        ProcedureModifiedDate = Application.StartupPath & ResourceStrings.GetString(125495)
        DataDirectory = Application.StartupPath & ResourceStrings.GetString(125495)
        ReportFooter = Application.StartupPath & ResourceStrings.GetString(125887)
        ReportSubtitle = Application.StartupPath & ResourceStrings.GetString(125940)
        FileName = Application.StartupPath & ResourceStrings.GetString(125495)
        ' Only these four paths are checked for existence. Each missing one produces its own
        ' message with the path appended, and set-up continues.
        If If(File.Exists(ProcedureName), 1, 0) = ResourceData.ReadInt32(75108) Then ShowMessage(ResourceStrings.GetString(125981) & ProcedureName, CType(ResourceData.ReadInt32(75112), MessageBoxButtons), CType(ResourceData.ReadInt32(75116), MessageBoxIcon))
        If If(File.Exists(OperatorName), 1, 0) = ResourceData.ReadInt32(75120) Then ShowMessage(ResourceStrings.GetString(125981) & OperatorName, CType(ResourceData.ReadInt32(75124), MessageBoxButtons), CType(ResourceData.ReadInt32(75128), MessageBoxIcon))
        If If(File.Exists(ProcedureCreatedDate), 1, 0) = ResourceData.ReadInt32(75132) Then ShowMessage(ResourceStrings.GetString(125981) & ProcedureCreatedDate, CType(ResourceData.ReadInt32(75136), MessageBoxButtons), CType(ResourceData.ReadInt32(75140), MessageBoxIcon))
        If If(File.Exists(ReportSubtitle), 1, 0) = ResourceData.ReadInt32(75144) Then ShowMessage(ResourceStrings.GetString(125981) & ReportSubtitle, CType(ResourceData.ReadInt32(75148), MessageBoxButtons), CType(ResourceData.ReadInt32(75152), MessageBoxIcon))
        ' The LoadingApplication view state is applied before the window size and splitter are
        ' captured. A second view state is applied once the tab index exists.
        ApplyViewState(AnalysisViewMode.LoadingApplication)
        _chartBackground = Me.BackColor
        ' MinimumSize takes the form's current size before WindowState changes, so the window
        ' cannot be shrunk below its starting size.
        Me.MinimumSize = Size
        WindowState = CType(ResourceData.ReadInt32(75156), FormWindowState)
        ' The splitter height and distance are stored in _viewState after the window state is
        ' applied, so later restores use these values.
        _viewState.SplitHeight = splitMain.Height
        _viewState.SplitterDistance = splitMain.SplitterDistance
        FormHelper.SetFormIcon(Me)
        HelpLauncher.OpenHelp(Me)
        ResetChartStyle()
        ApplyMenuColors()
        ' The page dictionary is created empty just before BuildTabPageIndex fills it. The options
        ' and correlation dictionaries below follow the same order.
        _tabPagesByName = New Dictionary(Of String, TabPage)()
        BuildTabPageIndex()
        ApplyViewState(CType(ResourceData.ReadInt32(75160), AnalysisViewMode))
        SetSecondPanelCollapsed(ResourceData.ReadInt32(75164) <> 0)
        ' The dashboard tab is chosen by its key, taken from a resource string.
        tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(81562))
        OptionsTabs = New Dictionary(Of String, TabPage)()
        LoadOptionsTabs()
        CorrelationTabs = New Dictionary(Of String, TabPage)()
        LoadCorrelationTabs()
        gridCalibrationTable.EnableHeadersVisualStyles = ResourceData.ReadInt32(75168) <> 0
        IsSuppressed = ResourceData.ReadInt32(75172) <> 0
        _isBusy2 = ResourceData.ReadInt32(75176) <> 0
        settingsFile = Nothing
        Chart1.Visible = ResourceData.ReadInt32(75180) <> 0
        tabDashboard.Visible = ResourceData.ReadInt32(75184) <> 0
        ' This prompt depends on IsLoaded, the current debug level and the batch flag. A matching
        ' answer changes DebugLogLevel and reloads the debug-log switch.
        If If(IsLoaded, 1, 0) = ResourceData.ReadInt32(75188) Then
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(75192) And If(BaselineView.IsBatchMode, 1, 0) = ResourceData.ReadInt32(75196) Then
                Dim answer As DialogResult = MessageBox.Show(ResourceStrings.GetString(126149), ResourceStrings.GetString(20157), CType(ResourceData.ReadInt32(75200), MessageBoxButtons), CType(ResourceData.ReadInt32(75204), MessageBoxIcon))
                If CInt(answer) = ResourceData.ReadInt32(75208) Then
                    LogWriter.DebugLogLevel = CByte(ResourceData.ReadInt32(75212))
                    LogWriter.LoadDebugLogEnabled()
                End If
            End If
        End If
        ' When this block and the prompt above both run, the DebugLogLevel set here replaces the
        ' one the prompt set.
        If IsLoaded Then
            LogWriter.ErrorLogLevel = CByte(ResourceData.ReadInt32(75216))
            LogWriter.TraceLogLevel = CByte(ResourceData.ReadInt32(75220))
            LogWriter.DebugLogLevel = CByte(ResourceData.ReadInt32(75224))
        End If
    End Sub

    ''' <summary>
    ''' The three checks run in order: Nothing, then zero length, then file existence. ElseIf
    ''' ensures path.Length is never read on Nothing. Each outcome's Boolean comes from its own
    ''' resource entry.
    ''' </summary>
    Private Function IsSourceFileValid(path As String) As Boolean
        If IsNothing(path) Then
            Return ResourceData.ReadInt32(75228) <> 0
        ElseIf path.Length = ResourceData.ReadInt32(75232) Then
            Return ResourceData.ReadInt32(75236) <> 0
        ElseIf If(File.Exists(path), 1, 0) = ResourceData.ReadInt32(75240) Then
            Return ResourceData.ReadInt32(75244) <> 0
        Else
            Return ResourceData.ReadInt32(75248) <> 0
        End If
    End Function

    ''' <summary>
    ''' Uses the same three-step check as IsSourceFileValid, but with its own result entries.
    ''' LoadProject applies it to the procedure path read from the source file.
    ''' </summary>
    Private Function IsTargetFileValid(path As String) As Boolean
        If IsNothing(path) Then
            Return ResourceData.ReadInt32(75252) <> 0
        ElseIf path.Length = ResourceData.ReadInt32(75256) Then
            Return ResourceData.ReadInt32(75260) <> 0
        ElseIf If(File.Exists(path), 1, 0) = ResourceData.ReadInt32(75264) Then
            Return ResourceData.ReadInt32(75268) <> 0
        Else
            Return ResourceData.ReadInt32(75272) <> 0
        End If
    End Function

    ''' <summary>
    ''' Uses the same three-step check again, applied to the analysis file given as the batch
    ''' argument.
    ''' </summary>
    Private Function IsAnalysisFileValid(path As String) As Boolean
        If IsNothing(path) Then
            Return ResourceData.ReadInt32(75276) <> 0
        ElseIf path.Length = ResourceData.ReadInt32(75280) Then
            Return ResourceData.ReadInt32(75284) <> 0
        ElseIf If(File.Exists(path), 1, 0) = ResourceData.ReadInt32(75288) Then
            Return ResourceData.ReadInt32(75292) <> 0
        Else
            Return ResourceData.ReadInt32(75296) <> 0
        End If
    End Function

    ''' <summary>
    ''' When not in batch mode, the message box is shown with ApplicationTitle as its caption. In
    ''' batch mode, the text is written to the trace log with a resource prefix, but only when the
    ''' trace level equals the resource value. Otherwise the message is dropped.
    ''' </summary>
    Public Sub ShowMessage(message As String, Optional buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional icon As MessageBoxIcon = MessageBoxIcon.Asterisk)
        If If(BaselineView.IsBatchMode, 1, 0) = ResourceData.ReadInt32(75300) Then
            Dim result As DialogResult = MessageBox.Show(message, ApplicationTitle, buttons, icon)
        End If
        If BaselineView.IsBatchMode Then
            If LogWriter.TraceLogLevel = ResourceData.ReadInt32(75304) Then LogWriter.WriteTraceLog(ResourceStrings.GetString(126260) & message)
        End If
    End Sub

    Private Sub ToggleBlankSeries(sender As Object, e As EventArgs) Handles btnShowBlankToggle.Click
        ' An empty blank series leaves everything unchanged. Otherwise the series is hidden by
        ' painting it the chart's back colour and shown again in the configured blank colour. The
        ' button's font style marks which state is current.
        If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(75308) Then
        ElseIf Chart1.Series(ResourceStrings.GetString(82190)).Color = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.BlankSeriesColor)) Then
            Chart1.Series(ResourceStrings.GetString(82190)).Color = Chart1.BackColor
            btnShowBlankToggle.Font = New Font(btnShowBlankToggle.Font, CType(ResourceData.ReadInt32(75312), FontStyle))
        Else
            Chart1.Series(ResourceStrings.GetString(82190)).Color = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.BlankSeriesColor))
            btnShowBlankToggle.Font = New Font(btnShowBlankToggle.Font, CType(ResourceData.ReadInt32(75316), FontStyle))
        End If
    End Sub

    Private Sub ToggleUncorrectedSample(sender As Object, e As EventArgs) Handles btnShowUncorrectedSampleToggle.Click
        ' The flag is flipped through resource values, and the new value is passed to both colour
        ' routines so the grid and the chart agree.
        If _isGridVisible Then
            _isGridVisible = ResourceData.ReadInt32(75320) <> 0
            btnShowUncorrectedSampleToggle.Font = New Font(btnShowUncorrectedSampleToggle.Font, CType(ResourceData.ReadInt32(75324), FontStyle))
        Else
            _isGridVisible = ResourceData.ReadInt32(75328) <> 0
            btnShowUncorrectedSampleToggle.Font = New Font(btnShowUncorrectedSampleToggle.Font, CType(ResourceData.ReadInt32(75332), FontStyle))
        End If
        ApplySeriesColor(_isGridVisible)
        SetSeriesColor(_isGridVisible)
    End Sub

    Private Sub ToggleMaterialLines(sender As Object, e As EventArgs) Handles btnShowMaterialLinesToggle.Click
        ' Both material series must have points, since an empty first or second series stops the
        ' toggle. The first series' state alone decides the button's font. The second series flips
        ' from its own state, so the two stay out of step if they ever differ.
        If Chart1.Series(ResourceStrings.GetString(126281)).Points.Count = ResourceData.ReadInt32(75336) Or Chart1.Series(ResourceStrings.GetString(126302)).Points.Count = ResourceData.ReadInt32(75340) Then
        Else
            If If(Chart1.Series(ResourceStrings.GetString(126281)).Enabled, 1, 0) = ResourceData.ReadInt32(75344) Then
                Chart1.Series(ResourceStrings.GetString(126281)).Enabled = ResourceData.ReadInt32(75348) <> 0
                btnShowMaterialLinesToggle.Font = New Font(btnShowMaterialLinesToggle.Font, CType(ResourceData.ReadInt32(75352), FontStyle))
            Else
                Chart1.Series(ResourceStrings.GetString(126281)).Enabled = ResourceData.ReadInt32(75356) <> 0
                btnShowMaterialLinesToggle.Font = New Font(btnShowMaterialLinesToggle.Font, CType(ResourceData.ReadInt32(75360), FontStyle))
            End If
            If If(Chart1.Series(ResourceStrings.GetString(126302)).Enabled, 1, 0) = ResourceData.ReadInt32(75364) Then
                Chart1.Series(ResourceStrings.GetString(126302)).Enabled = ResourceData.ReadInt32(75368) <> 0
            Else
                Chart1.Series(ResourceStrings.GetString(126302)).Enabled = ResourceData.ReadInt32(75372) <> 0
            End If
        End If
    End Sub

    Private Sub ToggleSecondarySeries(sender As Object, e As EventArgs) Handles btnShowBPCurveToggle.Click
        ' Toggles the series only when it has points. No button styling changes.
        If Chart1.Series(ResourceStrings.GetString(126323)).Points.Count = ResourceData.ReadInt32(75376) Then
        ElseIf Chart1.Series(ResourceStrings.GetString(126323)).Enabled Then
            Chart1.Series(ResourceStrings.GetString(126323)).Enabled = ResourceData.ReadInt32(75380) <> 0
        Else
            Chart1.Series(ResourceStrings.GetString(126323)).Enabled = ResourceData.ReadInt32(75384) <> 0
        End If
    End Sub

    Private Sub ToggleChartGridLines(sender As Object, e As EventArgs) Handles btnShowGridLinesToggle.Click
        ' Returns early when both the procedure check and the sample check match their resource
        ' values. Otherwise the X-axis grid state decides the new state of both the X and Y grids.
        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(75388) And If(HasSampleFile(), 1, 0) = ResourceData.ReadInt32(75392) Then Return
        If Chart1.ChartAreas(ResourceData.ReadInt32(75396)).AxisX.MajorGrid.Enabled Then
            Chart1.ChartAreas(ResourceData.ReadInt32(75400)).AxisX.MajorGrid.Enabled = ResourceData.ReadInt32(75404) <> 0
            Chart1.ChartAreas(ResourceData.ReadInt32(75408)).AxisY.MajorGrid.Enabled = ResourceData.ReadInt32(75412) <> 0
        Else
            Chart1.ChartAreas(ResourceData.ReadInt32(75416)).AxisX.MajorGrid.Enabled = ResourceData.ReadInt32(75420) <> 0
            Chart1.ChartAreas(ResourceData.ReadInt32(75424)).AxisY.MajorGrid.Enabled = ResourceData.ReadInt32(75428) <> 0
        End If
    End Sub

    Private Sub ToggleTraceSeries(sender As Object, e As EventArgs) Handles btnShowTrueZeroToggle.Click
        ' Unlike the other toggles, this one has no empty-series check.
        If Chart1.Series(ResourceStrings.GetString(126340)).Enabled Then
            Chart1.Series(ResourceStrings.GetString(126340)).Enabled = ResourceData.ReadInt32(75432) <> 0
        Else
            Chart1.Series(ResourceStrings.GetString(126340)).Enabled = ResourceData.ReadInt32(75436) <> 0
        End If
    End Sub

    Private Sub ToggleOverlayRTMix(sender As Object, e As EventArgs) Handles btnOverlayRTMixToggle.Click
        ' The overlay needs points in its series, and it needs the sample check to pass.
        If Chart1.Series(ResourceStrings.GetString(18098)).Points.Count = ResourceData.ReadInt32(75440) Then Return
        If If(HasSampleFile(), 1, 0) = ResourceData.ReadInt32(75444) Then Return
        If Chart1.Series(ResourceStrings.GetString(18098)).Enabled Then
            Chart1.Series(ResourceStrings.GetString(18098)).Enabled = ResourceData.ReadInt32(75448) <> 0
            btnOverlayRTMixToggle.Font = New Font(btnOverlayRTMixToggle.Font, CType(ResourceData.ReadInt32(75452), FontStyle))
            ' Hiding the overlay resets the axis maximum and range for a resource-chosen plot
            ' mode. Showing it rescales both axes instead. IsOverlayEnabled records the new state,
            ' and UpdateMarkers redraws markers for either outcome.
            ApplyXAxisMaximum(CType(ResourceData.ReadInt32(75456), PlotMode))
            ApplyYAxisRange(CType(ResourceData.ReadInt32(75460), PlotMode))
            IsOverlayEnabled = ResourceData.ReadInt32(75464) <> 0
        Else
            Chart1.Series(ResourceStrings.GetString(18098)).Enabled = ResourceData.ReadInt32(75468) <> 0
            btnOverlayRTMixToggle.Font = New Font(btnOverlayRTMixToggle.Font, CType(ResourceData.ReadInt32(75472), FontStyle))
            RescaleChartAxes()
            IsOverlayEnabled = ResourceData.ReadInt32(75476) <> 0
        End If
        UpdateMarkers()
    End Sub

    Private Sub OnIdleNoOp(sender As Object, e As EventArgs) Handles btnOverlayRTMixToggle.MouseHover
    End Sub

    Private Sub ApplyDefaultLayout(sender As Object, e As EventArgs) Handles btnChartUnzoomAxisX.Click
        ' The three unzoom handlers share this sequence: reset the zoom, redraw markers, refresh
        ' the three dashboard tabs, then return focus to the chart panel.
        ResetXZoom()
        UpdateMarkers()
        OnDashboardTabChanged3()
        OnDashboardTabChanged2()
        HandleDashboardTabSelected()
        splitMain.Panel1.Select()
    End Sub

    Private Sub ApplyFullLayout(sender As Object, e As EventArgs) Handles btnChartUnzoomAxisY.Click
        ResetYZoom()
        UpdateMarkers()
        OnDashboardTabChanged3()
        OnDashboardTabChanged2()
        HandleDashboardTabSelected()
        splitMain.Panel1.Select()
    End Sub

    Private Sub ApplyLayoutWithFlag(sender As Object, e As EventArgs) Handles btnChartUnzoomed.Click
        ' The full unzoom passes a resource flag to ResetChartZoom and otherwise matches the
        ' single-axis handlers.
        ResetChartZoom(ResourceData.ReadInt32(75480) <> 0)
        UpdateMarkers()
        OnDashboardTabChanged3()
        OnDashboardTabChanged2()
        HandleDashboardTabSelected()
        splitMain.Panel1.Select()
    End Sub

    Private Sub FocusUnzoomAxisY(sender As Object, e As EventArgs) Handles btnChartUnzoomAxisY.MouseHover
        ' Hovering gives the button focus, and the click handlers hand focus back to
        ' splitMain.Panel1.
        btnChartUnzoomAxisY.Select()
    End Sub

    Private Sub FocusUnzoomAxisX(sender As Object, e As EventArgs) Handles btnChartUnzoomAxisX.MouseHover
        btnChartUnzoomAxisX.Select()
    End Sub

    Private Sub FocusUnzoomed(sender As Object, e As EventArgs) Handles btnChartUnzoomed.MouseHover
        btnChartUnzoomed.Select()
    End Sub

    Private Sub SaveProcedureAs(sender As Object, e As EventArgs) Handles btnOpenSample.Click, MenuOpenSampleFile.Click
        ' Opens a sample file. cancelled and selectedPath are read after BrowseSampleFile returns,
        ' and the load is bracketed by ShowDashboard and HideDashboard.
        Dim cancelled As Boolean = ResourceData.ReadInt32(75484) <> 0
        Dim selectedPath As String = ""
        BrowseSampleFile(selectedPath, cancelled, Nothing)
        If If(cancelled, 1, 0) = ResourceData.ReadInt32(75488) Then Return
        ShowDashboard()
        LoadFileAndRefresh(selectedPath, ResourceData.ReadInt32(75492) <> 0)
        HideDashboard()
    End Sub

    Private Sub ExportResults(sender As Object, e As EventArgs) Handles btnCloseSample.Click, MenuCloseCurrentSample.Click
        ' Closing the current sample only resets the view state.
        ResetViewState()
    End Sub

    Private Sub StartOrStopRun(sender As Object, e As EventArgs) Handles btnSaveSDF.Click, MenuSaveResultsToSDFFile.Click
        ' If the procedure file suffix matches, the existing file is overwritten. Otherwise the
        ' procedure is saved along with an export.
        If GeneralHelpers.HasMatchingProcFileSuffix() Then
            OverwriteProcedureFile()
        Else
            SaveProcedureWithExport()
        End If
    End Sub

    Private Sub OpenProcedure(sender As Object, e As EventArgs) Handles btnOpenProcedure.Click, MenuOpenProcedureFile.Click
        ' The same resource flags are passed to LoadProcedure from the recent-procedures menu, so
        ' both paths open a procedure the same way.
        Dim cancelled As Boolean = ResourceData.ReadInt32(75496) <> 0
        Dim selectedPath As String = ""
        BrowseProcedureFile(selectedPath, cancelled, Nothing)
        If If(cancelled, 1, 0) = ResourceData.ReadInt32(75500) Then Return
        Dim loadFailed As Boolean = ResourceData.ReadInt32(75504) <> 0
        LoadProcedure(selectedPath, ResourceData.ReadInt32(75508) <> 0, loadFailed, ResourceData.ReadInt32(75512) <> 0)
    End Sub

    Private Sub ToggleEditMode(sender As Object, e As EventArgs) Handles btnCloseProcedure.Click, MenuCloseCurrentProcedure.Click
        ' The busy state is set before the save prompt and cleared on both outcomes. Only a close
        ' that goes ahead also collapses the second panel.
        SetBusyStateTimed(ResourceData.ReadInt32(75516) <> 0, Nothing)
        Dim cancelled As Boolean = ResourceData.ReadInt32(75520) <> 0
        ConfirmSaveOnClose(cancelled)
        If If(cancelled, 1, 0) = ResourceData.ReadInt32(75524) Then
            SetBusyStateTimed(ResourceData.ReadInt32(75528) <> 0, Nothing)
        Else
            SetSecondPanelCollapsed(ResourceData.ReadInt32(75532) <> 0)
            SetBusyStateTimed(ResourceData.ReadInt32(75536) <> 0, Nothing)
        End If
    End Sub

    Private Sub CreateNewProcedure(sender As Object, e As EventArgs) Handles btnMakeDefaultProcedure.Click
        ' Records the current procedure's file name as the default procedure in the settings file.
        ' It refuses, with a message, when the procedure file suffix matches, and it returns
        ' silently when the procedure check matches its resource value.
        If If(IsNothing(Host), 1, 0) = ResourceData.ReadInt32(75540) Then
            If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(75544) Then Return
            If GeneralHelpers.HasMatchingProcFileSuffix() Then
                ShowMessage(ResourceStrings.GetString(126359), CType(ResourceData.ReadInt32(75548), MessageBoxButtons), CType(ResourceData.ReadInt32(75552), MessageBoxIcon))
                Return
            End If
            ' The busy label text comes from ChartTextResources. The IniFile is used only for this
            ' one assignment.
            SetBusyStateTimed(ResourceData.ReadInt32(75556) <> 0, ChartTextResources.GetLabel2())
            Dim settingsFile As New IniFile(ActiveTitle)
            AppSettings.DefaultProcedureFile(settingsFile) = Host.CurrProc.FileName
            settingsFile = Nothing
            SetBusyStateTimed(ResourceData.ReadInt32(75560) <> 0, Nothing)
            splitMain.Panel1.Select()
        End If
    End Sub

    Private Sub UpdateSaveButtonState(sender As Object, e As EventArgs) Handles btnSaveProcedure.Click, MenuSaveCurrentProcedure.Click
        Dim saved As Boolean = ResourceData.ReadInt32(75564) <> 0
        ' A save that reports success restores the button's normal back colour.
        SaveAndReloadProcedure(ResourceData.ReadInt32(75568) <> 0, saved)
        If saved Then btnSaveProcedure.BackColor = ButtonBackColor
    End Sub

    Private Sub CloseProcedure(sender As Object, e As EventArgs) Handles btnCalculateSampleResults.Click
        RunCalculation()
        splitMain.Panel1.Select()
    End Sub

    Private Sub ShowSettingsDialog2(sender As Object, e As EventArgs) Handles btnOpenSettings.Click, MenuOptions.Click
        ' Setting a My.Forms default instance to Nothing disposes it, so each Options dialog is a
        ' new form.
        My.Forms.OptionsForm.StartPosition = CType(ResourceData.ReadInt32(75572), FormStartPosition)
        Dim result As DialogResult = My.Forms.OptionsForm.ShowDialog()
        My.Forms.OptionsForm = Nothing
        ' After the dialog closes, the user-applications menu is made visible, depending on the
        ' record names and a valid record file.
        If If(RecordStore.AllRecordsNamed(), 1, 0) = ResourceData.ReadInt32(75576) And If(RecordStore.ValidateRecordFile(), 1, 0) = ResourceData.ReadInt32(75580) Then MenuUserApplications.Visible = ResourceData.ReadInt32(75584) <> 0
        splitMain.Panel1.Select()
    End Sub

    Private Sub ShowCalibrationPanel(sender As Object, e As EventArgs) Handles btnShowReport.Click
        ' The report button wraps RunReport in the busy state. The menu report handlers below call
        ' RunReport without it.
        SetBusyStateTimed(ResourceData.ReadInt32(75588) <> 0, Nothing)
        RunReport(CType(ResourceData.ReadInt32(75592), CalibrationAction), Nothing)
        splitMain.Panel1.Select()
        SetBusyStateTimed(ResourceData.ReadInt32(75596) <> 0, Nothing)
    End Sub

    ' The menu items whose routine their name shows, joined as the toolbar buttons above are.
    Private Sub SaveProcedureAsClick(sender As Object, e As EventArgs) Handles MenuSaveCurrentProcedureAs.Click
        Dim saved As Boolean = False
        ' Save As passes True instead of the resource flag and otherwise matches the Save handler.
        SaveAndReloadProcedure(True, saved)
        If saved Then btnSaveProcedure.BackColor = ButtonBackColor
    End Sub

    Private Sub ShowReportClick(sender As Object, e As EventArgs) Handles MenuShowAnalysisReport.Click
        ' Each report menu item passes a fixed CalibrationAction instead of a resource-read one.
        RunReport(CalibrationAction.ShowBPReport)
    End Sub

    Private Sub PrintReportClick(sender As Object, e As EventArgs) Handles MenuPrintAnalysisReport.Click
        RunReport(CalibrationAction.PrintBPReportDirect)
    End Sub

    Private Sub PdfReportClick(sender As Object, e As EventArgs) Handles MenuSaveAnalysisReportToPDF.Click
        RunReport(CalibrationAction.PrintBPReportPDF)
    End Sub

    Private Sub OpenSdfClick(sender As Object, e As EventArgs) Handles MenuOpenSDFFile.Click
        OpenSdfDialog()
    End Sub

    Private Sub ShowEditorClick(sender As Object, e As EventArgs) Handles MenuCorrelationsEditor.Click, MenuReferenceGasOilEditor.Click, MenuSampleTypesEditor.Click, MenuFileViewer.Click
        If sender Is MenuCorrelationsEditor Then
            ' Kept: CorrelationTabs holds this instance's pages, which ApplyTabLayout puts back.
            My.Forms.CorrelationModelForm.ShowDialog()
        ElseIf sender Is MenuReferenceGasOilEditor Then
            ' The other editors are reset to Nothing after closing, so each opening builds a new
            ' form, while the correlation editor keeps its instance.
            My.Forms.RgoEditorForm.ShowDialog()
            My.Forms.RgoEditorForm = Nothing
        ElseIf sender Is MenuSampleTypesEditor Then
            My.Forms.SampleTypeForm.ShowDialog()
            My.Forms.SampleTypeForm = Nothing
        Else
            My.Forms.ChartForm.ShowDialog()
            My.Forms.ChartForm = Nothing
        End If
    End Sub

    Private Sub HelpClick(sender As Object, e As EventArgs) Handles MenuHelpUserManual.Click
        ' Opens the same help topic as the help key in OnKeyDown.
        HelpManager.ShowHelpForTab(Me.Name)
    End Sub

    ' The recent-file menus, filled when the File menu opens from the lists that the Save*Entries
    ' routines keep: procedures (SaveSampleEntries, LoadProcedure), samples (SaveProcedureEntries,
    ' LoadFileAndRefresh), SDF files (SaveCalibrantEntries) and output files (SaveResultsEntries,
    ' from the report writers).
    Private Sub FillRecentMenus(sender As Object, e As EventArgs) Handles FileMenu.DropDownOpening
        FillRecentMenu(MenuRecentProcedureFiles, LoadSampleEntries())
        FillRecentMenu(MenuRecentSampleFiles, LoadProcedureEntries())
        FillRecentMenu(MenuRecentSDFFiles, LoadCalibrantEntries())
        FillRecentMenu(MenuRecentOutputFiles, LoadResultsEntries())
    End Sub

    Private Sub FillRecentMenu(ByVal menu As ToolStripMenuItem, ByVal entries As Dictionary(Of Integer, String))
        ' The submenu is cleared first so that entries do not pile up each time the File menu
        ' opens. Items follow the dictionary's enumeration order, and an empty dictionary leaves
        ' the submenu empty.
        menu.DropDownItems.Clear()
        For Each entry As KeyValuePair(Of Integer, String) In entries
            ' The item text is the stored path, and OpenRecentFile reads that path back from the
            ' item's Text.
            menu.DropDownItems.Add(entry.Value, Nothing, AddressOf OpenRecentFile)
        Next
    End Sub

    ' Each entry opens its file as the matching Open routine does, without the dialog.
    Private Sub OpenRecentFile(sender As Object, e As EventArgs)
        ' Only FillRecentMenu attaches this handler, so the sender is a ToolStripItem. Its
        ' OwnerItem is the submenu it was added to, which identifies the list. Any item not in the
        ' first three menus is treated as an SDF file.
        Dim item As ToolStripItem = DirectCast(sender, ToolStripItem)
        If item.OwnerItem Is MenuRecentProcedureFiles Then
            ' Uses the same flags as OpenProcedure, so a recent procedure loads just as one picked
            ' in the dialog.
            Dim loadFailed As Boolean = ResourceData.ReadInt32(75504) <> 0
            LoadProcedure(item.Text, ResourceData.ReadInt32(75508) <> 0, loadFailed, ResourceData.ReadInt32(75512) <> 0)
        ElseIf item.OwnerItem Is MenuRecentSampleFiles Then
            ShowDashboard()
            ' Samples load inside the same dashboard bracket as the open-sample button.
            LoadFileAndRefresh(item.Text, ResourceData.ReadInt32(75492) <> 0)
            HideDashboard()
        ElseIf item.OwnerItem Is MenuRecentOutputFiles Then
            ' The report writers' output files are text; they open in the text viewer.
            GeneralHelpers.OpenFileInViewer(item.Text)
        Else
            ' SDF entries go to OpenSdfFile directly, skipping the dialog that OpenSdfDialog
            ' shows.
            OpenSdfFile(item.Text)
        End If
    End Sub

End Class
