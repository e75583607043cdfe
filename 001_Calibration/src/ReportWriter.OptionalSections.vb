Partial Module ReportWriter

    ' The optional sections of the summary and calibration files. Nothing leaves a section out.

    ''' <summary>
    ''' One row per custom boiling point found in the sample.
    ''' </summary>
    Private Function BuildDistributionSection(ByVal forExport As Boolean) As String
        If IsNothing(ReportSettingsCache.SavedCustomBps) Then Return Nothing
        Dim rows As List(Of String) = BuildPercentRows(AppSettings.ActiveOptions.AnalysisUseCelcius, ReportSettingsCache.SavedSettings.TempPrecision)
        If IsNothing(rows) OrElse rows.Count = 0 Then Return Nothing
        Return FormatPaddedLines(rows, forExport)
    End Function

    ''' <summary>
    ''' The percent at each temperature step of the sample.
    ''' </summary>
    Private Function BuildTemperatureSection(ByVal forExport As Boolean) As String
        Dim rows As List(Of String) = BuildAxisLabels(AppSettings.ActiveOptions.AnalysisUseCelcius, ReportSettingsCache.SavedSettings.TempPrecision)
        If IsNothing(rows) OrElse rows.Count = 0 Then Return Nothing
        Return FormatPaddedLines(rows, forExport)
    End Function

    ''' <summary>
    ''' The cut points with their temperatures, times and yield.
    ''' </summary>
    Private Function BuildYieldSection(ByVal forExport As Boolean) As String
        Return FormatCutPointTable(forExport)
    End Function

    ''' <summary>
    ''' The recovery section stays out of the files: nothing in the analysis computes the mean,
    ''' spread or bearing that the recovered-product texts show, and the cut-point text
    ''' (BuildCutPointText) already adds those texts where its section flags ask for them.
    ''' </summary>
    Private Function BuildRecoverySection(ByVal forExport As Boolean) As String
        Return Nothing
    End Function

    Private Function BuildCommentSection(ByVal forExport As Boolean) As String
        Return GetRowCountNote()
    End Function

    Private Function BuildFooterSection(ByVal forExport As Boolean) As String
        If AppSettings.DisplayOptions.ShowFooter = False Then Return Nothing
        Return GetRangeSection()
    End Function

    ''' <summary>
    ''' Results section of the one reference model that is not written by BuildDetailSection: the
    ''' export form is the same, the display form is the full table of raw and scaled values.
    ''' </summary>
    Private Function BuildFullTableSection(ByVal rows() As ResultRow, ByVal sourceName As String, ByVal isExport As Boolean) As String
        If isExport Then Return CStr(BuildDetailSection(rows, sourceName, isExport))
        Return RenderFullTable(rows)
    End Function

End Module
