Imports System.IO

''' <summary>
''' Hands back the bytes of the resource that ResourceStrings opens, as they are: nothing is
''' decoded and key is not used. The resource is not part of the sources, so stream is Nothing
''' and the first hidden read stops here.
''' </summary>
Friend NotInheritable Class ResourceLoader

    Friend Shared Function U(ByVal key As Long, ByVal stream As Stream) As Byte()
        Using buffer As New MemoryStream()
            stream.CopyTo(buffer)
            Return buffer.ToArray()
        End Using
    End Function

End Class
