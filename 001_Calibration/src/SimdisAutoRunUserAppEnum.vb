''' <summary>
''' The ActiveFlag value of a user application that runs after the report is printed or shown.
''' </summary>
Public Enum SimdisAutoRunUserAppEnum As Byte
    AfterReportPrintOrShow = 1
End Enum
