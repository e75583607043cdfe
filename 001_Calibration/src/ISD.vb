''' <summary>
''' Log messages.
''' </summary>
Friend NotInheritable Class ISD
    Friend NotInheritable Class A
        Friend Const a_m_SAVE_IMAGE_F As String = "Saving the chart image failed"
    End Class
End Class
