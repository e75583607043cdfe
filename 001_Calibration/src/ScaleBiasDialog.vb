''' <summary>
''' Asks for the two values that could not be read from the external-standard file: the scale
''' (ScaleValue) and the bias (BiasValue). OK is accepted only when both are numbers.
''' </summary>
Public NotInheritable Class ScaleBiasDialog
    Inherits System.Windows.Forms.Form

    Public ScaleValue As Double
    Public BiasValue As Double

    Friend WithEvents txtScale As New TextBox With {.Location = New Point(12, 12), .Width = 150}
    Friend WithEvents txtBias As New TextBox With {.Location = New Point(12, 40), .Width = 150}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .Location = New Point(12, 70)}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(95, 70)}

    Public Sub New()
        Controls.AddRange({txtScale, txtBias, btnOk, btnCancel})
        AcceptButton = btnOk
        CancelButton = btnCancel
        ClientSize = New Size(180, 105)
    End Sub

    Private Sub OnOk(sender As Object, e As EventArgs) Handles btnOk.Click
        If Double.TryParse(txtScale.Text, ScaleValue) And Double.TryParse(txtBias.Text, BiasValue) Then DialogResult = DialogResult.OK
    End Sub

End Class
