' Module-wide state for the curve calculations: a series, limits, coefficients, two auxiliary
' profiles, the current result and a private channel array.
Partial Public Module CurveCalculations
    Public Series As SeriesData
    Public Limits As LimitSettings
    Public Coefficients As CoefficientSet
    Public Calibration As AuxiliaryProfileData
    Public SectionFlags As AuxiliaryProfileData
    Public CurrentSample As CurveResult
    Private Channels() As ChannelInfo
End Module
