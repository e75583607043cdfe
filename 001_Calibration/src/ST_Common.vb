Friend NotInheritable Class ST_Common
    ''' <summary>
    ''' Separator between a folder and a file name.
    ''' </summary>
    Friend Shared ReadOnly SL As String = IO.Path.DirectorySeparatorChar
End Class
