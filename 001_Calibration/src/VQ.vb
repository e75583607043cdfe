''' <summary>
''' Component picker of the calibration tab: lists the names in Y and P, and on OK hands back the
''' checked ones in J.
''' </summary>
Public NotInheritable Class VQ
    Inherits System.Windows.Forms.Form

    Public H As DataMode
    Public Y() As String
    Public P() As String
    Public J() As String

    Friend WithEvents lstNames As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}

    Public Sub New()
        Controls.AddRange({lstNames, btnOk, btnCancel})
        AcceptButton = btnOk
        CancelButton = btnCancel
        ClientSize = New Size(300, 400)
    End Sub

    Private Sub OnShown(sender As Object, e As EventArgs) Handles Me.Shown
        lstNames.Items.Clear()
        J = Nothing
        If Y IsNot Nothing Then lstNames.Items.AddRange(Y)
        If P IsNot Nothing Then lstNames.Items.AddRange(P)
    End Sub

    Private Sub OnOk(sender As Object, e As EventArgs) Handles btnOk.Click
        J = lstNames.CheckedItems.Cast(Of String)().ToArray()
    End Sub

End Class
