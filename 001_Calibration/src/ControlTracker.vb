''' <summary>
''' Opens the help topic of the form that holds a control.
''' </summary>
Friend NotInheritable Class ControlTracker
    Private ReadOnly _control As Control

    Public Sub New(ByVal ctl As Control)
        _control = ctl
    End Sub

    Public Sub Refresh()
        HelpManager.ShowHelpForTab(_control.FindForm().Name)
    End Sub
End Class
