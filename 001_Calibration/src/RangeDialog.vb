''' <summary>
''' Asks for the percentage and the cutoff of the range calculation. On OK both numbers are read
''' back; text that is not a number gives 0, which the caller rejects.
''' </summary>
Public NotInheritable Class RangeDialog
    Inherits System.Windows.Forms.Form

    Public Percentage As Double
    Public Cutoff As Double

    Friend WithEvents txtPercentage As New TextBox With {.Location = New Point(12, 12), .Width = 150}
    Friend WithEvents txtCutoff As New TextBox With {.Location = New Point(12, 40), .Width = 150}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(12, 70)}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(95, 70)}

    Public Sub New()
        Controls.AddRange({txtPercentage, txtCutoff, btnOk, btnCancel})
        AcceptButton = btnOk
        CancelButton = btnCancel
        ClientSize = New Size(180, 105)
    End Sub

    Private Sub OnOk(sender As Object, e As EventArgs) Handles btnOk.Click
        Double.TryParse(txtPercentage.Text, Percentage)
        Double.TryParse(txtCutoff.Text, Cutoff)
    End Sub

End Class
