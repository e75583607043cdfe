' Stands in for Microsoft.Reporting.WinForms (ReportViewer's local report, parameters and render
' callback; the renderer cannot be had): it interprets no report definition and renders the report
' name and the parameters it was given as plain UTF-8 text, and, for printing, one plain metafile page.
Namespace Microsoft.Reporting.WinForms

    Public Delegate Function CreateStreamCallback(name As String, extension As String, encoding As Text.Encoding, mimeType As String, willSeek As Boolean) As Stream

    Public NotInheritable Class Warning
    End Class

    Public NotInheritable Class ReportParameter
        Friend ReadOnly Name As String, Value As String
        Public Sub New(name As String, value As String)
            Me.Name = name : Me.Value = value
        End Sub
    End Class

    Public NotInheritable Class ReportParameterCollection
        Inherits Collections.ObjectModel.Collection(Of ReportParameter)
    End Class

    Public Class LocalReport
        Private _resource As String
        Private ReadOnly _params As New List(Of ReportParameter)
        Public Property EnableExternalImages As Boolean
        Public Property ShowDetailedSubreportMessages As Boolean

        ' Parameters belong to a report definition, so naming another one drops them.
        Public Property ReportEmbeddedResource As String
            Get
                Return _resource
            End Get
            Set(value As String)
                _resource = value : _params.Clear()
            End Set
        End Property

        ' A parameter replaces the one of the same name, or is added after the others.
        Public Sub SetParameters(parameters As IEnumerable(Of ReportParameter))
            For Each p As ReportParameter In parameters
                Dim i As Integer = _params.FindIndex(Function(q) q.Name = p.Name)
                If i < 0 Then _params.Add(p) Else _params(i) = p
            Next
        End Sub

        ' Render reads the parameters as they stand, so there is nothing to recompute.
        Public Sub Refresh()
        End Sub

        Friend Function ToText() As String
            Dim sb As New Text.StringBuilder(_resource & vbCrLf)
            For Each p As ReportParameter In _params
                sb.Append(p.Name).Append(": ").Append(p.Value).Append(vbCrLf)
            Next
            Return sb.ToString()
        End Function

        Public Function Render(format As String, Optional deviceInfo As String = Nothing) As Byte()
            Return Text.Encoding.UTF8.GetBytes(ToText())
        End Function

        ' The callers print each page stream as a metafile. With no renderer the report is one plain page: an
        ' Enhanced Metafile (little-endian) of a header record for a Letter-size page and the end record.
        Public Sub Render(format As String, deviceInfo As String, createStream As CreateStreamCallback, ByRef warnings As Warning())
            Dim s As Stream = createStream(Path.GetFileNameWithoutExtension(If(_resource, "")), "emf", Nothing, "image/emf", True)
            Dim w As New BinaryWriter(s)
            ' EMR_HEADER: type 1, size, bounds in pixels, frame in 0.01 mm, signature " EMF", version, file size,
            ' record count; handles and a reserved word; no description or palette; the page in pixels and in mm.
            For Each v As Integer In {1, 88, 0, 0, 849, 1099, 0, 0, 21590, 27940, &H464D4520, &H10000, 108, 2}
                w.Write(v)
            Next
            w.Write(CShort(1)) : w.Write(CShort(0))
            For Each v As Integer In {0, 0, 0, 850, 1100, 216, 279}
                w.Write(v)
            Next
            ' EMR_EOF: type 14, size, no palette entries, their offset, the size again.
            For Each v As Integer In {14, 20, 0, 16, 20}
                w.Write(v)
            Next
            w.Flush()
            warnings = New Warning() {}
        End Sub
    End Class

End Namespace
