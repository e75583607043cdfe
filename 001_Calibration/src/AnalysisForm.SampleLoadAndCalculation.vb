' Loads blank and sample data files into the analysis form, runs the sample calculations and
' refreshes the chart, file-info fields and result tabs that depend on them. LoadSampleFile opens
' and tests a blank, makes it the form's ReferenceFile, and attaches it to Host.CurrProc and saves
' the procedure when the display options allow it. LoadFileAndRefresh either opens a sample from
' disk or takes over Host.SampObj into ProcedureFile. It then chooses a CurveCalculations command
' by source name and by whether ReferenceFile or TargetFile is set, and in auto mode it closes the
' form on several failed checks and prints QC or BP reports. ApplyDisplayMode and ResetViewState
' clear ProcedureFile and the chart series. RunCalculation and RecalculateSampleResults redo the
' calculation on the same shared files.
Imports System.IO
Imports SDFileLib

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

    ''' <summary>
    ''' Fills the blank-file fields on the file-info tab. The created and modified boxes are cleared
    ''' first, so every early exit leaves them empty, while the path box keeps its previous text.
    ''' </summary>
    Private Sub RefreshBlankFileInfo(Optional ByVal fileName As String = Nothing) '--------------------------------------------------------''
        '''' <summary>
        '''' display blank file info on tabFileInfo
        '''' </summary>
        '''' <param name="fileName">blank file name</param>
        '''' <remarks></remarks>

        'For the FileInfo tab not the file info buttons

        txtFileInfoBlankFileCreated.Text = ""
        txtFileInfoBlankFileModified.Text = ""

        ' Without Host or its current procedure there is no default name to fall back on, so the
        ' method stops after clearing the boxes.
        If IsNothing(Host) = True Then Exit Sub
        If IsNothing(Host.CurrProc) = True Then Exit Sub
        ' In VB a Nothing string compares equal to "", so calling with no argument also falls back
        ' to the procedure's blank file name.
        If fileName = "" Then fileName = Host.CurrProc.BlankFileName

        txtFileInfoBlankFilePath.Text = fileName

        Dim FI As System.IO.FileInfo
        If File.Exists(fileName) Then
            FI = New System.IO.FileInfo(fileName)
            ' Dates are assigned to Text by implicit conversion, so they appear in the current
            ' culture's date format.
            txtFileInfoBlankFileCreated.Text = FI.CreationTime
            txtFileInfoBlankFileModified.Text = FI.LastWriteTime
        Else
            ' For a missing file only the created box gets the resource message; the modified box
            ' stays empty.
            txtFileInfoBlankFileCreated.Text = ResourceStrings.GetString(134339)
        End If
        FI = Nothing

    End Sub


    ''' <summary>
    ''' The bodies of these three handlers are empty, so calling them has no effect.
    ''' </summary>
    Private Sub HandleUnusedFileEvent(ByVal fileName As String) '------------------------------------------------------------------------'
    End Sub
    Private Sub HandleUnusedRecordEvent(ByVal fileName As String) '-----------------------------------------------------------------------'
    End Sub
    Private Sub HandleUnusedOpenEvent(ByVal fileName As String) '-----------------------------------------------------------------------'
    End Sub
    ''' <summary>
    ''' Opens fileName as a baseline file and tests its peak count and peak area against
    ''' display-option limits. Every file that passes the early checks becomes ReferenceFile and
    ''' drives the chart. The procedure is only changed and saved when the header and totals options
    ''' allow the test outcome.
    ''' </summary>
    Private Sub LoadSampleFile(ByVal fileName As String) '-----------------------------------------------------------------------'
        '''' <summary>
        '''' Open a BlankOBJ File and manage some behavior unique for this build
        '''' </summary>
        '''' <param name="fileName"></param>
        ''''<remarks></remarks>

        If HasProcedureFile() = False Then Exit Sub
        ' Before any file is opened, the method requires a procedure file, an existing file and
        ' both option objects, and otherwise returns silently.
        If File.Exists(fileName) = False Then Exit Sub

        If IsNothing(AppSettings.ActiveOptions) = True Then Exit Sub
        If IsNothing(AppSettings.DisplayOptions) = True Then Exit Sub

        Dim FT As New SDFileLib.FileObj
        FT.OpenDataFile(fileName, FileObj.FileType.BaselineFile)
        ' A file with no points is dropped before anything on the form or the procedure is
        ' touched.
        If FT.PointCount = 0 Then FT = Nothing : Exit Sub

        If IsBlankFileRejected(FT) = True Then
            ShowMessage(ResourceStrings.GetString(136464) & fileName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            FT = Nothing
            Exit Sub
        End If

        Dim bpt As Boolean = False
        Dim bva As Boolean = False

        Dim pm As Integer = FT.PeakCount
        Dim pa As Double = AppSettings.GetPeakArea(FT)

        ' A NaN area is treated as zero. If both the peak count and the area are then zero, they
        ' become 1 and 0.001, so the limit tests compare small positive values instead of zero.
        ' For example, 0 peaks and a NaN area become 1 and 0.001, and bpt is True whenever
        ' PageWidth is at least 1.
        If Double.IsNaN(pa) = True Then pa = 0.0
        If pm = 0 And pa = 0.0 Then
            pm = 1
            pa = 0.001
        End If

        ' bpt records whether the peak count is within DisplayOptions.PageWidth, and bva whether
        ' the area is within DisplayOptions.TopMargin. Equality passes both tests.
        If pm <= AppSettings.DisplayOptions.PageWidth Then bpt = True
        If pa <= AppSettings.DisplayOptions.TopMargin Then bva = True

        ReferenceFile = Nothing 'Set it to nothing first then copy it
        ' ReferenceFile, and later Host.CurrProc.BlankObj, refer to the same object as FT, so
        ' clearing FT at the end leaves both of them in use.
        ReferenceFile = FT
        AppSettings.DisplayOptions.PageHeight = pm
        AppSettings.DisplayOptions.LeftMargin = pa
        AppSettings.DisplayOptions.ShowSummary = bpt
        AppSettings.DisplayOptions.ShowDetails = bva

        ' bs decides whether the blank is written into the procedure. It is False when ShowHeader
        ' is off. When ShowTotals is on, it is also False if either test failed. For example,
        ' ShowHeader on, ShowTotals on, bpt True and bva False gives bs False: the chart shows the
        ' blank but the procedure keeps its old one.
        Dim bs As Boolean = True
        If AppSettings.DisplayOptions.ShowHeader = False Then bs = False

        If (bpt = False Or bva = False) And AppSettings.DisplayOptions.ShowTotals Then bs = False
        If bs Then

            ' The blank object, its name, both QC flags and the edit time are updated together,
            ' and the procedure is then saved to its own file, so the saved file matches what is
            ' shown.
            Host.CurrProc.BlankObj = FT
            Host.CurrProc.BlankObj.FileName = FT.FileName
            Host.CurrProc.BlankFileName = FT.FileName

            Host.CurrProc.BlankQCData.PassedPeakMaxTest = bpt
            Host.CurrProc.BlankQCData.PassedPeakAreaTest = bva

            Host.CurrProc.LastEdited = DateTime.Now
            Host.CurrProc.SaveToFile(Host.CurrProc.FileName)

        End If

        ' The chart is reloaded, rescaled and switched to the blank tab whether or not the
        ' procedure was updated.
        LoadRawSeriesA() '<--helper sub

        ApplyYAxisRange(PlotMode.e_BaseLineChannel)
        SelectTabPage(ViewMode.Blank)

        ' ED builds always write a timestamped PDF blank QC report. A direct report is also
        ' printed when an active report filter has AutoSave set.
        If ConfigStore.BuildType = ENUM_DRAGON_BUILD_T.ED Then 'reset RESULTS
            RunProcedureWithDialog(CalibrationAction.PrintBlankQCReportPDF, ReportWriter.GetTimestampedFilePath(ResourceStrings.GetString(136688)))
        End If

        If IsNothing(ReportSettingsCache.ActiveFilter) = False AndAlso ReportSettingsCache.ActiveFilter.AutoSave Then RunProcedureWithDialog(CalibrationAction.PrintBlankQCReportDirect, FT.FileName)

        FT = Nothing

    End Sub

    ''' <summary>
    ''' Lets the user save the current ReferenceFile under a new name, starting the dialog in the
    ''' blank's folder, else the procedure's folder, else the application folder.
    ''' </summary>
    Private Sub SaveDataFileAs() Handles MenuExtractBlankFile.Click '----------------------------------------------------------------------------------------'
        '''' <summary>
        '''' Save the blank data file to a new name
        '''' </summary>

        If HasProcedureFile() = False Then Exit Sub

        Dim f As String = ""
        Dim i As DialogResult = DialogResult.None

        SaveFileDialog1.Filter = ResourceStrings.GetString(136705)
        SaveFileDialog1.FileName = ""

        ' With no loaded blank, or one without a file name, there is nothing to save.
        If IsNothing(ReferenceFile) Then Exit Sub
        Dim s As String = ReferenceFile.FileName
        If IsNothing(s) = True Then Exit Sub

        Dim pf As String = Host.CurrProc.FileName

        ' The three folder conditions exclude each other and together cover every case, so for an
        ' unchanging folder state exactly one dialog is shown. Path.GetDirectoryName of a bare
        ' name returns "", which Directory.Exists reports as missing.
        If Directory.Exists(Path.GetDirectoryName(s)) Then
            SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(s)
            SaveFileDialog1.FileName = Path.GetFileNameWithoutExtension(s)
            i = SaveFileDialog1.ShowDialog
        End If

        If Directory.Exists(Path.GetDirectoryName(s)) = False And Directory.Exists(Path.GetDirectoryName(pf)) Then
            SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(pf)
            SaveFileDialog1.FileName = Path.GetFileNameWithoutExtension(s)
            i = SaveFileDialog1.ShowDialog
        End If

        If Directory.Exists(Path.GetDirectoryName(s)) = False And Directory.Exists(Path.GetDirectoryName(pf)) = False Then
            SaveFileDialog1.InitialDirectory = Application.StartupPath
            SaveFileDialog1.FileName = Path.GetFileNameWithoutExtension(s)
            i = SaveFileDialog1.ShowDialog
        End If

        ' Only Cancel stops here; any other dialog result continues with the chosen name.
        If i = DialogResult.Cancel Then Exit Sub

        Try
            f = SaveFileDialog1.FileName
        Catch ex As Exception
            MessageBox.Show(ResourceStrings.GetString(132485), ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' The last four characters are upper-cased before the comparison, so the resource value
        ' must be in upper case for any name to match; any other extension is refused with an
        ' error.
        If Strings.Right(f.ToUpper, 4) = ResourceStrings.GetString(68546) Then
            ReferenceFile.SaveDataFile(f)
        Else
            ShowMessage(ResourceStrings.GetString(136302), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub
    ''' <summary>
    ''' Saves Chart1 as an image at the path from BuildOutputFilePath, which also creates the output
    ''' folder if needed.
    ''' </summary>
    Private Sub ExportChartImage() '---------------------------------------------------------------------------------------'
        '''' <summary>
        '''' saves the chart as an image file
        '''' </summary>
        '''' <remarks></remarks>

        Dim p As String = BuildOutputFilePath()
        GeneralHelpers.SaveChartImage(Chart1, p)

    End Sub
    ''' <summary>
    ''' Builds the chart-image path inside the ExpectedIbpDefinition folder, creating that folder
    ''' when it does not exist. The path is also stored in SecondRtMixStatus before it is returned.
    ''' </summary>
    Private Function BuildOutputFilePath() As String '------------------------------------------------------------------------'
        '''' <summary>
        '''' returns the image file path
        '''' </summary>
        '''' <remarks></remarks>

        Dim d As String = ExpectedIbpDefinition
        If Directory.Exists(d) = False Then
            Dim di As DirectoryInfo = Directory.CreateDirectory(d)
        End If

        Dim p As String = String.Empty
        ' The folder and file name are joined by plain concatenation, so ExpectedIbpDefinition
        ' must end with a path separator for the image to land inside the folder. The two
        ' HasProcedureFile tests are complementary, so exactly one branch sets p.
        If HasProcedureFile() = False Then p = d & ResourceStrings.GetString(136736)
        If HasProcedureFile() = True Then

            Dim pn As String = ResourceStrings.GetString(128752)
            ' An empty or Nothing procedure name falls back to the default name from the
            ' resources.
            If String.IsNullOrEmpty(Host.CurrProc.Name) = False Then pn = Host.CurrProc.Name

            p = d & pn & ResourceStrings.GetString(136765)

        End If

        ' An existing file is not overwritten; the path is passed to PathBuilder.BuildBackupPath
        ' together with a resource suffix, and its result is used instead.
        If File.Exists(p) = True Then p = PathBuilder.BuildBackupPath(p, ResourceStrings.GetString(136796))

        SecondRtMixStatus = p
        Return p


    End Function
    ''' <summary>
    ''' Shows an open-file dialog and returns the chosen path through fileName, with success set
    ''' only when the extension matches. On success the path is also kept in _selectedBlankPath.
    ''' </summary>
    Private Sub BrowseSampleFile(ByRef fileName As String, ByRef success As Boolean, Optional ByVal startFolder As String = Nothing) '---------'
        '''' <summary>
        '''' Select a Real or Blank text file to analyze using "Open File Dialog"
        ''''</summary>
        '''' <param name="success">returns success or failure</param>

        success = False
        ' Both outputs are reset first, so Cancel or a wrong extension returns success False. Only
        ' Cancel also leaves fileName empty.
        fileName = String.Empty

        OpenFileDialog1.Filter = ResourceStrings.GetString(68503)
        ' Clearing the dialog's FileName stops a previous selection from being offered again.
        OpenFileDialog1.FileName = ""

        Dim i As DialogResult
        Dim p As String

        ' The three start-folder cases (caller's folder, procedure's configured folder,
        ' application folder) exclude each other and cover every combination, so exactly one
        ' dialog is shown.
        If IsNothing(startFolder) = False Then
            p = startFolder
            OpenFileDialog1.InitialDirectory = p
            i = OpenFileDialog1.ShowDialog

        End If

        'if called from the help menu then start in the users application folder
        If IsNothing(startFolder) = True And HasProcedureFile() = True Then
            p = ConfigStore.GetValueByField(Host.CurrProc.FileName, ConfigStore.EntryField.Path)
            ' A procedure with no stored path falls back to the application startup folder.
            If IsNothing(p) = True Then p = Application.StartupPath
            OpenFileDialog1.InitialDirectory = p
            i = OpenFileDialog1.ShowDialog
        End If

        If IsNothing(startFolder) = True And HasProcedureFile() = False Then
            p = Application.StartupPath
            OpenFileDialog1.InitialDirectory = p
            i = OpenFileDialog1.ShowDialog
        End If

        If i = DialogResult.OK Then fileName = OpenFileDialog1.FileName Else Exit Sub

        ' Same upper-case extension test as SaveDataFileAs. A wrong extension keeps fileName set
        ' but reports failure.
        If Strings.Right(fileName.ToUpper, 4) = ResourceStrings.GetString(68546) Then
            _selectedBlankPath = fileName
            success = True
        Else
            ShowMessage(ResourceStrings.GetString(136302), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If


    End Sub
    ''' <summary>
    ''' Loads or takes over a sample file, runs the sample-opened calculation, then sets up
    ''' tabs and auto-mode reports.
    ''' </summary>
    Private Sub LoadFileAndRefresh(ByVal fileName As String, ByVal isOpen As Boolean) '--------------------------------------------------'
        '''' <summary>
        '''' Display messages, open a file if it is not opened already, then
        '''' do balance checks
        '''' identifies sample/blank file,
        '''' cleans up
        '''' errors
        '''' </summary>

        'Check tab 1 first then other things
        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(136803), False)

        ' In auto mode, files matching the secondary filter are handled as blanks and files
        ' matching the tertiary filter as calibrants, and processing ends there. These Ifs use the
        ' non-short-circuit And, so every filter function and HasProcedureFile are evaluated each
        ' time.
        If (BaselineView.IsAutoMode And MatchesSecondaryFilter(fileName) And HasProcedureFile()) = True Then LoadSampleFile(fileName) : Exit Sub
        If (BaselineView.IsAutoMode And MatchesTertiaryFilter(fileName) And HasProcedureFile()) = True Then ImportCalibrantFile(fileName) : Exit Sub

        ' For the source named by resource 5550, a file matching the exclude filter is opened
        ' first. Processing only continues for it when it also matches both filters.
        If (BaselineView.IsAutoMode And MatchesExcludeFilter(fileName) And HasProcedureFile()) And AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
            OpenDataFile(fileName)
            If MatchesBothFilters(fileName) = False Then Exit Sub
        End If

        ' Loading from disk: in auto mode each failed precondition shows a message and closes the
        ' form, while in manual mode the method just returns, mostly with a message.
        If isOpen = False Then

            'can not open the same file here
            If IsNothing(fileName) = True And BaselineView.IsAutoMode = True Then ShowMessage(ResourceStrings.GetString(136872) & fileName, MessageBoxButtons.OK, MessageBoxIcon.Information) : Me.Close() : Exit Sub
            If IsNothing(fileName) = True And BaselineView.IsAutoMode = False Then Exit Sub
            If IsNothing(ActiveRTMixFile) = True And HasProcedureFile() = True And BaselineView.IsAutoMode = True Then ShowMessage(ResourceStrings.GetString(136961) & Host.CurrProc.FileName & ResourceStrings.GetString(137066), MessageBoxButtons.OK, MessageBoxIcon.Information) : Me.Close() : Exit Sub

            If IsNothing(ActiveRTMixFile) = True And HasProcedureFile() = True And BaselineView.IsAutoMode = False Then
                ShowMessage(ResourceStrings.GetString(137163), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If File.Exists(fileName) = False And BaselineView.IsAutoMode = True Then ShowMessage(ResourceStrings.GetString(136872) & fileName, MessageBoxButtons.OK, MessageBoxIcon.Information) : Me.Close() : Exit Sub
            If File.Exists(fileName) = False And BaselineView.IsAutoMode = False Then ShowMessage(ResourceStrings.GetString(136872) & fileName, MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub

            If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(137373), False)

            ' A fresh FileObj replaces the previous sample before the file is opened as a sample
            ' file.
            ProcedureFile = Nothing
            ProcedureFile = New SDFileLib.FileObj

            ProcedureFile.OpenDataFile(fileName, FileObj.FileType.SampleFile)

        End If

        ' Taking over an already open sample: ProcedureFile becomes Host.SampObj itself, and its
        ' name and weights are taken from the host and its report.
        If isOpen = True Then
            ProcedureFile = Nothing
            ProcedureFile = New SDFileLib.FileObj
            ProcedureFile = Host.SampObj
            ProcedureFile.FileName = Host.SampleOrgFileName
            ProcedureFile.SampleWeight = CDbl(Host.Report.SampleWeight)
            ProcedureFile.SolventWeight = CDbl(Host.Report.SolventWeight)

            ' Only when both report weights equal -999999999, and both procedure weights are
            ' greater than that value, are the procedure's weights copied in. One valid report
            ' weight keeps both report values.
            If ProcedureFile.SampleWeight = -999999999 And ProcedureFile.SolventWeight = -999999999 Then
                If Host.CurrProc.SampleWeight > -999999999 And Host.CurrProc.SolventWeight > -999999999 Then
                    ProcedureFile.SampleWeight = Host.CurrProc.SampleWeight
                    ProcedureFile.SolventWeight = Host.CurrProc.SolventWeight
                End If
            End If


            ' From here on fileName is the host's original sample name, so the info tab, saved
            ' entries and filter checks use it.
            fileName = Host.SampleOrgFileName
        End If

        If IsNothing(ProcedureFile.SampleName) = False Then
            If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(137426) & ProcedureFile.SampleName, False)
        Else
            If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(137447), False)
        End If

        ' e_TopTabReview is e_TopTabEoe: it loads the sample-type baseline and the info text and
        ' keeps ProcedureFile.
        ApplyDisplayMode(AnalysisViewMode.e_TopTabReview)

        RefreshSampleFileInfo(fileName)

        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(137476), False)
        BindProfileData()

        If BaselineView.IsAutoMode = True Then
            ' PointCount / (SampleRate * 60) is compared with MinimumRunMinutes. For example,
            ' 36000 points at rate 10 give 36000 / 600 = 60. This is floating division: a zero
            ' rate gives Infinity or NaN, neither of which is less than the limit, so that run
            ' passes.
            If (ProcedureFile.PointCount / (ProcedureFile.SampleRate * 60.0)) < AppSettings.RunLimits.MinimumRunMinutes Then
                ShowMessage(ResourceStrings.GetString(137527) & fileName & ResourceStrings.GetString(137610), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close() : Exit Sub
            End If
        End If

        If HasProcedureFile() = True Then
            ' bc starts True, so the success path runs unless the command reports failure through
            ' it. ms stays Nothing unless the command supplies a message.
            Dim bc As Boolean = True
            Dim ms As String = Nothing


            ' The source named by resource 5550 (the one with ESTD and quench) opens a non-full
            ' elution sample and every other source a full elution one, with or without a blank.
            ' In each branch the two If conditions are complementary, so the command runs exactly once.
            Select Case AppSettings.ActiveOptions.SourceName
                Case ResourceStrings.GetString(5550)


                    ' In auto mode, a file without a companion file closes the form. The first
                    ' test only picks a different message when the sample weights are also
                    ' invalid.
                    If AreSampleWeightsValid() = False And HasCompanionFile(fileName) = False And BaselineView.IsAutoMode Then
                        ShowMessage(ResourceStrings.GetString(137744) & fileName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Close()
                        Exit Sub
                    End If

                    If HasCompanionFile(fileName) = False And BaselineView.IsAutoMode Then
                        ShowMessage(ResourceStrings.GetString(137882) & fileName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Close()
                        Exit Sub
                    End If


                    If IsNothing(ReferenceFile) = False Or IsNothing(TargetFile) = False Then
                        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(137969), False)
                        CurveCalculations.RunCommand(CurveCalculations.Command.SampleOpenedNonFullElutionWithBlank, ms, bc)
                    End If

                    If IsNothing(ReferenceFile) = True And IsNothing(TargetFile) = True Then
                        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138090), False)
                        CurveCalculations.RunCommand(CurveCalculations.Command.SampleOpenedNonFullElutionNoBlank, ms, bc)
                    End If


                Case Else


                    If IsNothing(ReferenceFile) = False Or IsNothing(TargetFile) = False Then
                        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138217), False)
                        CurveCalculations.RunCommand(CurveCalculations.Command.SampleOpenedFullElutionWithBlank, ms, bc)
                    End If

                    If IsNothing(ReferenceFile) = True And IsNothing(TargetFile) = True Then
                        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138359), False)
                        CurveCalculations.RunCommand(CurveCalculations.Command.SampleOpenedFullElutionNoBlank, ms, bc)
                    End If

            End Select

            ' After a successful calculation, the markers, the secondary and filtered series and
            ' the results view are redrawn, and the calculate button loses its highlight colour.
            If bc = True Then

                If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138509), False)

                UpdateCursorMarkers()
                RefreshMarkers()
                BindSecondarySeries()
                PlotFilteredSeries()

                ReportWriter.RefreshResultsView()

                btnCalculateSampleResults.BackColor = ButtonBackColor

            End If

            If IsNothing(ms) = False Then ShowMessage(ms, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' A failed calculation clears the sample and returns to the results view in manual
            ' mode, or closes the form in auto mode. None of the later tab and report setup runs.
            If bc = False And BaselineView.IsAutoMode = False Then ResetViewState() : ApplyViewState(AnalysisViewMode.e_TopTabResults) : Exit Sub
            If bc = False And BaselineView.IsAutoMode = True Then Me.Close() : Exit Sub

        End If
        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138596), False)

        ' These steps run after a successful calculation or when there is no procedure file. The
        ' sample path is saved in the procedure entries and also kept in _selectedBlankPath.
        ApplyViewState(AnalysisViewMode.OpeningSample)

        SaveProcedureEntries(fileName)

        _selectedBlankPath = fileName

        tabDashboard.Visible = True

        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138675), False)

        ' Each page is selected in turn. The breakpoint step below then decides which results
        ' sub-tab is shown.
        SelectTabPage(ViewMode.Results)

        'reset the WL changed
        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138724), False)

        SelectTabPage(ViewMode.Quality)

        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138759), False)
        SelectTabPage(ViewMode.Calibrant)

        'check if the file type is sample, and call once the BPs are loaded
        If HasProcedureFile() = True Then
            LoadBreakpointResults()
            ' The cut-points tab is chosen only when visible cut points exist and the run limits
            ' ask for the results table; otherwise the other tab is selected.
            If ReportWriter.HasVisibleCutPoints() = True And AppSettings.RunLimits.ResultsTableMode = ENUM_RESULTSTABLEVISIBLE_T.e_ResultsTable Then tabResultsAndWarnings.SelectTab(ResourceStrings.GetString(138818)) Else tabResultsAndWarnings.SelectTab(ResourceStrings.GetString(138841))
        End If

        tabDashboard.Visible = True

        ' The second panel is collapsed whenever a procedure file is present and expanded
        ' otherwise.
        If HasProcedureFile() = True Then SetSecondPanelCollapsed(True) Else SetSecondPanelCollapsed(False)

        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138862), False)

        ApplyChartColors(PlotMode.e_loadSample)
        If BaselineView.IsAutoMode = False Then
            If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138903), False)
        Else

            If BaselineView.IsAutoMode Then
                'check the ED and the ION wavelengths

                If HasProcedureFile() And MatchesPrimaryFilter(fileName) And ReportSettingsCache.ActiveFilter.UseEdCheckSet And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then RunAnalysisProcedure(CalibrationAction.PrintRGOQCReportDirect, Nothing)
                If HasProcedureFile() And MatchesPrimaryFilter(fileName) And ConfigStore.BuildType = ENUM_DRAGON_BUILD_T.ED And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then RunAnalysisProcedure(CalibrationAction.PrintRGOQCReportPDF, ReportWriter.GetTimestampedFilePath(ResourceStrings.GetString(138958)))

                If HasProcedureFile() And MatchesPrimaryFilter(fileName) And ReportSettingsCache.ActiveFilter.UseIonCheckSet And AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then RunAnalysisProcedure(CalibrationAction.PrintRGOQCReportDirect, Nothing)
                If HasProcedureFile() And MatchesPrimaryFilter(fileName) And ConfigStore.BuildType = ENUM_DRAGON_BUILD_T.ION And AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then RunAnalysisProcedure(CalibrationAction.PrintRGOQCReportPDF, ReportWriter.GetTimestampedFilePath(ResourceStrings.GetString(138958)))

                ' Samples matching neither the primary nor the secondary filter get a direct BP
                ' report. The PDF copy is only written when the wavelength list type is EST_STEP.
                If HasProcedureFile() And MatchesPrimaryFilter(fileName) = False And MatchesSecondaryFilter(fileName) = False Then RunReport(CalibrationAction.PrintBPReportDirect, Nothing)

                If HasProcedureFile() And MatchesPrimaryFilter(fileName) = False And MatchesSecondaryFilter(fileName) = False And ConfigStore.WavelengthListType = ENUM_WLLIST_TYPE_T.EST_STEP Then RunReport(CalibrationAction.PrintBPReportPDF, ReportWriter.GetReportFilePath(ResourceStrings.GetString(138971), True))

                ' BALANCE build variants also save the procedure with its export after the
                ' reports.
                If ConfigStore.BuildVariant = ENUM_DRAGON_BUILD_T.BALANCE Then SaveProcedureWithExport()

            End If

            If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then LogWriter.WriteDebugLog(ResourceStrings.GetString(138903), False)
        End If


    End Sub
    ''' <summary>
    ''' Closes the current sample. Chart1 and the dashboard are hidden while the results mode clears
    ''' the series and ProcedureFile, and are shown again at the end.
    ''' </summary>
    Private Sub ResetViewState() '---------------------------------------------------------------------------------------'

        FileMenu.DropDown.Close()
        Chart1.Visible = False
        tabDashboard.Visible = False

        ApplyDisplayMode(AnalysisViewMode.e_TopTabResults)
        ApplyViewState(AnalysisViewMode.ClosingSample)

        ' With a procedure file the procedure page is selected; otherwise only the chart layout is
        ' reapplied.
        If HasProcedureFile() Then SelectTabPage(ViewMode.Procedure) Else ApplyChartLayout()

        FormHelper.RunCleanup()

        tabDashboard.Visible = True
        Chart1.Visible = True

    End Sub
    ''' <summary>
    ''' Fills the sample-file fields on the file-info tab. Unlike the blank version, a Nothing or
    ''' empty name has no fallback and leaves the path box unchanged.
    ''' </summary>
    Private Sub RefreshSampleFileInfo(ByVal fileName As String) '--------------------------------------------------------''
        '''' <summary>
        '''' display sample file info on tabFileInfo
        '''' </summary>
        '''' <param name="fileName">sample file name</param>

        txtFileInfoSampleFileCreated.Text = ""
        txtFileInfoSampleFileModified.Text = ""

        If IsNothing(fileName) Then Exit Sub
        If fileName = "" Then Exit Sub

        txtFileInfoSampleFilePath.Text = fileName

        Dim FI As System.IO.FileInfo
        If File.Exists(fileName) Then
            FI = New System.IO.FileInfo(fileName)
            txtFileInfoSampleFileCreated.Text = FI.CreationTime
            txtFileInfoSampleFileModified.Text = FI.LastWriteTime
        Else
            txtFileInfoSampleFileCreated.Text = ResourceStrings.GetString(134339)
        End If
        FI = Nothing

    End Sub
    ''' <summary>
    ''' Resets the form for a top-tab mode. Every mode clears the cut-point total; modes other than
    ''' the three listed change nothing else. The handled argument is never assigned.
    ''' </summary>
    Public Sub ApplyDisplayMode(ByVal mode As AnalysisViewMode, Optional ByRef handled As Boolean = False) '--------'
        '''' <summary>
        '''' clears and sets up the top tabs
        '''' </summary>
        '''' 

        If LogWriter.DebugLogLevel = ENUM_LOGLEVEL_T.DebugLogOn Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(138978), False)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(117016) & mode.ToString, False)
        End If

        txtCutPointsTotalPercent.Text = Nothing

        Select Case mode
            ' The review or EOE mode loads the sample-type baseline and rebuilds the info text
            ' without discarding the sample.
            Case AnalysisViewMode.e_TopTabEoe

                LoadSampleTypeBaseline()
                BuildAnalysisInfoText(mode)

            Case AnalysisViewMode.e_TopTabResults          'clear some extra stuff on zoom reset result tab

                ' Dropping ProcedureFile and the primary marker, then clearing seven named series,
                ' removes every trace of the sample from the chart. The modified-date box is left
                ' as it is.
                ProcedureFile = Nothing
                ChartStyles.PrimaryMarker = Nothing

                Me.Chart1.Series(ResourceStrings.GetString(129222)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(129286)).Points.Clear()

                Me.Chart1.Series(ResourceStrings.GetString(126323)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(126281)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(126302)).Points.Clear()

                Me.Chart1.Series(ResourceStrings.GetString(71445)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(71452)).Points.Clear()

                txtFileInfoSampleFilePath.Text = ""
                txtFileInfoSampleFileCreated.Text = ""

                lstBPResultsList.Items.Clear()

                RefreshBaselineFields()

                lblAnalysisSampleType.Visible = True

                btnAnalysisSampleTypeTemperaturesToggle.Visible = True

                ApplySeriesVisibility()

                ' The BlankWC command runs with no message holder and False, so its outcome is not
                ' read here.
                CurveCalculations.RunCommand(CurveCalculations.Command.BlankWC, Nothing, False)

                'and auto analysis sample type set up
                If IsNothing(Host) = False Then If IsNothing(Host.CurrProc) = True Then CurrentMode = PlotMode.WholeCell : ApplyChartTitles(PlotMode.e_BlankFile)

                If IsNothing(Host) = True Then
                    CurrentMode = PlotMode.WholeCell
                    ApplyChartTitles(PlotMode.e_BlankFile)
                End If

                btnCalculateSampleResults.BackColor = ButtonBackColor
                BuildAnalysisInfoText(mode)

            Case AnalysisViewMode.e_TopTabFileInfo


                ' The file-info mode does the same sample and chart clearing as the results mode,
                ' without the baseline, visibility, blank command and title steps.
                ProcedureFile = Nothing
                ChartStyles.PrimaryMarker = Nothing

                Me.Chart1.Series(ResourceStrings.GetString(129222)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(129286)).Points.Clear()

                Me.Chart1.Series(ResourceStrings.GetString(126323)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(126281)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(126302)).Points.Clear()

                Me.Chart1.Series(ResourceStrings.GetString(71445)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(71452)).Points.Clear()

                txtFileInfoSampleFilePath.Text = ""
                txtFileInfoSampleFileCreated.Text = ""

        End Select

    End Sub
    ''' <summary>
    ''' Recalculates the loaded sample, but only when RunLimits.CalculationMode is 1 and both the
    ''' current procedure and ProcedureFile exist. Source 5550 uses the secondary analysis and also
    ''' updates the btnSetEOMatFET state.
    ''' </summary>
    Private Sub RecalculateSampleResults()

        Dim bc As Boolean = False
        Dim ms As String = Nothing

        Select Case AppSettings.ActiveOptions.SourceName
            Case ResourceStrings.GetString(5550)

                If IsNothing(Host.CurrProc) = False And IsNothing(ProcedureFile) = False And AppSettings.RunLimits.CalculationMode = 1 Then
                    CurveCalculations.RunSecondaryAnalysis(ms, bc)
                    If bc Then
                        RefreshMarkers()
                        BindSecondarySeries()
                        PlotFilteredSeries()
                        RunRgoComparison()
                        RefreshCutPoints()
                        ReportWriter.RefreshResultsView()
                        UpdateButtonStates(btnSetEOMatFET)
                    End If
                End If

            Case Else

                If IsNothing(Host.CurrProc) = False And IsNothing(ProcedureFile) = False And AppSettings.RunLimits.CalculationMode = 1 Then
                    CurveCalculations.RunAnalysis(ms, bc)
                    If bc Then
                        RefreshMarkers()
                        BindSecondarySeries()
                        PlotFilteredSeries()
                        RunRgoComparison()
                        RefreshCutPoints()
                        ReportWriter.RefreshResultsView()
                    End If
                End If

        End Select

        ' With CalculationMode 0, the calculate button is coloured with SeriesColorBlank instead
        ' of recalculating.
        If AppSettings.RunLimits.CalculationMode = 0 Then btnCalculateSampleResults.BackColor = SeriesColorBlank

    End Sub
    ''' <summary>
    ''' When Host, CurrProc or ProcedureFile is missing, success stays False and message is set.
    ''' The manual calculation runs whatever the source, with or without a blank; the two Ifs
    ''' are complementary, so it runs exactly once.
    ''' </summary>
    Private Sub ValidateCalculationInputs(ByRef message As String, ByRef success As Boolean)

        success = False
        message = Nothing

        ' Host is tested on its own first so that Host.CurrProc is only read when Host exists.
        ' Both missing cases get the same message.
        If IsNothing(Host) Then
            message = ResourceStrings.GetString(139017)
        ElseIf IsNothing(Host.CurrProc) Or IsNothing(ProcedureFile) Then
            message = ResourceStrings.GetString(139017)
        Else
            If IsNothing(ReferenceFile) And IsNothing(TargetFile) Then CurveCalculations.RunCommand(CurveCalculations.Command.ManualCalculationOfResultsNoBlank, message, success)
            If IsNothing(ReferenceFile) = False Or IsNothing(TargetFile) = False Then CurveCalculations.RunCommand(CurveCalculations.Command.ManualCalculationOfResultsWithBlank, message, success)

            ' A successful run redraws the markers and series, refreshes the results view,
            ' restores the button colour and updates btnSetEOMatFET. The RGO comparison and cut
            ' points are left to RunCalculation.
            If success Then
                UpdateCursorMarkers()
                RefreshMarkers()
                BindSecondarySeries()
                PlotFilteredSeries()
                ReportWriter.RefreshResultsView()
                btnCalculateSampleResults.BackColor = ButtonBackColor
                UpdateButtonStates(btnSetEOMatFET)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs the manual calculation. On success it adds the RGO comparison and cut points; on
    ''' failure it shows the message returned by ValidateCalculationInputs.
    ''' </summary>
    Public Sub RunCalculation()
        '''' <summary>
        '''' verify root sam file solv file blank file are present
        '''' Gather files, make sure the times are valid
        '''' Do calculations
        '''' Display results
        '''' </summary>

        Dim ms As String = Nothing
        Dim bc As Boolean = False

        ValidateCalculationInputs(ms, bc)

        If bc Then
            RunRgoComparison()
            RefreshCutPoints()
        End If

        If bc = False Then ShowMessage(ms, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
    ''' <summary>
    ''' The body is empty, so calling it has no effect.
    ''' </summary>
    Private Sub HandleIdleEvent()
    End Sub

End Class
