Public NotInheritable Class PrivateConstants
    ''' <summary>
    ''' File dialog filter for choosing a user application.
    ''' </summary>
    Public Const FileDialogVersion As String = "Applications (*.exe)|*.exe|All files (*.*)|*.*"
End Class
