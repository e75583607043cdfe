''' <summary>
''' Build kinds stored in the settings file (ConfigStore.BuildType, BuildVariant); 0 is none.
''' </summary>
Public Enum ENUM_DRAGON_BUILD_T As Integer
    ED = 1
    ION = 2
    BALANCE = 3
End Enum
