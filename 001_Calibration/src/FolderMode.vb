''' <summary>
''' Output folder mode (ConfigStore.OutputFolderMode): EventTime adds a subfolder named from the current time.
''' </summary>
Public Enum FolderMode As Integer
    EventTime = 1
End Enum
