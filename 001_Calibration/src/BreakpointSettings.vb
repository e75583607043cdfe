''' <summary>
''' The file that holds the procedure-level user applications, the same file that the options
''' dialog writes them to (AppSettings.MV).
''' </summary>
Public NotInheritable Class BreakpointSettings
    Public Shared Function GetCutPointFile() As String
        Return AppSettings.MV()
    End Function
End Class
