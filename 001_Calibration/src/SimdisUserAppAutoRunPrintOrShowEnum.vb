''' <summary>
''' The RequiredFlag value of a user application that prints the report when it runs.
''' </summary>
Public Enum SimdisUserAppAutoRunPrintOrShowEnum As Byte
    PrintSimdisReport = 1
End Enum
