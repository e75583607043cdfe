''' <summary>
''' The LIMS download type stored in the settings file (ReportSettingsCache.LegacyDownloadType): the options page
''' stores SetBit.On for CSV, whose file is the export form, and SetBit.Off for TAB, the plain form.
''' </summary>
Public Enum ReportKind As Byte
    Ddp = SetBit.On
    TwoDp = SetBit.Off
End Enum
