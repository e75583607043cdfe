''' <summary>
''' Reads the program's numbers from ResourceStrings' bytes: each is the little-endian value at
''' the offset given. The first read runs ResourceStrings' Shared Sub New, which loads the bytes.
''' </summary>
Friend NotInheritable Class ResourceData

    Friend Shared Function ReadInt32(ByVal offset As Integer) As Integer
        Return BitConverter.ToInt32(ResourceStrings._resourceData, offset)
    End Function

    Friend Shared Function ReadDouble(ByVal offset As Integer) As Double
        Return BitConverter.ToDouble(ResourceStrings._resourceData, offset)
    End Function

    Friend Shared Function ReadSingle(ByVal offset As Integer) As Single
        Return BitConverter.ToSingle(ResourceStrings._resourceData, offset)
    End Function

End Class
