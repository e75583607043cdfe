''' <summary>
''' Outcome flags; CType to Boolean gives False for Failure and True for Success.
''' </summary>
Public Enum SWS_ProcessingFlags As Integer
    Failure = 0
    Success = 1
End Enum
