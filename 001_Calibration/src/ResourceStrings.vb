' Loads one byte table from a manifest resource and returns length-prefixed UTF-16 strings from it
' by offset. The static constructor decodes a Base64 resource name, opens that resource stream and
' stores the result of ResourceLoader.U as _resourceData. GetString reads a 1-, 2- or 4-byte
' big-endian length at the given offset, then decodes that many bytes.
Imports System.IO
Imports System.Reflection
Imports System.Text

Friend NotInheritable Class ResourceStrings

    Friend Shared ReadOnly _resourceData As Byte()
    Friend ReadOnly _seed As Integer

    Shared Sub New()
        If _resourceData Is Nothing Then
            Dim resourceName As String = "RHJhZ29uSUlTRCQ="
            Dim nameBytes As Byte() = Convert.FromBase64String(resourceName)
            resourceName = Encoding.UTF8.GetString(nameBytes, 0, nameBytes.Length)
            Dim stream As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName)
            _resourceData = ResourceLoader.U(97L, stream)
        End If
    End Sub

    ''' <summary>
    ''' The top two bits of the first byte choose the prefix width: 0x mean a 7-bit length in one
    ''' byte, 10 mean a 14-bit length over two bytes, and 11 mean a 30-bit length over four bytes.
    ''' For example, bytes 0x81 0x02 give (0x01 &lt;&lt; 8) Or 0x02 = 258. The length counts bytes,
    ''' so the string has half that many characters. Interning makes equal results share one
    ''' instance.
    ''' </summary>
    Friend Shared Function GetString(ByVal index As Integer) As String
        Dim length As Integer = 0
        If (_resourceData(index) And 128) = 0 Then
            length = _resourceData(index)
            index += 1
        ElseIf (_resourceData(index) And 64) = 0 Then
            length = (CInt(_resourceData(index)) And -129) << 8
            length = length Or _resourceData(index + 1)
            index += 2
        Else
            length = (CInt(_resourceData(index)) And -193) << 24
            length = length Or (CInt(_resourceData(index + 1)) << 16)
            length = length Or (CInt(_resourceData(index + 2)) << 8)
            length = length Or _resourceData(index + 3)
            index += 4
        End If
        If length < 1 Then Return String.Empty
        Dim text As String = Encoding.Unicode.GetString(_resourceData, index, length)
        Return String.Intern(text)
    End Function

End Class
