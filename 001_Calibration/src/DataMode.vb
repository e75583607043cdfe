''' <summary>
''' Integer enum with one named value, Default, equal to zero.
''' </summary>
Public Enum DataMode As Integer
    [Default] = 0
End Enum
