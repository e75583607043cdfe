' Closes, validates and saves the loaded calibration procedure held in Me.Host.CurrProc, either in
' place, to a chosen path, or into its own folder, and reloads or resets the analysis dashboard
' afterwards. Nine form-level change trackers plus the back colours of seven Apply Changes buttons
' record pending work. HasUnsavedChanges and HasUnappliedChanges read that state to decide which
' prompts appear. Before a save, each set tracker triggers its AppSettings writer, then
' ValidateSaveState runs, then SaveToFile writes the procedure, and only after the write are the
' trackers reset. The Boolean, button, icon and mode values used throughout are read from
' ResourceData and ResourceStrings at fixed offsets.
Imports System.IO
Imports SDFileLib
Imports SDProcLib

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Method used to reset the analysis dash and the proc object
    ''' </summary>
    Private Sub ConfirmSaveOnClose(ByRef UserOptedToSaveProcedure As Boolean)
        ' The ByRef flag is given its stored value before any prompt appears, so a cancelled
        ' prompt below returns with that value and not the one assigned at the end.
        UserOptedToSaveProcedure = ResourceData.ReadInt32(86572) <> 0
        ' Starts from a stored value and is overwritten only when one of the three prompts is
        ' actually shown.
        Dim result As DialogResult = CType(ResourceData.ReadInt32(86576), DialogResult)

        'Check if changes have been applied but not saved
        If HasUnappliedChanges() And (If(HasUnsavedChanges(), 1, 0) = ResourceData.ReadInt32(86580)) And (If(GeneralHelpers.HasMatchingProcFileSuffix(), 1, 0) = ResourceData.ReadInt32(86584)) Then
            ' Each of the three conditions calls HasUnappliedChanges, HasUnsavedChanges and
            ' HasMatchingProcFileSuffix again. VB's And does not short-circuit, so all three calls
            ' run even when an earlier operand is already False.
            result = MessageBox.Show(ResourceStrings.GetString(131583), ApplicationTitle, CType(ResourceData.ReadInt32(86588), MessageBoxButtons), CType(ResourceData.ReadInt32(86592), MessageBoxIcon))
            ' A reply equal to the stored value abandons the whole reset, leaving the host, the
            ' dashboard and the ByRef flag untouched.
            If CInt(result) = ResourceData.ReadInt32(86596) Then
                Exit Sub
            End If
        End If

        'Check if unsaved procedure changes exist
        If (If(HasUnappliedChanges(), 1, 0) = ResourceData.ReadInt32(86600)) And HasUnsavedChanges() And (If(GeneralHelpers.HasMatchingProcFileSuffix(), 1, 0) = ResourceData.ReadInt32(86604)) Then
            result = MessageBox.Show(ResourceStrings.GetString(131869), ApplicationTitle, CType(ResourceData.ReadInt32(86608), MessageBoxButtons), CType(ResourceData.ReadInt32(86612), MessageBoxIcon))
            If CInt(result) = ResourceData.ReadInt32(86616) Then
                Exit Sub
            End If
        End If

        'Check if both exist 
        If HasUnappliedChanges() And HasUnsavedChanges() And (If(GeneralHelpers.HasMatchingProcFileSuffix(), 1, 0) = ResourceData.ReadInt32(86620)) Then
            result = MessageBox.Show(ResourceStrings.GetString(132147), ApplicationTitle, CType(ResourceData.ReadInt32(86624), MessageBoxButtons), CType(ResourceData.ReadInt32(86628), MessageBoxIcon))
            If CInt(result) = ResourceData.ReadInt32(86632) Then
                Exit Sub
            End If
        End If

        'Close Saved Warning Drop down
        FileMenu.DropDown.Close()

        'Save the procedure to its folder
        SaveProcedureToFolder()
        ' SaveProcedureToFolder above reads Me.Host.CurrProc, so it must run before the host is
        ' released further down. Clearing the file info boxes afterwards means they never show a
        ' procedure that is about to be dropped.
        Call ClearFileInfoTextBoxes()

        'Reset all  forms and objects
        Call ApplyDisplayMode(CType(ResourceData.ReadInt32(86636), AnalysisViewMode), ResourceData.ReadInt32(86640) <> 0)
        Call ApplyCalibrationState(CType(ResourceData.ReadInt32(86644), AnalysisViewMode), Nothing, ResourceData.ReadInt32(86648) <> 0, Nothing)
        Call ApplyViewState2(CType(ResourceData.ReadInt32(86652), AnalysisViewMode), Nothing)
        Call ApplyViewState(CType(ResourceData.ReadInt32(86656), AnalysisViewMode), Nothing)
        Call HandleExclusionAction(CType(ResourceData.ReadInt32(86660), AnalysisViewMode))
        Call HandleEstdAction(CType(ResourceData.ReadInt32(86664), AnalysisViewMode))
        Call ApplyQuenchMode(CType(ResourceData.ReadInt32(86668), AnalysisViewMode))
        Call HandleFormAction(CType(ResourceData.ReadInt32(86672), AnalysisViewMode))
        Call HandleModeChange(CType(ResourceData.ReadInt32(86676), AnalysisViewMode))
        Call ApplyRgoMode(CType(ResourceData.ReadInt32(86680), AnalysisViewMode))

        'Release the procedure host
        Me.Host = Nothing
        ' RunCleanup runs only after the host reference is cleared, so it works with no procedure
        ' attached to the form.
        Call FormHelper.RunCleanup()

        'Setup buttons for user
        Call UpdateSaveButtons()
        ' ApplyViewState is called a second time, now with only the mode argument, once the host
        ' is gone. The following command, chart title, layout and info text calls rebuild the
        ' empty dashboard.
        Call ApplyViewState(CType(ResourceData.ReadInt32(86684), AnalysisViewMode))
        Call CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(86688), CurveCalculations.Command), Nothing, ResourceData.ReadInt32(86692) <> 0)
        Call ApplyChartTitles(CType(ResourceData.ReadInt32(86696), PlotMode))
        Call ApplyChartLayout()
        Call BuildAnalysisInfoText(CType(ResourceData.ReadInt32(86700), AnalysisViewMode))

        'Reset Apply changes buttons for all pages
        btnSaveProcedure.BackColor = ButtonBackColor
        ' Only the save and sample-results buttons are restored to ButtonBackColor here. The
        ' feedback label is also emptied.
        btnCalculateSampleResults.BackColor = ButtonBackColor
        lblFeedback.Text = ""

        'Reset has occured
        UserOptedToSaveProcedure = ResourceData.ReadInt32(86704) <> 0
    End Sub

    ''' <summary>
    ''' Loads the default procedure named in the INI settings built from Me.ActiveTitle. This
    ''' happens only when the auto-load setting and the path's Nothing test both match their stored
    ''' values, and the matching tab page is then selected.
    ''' </summary>
    Private Sub ApplyNewProcedureDefaults()
        Dim SettingsFile As New IniFile(Me.ActiveTitle)
        If AppSettings.AutoLoadDefaultProcedure(SettingsFile) = ResourceData.ReadInt32(86708) Then
            ' AppSettings.DefaultProcedureFilePath is read twice, once for the Nothing test and once for the load, so
            ' both reads must return the same value.
            If If(IsNothing(AppSettings.DefaultProcedureFilePath(SettingsFile)), 1, 0) = ResourceData.ReadInt32(86712) Then
                ' LoadProcedure is handed the path read a second time from the settings file, plus
                ' three Booleans from stored offsets.
                Call LoadProcedure(AppSettings.DefaultProcedureFilePath(SettingsFile), ResourceData.ReadInt32(86720) <> 0, ResourceData.ReadInt32(86716) <> 0, ResourceData.ReadInt32(86724) <> 0)
                Call SelectTabPage(CType(ResourceData.ReadInt32(86728), ViewMode))
            End If
        End If
        ' Clears only the local reference to the settings object.
        SettingsFile = Nothing

    End Sub

#Region "Save Routines"

    ''' <summary>
    ''' Method used to save the procedure, either under a new name or in place, and reload it
    ''' </summary>
    Private Sub SaveAndReloadProcedure(ByVal SaveAsNewFile As Boolean, ByRef ProcedureSaved As Boolean)
        ' The debug log entry is written only when LogWriter.DebugLogLevel equals the stored level.
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(86812) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(132792), ResourceData.ReadInt32(86816) <> 0)
        End If
        ' ProcedureSaved is preset here and only MarkSaved changes it later, so every early Exit
        ' leaves the caller with this preset value.
        ProcedureSaved = ResourceData.ReadInt32(86820) <> 0

        ' In batch mode the method returns before closing the menu or showing any prompt.
        If Me.BaselineView.IsBatchMode Then
            Exit Sub
        End If

        Dim result As DialogResult = CType(ResourceData.ReadInt32(86824), DialogResult)
        Dim ValidationPassed As Boolean = ResourceData.ReadInt32(86828) <> 0
        Dim ValidationMessage As String = Nothing
        ' The selected tab's name is captured before saving so the same tab can be reselected
        ' after the procedure is reloaded.
        Dim SelectedTabName As String = tabDashboard.SelectedTab.Name
        ' Registration state is read once and reused both in the prompt below and in the later
        ' new-file confirmation.
        Dim RegistrationMissing As Boolean = SecureStore.IsRegistrationMissing()

        'Close Saved Warning Drop down
        FileMenu.DropDown.Close()

        ' Registration is demanded only for one value of SaveAsNewFile. If PromptRegistration's
        ' result matches the stored value, the save stops there.
        If (If(SaveAsNewFile, 1, 0) = ResourceData.ReadInt32(86832)) And RegistrationMissing Then
            If If(SecureStore.PromptRegistration(), 1, 0) = ResourceData.ReadInt32(86836) Then
                Exit Sub
            End If
        End If

        result = CType(ResourceData.ReadInt32(86840), DialogResult)
        ' This is a three-way branch. The first two arms only show a message and end without
        ' saving: one for a matching procedure suffix, one for a missing folder for the current
        ' file name. Only the Else arm saves.
        If (If(SaveAsNewFile, 1, 0) = ResourceData.ReadInt32(86844)) And GeneralHelpers.HasMatchingProcFileSuffix() Then
            ShowMessage(ResourceStrings.GetString(132833), CType(ResourceData.ReadInt32(86848), MessageBoxButtons), CType(ResourceData.ReadInt32(86852), MessageBoxIcon))
        ElseIf (If(SaveAsNewFile, 1, 0) = ResourceData.ReadInt32(86856)) And (If(Directory.Exists(Path.GetDirectoryName(Me.Host.CurrProc.FileName)), 1, 0) = ResourceData.ReadInt32(86860)) Then
            ShowMessage(ResourceStrings.GetString(133077), CType(ResourceData.ReadInt32(86864), MessageBoxButtons), CType(ResourceData.ReadInt32(86868), MessageBoxIcon))
        Else
            ' Before overwriting, the user is asked to confirm when the current file's existence
            ' and the suffix check match their stored values. A reply matching the stored cancel
            ' value ends the save.
            If (If(SaveAsNewFile, 1, 0) = ResourceData.ReadInt32(86872)) And (If(System.IO.File.Exists(Me.Host.CurrProc.FileName), 1, 0) = ResourceData.ReadInt32(86876)) And GeneralHelpers.HasMatchingProcFileSuffix() Then
                result = MessageBox.Show(ResourceStrings.GetString(133361), ApplicationTitle, CType(ResourceData.ReadInt32(86880), MessageBoxButtons), CType(ResourceData.ReadInt32(86884), MessageBoxIcon))
                If CInt(result) = ResourceData.ReadInt32(86888) Then
                    Exit Sub
                End If
            End If

            'Store all pending changes
            If _isInitialized Then AppSettings.SaveBlankSettings()
            ' Each set tracker runs the AppSettings writer for its page before validation and
            ' writing. The trackers are cleared only by MarkSaved, so a save cancelled after this
            ' point leaves them set, and the same writers run again on the next attempt.
            If _hasPendingChanges Then AppSettings.SaveMethodSettings()
            If IsDirty Then AppSettings.SaveExclusionItems()
            ' LoadProcedureOptions and SaveQuenchSettings apply only when the active options source matches resource string 5550.
            If (AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550)) And _backupPending Then AppSettings.LoadProcedureOptions()
            If (AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550)) And CalibrationSeriesColorOn Then AppSettings.SaveQuenchSettings()
            If _forceTempFlag Then AppSettings.SaveRgoSettings()
            If IsLegendVisible Then AppSettings.SaveCutPoints()
            If _showGrid Then AutoReplaceCalState.RestoreAutoReplaceCal()
            ' With AllowEdit set, mix files are cleared and the calibration file attached.
            ' LastCalUpdate is then stamped with the current time, so the stamp is written by the
            ' SaveToFile in MarkSaved.
            If AllowEdit Then
                CalibrationCalculator.ClearMixFiles()
                CalibrationCalculator.AttachCalibrationFile()
                Me.Host.CurrProc.LastCalUpdate = Now
            End If

            'Check if the procedure can be saved
            ValidationPassed = ValidateSaveState(ValidationMessage)
            ' ValidateSaveState fills ValidationMessage through its ByRef argument. On failure
            ' that message is shown and nothing is saved or reloaded.
            If If(ValidationPassed, 1, 0) = ResourceData.ReadInt32(86908) Then
                ShowMessage(ValidationMessage, CType(ResourceData.ReadInt32(86912), MessageBoxButtons), CType(ResourceData.ReadInt32(86916), MessageBoxIcon))
            Else
                ' A validation that passes but still returns a message becomes a confirmation
                ' prompt, with extra text appended. The reply can cancel the save.
                If ValidationPassed And (If(IsNothing(ValidationMessage), 1, 0) = ResourceData.ReadInt32(86920)) Then
                    result = MessageBox.Show(ValidationMessage & ResourceStrings.GetString(133563), ApplicationTitle, CType(ResourceData.ReadInt32(86924), MessageBoxButtons), CType(ResourceData.ReadInt32(86928), MessageBoxIcon))
                    If CInt(result) = ResourceData.ReadInt32(86932) Then
                        Exit Sub
                    End If
                End If

                ' A further confirmation applies only to one SaveAsNewFile value, a clean
                ' validation with no message, and a particular registration state.
                If (If(SaveAsNewFile, 1, 0) = ResourceData.ReadInt32(86936)) And ValidationPassed And IsNothing(ValidationMessage) And (If(RegistrationMissing, 1, 0) = ResourceData.ReadInt32(86940)) Then
                    result = MessageBox.Show(ResourceStrings.GetString(133646), ApplicationTitle, CType(ResourceData.ReadInt32(86944), MessageBoxButtons), CType(ResourceData.ReadInt32(86948), MessageBoxIcon))
                    If CInt(result) = ResourceData.ReadInt32(86952) Then
                        Exit Sub
                    End If
                End If

                'Save under a new file name and reload
                If SaveAsNewFile Then
                    ' NewFileName starts empty and is filled by ShowSaveProcedureDialog through
                    ' ByRef. ContinueSaving is preset the same way.
                    Dim NewFileName As String = ""
                    Dim ContinueSaving As Boolean = ResourceData.ReadInt32(86956) <> 0
                    ShowSaveProcedureDialog(NewFileName, ContinueSaving)
                    ' ShowSaveProcedureDialog sets ContinueSaving on cancel, dialog error or a
                    ' rejected extension. Any of those ends the save here.
                    If If(ContinueSaving, 1, 0) = ResourceData.ReadInt32(86960) Then
                        Exit Sub
                    End If

                    ' MarkSaved receives the new path, so it takes its branch that sets
                    ' CurrProc.FileName and DateCreated before writing. ProcedureSaved then
                    ' decides whether to reload.
                    MarkSaved(ResourceData.ReadInt32(86964) <> 0, ProcedureSaved, NewFileName)
                    If If(ProcedureSaved, 1, 0) = ResourceData.ReadInt32(86968) Then
                        Exit Sub
                    End If

                    ' The form is put into a busy state around the reload and cleared from it
                    ' afterwards.
                    SetBusyStateTimed(ResourceData.ReadInt32(86972) <> 0, ChartTextResources.GetLabel3())
                    ' The host reloads the newly written file, then LoadProcedure refreshes the
                    ' form for that same path.
                    Dim LoadResult As Integer = Me.Host.LoadProcedureFile(NewFileName)
                    LoadProcedure(NewFileName, ResourceData.ReadInt32(86980) <> 0, ResourceData.ReadInt32(86976) <> 0, ResourceData.ReadInt32(86984) <> 0)
                    ' Shows the LastEdited value that MarkSaved stamped just before the write.
                    txtAnalysisProcedureLastModifiedDate.Text = CStr(Me.Host.CurrProc.LastEdited)
                    tabDashboard.SelectedTab = tabDashboard.TabPages(SelectedTabName)
                    ' lblSDFOpened visibility is set only in this new-file branch, not in the
                    ' in-place branch below.
                    lblSDFOpened.Visible = ResourceData.ReadInt32(86988) <> 0
                    SetBusyStateTimed(ResourceData.ReadInt32(86992) <> 0, Nothing)
                End If

                'Save in place and reload
                If If(SaveAsNewFile, 1, 0) = ResourceData.ReadInt32(86996) Then
                    ' Passing Nothing as the path makes MarkSaved write to CurrProc.FileName.
                    MarkSaved(ResourceData.ReadInt32(87000) <> 0, ProcedureSaved, Nothing)
                    If If(ProcedureSaved, 1, 0) = ResourceData.ReadInt32(87004) Then
                        Exit Sub
                    End If

                    SetBusyStateTimed(ResourceData.ReadInt32(87008) <> 0, ChartTextResources.GetLabel3())
                    ' The in-place reload uses _currentFilePath rather than CurrProc.FileName, so
                    ' the two are expected to name the same file at this point.
                    Me.Host.LoadProcedureFile(_currentFilePath)
                    LoadProcedure(_currentFilePath, ResourceData.ReadInt32(87016) <> 0, ResourceData.ReadInt32(87012) <> 0, ResourceData.ReadInt32(87020) <> 0)
                    txtAnalysisProcedureLastModifiedDate.Text = CStr(Me.Host.CurrProc.LastEdited)
                    tabDashboard.SelectedTab = tabDashboard.TabPages(SelectedTabName)
                    SetBusyStateTimed(ResourceData.ReadInt32(87024) <> 0, Nothing)
                End If

                ' The closing debug entry is reached only after a successful validation, whether
                ' or not either save branch ran.
                If LogWriter.DebugLogLevel = ResourceData.ReadInt32(87028) Then
                    LogWriter.WriteDebugLog(ResourceStrings.GetString(133790), ResourceData.ReadInt32(87032) <> 0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Method used to save the procedure to the given path
    ''' </summary>
    Private Sub SaveProcedureToPath(ByVal NewFilePath As String, ByRef ProcedureSaved As Boolean)
        ' ProcedureSaved stays at this preset on every early exit and on any exception thrown by
        ' SaveToFile. Its final value is assigned only after the write.
        ProcedureSaved = ResourceData.ReadInt32(87036) <> 0
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(87040) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(133827), ResourceData.ReadInt32(87044) <> 0)
        End If

        ' The guards run in order: procedure suffix check, batch mode, then path length.
        ' NewFilePath must not be Nothing, because its Length is read directly.
        If If(GeneralHelpers.HasMatchingProcFileSuffix(), 1, 0) = ResourceData.ReadInt32(87048) Then
            Exit Sub
        End If
        If Me.BaselineView.IsBatchMode Then
            Exit Sub
        End If
        If NewFilePath.Length = ResourceData.ReadInt32(87052) Then
            Exit Sub
        End If

        ' The target folder comes from NewFilePath. If it is missing, the user is asked before it
        ' is created, and a reply matching the stored value ends without saving.
        Dim SaveFolder As String = Path.GetDirectoryName(NewFilePath)
        If If(Directory.Exists(SaveFolder), 1, 0) = ResourceData.ReadInt32(87056) Then
            Dim NewFolder As DialogResult
            NewFolder = MessageBox.Show(ResourceStrings.GetString(133876) & SaveFolder & ResourceStrings.GetString(134054), ApplicationTitle, CType(ResourceData.ReadInt32(87060), MessageBoxButtons))
            If CInt(NewFolder) = ResourceData.ReadInt32(87064) Then
                Exit Sub
            End If

            Try
                ' Directory.CreateDirectory creates every missing level of the path in one call.
                System.IO.Directory.CreateDirectory(Path.GetDirectoryName(NewFilePath))
            Catch ex As Exception
                Dim result As DialogResult
                result = MessageBox.Show(ResourceStrings.GetString(134129), ApplicationTitle, CType(ResourceData.ReadInt32(87068), MessageBoxButtons), CType(ResourceData.ReadInt32(87072), MessageBoxIcon))
                ' If folder creation fails, HasPendingRestore is set from a stored value and the
                ' method ends before any tracker is flushed.
                ReportSettingsCache.HasPendingRestore = ResourceData.ReadInt32(87076) <> 0
                Exit Sub
            End Try
        End If

        'Store all pending changes
        If _isInitialized Then AppSettings.SaveBlankSettings()
        ' This flush is the same sequence SaveAndReloadProcedure uses, and it happens before the
        ' procedure's fields are overwritten and written.
        If _hasPendingChanges Then AppSettings.SaveMethodSettings()
        If IsDirty Then AppSettings.SaveExclusionItems()
        If (AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550)) And _backupPending Then AppSettings.LoadProcedureOptions()
        If (AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550)) And CalibrationSeriesColorOn Then AppSettings.SaveQuenchSettings()
        If _forceTempFlag Then AppSettings.SaveRgoSettings()
        If IsLegendVisible Then AppSettings.SaveCutPoints()
        If _showGrid Then AutoReplaceCalState.RestoreAutoReplaceCal()
        If AllowEdit Then
            CalibrationCalculator.ClearMixFiles()
            CalibrationCalculator.AttachCalibrationFile()
            Me.Host.CurrProc.LastCalUpdate = Now
        End If

        'Save procedure to new path
        With Me.Host.CurrProc
            ' Before writing, the SOM and EOM restrict and force fields are overwritten with
            ' stored values. The two force values come from the lower and upper CurveCalculations
            ' limits.
            .SOMRestrictTime = ResourceData.ReadInt32(87096) <> 0
            .SOMRestrictTemp = ResourceData.ReadInt32(87100) <> 0
            .SOMRestrictValue = ResourceData.ReadDouble(87104)
            .SOMForceTime = ResourceData.ReadInt32(87112) <> 0
            .SOMForceTemp = ResourceData.ReadInt32(87116) <> 0
            .SOMForceValue = CurveCalculations.Limits.Lower
            .EOMRestrictTime = ResourceData.ReadInt32(87120) <> 0
            .EOMRestrictTemp = ResourceData.ReadInt32(87124) <> 0
            .EOMRestrictValue = ResourceData.ReadDouble(87128)
            .EOMForceTime = ResourceData.ReadInt32(87136) <> 0
            .EOMForceTemp = ResourceData.ReadInt32(87140) <> 0
            .EOMForceValue = CurveCalculations.Limits.Upper
            ' Both dates are set to now because the file is treated as newly created. FileName is
            ' updated before the write, so later in-place saves by MarkSaved and
            ' SaveProcedureToFolder target the new path.
            .DateCreated = Date.Now
            .LastEdited = Date.Now
            .FileName = NewFilePath
            .SaveToFile(NewFilePath)
        End With

        'Reset values after successful save
        _showGrid = ResourceData.ReadInt32(87144) <> 0
        ' These are the same nine trackers that HasUnsavedChanges checks. _forceTempFlag is
        ' cleared with a literal False, while the others take stored values.
        AllowEdit = ResourceData.ReadInt32(87148) <> 0
        _isInitialized = ResourceData.ReadInt32(87152) <> 0
        _hasPendingChanges = ResourceData.ReadInt32(87156) <> 0
        IsDirty = ResourceData.ReadInt32(87160) <> 0
        _backupPending = ResourceData.ReadInt32(87164) <> 0
        CalibrationSeriesColorOn = ResourceData.ReadInt32(87168) <> 0
        IsLegendVisible = ResourceData.ReadInt32(87172) <> 0
        _forceTempFlag = False
        ' This is reached only after SaveToFile returns, so the caller sees the saved result only
        ' when the write completed.
        ProcedureSaved = ResourceData.ReadInt32(87176) <> 0
    End Sub

    ''' <summary>
    ''' Method used to save the procedure and reset the change trackers
    ''' </summary>
    Private Sub MarkSaved(ByVal SaveChanges As Boolean, ByRef ProcedureSaved As Boolean, Optional ByVal NewFilePath As String = Nothing)
        'Save procedure in place
        If If(SaveChanges, 1, 0) = ResourceData.ReadInt32(87180) Then
            ' This branch writes to the procedure's existing FileName and stamps only LastEdited.
            ' DateCreated keeps its earlier value.
            Me.Host.CurrProc.LastEdited = Date.Now
            Me.Host.CurrProc.SaveToFile(Me.Host.CurrProc.FileName)
            ProcedureSaved = ResourceData.ReadInt32(87184) <> 0
            _showGrid = ResourceData.ReadInt32(87188) <> 0
            AllowEdit = ResourceData.ReadInt32(87192) <> 0
            _isInitialized = ResourceData.ReadInt32(87196) <> 0
            _hasPendingChanges = ResourceData.ReadInt32(87200) <> 0
            IsDirty = ResourceData.ReadInt32(87204) <> 0
            _backupPending = ResourceData.ReadInt32(87208) <> 0
            CalibrationSeriesColorOn = ResourceData.ReadInt32(87212) <> 0
            IsLegendVisible = ResourceData.ReadInt32(87216) <> 0
            _forceTempFlag = False
        End If

        'Save procedure under the new file name
        If SaveChanges And (If(IsNothing(NewFilePath), 1, 0) = ResourceData.ReadInt32(87220)) Then
            ' This is a separate If, not an ElseIf, so it is tested independently of the in-place
            ' branch. It also stamps DateCreated and repoints FileName before writing to
            ' NewFilePath.
            Me.Host.CurrProc.DateCreated = Date.Now
            Me.Host.CurrProc.LastEdited = Date.Now
            Me.Host.CurrProc.FileName = NewFilePath
            Me.Host.CurrProc.SaveToFile(NewFilePath)
            ProcedureSaved = ResourceData.ReadInt32(87224) <> 0
            ' Both branches reset the same nine trackers in the same order as SaveProcedureToPath.
            ' Any new tracker has to be added to all three lists and to HasUnsavedChanges.
            _showGrid = ResourceData.ReadInt32(87228) <> 0
            AllowEdit = ResourceData.ReadInt32(87232) <> 0
            _isInitialized = ResourceData.ReadInt32(87236) <> 0
            _hasPendingChanges = ResourceData.ReadInt32(87240) <> 0
            IsDirty = ResourceData.ReadInt32(87244) <> 0
            _backupPending = ResourceData.ReadInt32(87248) <> 0
            CalibrationSeriesColorOn = ResourceData.ReadInt32(87252) <> 0
            IsLegendVisible = ResourceData.ReadInt32(87256) <> 0
            _forceTempFlag = False
        End If
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Method used to look for a name and save location for a new procedure file
    ''' </summary>
    Private Sub ShowSaveProcedureDialog(ByRef selectedfilename As String, ByRef ContinueSaving As Boolean)
        Dim result As DialogResult
        Dim fi As FileInfo
        ' The ByRef name is emptied first, so a cancelled or failed dialog hands back an empty
        ' string.
        selectedfilename = ""

        'Checks for new name and path for the file
        SaveFileDialog1.Filter = ResourceStrings.GetString(51309)
        ' The dialog's FileName is cleared so no earlier name is prefilled. The filter comes from
        ' resource string 51309.
        SaveFileDialog1.FileName = ""
        ' When a procedure path is known, the dialog opens in that file's folder. Otherwise it
        ' uses its default location.
        If _currentFilePath <> "" Then
            fi = New FileInfo(_currentFilePath)
            Dim ProcFolder As String = fi.DirectoryName
            SaveFileDialog1.InitialDirectory = ProcFolder
            result = SaveFileDialog1.ShowDialog()
            fi = Nothing
        Else
            result = SaveFileDialog1.ShowDialog()
        End If

        'Reads input for procedure file name
        If CInt(result) = ResourceData.ReadInt32(86740) Then
            Try
                ' Reading FileName is wrapped so that an error shows a message and sets
                ' ContinueSaving from a stored value instead of propagating.
                selectedfilename = SaveFileDialog1.FileName
            Catch ex As Exception
                Dim errorResult As DialogResult = MessageBox.Show(ResourceStrings.GetString(132485), ApplicationTitle, CType(ResourceData.ReadInt32(86744), MessageBoxButtons), CType(ResourceData.ReadInt32(86748), MessageBoxIcon))
                ContinueSaving = ResourceData.ReadInt32(86752) <> 0
                Exit Sub
            End Try
        Else
            ' Any dialog result other than the stored accept value counts as a cancel.
            ContinueSaving = ResourceData.ReadInt32(86756) <> 0
            Exit Sub
        End If

        'Check the extension of the selected file
        If Microsoft.VisualBasic.Right(selectedfilename.ToUpper, ResourceData.ReadInt32(86760)) = ResourceStrings.GetString(132550) Then
            ' The chosen name is upper-cased and its last characters, a count taken from the
            ' stored table, are compared with resource suffixes. This ending is refused with a
            ' message.
            ShowMessage(ResourceStrings.GetString(132569), CType(ResourceData.ReadInt32(86772), MessageBoxButtons), CType(ResourceData.ReadInt32(86776), MessageBoxIcon))
            ContinueSaving = ResourceData.ReadInt32(86780) <> 0
        Else
            ' Only a name ending in resource string 51368 sets ContinueSaving for saving. Any
            ' other ending shows a message instead.
            If Microsoft.VisualBasic.Right(selectedfilename.ToUpper, ResourceData.ReadInt32(86784)) = ResourceStrings.GetString(51368) Then
                ContinueSaving = ResourceData.ReadInt32(86796) <> 0
            Else
                ShowMessage(ResourceStrings.GetString(132737), CType(ResourceData.ReadInt32(86800), MessageBoxButtons), CType(ResourceData.ReadInt32(86804), MessageBoxIcon))
                ContinueSaving = ResourceData.ReadInt32(86808) <> 0
            End If
            fi = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Method used to show the procedure file details in the analysis dash
    ''' </summary>
    Private Sub UpdateFileInfoFields()
        ' The created and modified boxes are cleared first, so an absent host or procedure leaves
        ' them blank. The path box is not cleared here.
        txtFileInfoProcFileCreated.Text = ""
        txtFileInfoProcFileModified.Text = ""

        If IsNothing(Me.Host) Then
            Exit Sub
        ElseIf IsNothing(Me.Host.CurrProc) Then
            Exit Sub
        Else

            Dim PathInfo As String
            Dim info As FileInfo

            'Load filepath listed in the procedure object
            PathInfo = Me.Host.CurrProc.FileName


            ' The path box is filled only when the procedure's FileName passes this Nothing test.
            If If(IsNothing(PathInfo), 1, 0) = ResourceData.ReadInt32(87260) Then
                'Save FileInfo from proc object
                txtFileInfoProcFilePath.Text = PathInfo

                'Check if path is valid
                If System.IO.File.Exists(PathInfo) Then
                    ' CreationTime and LastWriteTime are Dates assigned to Text, so they are
                    ' converted implicitly using the current culture's date format.
                    info = New System.IO.FileInfo(PathInfo)
                    txtFileInfoProcFileCreated.Text = info.CreationTime
                    txtFileInfoProcFileModified.Text = info.LastWriteTime
                Else
                    ' When the file is missing, the created box shows a resource message and the
                    ' modified box stays blank.
                    txtFileInfoProcFileCreated.Text = ResourceStrings.GetString(134339)
                End If
            End If

            info = Nothing
        End If
    End Sub

#Region "Checks"

    ''' <summary>
    ''' Function used to check whether the procedure can be saved
    ''' </summary>
    ''' <returns>Data type Boolean</returns>
    Private Function ValidateSaveState(ByRef SaveMessage As String) As Boolean
        Dim CalibrationCheck As Boolean = ResourceData.ReadInt32(87264) <> 0
        Dim NoUnsavedChangesExist As Boolean = ResourceData.ReadInt32(87268) <> 0

        'If cal exists, reset cal check
        If (Me.Host.CurrProc.RTMixCount > ResourceData.ReadInt32(87272)) And (If(IsNothing(ActiveRTMixFile), 1, 0) = ResourceData.ReadInt32(87276)) Then
            ' CalibrationCheck changes only when the procedure has more RT mixes than the stored
            ' threshold and ActiveRTMixFile passes its Nothing test.
            CalibrationCheck = ResourceData.ReadInt32(87280) <> 0
        End If

        'Exit if no proc object has been loaded
        If IsNothing(Me.Host) Then
            Return ResourceData.ReadInt32(87284) <> 0
        End If

        'Check the calibration
        If If(CalibrationCheck, 1, 0) = ResourceData.ReadInt32(87288) Then
            ' A calibration failure replaces any message the caller passed in.
            SaveMessage = ResourceStrings.GetString(129530)
            Return ResourceData.ReadInt32(87292) <> 0
        ElseIf (AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550)) And IsNothing(Me.OutputFile) And IsNothing(Me.LogFile) Then
            'Save message adjusts when no output files are loaded
            If If(IsNothing(SaveMessage), 1, 0) = ResourceData.ReadInt32(87304) Then
                ' SaveMessage is ByRef, so text already passed in can be extended here rather than
                ' replaced, depending on its Nothing test.
                SaveMessage = SaveMessage & ResourceStrings.GetString(134394)
            Else
                SaveMessage = ResourceStrings.GetString(134570)
            End If

            Return ResourceData.ReadInt32(87308) <> 0
        Else
            ' Unapplied changes only set a message. The return value below is the same whether or
            ' not a button is highlighted.
            If HasUnappliedChanges() Then
                'These conditions only indicate if a save needs to be performed on the procedure, don't recreate.
                SaveMessage = ResourceStrings.GetString(134736)
            End If
            Return ResourceData.ReadInt32(87312) <> 0
        End If
    End Function

    ''' <summary>
    ''' Function that checks whether any change trackers are set
    ''' </summary>
    Private Function HasUnsavedChanges() As Boolean
        ' Each set tracker overwrites the result, so the last set tracker in this order decides
        ' it. For example, with only IsDirty and IsLegendVisible set, the value read at 87348 is
        ' returned. With none set, the initial value is returned.
        Dim UnsavedChangesExist As Boolean = ResourceData.ReadInt32(87316) <> 0
        If _hasPendingChanges Then UnsavedChangesExist = ResourceData.ReadInt32(87320) <> 0
        If _isInitialized Then UnsavedChangesExist = ResourceData.ReadInt32(87324) <> 0
        If _showGrid Then UnsavedChangesExist = ResourceData.ReadInt32(87328) <> 0
        If IsDirty Then UnsavedChangesExist = ResourceData.ReadInt32(87332) <> 0
        If _backupPending Then UnsavedChangesExist = ResourceData.ReadInt32(87336) <> 0
        If _forceTempFlag Then UnsavedChangesExist = ResourceData.ReadInt32(87340) <> 0
        If CalibrationSeriesColorOn Then UnsavedChangesExist = ResourceData.ReadInt32(87344) <> 0
        If IsLegendVisible Then UnsavedChangesExist = ResourceData.ReadInt32(87348) <> 0
        Return UnsavedChangesExist
    End Function

    ''' <summary>
    ''' Function that checks whether any apply changes button is highlighted
    ''' </summary>
    Private Function HasUnappliedChanges() As Boolean
        ' Same overwrite pattern over seven Apply Changes buttons whose BackColor equals
        ' SeriesColorBlank. The last highlighted button in this order decides the result.
        ' ConfirmSaveOnClose and ValidateSaveState rely on it.
        Dim UnappliedChangesExist As Boolean = ResourceData.ReadInt32(87352) <> 0
        If btnAnalysisApplyChanges.BackColor = SeriesColorBlank Then UnappliedChangesExist = ResourceData.ReadInt32(87356) <> 0
        If btnBlankApplyChanges.BackColor = SeriesColorBlank Then UnappliedChangesExist = ResourceData.ReadInt32(87360) <> 0
        If btnRGOApplyChanges.BackColor = SeriesColorBlank Then UnappliedChangesExist = ResourceData.ReadInt32(87364) <> 0
        If btnExclusionsApplyChanges.BackColor = SeriesColorBlank Then UnappliedChangesExist = ResourceData.ReadInt32(87368) <> 0
        If btnQuenchApplyChanges.BackColor = SeriesColorBlank Then UnappliedChangesExist = ResourceData.ReadInt32(87372) <> 0
        If btnESTDApplyChanges.BackColor = SeriesColorBlank Then UnappliedChangesExist = ResourceData.ReadInt32(87376) <> 0
        If btnCalibrationSaveAsActiveRTMix.BackColor = SeriesColorBlank Then UnappliedChangesExist = ResourceData.ReadInt32(87380) <> 0
        Return UnappliedChangesExist
    End Function

    ''' <summary>
    ''' Function that checks whether the loaded procedure has a file name
    ''' </summary>
    ''' <returns></returns>
    Public Function HasProcedureFile() As Boolean
        ' The tests run host, procedure, FileName Nothing, then empty FileName, so each later test
        ' dereferences only objects already checked. Each case returns its own stored value.
        If IsNothing(Me.Host) Then
            Return ResourceData.ReadInt32(87384) <> 0
        ElseIf IsNothing(Me.Host.CurrProc) Then
            Return ResourceData.ReadInt32(87388) <> 0
        ElseIf IsNothing(Me.Host.CurrProc.FileName) Then
            Return ResourceData.ReadInt32(87392) <> 0
        ElseIf Me.Host.CurrProc.FileName = "" Then
            Return ResourceData.ReadInt32(87404) <> 0
        Else
            Return ResourceData.ReadInt32(87408) <> 0
        End If
    End Function

    'Function that produces the existing file name, where applicable
    Public Function GetProcedureFileName() As String
        If HasProcedureFile() Then
            ' Returns the file name without folder or extension. In every other case it returns
            ' Nothing.
            If If(IsNothing(Me.Host.CurrProc.FileName), 1, 0) = ResourceData.ReadInt32(87412) Then
                Return Path.GetFileNameWithoutExtension(Me.Host.CurrProc.FileName)
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Saves the procedure to its folder, creating the folder if needed.
    ''' </summary>
    Public Sub SaveProcedureToFolder()
        ' Two ReportSettingsCache flags can stop the save before the procedure is inspected at
        ' all.
        If If(ReportSettingsCache.HasSavedSettings, 1, 0) = ResourceData.ReadInt32(87416) Then
            Exit Sub
        ElseIf ReportSettingsCache.HasPendingRestore Then
            Exit Sub
        End If

        ' Host, procedure and FileName are checked in sequence, so the later Length test never
        ' runs on Nothing.
        If IsNothing(Me.Host) Then
            Exit Sub
        ElseIf IsNothing(Me.Host.CurrProc) Then
            Exit Sub
        ElseIf IsNothing(Me.Host.CurrProc.FileName) Then
            Exit Sub
        ElseIf Me.Host.CurrProc.FileName.Length = ResourceData.ReadInt32(87420) Then
            Exit Sub    'This situation should not exist, but is included to prevent processing issues with a non-existant proc
        End If

        Dim CheckForValues As Boolean = ResourceData.ReadInt32(87424) <> 0
        Dim ErrorMessage As String = Nothing
        Dim DirectoryOpened As Boolean = ResourceData.ReadInt32(87428) <> 0

        'Check if the procedure can be saved
        CheckForValues = ValidateSaveState(ErrorMessage)

        ' A failed validation records HasPendingRestore, which the guard at the top reads on the
        ' next call.
        If If(CheckForValues, 1, 0) = ResourceData.ReadInt32(87432) Then
            ReportSettingsCache.HasPendingRestore = ResourceData.ReadInt32(87436) <> 0
        Else
            ' The folder is taken from the procedure's current FileName. If it is missing, the
            ' user is asked before it is created.
            Dim SaveFolder As String = IO.Path.GetDirectoryName(Me.Host.CurrProc.FileName)

            If If(Directory.Exists(SaveFolder), 1, 0) = ResourceData.ReadInt32(87440) Then
                Dim NewFolder As DialogResult
                NewFolder = MessageBox.Show(ResourceStrings.GetString(134882) & SaveFolder & ResourceStrings.GetString(134054), ApplicationTitle, CType(ResourceData.ReadInt32(87444), MessageBoxButtons))

                If CInt(NewFolder) = ResourceData.ReadInt32(87448) Then
                    ReportSettingsCache.HasPendingRestore = ResourceData.ReadInt32(87452) <> 0
                    Exit Sub
                Else
                    Try
                        ' If IsExistingDirectoryPath matches the stored value, a message is shown
                        ' and the method ends without creating the folder or saving.
                        If If(GeneralHelpers.IsExistingDirectoryPath(SaveFolder), 1, 0) = ResourceData.ReadInt32(87456) Then
                            MessageBox.Show(ResourceStrings.GetString(135110), ApplicationTitle, CType(ResourceData.ReadInt32(87460), MessageBoxButtons), CType(ResourceData.ReadInt32(87464), MessageBoxIcon))
                            Exit Sub
                        End If
                        Dim CreatedFolder As DirectoryInfo = System.IO.Directory.CreateDirectory(SaveFolder)
                    Catch ex As Exception
                        Dim result As DialogResult
                        ' On a creation error, HasPendingRestore is set so the guard at the top
                        ' can see it, and nothing is written.
                        result = MessageBox.Show(ResourceStrings.GetString(134129), ApplicationTitle, CType(ResourceData.ReadInt32(87468), MessageBoxButtons), CType(ResourceData.ReadInt32(87472), MessageBoxIcon))
                        ReportSettingsCache.HasPendingRestore = ResourceData.ReadInt32(87476) <> 0
                        Exit Sub
                    End Try
                End If
            End If

            'Save all changes made
            Call ReportSettingsCache.ApplySavedSettings()

            'Save procedure to its folder
            Me.Host.CurrProc.LastEdited = Date.Now
            ' ApplySavedSettings runs first, so the write below happens after the cached report
            ' settings are applied. LastEdited is stamped immediately before the write.
            Me.Host.CurrProc.SaveToFile(Me.Host.CurrProc.FileName)

            'Reset values after successful save
            ReportSettingsCache.HasPendingRestore = ResourceData.ReadInt32(87480) <> 0
            ' Both cache flags are set together only after SaveToFile has returned.
            ReportSettingsCache.HasSavedSettings = ResourceData.ReadInt32(87484) <> 0

            If GeneralHelpers.HasMatchingProcFileSuffix() Then
                If System.IO.File.Exists(Me.Host.CurrProc.FileName) Then
                    Try
                        System.IO.File.Delete(Me.Host.CurrProc.FileName)
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
    End Sub

#End Region

#End Region

End Class
