''' <summary>
''' Integer enum with one named value, NoB, equal to zero.
''' </summary>
Public Enum MatrixTypes As Integer
    NoB = 0
End Enum
