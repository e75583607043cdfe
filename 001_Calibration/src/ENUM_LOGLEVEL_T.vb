Public Enum ENUM_LOGLEVEL_T As Integer
    S = 1
End Enum
