''' <summary>
''' The file that holds the procedure-level user applications, the same file that the options
''' dialog writes them to (AppSettings.CurrentProcedureFile).
''' </summary>
Public NotInheritable Class BreakpointSettings
    Public Shared Function GetCutPointFile() As String
        Return AppSettings.CurrentProcedureFile()
    End Function
End Class
