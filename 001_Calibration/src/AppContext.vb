''' <summary>
''' My under another name: AppContext.AppContext is My.Forms, AppContext.AppInfo is
''' My.Application and AppContext.SystemInfo is My.Computer.
''' </summary>
Friend NotInheritable Class AppContext

    Friend Shared ReadOnly Property AppContext As My.MyProject.MyForms
        Get
            Return My.Forms
        End Get
    End Property

    Friend Shared ReadOnly Property AppInfo As My.MyApplication
        Get
            Return My.Application
        End Get
    End Property

    Friend Shared ReadOnly Property SystemInfo As My.MyComputer
        Get
            Return My.Computer
        End Get
    End Property

End Class
