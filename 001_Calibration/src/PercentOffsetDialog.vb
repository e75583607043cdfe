''' <summary>
''' Edits the custom percent-off points of the report, one number a line. DocumentChanged tells
''' whether OK changed them; SelectionChanged, whether they were changed or cleared since the
''' reporting Apply last wrote them back; GetSelectedItems hands them back
''' 1-based, as ReadCustomBpItems does.
''' </summary>
Public NotInheritable Class PercentOffsetDialog
    Inherits System.Windows.Forms.Form

    Public DocumentChanged As Boolean
    Public SelectionChanged As Boolean
    Private _percents As List(Of Double)

    Friend WithEvents txtPercents As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}

    Public Sub New()
        Controls.AddRange({txtPercents, btnOk, btnCancel})
        CancelButton = btnCancel
        ClientSize = New Size(200, 300)
    End Sub

    Private Sub OnShown(sender As Object, e As EventArgs) Handles Me.Shown
        If _percents Is Nothing Then
            _percents = New List(Of Double)
            If ReportSettingsCache.SavedCustomBps IsNot Nothing Then
                For Each item As SDProcLib.CustomBPItem In ReportSettingsCache.SavedCustomBps
                    If item IsNot Nothing Then _percents.Add(item.Percent)
                Next
            End If
        End If
        txtPercents.Lines = _percents.Select(Function(p) p.ToString()).ToArray()
    End Sub

    Private Sub OnOk(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim values As New List(Of Double)
        Dim value As Double
        For Each line As String In txtPercents.Lines
            If Double.TryParse(line, value) Then values.Add(value)
        Next
        If Not values.SequenceEqual(_percents) Then
            DocumentChanged = True
            SelectionChanged = True
        End If
        _percents = values
    End Sub

    ''' <summary>
    ''' Clears the list; SelectionChanged has the reporting Apply write the empty list back.
    ''' </summary>
    Public Sub ResetValues()
        _percents = New List(Of Double)
        txtPercents.Clear()
        SelectionChanged = True
    End Sub

    Public Function GetSelectedItems() As SDProcLib.CustomBPItem()
        If _percents Is Nothing OrElse _percents.Count = 0 Then Return Nothing
        Dim items(_percents.Count) As SDProcLib.CustomBPItem
        For i As Integer = 1 To _percents.Count
            items(i) = New SDProcLib.CustomBPItem With {.Percent = _percents(i - 1)}
        Next
        Return items
    End Function

End Class
