''' <summary>
''' The report kind stored in the settings file (ReportSettingsCache.D); 0 stores none.
''' </summary>
Public Enum ReportKind As Byte
    Ddp = 1
    TwoDp = 2
End Enum
