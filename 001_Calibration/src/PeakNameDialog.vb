''' <summary>
''' Lets the user pick one of the names in Items for the peak that was clicked; SelectedName is
''' Nothing unless OK was pressed with a name selected.
''' </summary>
Public NotInheritable Class PeakNameDialog
    Inherits System.Windows.Forms.Form

    Public Mode As DataMode
    Public Items As Dictionary(Of String, Double)
    Public SelectedName As String

    Friend WithEvents lstNames As New ListBox With {.Dock = DockStyle.Fill}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}

    Public Sub New()
        Controls.AddRange({lstNames, btnOk, btnCancel})
        AcceptButton = btnOk
        CancelButton = btnCancel
        ClientSize = New Size(300, 400)
    End Sub

    Private Sub OnShown(sender As Object, e As EventArgs) Handles Me.Shown
        SelectedName = Nothing
        lstNames.Items.Clear()
        If Items IsNot Nothing Then lstNames.Items.AddRange(Items.Keys.ToArray())
    End Sub

    Private Sub OnOk(sender As Object, e As EventArgs) Handles btnOk.Click
        SelectedName = CStr(lstNames.SelectedItem)
    End Sub

End Class
