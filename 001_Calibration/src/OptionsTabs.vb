''' <summary>
''' Maps the selected tab of the options dialog to its help topic.
''' </summary>
Friend NotInheritable Class OptionsTabs
    ''' <summary>
    ''' Returns "" for a tab with no topic of its own, so ShowHelp falls back to the general topic.
    ''' </summary>
    Public Shared Function MapOptionsTab() As String
        Dim f As OptionsForm = My.Forms.OptionsForm
        Dim page As TabPage = f.tabOptions.SelectedTab
        If page Is Nothing Then Return ""
        Select Case True
            Case page Is f.pgeAnalysisSettings : Return HelpManager.LookupTopic(SettingsStore.ScreenId.OPTIONS_ANALYSIS)
            Case page Is f.pgeChartSettings : Return HelpManager.LookupTopic(SettingsStore.ScreenId.OPTIONS_CHARTS)
            Case page Is f.pgeFolderAndFileSettings : Return HelpManager.LookupTopic(SettingsStore.ScreenId.OPTIONS_FOLDERS_AND_FILES)
            Case page Is f.pgeUserApplicationSettings : Return HelpManager.LookupTopic(SettingsStore.ScreenId.OPTIONS_USER_APPLICATIONS)
            Case page Is f.pgeReportSettings : Return HelpManager.LookupTopic(SettingsStore.ScreenId.OPTIONS_REPORTING)
        End Select
        Return ""
    End Function
End Class
