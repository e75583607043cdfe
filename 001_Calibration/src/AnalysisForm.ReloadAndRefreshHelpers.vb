Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Entries kept in each recent-file list: the MRU limit of the settings file, which the
    ''' options dialog sets.
    ''' </summary>
    Public Property iMRU_DocLimit As Integer
        Get
            Return SettingsStore.GetGeneralInt(SettingsStore.GeneralSetting.MRULimit, New IniFile(ActiveTitle))
        End Get
        Set(ByVal value As Integer)
            Dim updated As Boolean
            SettingsStore.SetGeneralValue(SettingsStore.GeneralSetting.MRULimit, CStr(value), updated, New IniFile(ActiveTitle))
        End Set
    End Property
    ' The procedure file last accepted by BrowseProcedureFile while no procedure was loaded.
    Private LastProcedureFile As String
    ' The dashboard tab whose selection redraws the quench ranges.
    Private Const strNameTabAnalysisExp As String = "pgeQuenchRanges"

    Friend ReadOnly Property MaxEntryCount As Integer
        Get
            Return iMRU_DocLimit
        End Get
    End Property

    ''' <summary>
    ''' True while the Help menu is selected, so help asked for then shows the main form's own topic.
    ''' </summary>
    Friend ReadOnly Property HelpActive As Boolean
        Get
            Return HelpMenu.Selected
        End Get
    End Property

    ''' <summary>
    ''' Writes the report settings taken in the options dialog to the current procedure and marks
    ''' the procedure changed. Nothing happens while no settings are waiting.
    ''' </summary>
    Public Sub ApplyReportSettings()
        If ReportSettingsCache.HasSavedSettings = False Then Return
        ReportSettingsCache.ApplySavedSettings()
        IsDirty = True
        UpdateButtonStates(btnSaveProcedure)
    End Sub

    ''' <summary>
    ''' Brings the save buttons in line with the procedure just loaded or closed.
    ''' </summary>
    Private Sub UpdateSaveButtons()
        UpdateButtonStates(btnSaveProcedure)
        UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)
    End Sub

    ''' <summary>
    ''' Recalculates the loaded sample with the settings just applied or reloaded. Without a
    ''' sample and a procedure there is nothing to recalculate and loaded stays True.
    ''' </summary>
    Private Sub ReloadSampleData(ByRef message As String, ByRef loaded As Boolean)
        message = Nothing
        loaded = True
        If HasSampleFile() And HasProcedureFile() Then ValidateCalculationInputs(message, loaded)
    End Sub

    ''' <summary>
    ''' As ReloadSampleData; showMessage is True when the recalculation failed.
    ''' </summary>
    Private Sub VerifyDataEntry(ByRef message As String, ByRef showMessage As Boolean)
        Dim loaded As Boolean
        ReloadSampleData(message, loaded)
        showMessage = Not loaded
    End Sub

    ''' <summary>
    ''' Fills the grid with the procedure's saved cut points, as the temperature mode does, then
    ''' recalculates and redraws the results; hasError is True when the recalculation failed.
    ''' </summary>
    Private Sub LoadSavedCutPoints(ByRef message As String, ByRef hasError As Boolean)
        CutPoints = AppSettings.GetCutPoints()
        AppSettings.UpdateCutPointTemps()
        ReloadCutPoints()
        VerifyDataEntry(message, hasError)
        If hasError Then Return
        RunRgoComparison()
        RefreshCutPoints()
        RefreshPlots()
    End Sub

    Private Sub LoadBreakpointResults()
        RunRgoComparison()
        RefreshCutPoints()
        ReportWriter.RefreshResultsView()
    End Sub

    Private Sub RefreshPlots()
        RefreshMarkers()
        BindSecondarySeries()
        PlotFilteredSeries()
    End Sub

    Private Sub RefreshChartRange()
        ClearAnnotations()
        RedrawSelection()
    End Sub

    Private Sub RefreshChartCursors()
        UpdateCursorMarkers()
    End Sub

    ''' <summary>
    ''' True when a sample is loaded and the run was recorded at another sample rate, so its
    ''' points do not line up with the sample's.
    ''' </summary>
    Private Function HasDifferentRowSources(ByVal run As SDFileLib.FileObj) As Boolean
        If IsNothing(run) Or IsNothing(ProcedureFile) Then Return False
        Return run.SampleRate <> ProcedureFile.SampleRate
    End Function

    Private Function IsBlankFileRejected(ByVal run As SDFileLib.FileObj) As Boolean
        Return HasDifferentRowSources(run)
    End Function

    Private Function IsInvalidCalibrantFile(ByVal run As SDFileLib.FileObj) As Boolean
        Return HasDifferentRowSources(run)
    End Function

    ''' <summary>
    ''' Puts the argument in double quotes so that a command line keeps it as one argument.
    ''' </summary>
    Private Sub QuoteArgument(ByRef argument As String)
        argument = Chr(34) & argument & Chr(34)
    End Sub

End Class
