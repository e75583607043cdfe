Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtBPResultsSampleHertz As System.Windows.Forms.TextBox
    Friend WithEvents Peak_Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Window As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Weight As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Volume As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Density As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Area As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Signal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Peak_Height As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Peak_Width As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RT_at_Max_Signal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsAssigned As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblBPResultsTempToggleInfo As System.Windows.Forms.Label
    Friend WithEvents MenuHelpLogs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuErrorLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuMessageLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuTraceLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAutomationLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCutPointsByCarbonNumberEditor As System.Windows.Forms.Button
    Friend WithEvents btnCalibrationImportCalFromProc As System.Windows.Forms.Button
    Friend WithEvents MenuRecentPDFFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuRecentPDFFilesSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuRecentOutputFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuRecentOutputFilesSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuChangeLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnESTDViewReferenceReport As System.Windows.Forms.Button
    Friend WithEvents grpCalibrationShortCutKeys As System.Windows.Forms.GroupBox
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label

#Region "Enums"
    ''' <summary>
    ''' Members are numbered from 0 in the order listed. Inserting or reordering them changes the
    ''' values of the later members.
    ''' </summary>
    Public Enum AnalysisViewMode As Integer
        LoadingApplication
        ClosingApplication
        OpeningProcedure
        ClosingProcedure
        OpeningSample
        ClosingSample
        OpeningCalibrant
        ClosingCalibrant
        CreatingNewProcedure
        SelectedViewActiveRTMixChart
        SelectedViewNewRTMixChart
        SelectedViewSecondaryRTMixChart
        ChangingAnalysisMethod
        ReloadBlankSavedSettings
        ReloadAnalysisSavedSettings
        ReloadCalibrationSavedSettings
        ReloadESTDSavedSettings
        ReloadRGOSavedSettings
        ReloadCutPointSavedSettings
        SavingNewRTMixAsActiveRTMix
        OpeningNewRTMix
        OpeningSecondRTMix
        ResettingCalibrationTable
        LoadingAnalysisRecommendedSettings
        CancelingNewRTMix
        ImportingCalFromProcedure
        AbsoluteMode
        Apply
        Cancel
        Clear
        Closed
        Closing
        DefaultMode
        e_TopTabEoe
        e_TopTabFileInfo
        e_TopTabResults
        Initialized
        Load
        Loaded
        LoadProcedure
        LoadRecommended
        Normal
        Opened
        Opening
        Refresh
        ReloadSaved
        Save
        TemperatureMode
        Update
        UseFileMode
        ' Reloading the saved quench settings is ApplyQuenchMode's Load; opening a sample sets up
        ' the sample-type baseline and info text, ApplyDisplayMode's e_TopTabEoe.
        Saved = Load
        e_TopTabReview = e_TopTabEoe
    End Enum
    Private Enum SelectionState As Integer
        First
        Second
    End Enum
    Private Enum CalibrationAction As Integer
        ShowBPReport
        PrintBPReportDirect
        PrintBPReportPDF
        PrintBPReportForUserApp
        ShowRGOQCReport
        PrintRGOQCReportDirect
        PrintRGOQCReportPDF
        ShowBlankQCReport
        PrintBlankQCReportDirect
        ShowCalibrationReport
        PrintCalibrationReportDirect
        PrintBlankQCReportPDF
        PrintCalibrationReportPDF
        ShowESTDReferenceReport
        PrintESTDReferenceReport
        Print = PrintBPReportForUserApp
        SaveToFile = PrintBPReportPDF
    End Enum
    ''' <summary>
    ''' Values count up from 0 in the order listed, so New_Blank is 0 and Active_ESTD is 8. Any
    ''' stored or compared number shifts if members move.
    ''' </summary>
    Public Enum PlotMode As Integer
        New_Blank
        Sample
        New_RTMix
        Active_RTMix
        other
        Second_RTMix
        Active_Blank
        New_ESTD
        Active_ESTD
        COARSE_MAP_BLANK_SELECT_COLUMN
        EQUAL
        Generic
        HAYABUSA
        HAYABUSA2
        InternalStandard
        Mass
        MIO
        Procedure
        RetentionTime
        Standard
        ' A blank just loaded into ReferenceFile is the active blank; an opened sample is Sample;
        ' a sample closed with no procedure leaves no run to show.
        e_BaseLineChannel = Active_Blank
        e_loadSample = Sample
        e_BlankFile = other
        WholeCell = other
        ' CalibrationCalculator names the three RT-mix runs (ActivePoints and ActiveRTMixFile,
        ' BackupPoints and NewRTMixFile, ChannelThreePeaks and ResultFile) by these members.
        Active = Active_RTMix
        B = Active_RTMix
        Data_Table_In_Use = Active_RTMix
        Backup = New_RTMix
        F = New_RTMix
        New_UV_Calibration = New_RTMix
        ChannelThree = Second_RTMix
        L = Second_RTMix
        New_MS_Calibration = Second_RTMix
    End Enum
    Public Enum ViewMode As Integer
        Quality
        Procedure
        Calibrant
        Blank
        Sample2
        Results
        Recent
        Output
        Log
        Summary
        analysisSettings
        blankSettings
        CalibrationSettings
        chartSettings
        exclusionSettings
        QuenchingSettings
        RGOSettings
    End Enum
    Public Enum MixKind As Integer
        First
        Second
        Third
        Fourth
        Fifth
        Sixth
        Seventh
    End Enum
#End Region

    ''' <summary>
    ''' Pairs an on/off switch with its text value. Value is kept even when Enabled is False.
    ''' </summary>
    Public Structure AnalysisOptions
        Public Enabled As Boolean
        Public Value As String
        ''' <summary>
        ''' The batch run (a run-settings file and a data file on the command line): set by LoadProject.
        ''' The batch run is also the automatic run, names its files itself, runs with the utility
        ''' active and asks nothing (IsAutoMode, AutoNameFiles, IsActive).
        ''' </summary>
        Public Property IsBatchMode As Boolean
            Get
                Return Enabled
            End Get
            Set(ByVal batch As Boolean)
                Enabled = batch
            End Set
        End Property
        Public ReadOnly Property IsAutoMode As Boolean
            Get
                Return Enabled
            End Get
        End Property
        Public ReadOnly Property AutoNameFiles As Boolean
            Get
                Return Enabled
            End Get
        End Property
        Public ReadOnly Property IsActive As Boolean
            Get
                Return Enabled
            End Get
        End Property
        ''' <summary>The report printer of the run-settings file, kept with the batch switch.</summary>
        Public Property BatchSource As String
            Get
                Return Value
            End Get
            Set(ByVal printer As String)
                Value = printer
            End Set
        End Property
    End Structure


    Private Structure CalibrationDialog
        ''' <summary>
        ''' Fields declared with Dim in a Structure are Public.
        ''' </summary>
        Dim Lower As Integer
        Dim Upper As Integer
        Dim SplitHeight As Integer
        Dim SplitterDistance As Integer
    End Structure

    Friend NotInheritable Class PeakFilter
        Public Threshold As Double
        ''' <summary>
        ''' The flag is 1 when e is below Threshold and 0 otherwise, including when e equals
        ''' Threshold.
        ''' </summary>
        Friend Function IsBelowThreshold(ByVal e As Double) As Boolean
            ' NaN counts as below the threshold too, because a comparison with NaN is false, so
            ' Not (e >= Threshold) is true. The result is true only when this 1 or 0 flag equals
            ' the integer read from the resource data.
            Return If(Not (e >= Threshold), 1, 0) = ResourceData.ReadInt32(163236)
        End Function
    End Class

End Class

''' <summary>
''' Holds the procedure's AutoReplaceCal while the calibration page shows it: read when an RT-mix
''' run is loaded, set by the auto-replace check box, and written to the procedure when it is saved.
''' </summary>
Module AutoReplaceCalState
    Public _savedState As AutoReplaceCalSnapshot
    ''' <summary>
    ''' AdminFlag follows the auto-replace check box of the calibration page. It is the saved
    ''' AutoReplaceCal, so the check box and the restore meet one value.
    ''' </summary>
    Public IsAdmin As AutoReplaceCalSnapshot
    Public Structure AutoReplaceCalSnapshot
        Public AutoReplaceCal As Boolean
        Public Property AdminFlag As Boolean
            Get
                Return _savedState.AutoReplaceCal
            End Get
            Set(value As Boolean)
                _savedState.AutoReplaceCal = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Both save and restore return early when no procedure file is present, so the pair always
    ''' skips together. Each call overwrites the single stored snapshot, so only the last saved
    ''' value can be restored.
    ''' </summary>
    Public Sub SaveAutoReplaceCal()
        If AppContext.AppContext.AnalysisForm.HasProcedureFile = False Then Return
        _savedState = New AutoReplaceCalSnapshot
        ' Only the AutoReplaceCal flag of the current procedure is captured. No other procedure
        ' setting is kept.
        _savedState.AutoReplaceCal = AppContext.AppContext.AnalysisForm.Host.CurrProc.AutoReplaceCal
    End Sub

    ''' <summary>
    ''' when work with sample is complete, restore original configuration before loading sample
    ''' </summary>
    Public Sub RestoreAutoReplaceCal()
        ' This guard must stay the same as the one in SaveAutoReplaceCal, or a value could be
        ' restored that was never saved.
        If AppContext.AppContext.AnalysisForm.HasProcedureFile = False Then Return
        If IsNothing(_savedState) Then Return

        ' The procedure takes the flag that SaveAutoReplaceCal read, as the check box has since set it.
        AppContext.AppContext.AnalysisForm.Host.CurrProc.AutoReplaceCal = _savedState.AutoReplaceCal
    End Sub

End Module
