''' <summary>
''' Integer enum whose only named value, EST_STEP, equals one; zero unnamed.
''' </summary>
Public Enum ENUM_WLLIST_TYPE_T As Integer
    EST_STEP = 1
End Enum
