' Stands in for Microsoft.Reporting.WinForms.ReportViewer (the report viewer control cannot be had):
' it shows its local report as plain text and prints that text from its Print button.
Namespace Microsoft.Reporting.WinForms

    ''' <summary>
    ''' Only FullPage is defined here; ReportViewer's ZoomMode also has PageWidth and Percent.
    ''' </summary>
    Public Enum ZoomMode
        FullPage
    End Enum

    Public NotInheritable Class ServerReport
        Public Property BearerToken As String
    End Class

    Public Class ReportPrintEventArgs
        Inherits ComponentModel.CancelEventArgs
        Public ReadOnly Property PrinterSettings As PrinterSettings
        Friend Sub New(settings As PrinterSettings)
            PrinterSettings = settings
        End Sub
    End Class

    Public Class ReportViewer
        Inherits UserControl

        Private ReadOnly _text As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill}
        Private _pageSettings As PageSettings
        Public ReadOnly Property LocalReport As New LocalReport
        Public ReadOnly Property ServerReport As New ServerReport
        Public ReadOnly Property PrinterSettings As New PrinterSettings
        Public Property ZoomMode As ZoomMode
        ''' <summary>
        ''' These Show flags are only stored here; in ReportViewer they show or hide toolbar items
        ''' and prompts.
        ''' </summary>
        Public Property ShowCredentialPrompts As Boolean
        Public Property ShowDocumentMapButton As Boolean
        Public Property ShowExportButton As Boolean
        Public Property ShowFindControls As Boolean
        Public Property ShowParameterPrompts As Boolean
        Public Property ShowPromptAreaButton As Boolean
        Public Property ShowRefreshButton As Boolean
        Public Property ShowStopButton As Boolean
        Public Event PrintingBegin As EventHandler(Of ReportPrintEventArgs)

        Public Sub New()
            Dim bar As New ToolStrip()
            bar.Items.Add("Print", Nothing, Sub(s, e) Print())
            Controls.Add(_text)
            Controls.Add(bar)
        End Sub

        Public Sub Clear()
            _text.Clear()
        End Sub

        Public Sub RefreshReport()
            ' This runs synchronously here, whereas ReportViewer renders in the background and
            ' raises RenderingComplete.
            _text.Text = LocalReport.ToText()
        End Sub

        Public Sub SetPageSettings(settings As PageSettings)
            _pageSettings = settings
        End Sub

        ' Raises PrintingBegin, then prints the shown lines page by page unless a handler cancelled.
        Private Sub Print()
            Dim e As New ReportPrintEventArgs(PrinterSettings)
            RaiseEvent PrintingBegin(Me, e)
            If e.Cancel Then Return
            Dim lines As String() = _text.Lines, n As Integer = 0
            Using doc As New PrintDocument With {.PrinterSettings = PrinterSettings}
                If _pageSettings IsNot Nothing Then doc.DefaultPageSettings = _pageSettings
                AddHandler doc.PrintPage,
                    Sub(s, ev)
                        Dim y As Single = ev.MarginBounds.Top, h As Single = Font.GetHeight(ev.Graphics)
                        While n < lines.Length AndAlso y + h <= ev.MarginBounds.Bottom
                            ev.Graphics.DrawString(lines(n), Font, Brushes.Black, ev.MarginBounds.Left, y)
                            n += 1 : y += h
                        End While
                        ev.HasMorePages = n < lines.Length
                    End Sub
                doc.Print()
            End Using
        End Sub
    End Class

End Namespace
