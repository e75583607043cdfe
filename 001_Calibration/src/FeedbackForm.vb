''' <summary>
''' Shows a feedback message in a dialog centred over the main analysis window.
''' </summary>
Public Class FeedbackForm
    Public FeedbackText As String

    Private Sub frmUnsilentFeedback_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim dest As Rectangle
        dest = AppContext.AppContext.AnalysisForm.RectangleToScreen(AppContext.AppContext.AnalysisForm.ClientRectangle)
        ' Centres on the analysis form's client area in screen coordinates; Point rounds
        ' half-pixel offsets such as 350.5 to the even integer 350.
        Dim X As Double = dest.Left + (dest.Width - Me.Width) / 2
        Dim Y As Double = dest.Top + (dest.Height - Me.Height) / 2
        Me.Location = New Point(X, Y)

        lblFeedback.Text = FeedbackText

    End Sub
End Class
