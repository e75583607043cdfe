''' <summary>
''' Keeps the control handed to HelpLauncher.OpenHelp by a form's Load; Refresh redraws it and
''' opens no help (help is shown by F1 and Help > User manual through HelpManager.ShowHelpForTab).
''' </summary>
Friend NotInheritable Class ControlTracker
    Private ReadOnly _control As Control

    Public Sub New(ByVal ctl As Control)
        _control = ctl
    End Sub

    Public Sub Refresh()
        _control.Refresh()
    End Sub
End Class
