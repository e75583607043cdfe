' Saves the loaded analysis procedure and sample into an SDF file, and opens SDF files back into
' the form. The three save routines share one sequence. They snapshot the start and end point
' options from AppSettings.ActiveOptions and derive a new procedure name. They resolve an output
' folder, optionally add a dated subfolder and create it if it is missing. They then pick the
' target name by dialog or from ReportWriter.BuildExportFileName, write the point fields onto
' Host.CurrProc and call Host.SaveToSDF, followed by SaveCalibrantEntries and an info refresh. The
' open routines refuse to run while a procedure or sample is loaded, then call Host.LoadFromSDF
' and LoadProcedure with the procedure name stored in that file.
Imports SDProcLib
Imports SDFileLib

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

#Region " Shared data to be used by analyses "

#End Region

#Region "Form level variables"

#End Region

    ''' <summary>
    ''' Returns its answer through the two ByRef arguments: fileName gets the chosen path only on
    ''' OK, and cancelled is set on every path. A False cancelled therefore means a name was chosen
    ''' and its extension matched.
    ''' </summary>
    Private Sub PromptForSaveFile(ByRef fileName As String, ByRef cancelled As Boolean, ByVal initialDirectory As String)

        ' With no ProcedureFile there is nothing to save, so the dialog is skipped and fileName
        ' keeps whatever the caller passed in.
        If IsNothing(ProcedureFile) Then
            cancelled = True
        Else
            ' The dialog opens with the same export name that auto-naming would build, so an OK
            ' with no edits yields the automatic name in the chosen folder.
            Dim defaultName As String = ReportWriter.BuildExportFileName()
            SaveFileDialog1.Filter = ResourceStrings.GetString(139646)
            SaveFileDialog1.FileName = defaultName
            SaveFileDialog1.InitialDirectory = initialDirectory
            ' initialDirectory only sets where the dialog starts. The user can still pick a file
            ' in any folder, so the result need not lie under the folder the caller resolved.
            Dim saveResult As Windows.Forms.DialogResult = SaveFileDialog1.ShowDialog()
            If saveResult = Windows.Forms.DialogResult.OK Then
                Try
                    fileName = SaveFileDialog1.FileName
                Catch ex As Exception
                    Dim errorResult As Windows.Forms.DialogResult = MessageBox.Show(ResourceStrings.GetString(132485), ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cancelled = True
                    Return
                End Try
            Else
                cancelled = True
                Return
            End If

            ' This compares the last four characters of the upper-cased name with the same
            ' resource string that auto-naming appends as the extension. For a name such as
            ' run01.xyz, the value compared is .XYZ. A name shorter than four characters is
            ' compared whole and fails unless it equals that string.
            If Strings.Right(fileName.ToUpper(), 4) = ResourceStrings.GetString(139697) Then
                cancelled = False
            Else
                ShowMessage(ResourceStrings.GetString(139706), MessageBoxButtons.OK, MessageBoxIcon.Error)
                cancelled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes an SDF for the current procedure. When the procedure file suffix matches
    ''' (isAdjustedProc), it saves under a timestamped name and afterwards restores the name and the
    ''' point options on Host.CurrProc. Otherwise it uses a unique name and leaves those values on
    ''' Host.CurrProc after the save.
    ''' </summary>
    Private Sub SaveCurrentProcedure()

        If HasProcedureFile() = False Then Return
        If HasSampleFile() = False Then Return

        ' This flag drives three later branches: the naming helper, which change handling applies,
        ' and whether Host.CurrProc is put back after the save.
        Dim isAdjustedProc As Boolean = GeneralHelpers.HasMatchingProcFileSuffix()
        ' Debug lines in this file are written only when DebugLogLevel is 0.
        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(139759), False)

        ' These twelve values are taken from AppSettings.ActiveOptions, not from Host.CurrProc.
        ' They are only used to write Host.CurrProc back when isAdjustedProc is True.
        Dim SOMForceTime As Boolean = AppSettings.ActiveOptions.SOMForceTime
        Dim SOMForceTemp As Boolean = AppSettings.ActiveOptions.SOMForceTemp
        Dim SOMForceValue As Double = AppSettings.ActiveOptions.SOMForceValue
        Dim SOMRestrictTime As Boolean = AppSettings.ActiveOptions.SOMRestrictTime
        Dim SOMRestrictTemp As Boolean = AppSettings.ActiveOptions.SOMRestrictTemp
        Dim SOMRestrictValue As Double = AppSettings.ActiveOptions.SOMRestrictValue

        Dim EOMForceTime As Boolean = AppSettings.ActiveOptions.EOMForceTime
        Dim EOMForceTemp As Boolean = AppSettings.ActiveOptions.EOMForceTemp
        Dim EOMForceValue As Double = AppSettings.ActiveOptions.EOMForceValue
        Dim EOMRestrictTime As Boolean = AppSettings.ActiveOptions.EOMRestrictTime
        Dim EOMRestrictTemp As Boolean = AppSettings.ActiveOptions.EOMRestrictTemp
        Dim EOMRestrictValue As Double = AppSettings.ActiveOptions.EOMRestrictValue

        ' oldProcName is the procedure's current file name. It also serves as the key for the
        ' output folder lookup further down, even after Host.CurrProc.FileName has been changed.
        Dim oldProcName As String = Host.CurrProc.FileName
        Dim newProcName As String = Nothing

        If isAdjustedProc = True Then
            newProcName = GeneralHelpers.BuildTimestampedPath(oldProcName)
        Else
            newProcName = GeneralHelpers.BuildUniqueFileName(oldProcName)
        End If

        If LogWriter.DebugLogLevel = 0 Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(139838) & oldProcName, False)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(139907) & newProcName, False)
        End If

        ' The prompt appears only for a non-adjusted procedure with changes while auto-naming is
        ' on. A No or Cancel answer ends the save here.
        If (HasUnappliedChanges() Or HasUnsavedChanges()) And isAdjustedProc = False And BaselineView.AutoNameFiles = True Then
            Dim answer As DialogResult = MessageBox.Show(ResourceStrings.GetString(139966), ApplicationTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
            If answer = DialogResult.No OrElse answer = DialogResult.Cancel Then Return
        End If

        ' This is the adjusted-procedure counterpart of the prompt above. Pending changes are
        ' saved to the new procedure path, loaded back into the form, and that intermediate file
        ' is then removed.
        If (HasUnappliedChanges() Or HasUnsavedChanges()) And isAdjustedProc And BaselineView.AutoNameFiles = True Then
            Dim backupFound As Boolean = False
            ' The flag starts False and is handed over ByRef. The reload and delete below run only
            ' when it comes back True.
            SaveProcedureToPath(newProcName, backupFound)
            If backupFound Then
                Dim loadResult As Integer = Host.LoadProcedureFile(newProcName)
                LoadProcedure(newProcName, False, backupFound, ResourceData.ReadInt32(91120) <> 0)
                ' The intermediate procedure file exists only to be reloaded. A failed delete is
                ' logged and does not stop the SDF save.
                If System.IO.File.Exists(newProcName) Then
                    Try
                        System.IO.File.Delete(newProcName)
                        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140512) & newProcName, False)
                    Catch ex As Exception
                        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140603) & newProcName, False)
                    End Try
                End If
            End If
        End If

        ' The sample object and both weights must be set on Host before SaveToSDF so that the
        ' written file carries the current sample values.
        Host.SampObj = ProcedureFile
        Host.Report.SampleWeight = ProcedureFile.SampleWeight
        Host.Report.SolventWeight = ProcedureFile.SolventWeight

        ' The folder comes from the configuration entry keyed by the old procedure name. Without
        ' one, it falls back to the startup path plus a fixed resource suffix.
        Dim filePath As String = ConfigStore.GetValueByField(oldProcName, CType(ResourceData.ReadInt32(91140), ConfigStore.EntryField))
        If IsNothing(filePath) Then filePath = Application.StartupPath & ResourceStrings.GetString(140692)
        If LogWriter.DebugLogLevel = 0 Then
            If IsNothing(filePath) = True Then
                LogWriter.WriteDebugLog(ResourceStrings.GetString(140709) & filePath, False)
            End If
        End If

        ' In date-folder mode 1, the current date, formatted by a resource format string, is
        ' appended behind the same separator used between folder and file name, giving one
        ' subfolder per day.
        If ConfigStore.DateFolderMode = 1 Then
            Dim today As Date = Now
            Dim dateText As String = today.ToString(ResourceStrings.GetString(140820))
            filePath = filePath & ResourceStrings.GetString(64726) & dateText
        End If

        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140841) & filePath, False)

        ' An IOException or an access-denied error switches the target to the startup folder. Any
        ' other failure keeps the original path for the save below.
        If System.IO.Directory.Exists(filePath) = False Then
            Try
                Dim createdDir As System.IO.DirectoryInfo
                createdDir = System.IO.Directory.CreateDirectory(filePath)
            Catch ex As Exception
                If TypeOf ex Is System.IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException Then
                    filePath = Application.StartupPath
                End If
            End Try
        End If

        Dim cancelled As Boolean = False
        Dim newFileName As String = ""
        ' With auto-naming off, the user picks the file. A cancel returns here, but Host.SampObj
        ' and the report weights set above stay changed.
        If BaselineView.AutoNameFiles = False Then
            PromptForSaveFile(newFileName, cancelled, filePath)
            If cancelled = True Then
                Exit Sub
            End If
        End If

        ' The automatic name is folder, separator, export name and extension. The folder may
        ' already have been switched to the startup folder by the directory step above.
        If BaselineView.AutoNameFiles Then
            Dim exportName As String = ReportWriter.BuildExportFileName()
            newFileName = filePath & ResourceStrings.GetString(64726) & exportName & ResourceStrings.GetString(139697)
        End If
        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140902) & newFileName, False)

        ' The restrict fields and the time and temperature force flags get fixed values read from
        ' ResourceData. The two force values come from the limits currently held by
        ' CurveCalculations.
        With Host.CurrProc
            .SOMRestrictTime = ResourceData.ReadInt32(91192) <> 0
            .SOMRestrictTemp = ResourceData.ReadInt32(91196) <> 0
            .SOMRestrictValue = ResourceData.ReadDouble(91200)
            .SOMForceTime = ResourceData.ReadInt32(91208) <> 0
            .SOMForceTemp = ResourceData.ReadInt32(91212) <> 0
            ' SomValue and EomValue are the start and end of measurement limits as
            ' CurveCalculations holds them at save time, so edits made on the curve reach the
            ' file.
            .SOMForceValue = CurveCalculations.Limits.SomValue

            .EOMRestrictTime = ResourceData.ReadInt32(91216) <> 0
            .EOMRestrictTemp = ResourceData.ReadInt32(91220) <> 0
            .EOMRestrictValue = ResourceData.ReadDouble(91224)
            .EOMForceTime = ResourceData.ReadInt32(91232) <> 0
            .EOMForceTemp = ResourceData.ReadInt32(91236) <> 0
            .EOMForceValue = CurveCalculations.Limits.EomValue
        End With

        'put new Analysis procedure in the SDF
        Host.CurrProc.FileName = newProcName

        ' The SDF is written with Host.CurrProc already carrying the new procedure name and the
        ' point fields set above. The order of these assignments before this call matters.
        Host.SaveToSDF(newFileName)

        ' Only adjusted procedures are written back. The name and all twelve point fields return
        ' to oldProcName and the AppSettings snapshot. A non-adjusted procedure keeps newProcName
        ' and the written values.
        If isAdjustedProc = True Then
            Host.CurrProc.FileName = oldProcName
            Host.CurrProc.SOMRestrictTime = SOMRestrictTime
            Host.CurrProc.SOMRestrictTemp = SOMRestrictTemp
            Host.CurrProc.SOMRestrictValue = SOMRestrictValue
            Host.CurrProc.SOMForceTime = SOMForceTime
            Host.CurrProc.SOMForceTemp = SOMForceTemp
            Host.CurrProc.SOMForceValue = SOMForceValue

            Host.CurrProc.EOMRestrictTime = EOMRestrictTime
            Host.CurrProc.EOMRestrictTemp = EOMRestrictTemp
            Host.CurrProc.EOMRestrictValue = EOMRestrictValue
            Host.CurrProc.EOMForceTime = EOMForceTime
            Host.CurrProc.EOMForceTemp = EOMForceTemp
            Host.CurrProc.EOMForceValue = EOMForceValue
        End If

        ' Calibrant entries are stored against the SDF path just written, not the procedure path.
        SaveCalibrantEntries(newFileName)

        ' The info text and file fields are rebuilt last so they show the state left after the
        ' save.
        BuildAnalysisInfoText(CType(ResourceData.ReadInt32(91244), AnalysisViewMode))
        UpdateFileInfoFields()
        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140953), False)


    End Sub

    ''' <summary>
    ''' Saves an SDF only for procedures whose file suffix does not match. It uses a timestamped
    ''' procedure name that exists only inside the saved file, and it shows a busy state while it
    ''' works.
    ''' </summary>
    Private Sub SaveProcedureWithExport()

        If HasProcedureFile() = False Then Return
        If HasSampleFile() = False Then Return

        ' Matching-suffix procedures are left to OverwriteProcedureFile, which tests the same
        ' helper the opposite way.
        If GeneralHelpers.HasMatchingProcFileSuffix() Then Return

        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(139759), False)

        ' A No or Cancel answer ends the save here.
        If (HasUnappliedChanges() Or HasUnsavedChanges()) And BaselineView.AutoNameFiles = True Then
            Dim answer As DialogResult = MessageBox.Show(ResourceStrings.GetString(139966), ApplicationTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
            If answer = DialogResult.No OrElse answer = DialogResult.Cancel Then Return
        End If

        ' The busy state starts only after the change prompt, so a No or Cancel answer leaves no
        ' busy indicator behind.
        SetBusyStateTimed(True, ChartTextResources.GetLabel8())
        Dim SOMForceTime As Boolean = AppSettings.ActiveOptions.SOMForceTime
        Dim SOMForceTemp As Boolean = AppSettings.ActiveOptions.SOMForceTemp
        Dim SOMForceValue As Double = AppSettings.ActiveOptions.SOMForceValue
        Dim SOMRestrictTime As Boolean = AppSettings.ActiveOptions.SOMRestrictTime
        Dim SOMRestrictTemp As Boolean = AppSettings.ActiveOptions.SOMRestrictTemp
        Dim SOMRestrictValue As Double = AppSettings.ActiveOptions.SOMRestrictValue

        Dim EOMForceTime As Boolean = AppSettings.ActiveOptions.EOMForceTime
        Dim EOMForceTemp As Boolean = AppSettings.ActiveOptions.EOMForceTemp
        Dim EOMForceValue As Double = AppSettings.ActiveOptions.EOMForceValue
        Dim EOMRestrictTime As Boolean = AppSettings.ActiveOptions.EOMRestrictTime
        Dim EOMRestrictTemp As Boolean = AppSettings.ActiveOptions.EOMRestrictTemp
        Dim EOMRestrictValue As Double = AppSettings.ActiveOptions.EOMRestrictValue

        Dim oldProcName As String = Host.CurrProc.FileName
        ' A timestamped name is always used here, because a matching suffix has already returned
        ' above.
        Dim newProcName As String = GeneralHelpers.BuildTimestampedPath(oldProcName)

        If LogWriter.DebugLogLevel = 0 Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(139838) & oldProcName, False)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(139907) & newProcName, False)
        End If

        Host.SampObj = ProcedureFile
        Host.Report.SampleWeight = ProcedureFile.SampleWeight
        Host.Report.SolventWeight = ProcedureFile.SolventWeight

        ' GetOutputFolder takes the place of the inline configuration lookup with startup fallback
        ' used in SaveCurrentProcedure.
        Dim filePath As String = GetOutputFolder(oldProcName)
        If LogWriter.DebugLogLevel = 0 Then
            If IsNothing(filePath) = True Then
                LogWriter.WriteDebugLog(ResourceStrings.GetString(140709) & filePath, False)
            End If
        End If

        If ConfigStore.DateFolderMode = 1 Then
            Dim dateText As String = Now.ToString(ResourceStrings.GetString(140820))
            filePath = filePath & ResourceStrings.GetString(64726) & dateText
        End If

        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140841) & filePath, False)

        If System.IO.Directory.Exists(filePath) = False Then
            Try
                Dim createdDir As System.IO.DirectoryInfo
                createdDir = System.IO.Directory.CreateDirectory(filePath)
            Catch ex As Exception
                If TypeOf ex Is System.IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException Then
                    filePath = Application.StartupPath
                End If
            End Try
        End If

        Dim cancelled As Boolean = False
        Dim newFileName As String = ""
        ' The busy state is cleared before the dialog so the user is not left facing a busy
        ' indicator. On cancel it therefore stays off when the method returns.
        If BaselineView.AutoNameFiles = False Then
            SetBusyStateTimed(False, Nothing)
            PromptForSaveFile(newFileName, cancelled, filePath)
            If cancelled = True Then
                Exit Sub
            End If
        End If

        If BaselineView.AutoNameFiles Then
            Dim exportName As String = ReportWriter.BuildExportFileName()
            newFileName = filePath & ResourceStrings.GetString(64726) & exportName & ResourceStrings.GetString(139697)
        End If
        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140902) & newFileName, False)

        ' The busy state is set again, with a different label, for the write phase. In the
        ' auto-naming case it simply replaces the earlier label.
        SetBusyStateTimed(True, ChartTextResources.GetLabel4())
        With Host.CurrProc
            .SOMRestrictTime = ResourceData.ReadInt32(91360) <> 0
            .SOMRestrictTemp = ResourceData.ReadInt32(91364) <> 0
            .SOMRestrictValue = ResourceData.ReadDouble(91368)
            .SOMForceTime = ResourceData.ReadInt32(91376) <> 0
            .SOMForceTemp = ResourceData.ReadInt32(91380) <> 0
            .SOMForceValue = CurveCalculations.Limits.SomValue

            .EOMRestrictTime = ResourceData.ReadInt32(91384) <> 0
            .EOMRestrictTemp = ResourceData.ReadInt32(91388) <> 0
            .EOMRestrictValue = ResourceData.ReadDouble(91392)
            .EOMForceTime = ResourceData.ReadInt32(91400) <> 0
            .EOMForceTemp = ResourceData.ReadInt32(91404) <> 0
            .EOMForceValue = CurveCalculations.Limits.EomValue
        End With

        ' The new name and the point fields are set just before the Try, so the Finally block
        ' below undoes all of them.
        Host.CurrProc.FileName = newProcName

        Try
            Host.SaveToSDF(newFileName)
        Finally
            ' Always puts the name and every start and end point field back from the AppSettings
            ' snapshot, so the timestamped name and the written settings live only in the saved file.
            ' This runs in Finally, so it also runs if SaveToSDF throws.
            Host.CurrProc.FileName = oldProcName
            Host.CurrProc.SOMRestrictTime = SOMRestrictTime
            Host.CurrProc.SOMRestrictTemp = SOMRestrictTemp
            Host.CurrProc.SOMRestrictValue = SOMRestrictValue
            Host.CurrProc.SOMForceTime = SOMForceTime
            Host.CurrProc.SOMForceTemp = SOMForceTemp
            Host.CurrProc.SOMForceValue = SOMForceValue

            Host.CurrProc.EOMRestrictTime = EOMRestrictTime
            Host.CurrProc.EOMRestrictTemp = EOMRestrictTemp
            Host.CurrProc.EOMRestrictValue = EOMRestrictValue
            Host.CurrProc.EOMForceTime = EOMForceTime
            Host.CurrProc.EOMForceTemp = EOMForceTemp
            Host.CurrProc.EOMForceValue = EOMForceValue
        End Try

        ' Calibrant entries are saved under the SDF path only when SaveToSDF returned normally. An
        ' exception propagates after the Finally block runs.
        SaveCalibrantEntries(newFileName)

        BuildAnalysisInfoText(CType(ResourceData.ReadInt32(91408), AnalysisViewMode))
        UpdateFileInfoFields()
        SetBusyStateTimed(False, Nothing)
        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140953), False)

    End Sub

    ''' <summary>
    ''' Handles matching-suffix procedures. It first writes the procedure to a unique path, reloads
    ''' it from there and deletes that file, then writes the SDF. Afterwards Host.CurrProc keeps the
    ''' unique name.
    ''' </summary>
    Private Sub OverwriteProcedureFile()

        If HasProcedureFile() = False Then Return
        If HasSampleFile() = False Then Return

        ' StartOrStopRun sends only a procedure whose file suffix matches here; SaveProcedureWithExport
        ' takes the others.
        If GeneralHelpers.HasMatchingProcFileSuffix() = False Then Return
        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(139759), False)

        Dim oldProcName As String = Host.CurrProc.FileName
        ' BuildUniqueFileName provides a path distinct from oldProcName. The same path serves as
        ' the intermediate procedure file and as the name stored inside the SDF.
        Dim newProcName As String = GeneralHelpers.BuildUniqueFileName(oldProcName)
        If LogWriter.DebugLogLevel = 0 Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(139838) & oldProcName, False)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(139907) & newProcName, False)
        End If

        ' The flag starts True and may be cleared by SaveProcedureToPath. When it is, the method
        ' logs and returns before any busy state or sample change.
        Dim procFound As Boolean = True
        SaveProcedureToPath(newProcName, procFound)
        If procFound = False Then
            If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(141028), False)
            Return
        End If

        ' Past the early return, procFound is True, so the reload block below always runs.
        SetBusyStateTimed(True, ChartTextResources.GetLabel8())

        If procFound Then
            ' The procedure is loaded into Host and into the form from the intermediate file. This
            ' has to happen before the file is deleted on the following lines.
            Host.LoadProcedureFile(newProcName)
            LoadProcedure(newProcName, ResourceData.ReadInt32(91476) <> 0, procFound, ResourceData.ReadInt32(91480) <> 0)
            If System.IO.File.Exists(newProcName) Then
                Try
                    System.IO.File.Delete(newProcName)
                    If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140512) & newProcName, False)
                Catch ex As Exception
                    If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140603) & newProcName, False)
                End Try
            End If
        End If

        ' As in the other saves, Host's sample and report weights are set before the folder and
        ' name are resolved.
        Host.SampObj = ProcedureFile
        Host.Report.SampleWeight = ProcedureFile.SampleWeight
        Host.Report.SolventWeight = ProcedureFile.SolventWeight

        Dim filePath As String = GetOutputFolder(oldProcName)
        If LogWriter.DebugLogLevel = 0 Then
            If IsNothing(filePath) = True Then
                LogWriter.WriteDebugLog(ResourceStrings.GetString(140709) & filePath, False)
            End If
        End If
        If ConfigStore.DateFolderMode = 1 Then
            Dim today As Date = Now
            Dim dateText As String = today.ToString(ResourceStrings.GetString(140820))
            filePath = filePath & ResourceStrings.GetString(64726) & dateText
        End If

        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140841) & filePath, False)

        If System.IO.Directory.Exists(filePath) = False Then
            Try
                Dim createdDir As System.IO.DirectoryInfo
                createdDir = System.IO.Directory.CreateDirectory(filePath)
            Catch ex As Exception
                If TypeOf ex Is System.IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException Then
                    filePath = Application.StartupPath
                End If
            End Try
        End If

        Dim cancelled As Boolean = False
        Dim newFileName As String = ""
        If BaselineView.AutoNameFiles = False Then
            SetBusyStateTimed(False, Nothing)
            PromptForSaveFile(newFileName, cancelled, filePath)
            If cancelled = True Then
                Return
            End If
        End If
        If BaselineView.AutoNameFiles Then
            Dim exportName As String = ReportWriter.BuildExportFileName()
            newFileName = filePath & ResourceStrings.GetString(64726) & exportName & ResourceStrings.GetString(139697)
        End If

        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(140902) & newFileName, False)

        SetBusyStateTimed(True, ChartTextResources.GetLabel4())
        ' Unlike the other two saves, this path writes no start or end point fields and does not
        ' restore the name. The SDF uses whatever Host.CurrProc holds after the reload.
        Host.CurrProc.FileName = newProcName
        Host.SaveToSDF(newFileName)
        SaveCalibrantEntries(newFileName)
        BuildAnalysisInfoText(CType(ResourceData.ReadInt32(91556), AnalysisViewMode))
        UpdateFileInfoFields()
        SetBusyStateTimed(False, Nothing)
        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(141131), False)

    End Sub

    ''' <summary>
    ''' Opens an SDF picked in a dialog. When startPath is omitted, the dialog starts from the
    ''' application info directory. The open is refused while a procedure or sample file is already
    ''' loaded.
    ''' </summary>
    Private Sub OpenSdfDialog(Optional ByVal startPath As String = Nothing)

        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(141230), False)

        ' Host is created on demand, so opening a file works even before any earlier operation has
        ' set it up.
        If IsNothing(Host) Then Host = New DragonSD_AX.SDMain()

        ' Both checks return before the dialog is shown, so the user is asked to close the current
        ' files first rather than after picking one.
        If HasProcedureFile() Then
            ShowMessage(ResourceStrings.GetString(141309), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If HasSampleFile() Then
            ShowMessage(ResourceStrings.GetString(141428), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim dlgResult As Windows.Forms.DialogResult = DialogResult.OK
        Dim cancelled As Boolean = False
        Dim fileName As String = ""
        ' ShowOpenFileDialog treats the value it gets as a file path and opens in its parent
        ' directory. For a default of C:\Data\Runs, the dialog therefore opens in C:\Data.
        If IsNothing(startPath) Then
            Dim defaultPath As String = Nothing
            defaultPath = AppContext.AppInfo.Info.DirectoryPath
            ShowOpenFileDialog(fileName, cancelled, defaultPath)
        Else
            ShowOpenFileDialog(fileName, cancelled, startPath)
        End If
        If cancelled = True Then
            Return
        End If

        ' The dialog has already accepted the name, but the file is checked again before Host
        ' tries to read it.
        If System.IO.File.Exists(fileName) = False Then
            ShowMessage(ResourceStrings.GetString(141541) & fileName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        SetBusyStateTimed(True, ChartTextResources.GetLabel5())

        Host.LoadFromSDF(fileName)

        Dim loaded As Boolean = True
        ' LoadProcedure gets the procedure name stored inside the SDF that was just read, not the
        ' SDF path. The loaded flag comes back ByRef.
        LoadProcedure(Host.CurrProc.FileName, False, loaded, ResourceData.ReadInt32(91632) <> 0)
        ' The dashboard is shown only around the refresh and hidden right after it, and this
        ' happens only when the procedure loaded.
        If loaded Then
            ShowDashboard()
            LoadFileAndRefresh("", ResourceData.ReadInt32(91636) <> 0)
            HideDashboard()
        End If

        ' The feedback label and the opened marker are set even when the procedure failed to load,
        ' as long as LoadFromSDF returned.
        lblFeedback.Text = ResourceStrings.GetString(141622) & fileName
        lblFeedback.BackColor = Color.Black
        lblFeedback.ForeColor = Color.Yellow

        lblSDFOpened.Visible = True

        ' Calibrant entries are keyed by the opened SDF path, the same key that the save routines
        ' pass after writing.
        SaveCalibrantEntries(fileName)

        SetBusyStateTimed(False, Nothing)

        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(141633), False)


    End Sub

    ''' <summary>
    ''' Performs the same open sequence as OpenSdfDialog for a path given by the caller, with no
    ''' dialog.
    ''' </summary>
    Private Sub OpenSdfFile(ByVal fileName As String)

        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(141230), False)

        If IsNothing(Host) Then Host = New DragonSD_AX.SDMain()

        If HasProcedureFile() Then
            ShowMessage(ResourceStrings.GetString(141309), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If HasSampleFile() Then
            ShowMessage(ResourceStrings.GetString(141428), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' This is the only check on the caller's path before Host.LoadFromSDF reads it. The
        ' extension test in ShowOpenFileDialog is not applied here.
        If System.IO.File.Exists(fileName) = False Then
            ShowMessage(ResourceStrings.GetString(141541) & fileName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        SetBusyStateTimed(True, ChartTextResources.GetLabel5())

        Host.LoadFromSDF(fileName)

        Dim loaded As Boolean = True
        LoadProcedure(Host.CurrProc.FileName, False, loaded, ResourceData.ReadInt32(91704) <> 0)
        If loaded Then
            ShowDashboard()
            LoadFileAndRefresh("", ResourceData.ReadInt32(91708) <> 0)
            HideDashboard()
        End If

        lblFeedback.Text = ResourceStrings.GetString(141622) & fileName
        lblFeedback.BackColor = Color.Black
        lblFeedback.ForeColor = Color.Yellow

        lblSDFOpened.Visible = True

        SaveCalibrantEntries(fileName)
        SetBusyStateTimed(False, Nothing)
        If LogWriter.DebugLogLevel = 0 Then LogWriter.WriteDebugLog(ResourceStrings.GetString(141633), False)

    End Sub

    ''' <summary>
    ''' Reports through ByRef arguments, as PromptForSaveFile does. It uses the same filter and the
    ''' same four-character extension test, but shows its own error text.
    ''' </summary>
    Private Sub ShowOpenFileDialog(ByRef fileName As String, ByRef cancelled As Boolean, Optional ByVal startPath As String = Nothing)

        ' Both the out name and the dialog's remembered name are cleared, so a cancel never
        ' returns a previous selection.
        fileName = ""
        OpenFileDialog1.Filter = ResourceStrings.GetString(139646)
        OpenFileDialog1.FileName = ""
        Dim openResult As Windows.Forms.DialogResult = DialogResult.OK
        ' Only the directory part of startPath reaches the dialog, taken from
        ' FileInfo.DirectoryName.
        If IsNothing(startPath) = False Then
            Dim startInfo As New System.IO.FileInfo(startPath)
            Dim startDirectory As String = startInfo.DirectoryName
            OpenFileDialog1.InitialDirectory = startDirectory
            openResult = OpenFileDialog1.ShowDialog()
            startInfo = Nothing
        Else
            openResult = OpenFileDialog1.ShowDialog()
        End If
        If openResult = DialogResult.OK Then
            fileName = OpenFileDialog1.FileName
        Else
            cancelled = True
            Return
        End If

        ' This is the same test as in PromptForSaveFile: the upper-cased last four characters must
        ' equal the extension resource string.
        If Strings.Right(fileName.ToUpper(), 4) = ResourceStrings.GetString(139697) Then
            cancelled = False
        Else
            ShowMessage(ResourceStrings.GetString(141708), MessageBoxButtons.OK, MessageBoxIcon.Error)
            cancelled = True
        End If

    End Sub

    ''' <summary>
    ''' Writes a copy of the loaded sample as an SDF in the configured folder, or in the application
    ''' info directory when none is configured, and returns the full path written. It returns
    ''' Nothing when Host, its procedure or ProcedureFile is missing.
    ''' </summary>
    Private Function ExportSampleCopy() As String

        Dim folder As String
        'check to make sure a SimDIS file is open
        If IsNothing(Host) Then Return Nothing
        ' Each missing object returns Nothing before anything is written or changed.
        If IsNothing(Host.CurrProc) Then Return Nothing
        If IsNothing(ProcedureFile) Then Return Nothing

        ' The folder is looked up by the current procedure name with its own entry field. With no
        ' entry, the application info directory is used in place of the startup path.
        folder = ConfigStore.GetValueByField(Host.CurrProc.FileName, CType(ResourceData.ReadInt32(91768), ConfigStore.EntryField))
        If IsNothing(folder) = True Then folder = AppContext.AppInfo.Info.DirectoryPath

        Dim exportName As String = ReportWriter.BuildExportFileName()

        ' The sample is attached to Host so the copy holds the current sample data.
        Host.SampObj = ProcedureFile

        ' Only the six force fields are snapshotted. The restrict fields on Host.CurrProc are
        ' neither written nor restored by this method.
        Dim savedSomForceTime As Boolean = AppSettings.ActiveOptions.SOMForceTime
        Dim savedSomForceTemp As Boolean = AppSettings.ActiveOptions.SOMForceTemp
        Dim savedSomForceValue As Double = AppSettings.ActiveOptions.SOMForceValue

        Dim savedEomForceTime As Boolean = AppSettings.ActiveOptions.EOMForceTime
        Dim savedEomForceTemp As Boolean = AppSettings.ActiveOptions.EOMForceTemp
        Dim savedEomForceValue As Double = AppSettings.ActiveOptions.EOMForceValue


        ' The force flags take fixed values from ResourceData. The force values take the current
        ' CurveCalculations limits, as in the save routines.
        With Host.CurrProc
            .SOMForceTime = ResourceData.ReadInt32(91772) <> 0
            .SOMForceTemp = ResourceData.ReadInt32(91776) <> 0
            .SOMForceValue = CurveCalculations.Limits.SomValue

            .EOMForceTime = ResourceData.ReadInt32(91780) <> 0
            .EOMForceTemp = ResourceData.ReadInt32(91784) <> 0
            .EOMForceValue = CurveCalculations.Limits.EomValue
        End With

        'save edited time/temp
        Host.SaveToSDF(folder & ResourceStrings.GetString(64726) & exportName & ResourceStrings.GetString(139697))

        ' The force fields go back to the AppSettings snapshot, so the exported limits stay in the
        ' copy only.
        Host.CurrProc.SOMForceTime = savedSomForceTime
        Host.CurrProc.SOMForceTemp = savedSomForceTemp
        Host.CurrProc.SOMForceValue = savedSomForceValue

        Host.CurrProc.EOMForceTime = savedEomForceTime
        Host.CurrProc.EOMForceTemp = savedEomForceTemp
        Host.CurrProc.EOMForceValue = savedEomForceValue

        ' BuildExportFileName was called once above, so the returned path is exactly the one
        ' passed to SaveToSDF.
        Return folder & ResourceStrings.GetString(64726) & exportName & ResourceStrings.GetString(139697)

    End Function

End Class
