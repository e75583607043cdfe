''' <summary>
''' Decides at start-up whether the main window opens: load checks the framework, runs the
''' TrialManager checks when the program is started with no extra arguments, and turns a single
''' /file: argument into an encrypted settings entry followed by a request to restart. When start-up
''' gets through, the form either calls ShowApp at once or shows the version and waits five seconds
''' on Timer1 before showing AppContext.AppContext.AnalysisForm. Nearly every click on the splash's
''' labels and pictures also calls ShowApp, so the wait can be skipped. _launchedFromArgs, set early
''' in load, decides whether the trial checks run.
''' </summary>
Public NotInheritable Class SplashForm


#Region "Variables & Properties"

    ''' <summary>
    ''' True when the command line holds only the executable path; within this class it is set and
    ''' read only in SplashForm_Load.
    ''' </summary>
    Public _launchedFromArgs As Boolean
#End Region

#Region "Constructors"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Methods"

#Region "Form Controls & Events"

    ''' <summary>
    ''' Load Splash screen and register app 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub SplashForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A False result ends start-up here, before any trial or argument handling runs.
        Dim frameworkOk As Boolean = False
        frameworkOk = GeneralHelpers.HasFrameworkVersion()
        If frameworkOk = False Then
            Dim result As DialogResult = DialogResult.None
            result = MessageBox.Show("Dragon requires an active internet conneciton to run. Do you want to connect your computer to the internet? " & AppContext.AppContext.AnalysisForm.ApplicationTitle & " will now close.", "Dragon IISD", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            If result = DialogResult.Yes Then
                ' Only a Yes answer opens the link; both answers then close the form.
                Process.Start("http://setup.example")
            End If
            Me.Close()
            Exit Sub

        End If

        ' GetCommandLineArgs puts the executable path at index 0, so "DragonIISD.exe" alone gives
        ' an upper bound of 0 and sets the flag, while "DragonIISD.exe /file:abc.txt" gives 1 and
        ' skips the trial checks.
        _launchedFromArgs = False
        Dim args As String() = Environment.GetCommandLineArgs
        If args.GetUpperBound(0) < 1 Then _launchedFromArgs = True
        ' hwnd starts at 0 and is handed to CheckTrial, then to TestFlag and ConfirmAndReset
        ' below.
        Dim hwnd As Integer = 0

        If _launchedFromArgs = True Then
            ' A False result from CheckTrial logs and closes before the activation checks run.
            If TrialManager.CheckTrial(CInt(Me.Handle), hwnd) = False Then
                LogWriter.WriteDebugLog("Could not find main window.", True)
                Close()
                Exit Sub
            End If

            If TrialManager.IsActivated() Then
                MessageBox.Show("You are running the limited PC version." & vbCrLf & TrialManager.GetTrialStatusText() & vbCrLf & "The PC Version can only run on the machine it was licensed on." & vbCrLf & "The RHEL Version is required to run on a Server and on other machines.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


            ' And, unlike AndAlso, evaluates both sides, so TestFlag runs even when IsActivated is
            ' False.
            If TrialManager.IsActivated() = True And TrialManager.TestFlag(hwnd) = True Then
                Dim confirmed As Boolean = False
                ' The form stays open only when confirmed is True after this call; otherwise the
                ' failure is logged with the hwnd value.
                TrialManager.ConfirmAndReset(CInt(Me.Handle), hwnd, confirmed)
                If confirmed = False Then
                    LogWriter.WriteDebugLog("Registering " & CStr(hwnd) & " this is the WorkingInSIMDIS version. Resulted in failure. ", True)
                    Close()
                    Exit Sub
                End If
                LogWriter.WriteDebugLog("Registering " & CStr(hwnd) & " this is the WorkingInSIMDIS version. Resulted in success. ", False)
            End If
        End If

        If _launchedFromArgs Then
            ' A second gate for the same no-argument case; a False result is traced and the form
            ' closes.
            If TrialManager.IsTrialValid(0) = False Then
                LogWriter.WriteTraceLog("Could not find main window.")
                Close()
                Exit Sub
            End If
        End If

        ' ShowApp returns here, so the argument check and timer setup below still run after it.
        If _launchedFromArgs Then ShowApp()

        ' Only exactly one argument is examined; with two or more, load goes straight to the
        ' version label and timer.
        If args.GetUpperBound(0) = 1 Then
            If args(1).ToString.StartsWith("/file:") Then
                ' Replace removes every "/file:" in the text, not just the prefix;
                ' "/file:data.csv" gives "data.csv".
                Dim fileName As String = args(1).Replace("/file:", "")

                If fileName.Length = 0 Then
                    MessageBox.Show("DragonIISD.exe /file:<filename>", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Close()
                    Exit Sub
                End If
                ' Names of 1 to 4 characters are rejected: "a.tx" (4) stops here, "a.txt" (5)
                ' passes.
                If fileName.Length < 5 Then
                    MessageBox.Show("DragonIISD.exe /file:<filename>  (Filename must be at least 3 characters.)", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Close()
                    Exit Sub
                End If

                ' The name is encrypted with SecureStore and written under "#WorkingOpen" to the
                ' IniFile opened for ActiveTitle; saved is then tested to pick the message.
                Dim encrypted As String = SecureStore.Encrypt(fileName)
                Dim ini As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
                Dim saved As Boolean = False
                SettingsStore.SetProcedureValue("#WorkingOpen", SettingsStore.ProcedureSetting.WorkingOpen, encrypted, saved, ini)

                If saved = False Then
                    Dim result As DialogResult = MessageBox.Show("The file could not be registered.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    Close()
                    Exit Sub
                End If
                ' Both branches close the form, so a /file: launch never reaches the main form and
                ' the user has to start the program again.
                If saved Then
                    Dim result As DialogResult = MessageBox.Show("The file has been registered. Please start the application again.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    Close()
                    Exit Sub
                End If
            End If
        End If

        ' Reached when there was no single /file: argument; 5000 ms gives the splash five seconds
        ' before Timer1_Tick opens the main form.
        lblVersion.Text = "Version " & AppContext.AppInfo.Info.Version.ToString
        Timer1.Interval = 5000
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Show the Console 
    ''' </summary>
    Private Sub ShowApp()
        ' Shows the main form and then closes the splash; called from load and from the click
        ' handlers.
        AppContext.AppContext.AnalysisForm.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Timer controls 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disposing Timer1 stops any further ticks, so this handler shows the main form only once.
        Timer1.Dispose()
        AppContext.AppContext.AnalysisForm.Show()
        Me.Close()
    End Sub
#End Region

#Region "Mouse Events"
    ''' <summary>
    ''' Continue 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub SplashForm_Click(sender As Object, e As EventArgs) Handles Me.Click
        ' Clicks on the form, the pictures and most labels all skip the remaining wait through
        ' ShowApp.
        ShowApp()
    End Sub

    ''' <summary>
    ''' Continue
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ShowApp()
    End Sub

    ''' <summary>
    ''' Continue
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        ShowApp()
    End Sub

    ''' <summary>
    ''' Continue
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click
        ShowApp()
    End Sub

    ''' <summary>
    ''' Continue
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        ShowApp()
    End Sub
#End Region

    ''' <summary>
    ''' Close Splash
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub lblVersion_Click(sender As Object, e As EventArgs) Handles lblVersion.Click
        ShowApp()
    End Sub

    ''' <summary>
    ''' Close Splash
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub lblCopyright_Click(sender As Object, e As EventArgs) Handles lblCopyright.Click
        ShowApp()
    End Sub

    ''' <summary>
    ''' Label controls 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        ShowApp()
    End Sub


    ''' <summary>
    ''' Label controls 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click
        ShowApp()
    End Sub

    ''' <summary>
    ''' Label controls 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click
        ShowApp()
    End Sub

    ''' <summary>
    ''' Label controls 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub lblWebAddress_Click(sender As Object, e As EventArgs) Handles lblWebAddress.Click
        ' Passes the label's text to Process.Start and leaves the splash open, unlike the other
        ' click handlers.
        Dim s = Process.Start(lblWebAddress.Text)
    End Sub

    Private Sub SplashForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Writes to the debug output only; nothing is released here.
        Debug.Print("Closed Splash Screen")
    End Sub
#End Region

End Class
