Option Explicit On

Public Module Codes

    Public Enum ReferenceModel
        ''' <summary>
        ''' NONE is zero, so the later members follow as 1 and 2.
        ''' </summary>
        NONE = 0
        SIMDIS_2000
        DRAGON_1
        Preflight
        Simdis
        V811
    End Enum

    Public Enum ToggleOption
        ''' <summary>
        ''' Disabled is zero, which is the value of an unset field.
        ''' </summary>
        Disabled
        Enabled
    End Enum

    Public Enum SettingKey
        Modern
        Traditional
    End Enum

    ' Pseudo-options for cut points
    Public Enum CutPointKeyWords
        IBP
        FBP
        SOM ' Start of mission
        EOM ' End of mission
        RESID
    End Enum
End Module
