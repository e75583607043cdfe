''' <summary>
''' A stored on/off bit; On matches SDProcLib.eLegacyDownloadFilesTypes.DownloadFileTypeCSV.
''' </summary>
Public Enum SetBit As Byte
    Off = 0
    [On] = 1
End Enum
