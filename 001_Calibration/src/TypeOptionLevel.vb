''' <summary>
''' The user-application slot selected when the options dialog switches between procedure-level
''' and global applications.
''' </summary>
Public Enum TypeOptionLevel As Integer
    ProcedureLevel = 0
    [Global] = 0
End Enum
