Public Enum MatrixTypes As Integer
    NoB = 1
End Enum
