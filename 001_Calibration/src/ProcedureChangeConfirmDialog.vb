''' <summary>
''' Yes/No confirmation shown before a procedure setting is changed (OptionsForm).
''' </summary>
Public NotInheritable Class ProcedureChangeConfirmDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnYes As New Button With {.Text = "Yes", .DialogResult = DialogResult.Yes, .Location = New Point(12, 12)}
    Friend WithEvents btnNo As New Button With {.Text = "No", .DialogResult = DialogResult.No, .Location = New Point(95, 12)}

    Public Sub New()
        Controls.AddRange({btnYes, btnNo})
        AcceptButton = btnYes
        CancelButton = btnNo
        ClientSize = New Size(180, 47)
    End Sub

End Class
