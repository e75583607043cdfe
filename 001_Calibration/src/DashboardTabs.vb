''' <summary>
''' Maps the selected dashboard tab of the main window to its help topic.
''' </summary>
Friend NotInheritable Class DashboardTabs
    ''' <summary>
    ''' Returns "" for a tab with no topic of its own, so ShowHelp falls back to the general topic.
    ''' </summary>
    Public Shared Function MapDashboardTab() As String
        Dim f As AnalysisForm = My.Forms.AnalysisForm
        Dim page As TabPage = f.tabDashboard.SelectedTab
        If page Is Nothing Then Return ""
        Select Case True
            Case page Is f.pgeBlankSettings : Return HelpManager.LookupTopic(SettingsStore.ScreenId.MAIN_BLANK_SETTINGS)
            Case page Is f.pgeAnalysisSettings : Return HelpManager.LookupTopic(SettingsStore.ScreenId.MAIN_ANALYSIS_SETTINGS)
            Case page Is f.pgeCalibrationSettings : Return HelpManager.LookupTopic(SettingsStore.ScreenId.MAIN_CALIBRATION_SETTINGS)
            Case page Is f.pgeRGOInfo : Return HelpManager.LookupTopic(SettingsStore.ScreenId.MAIN_RGO_INFO)
            Case page Is f.pgeExclusions : Return HelpManager.LookupTopic(SettingsStore.ScreenId.MAIN_EXCLUSIONS)
            Case page Is f.pgeCutPoints : Return HelpManager.LookupTopic(SettingsStore.ScreenId.MAIN_CUT_POINTS)
            Case page Is f.pgeESTDSettings : Return HelpManager.LookupTopic(SettingsStore.ScreenId.MAIN_ESTD_SETTINGS)
            Case page Is f.pgeQuenchRanges : Return HelpManager.LookupTopic(SettingsStore.ScreenId.MAIN_QUENCH_RANGES)
            Case page Is f.pgeBoilingPointDistribution : Return HelpManager.LookupTopic(SettingsStore.ScreenId.MAIN_BOILING_POINT_DISTRIBUTION)
            Case page Is f.pgeFileInfo : Return HelpManager.LookupTopic(SettingsStore.ScreenId.MAIN_FILE_INFO)
        End Select
        Return ""
    End Function
End Class
