''' <summary>
''' Component picker of the calibration tab: lists Names and OtherNames, and on OK hands back the
''' checked ones in CheckedNames.
''' </summary>
Public NotInheritable Class ComponentPickerDialog
    Inherits System.Windows.Forms.Form

    Public Mode As DataMode
    Public Names() As String
    Public OtherNames() As String
    Public CheckedNames() As String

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
        ' Cleared on every show, so a Cancel leaves Nothing rather than the previous pick. Only
        ' OnOk fills it.
        CheckedNames = Nothing
        ' Names are listed before OtherNames, and either may be Nothing. Duplicates between the
        ' two appear twice.
        If Names IsNot Nothing Then lstNames.Items.AddRange(Names)
        If OtherNames IsNot Nothing Then lstNames.Items.AddRange(OtherNames)
    End Sub

    Private Sub OnOk(sender As Object, e As EventArgs) Handles btnOk.Click
        ' The cast holds because only String items are added. This runs on the click, before the
        ' OK DialogResult closes the form.
        CheckedNames = lstNames.CheckedItems.Cast(Of String)().ToArray()
    End Sub

End Class
