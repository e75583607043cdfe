''' <summary>
''' The percent-off resolution of the output files: the entries of the options dialog's list are
''' 0 to 2; SameAsReporting lies outside them.
''' </summary>
Public Enum enuOutputFilePctOffResolution As Integer
    OneWtPct = 0
    SameAsReporting = -1
End Enum
