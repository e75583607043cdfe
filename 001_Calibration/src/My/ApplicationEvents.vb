Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Sets the settings file path and the debug-log switch before any form loads: the main
        ''' window's LoadProject starts by checking that this settings file exists.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ProjectSetup.Initialize()
        End Sub
    End Class
End Namespace
