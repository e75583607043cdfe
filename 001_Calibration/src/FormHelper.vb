''' <summary>
''' Chores shared by the forms: the program's icon, and freeing what a caller has released.
''' </summary>
Friend NotInheritable Class FormHelper

    ''' <summary>
    ''' Gives the form the icon of the running executable.
    ''' </summary>
    Friend Shared Sub SetFormIcon(ByVal form As Form)
        form.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
    End Sub

    ''' <summary>
    ''' Collects the objects the caller has just set to Nothing and runs their finalizers.
    ''' </summary>
    Friend Shared Sub RunCleanup()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

End Class
