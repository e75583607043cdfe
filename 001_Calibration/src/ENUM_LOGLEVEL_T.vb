''' <summary>
''' Integer enum whose only named value, DebugLogOn, equals one; zero unnamed.
''' </summary>
Public Enum ENUM_LOGLEVEL_T As Integer
    DebugLogOn = 1
End Enum
