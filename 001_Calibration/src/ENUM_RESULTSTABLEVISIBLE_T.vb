''' <summary>
''' Integer enum whose only named value, e_ResultsTable, equals one; zero unnamed.
''' </summary>
Public Enum ENUM_RESULTSTABLEVISIBLE_T As Integer
    e_ResultsTable = 1
End Enum
