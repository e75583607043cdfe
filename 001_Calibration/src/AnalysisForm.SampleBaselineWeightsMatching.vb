' Finds a baseline settings file for the loaded sample and fills the expected IBP/FBP boxes from
' it. It also collects sample and solvent weights through WeightEntryForm and pushes them into
' CurveCalculations.Limits and ProcedureFile before RunCalculation, exports the data file as .aed,
' and tests files against caret-separated code lists in AppSettings.FileCodeSettings.
' ProcedureFile is the state most methods share, and a .sdi file beside the data file holds the
' weight pair. LoadSampleTypeBaseline calls FindSampleFile and then ReadBaselineValues; every
' filter function ends in MatchesFileName and MatchesSampleFile, which both defer to
' MatchesSampleNamePattern. Option Compare Text makes plain = string comparisons here
' case-insensitive.
Option Compare Text

Imports System.IO

Partial Public NotInheritable Class AnalysisForm
    Inherits Form


    ''' <summary>
    ''' Needs a non-empty ProcedureFile.SampleName. It looks up a matching .sdpro file in
    ''' DataDirectory, reads its Analysis values and, only when ReadBaselineValues reports found,
    ''' writes them to the four baseline boxes and shows the sample-type label and toggle button.
    ''' </summary>
    Private Sub LoadSampleTypeBaseline()
        If IsNothing(ProcedureFile) Then Exit Sub
        If IsNothing(ProcedureFile.SampleName) Then Exit Sub
        If ProcedureFile.SampleName.Length = 0 Then Exit Sub

        Dim baselineFile As String = String.Empty

        Dim sampleName As String = ProcedureFile.SampleName

        '' Try looking for processed file only
        FindSampleFile(sampleName, baselineFile, True)
        '' Try all extensions if above was not found
        If String.IsNullOrEmpty(baselineFile) Then FindSampleFile(sampleName, baselineFile, False)
        ' Both searches have failed: the exact name match in sections 0 and 1, then the bracketed
        ' partial match in sections 0 to 5. The form is left untouched.
        If String.IsNullOrEmpty(baselineFile) Then Exit Sub

        Dim expectedIbp As Double = 0
        Dim ibpWindow As Double = 0
        Dim expectedFbp As Double = 0
        Dim fbpWindow As Double = 0

        Dim found As Boolean = False

        Dim units As String = Nothing
        Dim convertCelsius As Boolean = False
        Dim convertFahrenheit As Boolean = False

        ' The outputs are reset inside ReadBaselineValues, so zeros and a Nothing unit come back
        ' when the keys are absent. found guards the later units.ToUpper calls, because found is
        ' only True with a non-empty unit.
        ReadBaselineValues(baselineFile, expectedIbp, ibpWindow, expectedFbp, fbpWindow, units, found)

        If found Then
            ' Conversion runs only when ActiveOptions.AnalysisUseCelcius is on. The unit read from the file decides
            ' which direction is used.
            If AppSettings.ActiveOptions.AnalysisUseCelcius And units.ToUpper = "C" Then convertCelsius = True
            If AppSettings.ActiveOptions.AnalysisUseCelcius = True And units.ToUpper = "F" Then convertFahrenheit = True

            ' Runs only with the Celsius option on and a unit of C. The expected points go through
            ' GeneralHelpers.UnscaleRound, while the windows are only divided by 1.8 with no
            ' offset. For example, a window of 9 becomes 5 and 4.5 becomes 2.5.
            If units.ToUpper = "C" And convertCelsius Then
                expectedIbp = GeneralHelpers.UnscaleRound(expectedIbp, 1)
                ibpWindow = Math.Round(ibpWindow / 1.8, 3)
                expectedFbp = GeneralHelpers.UnscaleRound(expectedFbp, 1)
                fbpWindow = Math.Round(fbpWindow / 1.8, 3)
            End If

            ' The mirror case for a unit of F: the points go through ScaleRound and the windows
            ' are multiplied by 1.8, so 5 becomes 9. With the option off, the file values are
            ' shown unchanged.
            If units.ToUpper = "F" And convertFahrenheit Then
                expectedIbp = GeneralHelpers.ScaleRound(expectedIbp, 1)
                ibpWindow = Math.Round(ibpWindow * 1.8, 3)
                expectedFbp = GeneralHelpers.ScaleRound(expectedFbp, 1)
                fbpWindow = Math.Round(fbpWindow * 1.8, 3)
            End If

            ' _suppressEvents2 is True only while the four boxes are filled here and is lowered
            ' straight after. Code that reads the flag can tell these programmatic writes from
            ' user edits.
            _suppressEvents2 = True

            txtAnalysisBaselineExpectedIBP.Text = expectedIbp.ToString
            txtAnalysisBaselineIBPWindow.Text = ibpWindow.ToString
            txtAnalysisBaselineExpectedFBP.Text = expectedFbp.ToString
            txtAnalysisBaselineFBPWindow.Text = fbpWindow.ToString

            _suppressEvents2 = False

            ' The label shows the matched baseline file's base name, for example "Diesel" for
            ' Diesel.sdpro. The toggle button is labelled to offer applying that baseline.
            lblAnalysisSampleType.Visible = True
            lblAnalysisSampleType.Text = "" & Path.GetFileNameWithoutExtension(baselineFile)
            btnAnalysisSampleTypeTemperaturesToggle.Visible = True
            btnAnalysisSampleTypeTemperaturesToggle.Text = "Apply Baseline"
        End If
    End Sub

    ''' <summary>
    ''' Reads IBP, IBP window, FBP, FBP window and the temperature unit from the Analysis section of
    ''' the given INI file. found is True when any of the four numbers is non-zero and the unit is
    ''' non-empty. For example, IBP 0, window 0, FBP 350, FBP window 0 and unit "C" gives True,
    ''' while all four numbers at 0 or an empty unit gives False.
    ''' </summary>
    Private Sub ReadBaselineValues(ByVal fileName As String, ByRef expectedIbp As Double, ByRef ibpWindow As Double, ByRef expectedFbp As Double, ByRef fbpWindow As Double, ByRef units As String, ByRef found As Boolean)
        found = False
        expectedIbp = 0
        ibpWindow = 0
        expectedFbp = 0
        fbpWindow = 0
        units = Nothing
        Dim settingsFile As New IniFile(fileName)
        expectedIbp = SettingsStore.GetExportDouble("Analysis", SettingsStore.ExportSetting.IBP, settingsFile)
        ibpWindow = SettingsStore.GetExportDouble("Analysis", SettingsStore.ExportSetting.IBP_Window, settingsFile)
        expectedFbp = SettingsStore.GetExportDouble("Analysis", SettingsStore.ExportSetting.FBP, settingsFile)
        fbpWindow = SettingsStore.GetExportDouble("Analysis", SettingsStore.ExportSetting.FBP_Window, settingsFile)
        units = SettingsStore.GetExportString("Analysis", SettingsStore.ExportSetting.Temp_Unit, settingsFile)

        '' ''Exit if none of these inputs were found
        If (expectedIbp = 0 And ibpWindow = 0 And expectedFbp = 0 And fbpWindow = 0) Or String.IsNullOrEmpty(units) Then
            found = False
        Else
            '' ''Something was found
            found = True
        End If
    End Sub

    ''' <summary>
    ''' Fills the baseline boxes from Host.CurrProc instead of a sample-type file. Each IBP or FBP
    ''' pair is shown only when both its expected value and its window are above zero; otherwise
    ''' both boxes show "-". For example, ExpectedIBP 120 with IBPWindow 0 shows "-" twice.
    ''' </summary>
    Private Sub RefreshBaselineFields()
        If HasProcedureFile() = False Then Exit Sub

        Dim restoreSuppression As Boolean = False

        ' Unlike LoadSampleTypeBaseline, this lowers the suppression flag so these writes are not
        ' treated as suppressed. A flag that was True on entry is raised again at the end, and a
        ' flag that was False stays False.
        If _suppressEvents2 = True Then
            restoreSuppression = True
            _suppressEvents2 = False
        End If

        '' ''First look in the current procedure

        If Host.CurrProc.ExpectedIBP > 0 And Host.CurrProc.IBPWindow > 0 Then
            txtAnalysisBaselineExpectedIBP.Text = Host.CurrProc.ExpectedIBP.ToString
            txtAnalysisBaselineIBPWindow.Text = Host.CurrProc.IBPWindow.ToString
        Else
            txtAnalysisBaselineExpectedIBP.Text = "-"
            txtAnalysisBaselineIBPWindow.Text = "-"
        End If

        If Host.CurrProc.ExpectedFBP > 0 And Host.CurrProc.FBPWindow > 0 Then
            txtAnalysisBaselineExpectedFBP.Text = Host.CurrProc.ExpectedFBP.ToString
            txtAnalysisBaselineFBPWindow.Text = Host.CurrProc.FBPWindow.ToString
        Else
            txtAnalysisBaselineExpectedFBP.Text = "-"
            txtAnalysisBaselineFBPWindow.Text = "-"
        End If

        If restoreSuppression Then _suppressEvents2 = True

        ' Set whether or not any values were shown, marking the boxes as coming from the current
        ' procedure rather than a sample-type file.
        lblAnalysisSampleType.Text = "File Set Specific"
    End Sub


    ''' <summary>
    ''' Gets the sample and solvent weights from the user. When the .sdi file exists, the dialog is
    ''' prefilled from it and the pair is written back with SaveCalibrationPair. Otherwise the
    ''' dialog opens empty through ShowWeightDialog and the pair goes to WriteResultLog. Either way,
    ''' an accepted positive pair becomes Limits.Window and Limits.Shift plus the procedure weights,
    ''' and the curve is recalculated.
    ''' </summary>
    Private Sub ApplySampleWeights()
        Dim sampleWeight As Double
        Dim solventWeight As Double

        ' The weight file shares the data file's folder and base name with a .sdi extension; for
        ' example C:\data\run1.aed gives C:\data\run1.sdi.
        Dim weightFile As String = Path.GetDirectoryName(ProcedureFile.FileName) & "\" & Path.GetFileNameWithoutExtension(ProcedureFile.FileName) & ".sdi"
        Dim hasWeightFile As Boolean = False
        Dim accepted As Boolean = False
        If File.Exists(weightFile) Then hasWeightFile = True

        If hasWeightFile Then
            Dim result As DialogResult

            ' A NaN from either read leaves that dialog field at whatever it already held, so only
            ' numbers actually found in the file are prefilled.
            sampleWeight = ResultFileIO.ReadFirstValueFromFile(weightFile, False)
            solventWeight = ResultFileIO.ReadSecondValueFromFile(weightFile, False)

            If Double.IsNaN(sampleWeight) = False Then WeightEntryForm.SampleWeight = sampleWeight
            If Double.IsNaN(solventWeight) = False Then WeightEntryForm.SolventWeight = solventWeight

            result = DialogResult.OK
            WeightEntryForm.StartPosition = FormStartPosition.CenterScreen
            result = WeightEntryForm.ShowDialog()


            If result = DialogResult.OK Then
                sampleWeight = WeightEntryForm.SampleWeight
                solventWeight = WeightEntryForm.SolventWeight

                ' Both weights must be strictly positive; zero or a negative value in either field
                ' is rejected with a warning and nothing is stored.
                If sampleWeight > 0 And solventWeight > 0 Then

                    Dim saved As Boolean = False
                    ' saved reports whether SaveCalibrationPair succeeded. The limits, the
                    ' procedure weights and the recalculation are updated only after the .sdi file
                    ' took the new pair.
                    ResultFileIO.SaveCalibrationPair(weightFile, sampleWeight, solventWeight, saved)

                    If saved Then
                        CurveCalculations.Limits.Window = sampleWeight
                        CurveCalculations.Limits.Shift = solventWeight
                        ProcedureFile.SampleWeight = sampleWeight
                        ProcedureFile.SolventWeight = solventWeight

                        ' The calculation runs after Limits and ProcedureFile both hold the new
                        ' pair, so it never sees one store updated and the other not.
                        RunCalculation()
                    End If
                Else
                    ' The method returns here right after the warning, before reaching the Dispose
                    ' call further down.
                    ShowMessage("Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            End If
            WeightEntryForm.Dispose()

        Else
            ' With no .sdi file, ShowWeightDialog owns the dialog and its disposal. accepted is
            ' True only for OK with both weights above zero, which the next test checks again.
            ShowWeightDialog(accepted, sampleWeight, solventWeight)

            If accepted And sampleWeight > 0 And solventWeight > 0 Then
                ' Unlike the branch above, the pair is logged against the procedure file name
                ' itself rather than the .sdi path, and there is no success flag to wait for.
                ResultFileIO.WriteResultLog(ProcedureFile.FileName, sampleWeight, solventWeight)
                CurveCalculations.Limits.Window = sampleWeight
                CurveCalculations.Limits.Shift = solventWeight
                ProcedureFile.SampleWeight = sampleWeight
                ProcedureFile.SolventWeight = solventWeight

                RunCalculation()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Menu handler for editing the sample and solvent weights.
    ''' </summary>
    Private Sub EditSampleWeights() Handles MenuEditSampleAndSolventWeights.Click
        Dim sampleWeight As Double
        Dim solventWeight As Double

        ' When HasMatchingProcFileSuffix is true, the dialog only displays the procedure's current
        ' weights with IsEditable off. Its result is not read and nothing is saved or
        ' recalculated.
        If GeneralHelpers.HasMatchingProcFileSuffix() Then
            WeightEntryForm.SampleWeight = ProcedureFile.SampleWeight
            WeightEntryForm.SolventWeight = ProcedureFile.SolventWeight
            WeightEntryForm.IsEditable = False
            WeightEntryForm.StartPosition = FormStartPosition.CenterScreen
            WeightEntryForm.ShowDialog()
            WeightEntryForm.Dispose()

        Else
            ' IsEditable is set True explicitly (Continue validates and copies the boxes) because the
            ' branch above clears it on the same form.
            WeightEntryForm.IsEditable = True

            ' From here on the flow matches ApplySampleWeights step for step: prefill from the
            ' .sdi file, save the pair and recalculate, or fall back to ShowWeightDialog and
            ' WriteResultLog.
            Dim weightFile As String = Path.GetDirectoryName(ProcedureFile.FileName) & "\" & Path.GetFileNameWithoutExtension(ProcedureFile.FileName) & ".sdi"
            Dim hasWeightFile As Boolean = False
            Dim accepted As Boolean = False
            If File.Exists(weightFile) Then hasWeightFile = True

            If hasWeightFile Then
                Dim result As DialogResult

                sampleWeight = ResultFileIO.ReadFirstValueFromFile(weightFile, False)
                solventWeight = ResultFileIO.ReadSecondValueFromFile(weightFile, False)

                If Double.IsNaN(sampleWeight) = False Then WeightEntryForm.SampleWeight = sampleWeight
                If Double.IsNaN(solventWeight) = False Then WeightEntryForm.SolventWeight = solventWeight

                result = DialogResult.OK
                WeightEntryForm.StartPosition = FormStartPosition.CenterScreen
                result = WeightEntryForm.ShowDialog()


                If result = DialogResult.OK Then
                    sampleWeight = WeightEntryForm.SampleWeight
                    solventWeight = WeightEntryForm.SolventWeight

                    If sampleWeight > 0 And solventWeight > 0 Then

                        Dim saved As Boolean = False
                        ResultFileIO.SaveCalibrationPair(weightFile, sampleWeight, solventWeight, saved)

                        If saved Then
                            CurveCalculations.Limits.Window = sampleWeight
                            CurveCalculations.Limits.Shift = solventWeight
                            ProcedureFile.SampleWeight = sampleWeight
                            ProcedureFile.SolventWeight = solventWeight

                            RunCalculation()
                        End If
                    Else
                        ShowMessage("Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If
                WeightEntryForm.Dispose()

            Else
                ShowWeightDialog(accepted, sampleWeight, solventWeight)

                If accepted And sampleWeight > 0 And solventWeight > 0 Then
                    ResultFileIO.WriteResultLog(ProcedureFile.FileName, sampleWeight, solventWeight)
                    CurveCalculations.Limits.Window = sampleWeight
                    CurveCalculations.Limits.Shift = solventWeight
                    ProcedureFile.SampleWeight = sampleWeight
                    ProcedureFile.SolventWeight = solventWeight

                    RunCalculation()

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows WeightEntryForm centred on its parent and hands back the two weights only on OK. On
    ''' any other result, sampleWeight and solventWeight keep the caller's values and accepted stays
    ''' False. For OK, accepted needs both weights above zero, so 2.5 and 0 returns the values with
    ''' accepted False.
    ''' </summary>
    Private Sub ShowWeightDialog(ByRef accepted As Boolean, ByRef sampleWeight As Double, ByRef solventWeight As Double)
        accepted = False
        Dim result As DialogResult = DialogResult.Cancel
        WeightEntryForm.StartPosition = FormStartPosition.CenterParent

        result = WeightEntryForm.ShowDialog()

        If result = DialogResult.OK Then
            sampleWeight = WeightEntryForm.SampleWeight
            solventWeight = WeightEntryForm.SolventWeight
            If sampleWeight > 0 And solventWeight > 0 Then accepted = True
        End If
        WeightEntryForm.Dispose()
    End Sub

    ''' <summary>
    ''' Menu handler that exports the loaded data file under a name the user picks, requiring an
    ''' .aed extension.
    ''' </summary>
    Private Sub SaveDataFileAs2() Handles MenuExtractSampleFile.Click

        If HasSampleFile() = False Then Exit Sub

        Dim saveFileName As String = ""
        Dim result As DialogResult = DialogResult.Cancel
        SaveFileDialog1.Filter = "AED Files (*.aed)|*.aed"
        SaveFileDialog1.FileName = ""

        Dim dataFileName As String = ProcedureFile.FileName
        If IsNothing(dataFileName) Then Exit Sub

        Dim procFileName As String = Host.CurrProc.FileName

        ' Exactly one of the three blocks below runs. The start folder is the data file's folder
        ' if it exists, else the procedure file's folder, else the application folder, and the
        ' suggested name is always the data file's base name. A Nothing procedure file name gives
        ' a Nothing folder, which Directory.Exists reports as missing.
        If Directory.Exists(Path.GetDirectoryName(dataFileName)) Then
            SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(dataFileName)
            SaveFileDialog1.FileName = Path.GetFileNameWithoutExtension(dataFileName)
            result = SaveFileDialog1.ShowDialog()
        End If

        If Directory.Exists(Path.GetDirectoryName(dataFileName)) = False And Directory.Exists(Path.GetDirectoryName(procFileName)) Then
            SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(procFileName)
            SaveFileDialog1.FileName = Path.GetFileNameWithoutExtension(dataFileName)
            result = SaveFileDialog1.ShowDialog()
        End If

        If Directory.Exists(Path.GetDirectoryName(dataFileName)) = False And Directory.Exists(Path.GetDirectoryName(procFileName)) = False Then
            SaveFileDialog1.InitialDirectory = Application.StartupPath
            SaveFileDialog1.FileName = Path.GetFileNameWithoutExtension(dataFileName)
            result = SaveFileDialog1.ShowDialog()
        End If

        ' Only Cancel stops here; any other dialog result goes on to the extension check.
        If result = DialogResult.Cancel Then Exit Sub

        Try
            saveFileName = SaveFileDialog1.FileName
        Catch ex As System.Exception
            Dim messageResult As DialogResult = MessageBox.Show("Application failed to save file.", ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' The test is on the last four characters, upper-cased, so report.AED and report.aed both
        ' pass while report.txt or report gets the warning and no file is written.
        If Strings.Right(saveFileName.ToUpper, 4) = ".AED" Then
            ProcedureFile.SaveDataFile(saveFileName)
        Else
            ShowMessage("Please specify file extension .aed in the filename.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub


    ''' <summary>
    ''' Returns PointCount divided by SampleRate times 1000, or 0 with no procedure file; for
    ''' example, 5000 points at a SampleRate of 5 give 5000 / 5000 = 1.
    ''' </summary>
    Public Function GetSampleDuration() As Double
        If IsNothing(ProcedureFile) Then Return 0
        Return ProcedureFile.PointCount / (ProcedureFile.SampleRate * 1000.0)
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no procedure file or it has no file name; an empty name is
    ''' passed back as it is.
    ''' </summary>
    Public Function GetSampleFileName() As String
        If IsNothing(ProcedureFile) Then Return Nothing
        If IsNothing(ProcedureFile.FileName) Then Return Nothing
        Return ProcedureFile.FileName
    End Function

    Public Function GetSampleName() As String
        If IsNothing(ProcedureFile) Then Return Nothing
        If IsNothing(ProcedureFile.SampleName) Then Return Nothing
        Return ProcedureFile.SampleName
    End Function


    Private Function TryMatchFile(ByVal sampleName As String, ByRef fileName As String) As Boolean
    End Function

    ''' <summary>
    ''' Scans every .sdpro file in DataDirectory and reads Sample_Name from numbered sections.
    ''' processedOnly True needs a case-insensitive exact match in sections 0 and 1. False accepts
    ''' only bracketed names from sections 0 to 5 and picks the one the sample name contains.
    ''' fileName is cleared first, so it stays Nothing when the result is False.
    ''' </summary>
    Private Function FindSampleFile(ByVal sampleName As String, ByRef fileName As String, ByVal processedOnly As Boolean) As Boolean
        Dim dataFolder As New DirectoryInfo(Me.DataDirectory)
        Dim files As FileInfo() = dataFolder.GetFiles
        Dim index As Integer = 0
        fileName = Nothing
        Dim found As Boolean = False
        '' Try to locate the sdpro file

        Select Case processedOnly
            Case True
                '' Try only sdpro file

                For Each candidate As FileInfo In files
                    If candidate.Extension.ToString.ToUpper = ".SDPRO" Then
                        Dim candidatePath As String = candidate.FullName
                        Dim settingsFile As New IniFile(candidatePath)

                        ' Sections "0" and "1" are read, and names that are missing or empty are
                        ' skipped.
                        For index = 0 To 1
                            Dim storedName As String = Nothing
                            storedName = SettingsStore.GetExportString(index.ToString, SettingsStore.ExportSetting.Sample_Name, settingsFile)
                            If IsNothing(storedName) Then Continue For
                            If storedName.Length < 1 Then Continue For

                            If storedName.ToUpper = sampleName.ToUpper Then
                                fileName = candidatePath
                                found = True
                                ' This leaves only the section loop. The outer file loop keeps
                                ' going, so a later .sdpro file that also matches replaces
                                ' fileName.
                                Exit For
                            End If
                        Next
                    End If

                Next

            Case Else
                '' Try all extensions
                Dim bestMatch As String = String.Empty

                For Each candidate As FileInfo In files
                    If candidate.Extension.ToString.ToUpper = ".SDPRO" Then
                        Dim candidatePath As String = candidate.FullName
                        Dim settingsFile As New IniFile(candidatePath)

                        ' Six sections are read here. Only names written as [text] count, and the
                        ' brackets are removed before comparing.
                        For index = 0 To 5
                            Dim storedName As String = Nothing
                            storedName = SettingsStore.GetExportString(index.ToString, SettingsStore.ExportSetting.Sample_Name, settingsFile)
                            If IsNothing(storedName) Then Continue For
                            If storedName.Length < 1 Then Continue For

                            If storedName.StartsWith("[") = False Then Continue For
                            If storedName.EndsWith("]") = False Then Continue For

                            ' TrimStart and TrimEnd drop every leading [ and trailing ], so
                            ' [[B20]] and [B20] both compare as B20.
                            storedName = storedName.TrimStart("["c)
                            storedName = storedName.TrimEnd("]"c)

                            ' Ties on length go to the name found earlier in the sample name. For
                            ' example, with sample "ABC XYZ", [XYZ] is kept first; [ABC] has the
                            ' same length and position 0 is below 4, so ABC replaces it.
                            If sampleName.ToUpper.Contains(storedName.ToUpper) And storedName.Length = bestMatch.Length Then
                                '' same length: the name found earlier in the sample name wins
                                Dim bestIndex As Integer = sampleName.ToUpper.IndexOf(bestMatch.ToUpper)
                                Dim storedIndex As Integer = sampleName.ToUpper.IndexOf(storedName.ToUpper)

                                If storedIndex < bestIndex Then
                                    bestMatch = storedName
                                    fileName = candidatePath
                                    found = True
                                End If
                            End If

                            ' A longer contained name always replaces the current best, whatever
                            ' its position. For example, with sample "Diesel B20", [B20] is
                            ' replaced by [Diesel] because 6 is greater than 3.
                            If sampleName.ToUpper.Contains(storedName.ToUpper) And storedName.Length > bestMatch.Length Then
                                '' the longest contained name wins
                                bestMatch = storedName
                                fileName = candidatePath
                                found = True
                            End If
                        Next
                    End If

                Next
        End Select

        Return found
    End Function

    ''' <summary>
    ''' True whenever a procedure file is loaded; the file's contents are not checked.
    ''' </summary>
    Public Function HasSampleFile() As Boolean
        If IsNothing(ProcedureFile) Then Return False
        Return True
    End Function


    ''' <summary>
    ''' True when any caret-separated entry of FileCodeSettings.ReferenceCodes matches the file. A
    ''' missing settings object or list gives False.
    ''' </summary>
    Private Function MatchesPrimaryFilter(ByVal fileName As String) As Boolean
        '' limits exist
        If IsNothing(AppSettings.FileCodeSettings) Then
            '' default
            Return False
        ElseIf IsNothing(AppSettings.FileCodeSettings.ReferenceCodes) Then
            '' default 
            Return False
        Else
            Dim filterText As String = AppSettings.FileCodeSettings.ReferenceCodes
            Dim names() As String = filterText.Split(CChar("^"))
            '' file exists in limit
            For index As Integer = 0 To names.GetUpperBound(0)
                ' The file-name test comes first and returns at once. The sample-name test, which
                ' opens the data file, only runs for entries the file name did not match.
                If MatchesFileName(names(index), fileName) Then Return True
                If MatchesSampleFile(names(index), fileName) Then Return True
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same rule as MatchesPrimaryFilter, using the BlankCodes list.
    ''' </summary>
    Private Function MatchesSecondaryFilter(ByVal fileName As String) As Boolean
        '' limits exist
        If IsNothing(AppSettings.FileCodeSettings) Then
            '' default
            Return False
        ElseIf IsNothing(AppSettings.FileCodeSettings.BlankCodes) Then
            '' default 
            Return False
        Else
            Dim filterText As String = AppSettings.FileCodeSettings.BlankCodes
            Dim names() As String = filterText.Split(CChar("^"))
            '' file exists in limit
            For index As Integer = 0 To names.GetUpperBound(0)
                If MatchesFileName(names(index), fileName) Then Return True
                If MatchesSampleFile(names(index), fileName) Then Return True
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same rule as MatchesPrimaryFilter, using the RTMixCodes list.
    ''' </summary>
    Private Function MatchesTertiaryFilter(ByVal fileName As String) As Boolean
        '' limits exist
        If IsNothing(AppSettings.FileCodeSettings) Then
            '' default
            Return False
        ElseIf IsNothing(AppSettings.FileCodeSettings.RTMixCodes) Then
            '' default 
            Return False
        Else
            Dim filterText As String = AppSettings.FileCodeSettings.RTMixCodes
            Dim names() As String = filterText.Split(CChar("^"))
            '' file exists in limit
            For index As Integer = 0 To names.GetUpperBound(0)
                If MatchesFileName(names(index), fileName) Then Return True
                If MatchesSampleFile(names(index), fileName) Then Return True
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same rule as the other filters, applied to the list in FileCodeSettings.ESTDCodes.
    ''' </summary>
    Private Function MatchesExcludeFilter(ByVal fileName As String) As Boolean
        '' limits exist
        If IsNothing(AppSettings.FileCodeSettings) Then
            '' default
            Return False
        ElseIf IsNothing(AppSettings.FileCodeSettings.ESTDCodes) Then
            '' default 
            Return False
        Else
            Dim filterText As String = AppSettings.FileCodeSettings.ESTDCodes
            Dim names() As String = filterText.Split(CChar("^"))
            '' file exists in limit
            For index As Integer = 0 To names.GetUpperBound(0)
                If MatchesFileName(names(index), fileName) Then Return True
                If MatchesSampleFile(names(index), fileName) Then Return True
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' True only when the file matches an entry in the ESTDCodes list and also an entry in the ReferenceCodes list.
    ''' If either list is missing, the result is False.
    ''' </summary>
    Private Function MatchesBothFilters(ByVal fileName As String) As Boolean
        '' limits exist
        If IsNothing(AppSettings.FileCodeSettings) Then
            '' default
            Return False
        ElseIf IsNothing(AppSettings.FileCodeSettings.ESTDCodes) Then
            '' default 
            Return False
        ElseIf IsNothing(AppSettings.FileCodeSettings.ReferenceCodes) Then
            '' default 
            Return False
        Else
            ' Unlike the single-list filters, both loops always visit every entry and run both
            ' tests even after a match is found. Each entry can therefore open the data file
            ' through MatchesSampleFile.
            Dim limitText As String = AppSettings.FileCodeSettings.ESTDCodes
            Dim limitNames() As String = limitText.Split(CChar("^"))
            Dim baselineText As String = AppSettings.FileCodeSettings.ReferenceCodes
            Dim baselineNames() As String = baselineText.Split(CChar("^"))
            Dim inLimit As Boolean = False
            Dim inBaseline As Boolean = False

            '' file exists in limit
            For index As Integer = 0 To limitNames.GetUpperBound(0)

                If MatchesFileName(limitNames(index), fileName) Then
                    '' same file name
                    inLimit = True
                End If

                If MatchesSampleFile(limitNames(index), fileName) Then
                    '' same loc+file name
                    inLimit = True
                End If

            Next

            '' file exists in baseline
            For index As Integer = 0 To baselineNames.GetUpperBound(0)

                If MatchesFileName(baselineNames(index), fileName) Then
                    '' same file name
                    inBaseline = True
                End If

                If MatchesSampleFile(baselineNames(index), fileName) Then
                    '' same loc+file name
                    inBaseline = True
                End If

            Next

            If inLimit And inBaseline Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Private Function TryMatchName(ByVal pattern As String, ByVal fileName As String) As Boolean
    End Function

    ''' <summary>
    ''' Matches the pattern against the file's base name, and only for a file that exists on disk.
    ''' For example, C:\d\B20_run.aed with [B20] tests "B20_run" and returns True.
    ''' </summary>
    Private Function MatchesFileName(ByVal pattern As String, ByVal fileName As String) As Boolean
        If IsNothing(fileName) Then Return False
        If File.Exists(fileName) = False Then Return False
        Dim nameOnly As String = Path.GetFileNameWithoutExtension(fileName)
        If String.IsNullOrEmpty(nameOnly) Then Return False
        If nameOnly.Length < 1 Then Return False

        Return MatchesSampleNamePattern(pattern, nameOnly)
    End Function

    Private Function TryMatchSample(ByVal pattern As String, ByVal fileName As String) As Boolean
    End Function

    ''' <summary>
    ''' Opens the file with SDFileLib.FileObj and matches the pattern against the SampleName stored
    ''' inside. A file with no points or an empty sample name never matches.
    ''' </summary>
    Private Function MatchesSampleFile(ByVal pattern As String, ByVal fileName As String) As Boolean
        If IsNothing(fileName) Then Return False
        If File.Exists(fileName) = False Then Return False

        Dim dataFile As New SDFileLib.FileObj
        dataFile.OpenDataFile(fileName, 0)
        If dataFile.PointCount < 1 Then Return False
        '' Open the data file and find the sample
        Dim storedName As String = dataFile.SampleName
        If String.IsNullOrEmpty(storedName) Then Return False

        If storedName.Length < 1 Then Return False

        Return MatchesSampleNamePattern(pattern, storedName)
    End Function


    ''' <summary>
    ''' Two pattern forms are recognised. A pattern in square brackets matches when its inner text
    ''' occurs anywhere in the name, ignoring case. A pattern in braces is searched for with the
    ''' braces kept as part of the text. Any other pattern, and any empty input, returns False.
    ''' </summary>
    Private Function MatchesSampleNamePattern(ByVal pattern As String, ByVal sampleName As String) As Boolean

        If String.IsNullOrEmpty(pattern) Then Return False
        If pattern.Length < 1 Then Return False
        If String.IsNullOrEmpty(sampleName) Then Return False
        If sampleName.Length < 1 Then Return False

        Dim matched As Boolean = False
        Dim position As Integer = 0
        ' For example, [B20] becomes B20 after GeneralHelpers.TrimOuterChars and matches "diesel
        ' b20 run" at position 7. A pattern that is empty after trimming matches nothing.
        If pattern.StartsWith("[") And pattern.EndsWith("]") Then
            pattern = GeneralHelpers.TrimOuterChars(pattern)
            If pattern.Length > 0 Then
                position = sampleName.IndexOf(pattern, System.StringComparison.CurrentCultureIgnoreCase)
                If position > -1 Then
                    matched = True
                End If
            End If
        End If

        position = 0
        ' InStr is 1-based and returns 0 when the text is absent, hence the > 0 test. Text compare
        ' makes {Ref} match "{REF} sample".
        If pattern.StartsWith("{") And pattern.EndsWith("}") Then

            position = InStr(sampleName, pattern, CompareMethod.Text)
            If position > 0 Then
                matched = True
            End If

        End If

        Return matched
    End Function

    ''' <summary>
    ''' True only for an existing .aed file (any case) with a .sdi file beside it. The companion
    ''' name comes from swapping the extension text, so run1.aed gives run1.sdi.
    ''' </summary>
    Private Function HasCompanionFile(ByVal fileName As String) As Boolean
        '' does a data file exist. if no then dont open file
        If IsNothing(fileName) Then Return False
        If File.Exists(fileName) = False Then Return False
        If Not Path.GetExtension(fileName).ToUpper = ".AED" Then Return False
        Dim extension As String = Path.GetExtension(fileName)
        Dim companionFile As String = fileName.Replace(extension, ".sdi")
        If File.Exists(companionFile) = False Then Return False '' file not found
        Return True
    End Function

    ''' <summary>
    ''' True only with a procedure file and both weights strictly above zero. For example, 0.85 with
    ''' 0 gives False, and a NaN weight also gives False because NaN &gt; 0 is False.
    ''' </summary>
    Private Function AreSampleWeightsValid() As Boolean

        If IsNothing(ProcedureFile) Then Return False
        If ProcedureFile.SampleWeight = -1.0 Then Return False
        If ProcedureFile.SolventWeight = -1.0 Then Return False
        If (ProcedureFile.SampleWeight > 0.0) = False Then Return False
        If (ProcedureFile.SolventWeight > 0.0) = False Then Return False
        Return True
    End Function

End Class
