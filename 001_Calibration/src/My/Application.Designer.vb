Namespace My

    ''' <summary>
    ''' SplashForm starts the program and shows the main window itself before it closes, so the
    ''' program runs until its last form closes.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Calibration.SplashForm
        End Sub

        ''' <summary>
        ''' Writes each application setting to the settings INI file, in the section named after
        ''' the settings class, with the setting's name as key.
        ''' </summary>
        Friend Sub SaveSettingsToIniFile()
            Dim settings As MySettings = Global.Calibration.AppSettingsAccessor.Settings
            Dim ini As New Global.Calibration.IniFile(Global.Calibration.AppContext.AppContext.AnalysisForm.ActiveTitle)
            For Each setting As Global.System.Configuration.SettingsProperty In settings.Properties
                ini.WriteString(settings.GetType().Name, setting.Name, CStr(settings(setting.Name)))
            Next
        End Sub

    End Class

End Namespace
