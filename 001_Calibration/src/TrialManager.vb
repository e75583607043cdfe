''' <summary>
''' Stands in for the licence service, which is not part of the sources, and always refuses: no
''' trial is found or valid, nothing is activated, flagged or confirmed, and no licence bit is
''' active.
''' </summary>
Friend NotInheritable Class TrialManager

    Friend Shared Function CheckTrial(ByVal handle As Integer, ByRef hwnd As Integer) As Boolean
        Return False
    End Function

    Friend Shared Function IsTrialValid(ByVal hwnd As Integer) As Boolean
        Return False
    End Function

    Friend Shared Function IsActivated() As Boolean
        Return False
    End Function

    Friend Shared Function TestFlag(ByVal hwnd As Integer) As Boolean
        Return False
    End Function

    Friend Shared Sub ConfirmAndReset(ByVal handle As Integer, ByVal hwnd As Integer, ByRef confirmed As Boolean)
        confirmed = False
    End Sub

    Friend Shared Function GetTrialStatusText() As String
        Return String.Empty
    End Function

    Friend Shared Function BuildActiveBitList() As String
        Return String.Empty
    End Function

End Class
