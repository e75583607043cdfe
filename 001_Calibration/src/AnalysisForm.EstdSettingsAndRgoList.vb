' Moves ESTD settings between AppSettings.ReportTarget and the form's text boxes and check boxes,
' loads ESTD data files into LogFile and runs curve calculations on them, and keeps the RGO combo
' box in step with the section names of an INI file. Values reach the controls through
' ShowEstdSettings and ShowSampleValues and go back into ReportTarget through ReadEstdSettings, so
' the controls are where file data and stored settings meet. HandleEstdAction resets the chart,
' files and controls for a view mode. OpenDataFile chains validation,
' CurveCalculations.RunCommand, rebinding and saving of the current procedure. Reports go through
' RefreshChart and GetOutputFolder, which writes a chart image and records its path in
' ExtraValueText.
Partial Public NotInheritable Class AnalysisForm
    Inherits Form

#Region "ESTD Functions"

    ''' <summary>
    ''' Fills the ESTD controls from ReportTarget and does nothing when ReportTarget is Nothing.
    ''' Most numbers are rounded with Math.Round to a digit count read from ResourceData and then
    ''' become text by implicit conversion. The current culture therefore decides the decimal
    ''' separator, which is what ReadEstdSettings expects when it parses them back.
    ''' </summary>
    Private Sub ShowEstdSettings()
        If IsNothing(AppSettings.ReportTarget) = True Then
            Exit Sub
        End If

        txtESTDFile.Text = AppSettings.ReportTarget.FileName
        txtESTDSampleWeight.Text = Math.Round(AppSettings.ReportTarget.SampleWeight, ResourceData.ReadInt32(103864))
        txtESTDSolventWeight.Text = Math.Round(AppSettings.ReportTarget.SolventWeight, ResourceData.ReadInt32(103868))
        ' ResponseFactor and TotalArea are formatted with a stored format string instead of being
        ' rounded, so that string sets their shown precision.
        txtESTDResponseFactor.Text = AppSettings.ReportTarget.ResponseFactor.ToString(ResourceStrings.GetString(156162))
        txtESTDStartOfMaterial.Text = Math.Round(AppSettings.ReportTarget.StartOfMaterial, ResourceData.ReadInt32(103872))
        txtESTDEndOfMaterial.Text = Math.Round(AppSettings.ReportTarget.EndOfMaterial, ResourceData.ReadInt32(103876))
        txtESTDTotalArea.Text = AppSettings.ReportTarget.TotalArea.ToString(ResourceStrings.GetString(156162))
        ' Each Boolean setting picks one of two stored integers, and the check box is checked when
        ' the chosen integer is nonzero.
        If AppSettings.ReportTarget.AutoCalculateandReplaceAutoRF = True Then
            chkESTDAutoCalculateAndReplaceRF.Checked = ResourceData.ReadInt32(103880) <> 0
        Else
            chkESTDAutoCalculateAndReplaceRF.Checked = ResourceData.ReadInt32(103884) <> 0
        End If
        If AppSettings.ReportTarget.LockStartOfMaterial = True Then
            chkESTDLockSOM.Checked = ResourceData.ReadInt32(103888) <> 0
        Else
            chkESTDLockSOM.Checked = ResourceData.ReadInt32(103892) <> 0
        End If
        If AppSettings.ReportTarget.LockEndOfMaterial = True Then
            chkESTDLockEOM.Checked = ResourceData.ReadInt32(103896) <> 0
        Else
            chkESTDLockEOM.Checked = ResourceData.ReadInt32(103900) <> 0
        End If
        txtESTDStartSearchTime.Text = Math.Round(AppSettings.ReportTarget.StartSearchTime, ResourceData.ReadInt32(103904))
        ' Only one radio button is assigned in each branch. When the assigned value is True,
        ' WinForms clears the other radio button in the same container.
        If AppSettings.ReportTarget.CalculateCumCondDistWith_MaterialBalance = True Then
            rdoESTDUseCalculatedMatBal.Checked = ResourceData.ReadInt32(103908) <> 0
        Else
            rdoESTDForceMatBalTo100.Checked = ResourceData.ReadInt32(103912) <> 0
        End If
        ' The percentage text is written only when the stored limit exceeds a threshold. Otherwise
        ' the text box keeps its previous content and only the check box changes.
        If AppSettings.ReportTarget.ForceMatBalTo100IfMatBalGreaterThan > ResourceData.ReadDouble(103916) Then
            txtESTDForceMatBalGreaterThanPercent.Text = Math.Round(AppSettings.ReportTarget.ForceMatBalTo100IfMatBalGreaterThan, ResourceData.ReadInt32(103924))
            chkESTDForceTo100IfMatBalGreaterThan.Checked = ResourceData.ReadInt32(103928) <> 0
        Else
            chkESTDForceTo100IfMatBalGreaterThan.Checked = ResourceData.ReadInt32(103932) <> 0
        End If
        ' Unlike the other rounded values, this one is also formatted with an explicit format
        ' string after rounding.
        txtESTDCalculateBPDistributionToTemperature.Text = Math.Round(AppSettings.ReportTarget.BPDistributionLimit, ResourceData.ReadInt32(103936)).ToString(ResourceStrings.GetString(16511))

    End Sub
    ''' <summary>
    ''' This is the reverse of ShowEstdSettings. ShowEstdSettings writes numbers as text with the
    ''' current culture, and this method parses them with the current culture as well, so any change to the
    ''' display format must be matched here.
    ''' </summary>
    Private Sub ReadEstdSettings()
        ' There is no Nothing check on ReportTarget here, so callers need it set. Each box is
        ' parsed only when its text is longer than a stored length, so a shorter box leaves the
        ' setting untouched. When parsing is tried and fails, Double.TryParse still writes 0 into
        ' the target: text such as "abc" in the response factor box stores 0, not the old value.
        If txtESTDResponseFactor.Text.Length > ResourceData.ReadInt32(103940) Then Double.TryParse(txtESTDResponseFactor.Text, CType(ResourceData.ReadInt32(103944), Globalization.NumberStyles), System.Globalization.CultureInfo.CurrentCulture, AppSettings.ReportTarget.ResponseFactor)
        If txtESTDStartOfMaterial.Text.Length > ResourceData.ReadInt32(103948) Then Double.TryParse(txtESTDStartOfMaterial.Text, CType(ResourceData.ReadInt32(103952), Globalization.NumberStyles), System.Globalization.CultureInfo.CurrentCulture, AppSettings.ReportTarget.StartOfMaterial)
        If txtESTDEndOfMaterial.Text.Length > ResourceData.ReadInt32(103956) Then Double.TryParse(txtESTDEndOfMaterial.Text, CType(ResourceData.ReadInt32(103960), Globalization.NumberStyles), System.Globalization.CultureInfo.CurrentCulture, AppSettings.ReportTarget.EndOfMaterial)
        If txtESTDTotalArea.Text.Length > ResourceData.ReadInt32(103964) Then Double.TryParse(txtESTDTotalArea.Text, CType(ResourceData.ReadInt32(103968), Globalization.NumberStyles), System.Globalization.CultureInfo.CurrentCulture, AppSettings.ReportTarget.TotalArea)

        ' FileName is copied as plain text, with no check that the file exists.
        If txtESTDFile.Text.Length > ResourceData.ReadInt32(103972) Then AppSettings.ReportTarget.FileName = txtESTDFile.Text
        If txtESTDSampleWeight.Text.Length > ResourceData.ReadInt32(103976) Then Double.TryParse(txtESTDSampleWeight.Text, CType(ResourceData.ReadInt32(103980), Globalization.NumberStyles), System.Globalization.CultureInfo.CurrentCulture, AppSettings.ReportTarget.SampleWeight)
        If txtESTDSolventWeight.Text.Length > ResourceData.ReadInt32(103984) Then Double.TryParse(txtESTDSolventWeight.Text, CType(ResourceData.ReadInt32(103988), Globalization.NumberStyles), System.Globalization.CultureInfo.CurrentCulture, AppSettings.ReportTarget.SolventWeight)
        ' The check boxes map back to Booleans through stored integers, mirroring the mapping in
        ' ShowEstdSettings.
        If chkESTDAutoCalculateAndReplaceRF.Checked = True Then
            AppSettings.ReportTarget.AutoCalculateandReplaceAutoRF = ResourceData.ReadInt32(103992) <> 0
        Else
            AppSettings.ReportTarget.AutoCalculateandReplaceAutoRF = ResourceData.ReadInt32(103996) <> 0
        End If
        If chkESTDLockSOM.Checked = True Then
            AppSettings.ReportTarget.LockStartOfMaterial = ResourceData.ReadInt32(104000) <> 0
        Else
            AppSettings.ReportTarget.LockStartOfMaterial = ResourceData.ReadInt32(104004) <> 0
        End If
        If chkESTDLockEOM.Checked = True Then
            AppSettings.ReportTarget.LockEndOfMaterial = ResourceData.ReadInt32(104008) <> 0
        Else
            AppSettings.ReportTarget.LockEndOfMaterial = ResourceData.ReadInt32(104012) <> 0
        End If
        If txtESTDStartSearchTime.Text.Length > ResourceData.ReadInt32(104016) Then Double.TryParse(txtESTDStartSearchTime.Text, CType(ResourceData.ReadInt32(104020), Globalization.NumberStyles), System.Globalization.CultureInfo.CurrentCulture, AppSettings.ReportTarget.StartSearchTime)
        If rdoESTDUseCalculatedMatBal.Checked = True Then
            AppSettings.ReportTarget.CalculateCumCondDistWith_MaterialBalance = ResourceData.ReadInt32(104024) <> 0
        Else
            AppSettings.ReportTarget.CalculateCumCondDistWith_MaterialBalance = ResourceData.ReadInt32(104028) <> 0
        End If
        ' This parse runs whatever the text length; on failure TheEntrySetting is 0. The parsed
        ' limit is kept only when the box is checked and the value is above a stored threshold;
        ' otherwise a stored default limit replaces it.
        Dim TheEntrySetting As Double
        Dim TheResult As Boolean = Double.TryParse(txtESTDForceMatBalGreaterThanPercent.Text, CType(ResourceData.ReadInt32(104032), Globalization.NumberStyles), System.Globalization.CultureInfo.CurrentCulture, TheEntrySetting)
        If chkESTDForceTo100IfMatBalGreaterThan.Checked = True And TheEntrySetting > ResourceData.ReadDouble(104036) Then
            AppSettings.ReportTarget.ForceMatBalTo100IfMatBalGreaterThan = TheEntrySetting
        Else
            AppSettings.ReportTarget.ForceMatBalTo100IfMatBalGreaterThan = ResourceData.ReadDouble(104044)
        End If
        If txtESTDCalculateBPDistributionToTemperature.Text.Length > ResourceData.ReadInt32(104052) Then Double.TryParse(txtESTDCalculateBPDistributionToTemperature.Text, CType(ResourceData.ReadInt32(104056), Globalization.NumberStyles), System.Globalization.CultureInfo.CurrentCulture, AppSettings.ReportTarget.BPDistributionLimit)

    End Sub
    ''' <summary>
    ''' Copies the coefficients computed by CurveCalculations into six sample text boxes and skips
    ''' all of them when Coefficients is Nothing. Only the controls change; ReportTarget is updated
    ''' when ReadEstdSettings reads them back, as OpenDataFile does right after.
    ''' </summary>
    Private Sub ShowSampleValues()
        If IsNothing(CurveCalculations.Coefficients) = True Then
            Exit Sub
        End If

        txtESTDResponseFactor.Text = CurveCalculations.Coefficients.ResponseFactor.ToString(ResourceStrings.GetString(156162))
        txtESTDSampleWeight.Text = Math.Round(CurveCalculations.Coefficients.SampleWeight, ResourceData.ReadInt32(104060))
        txtESTDSolventWeight.Text = Math.Round(CurveCalculations.Coefficients.SolventWeight, ResourceData.ReadInt32(104064))
        txtESTDStartOfMaterial.Text = Math.Round(CurveCalculations.Coefficients.StartOfMaterial, ResourceData.ReadInt32(104068))
        txtESTDEndOfMaterial.Text = Math.Round(CurveCalculations.Coefficients.EndOfMaterial, ResourceData.ReadInt32(104072))
        txtESTDTotalArea.Text = CurveCalculations.Coefficients.TotalArea.ToString(ResourceStrings.GetString(156162))

    End Sub
#End Region 'ESTD Functions

#Region "Procedure Window Functions"

    ''' <summary>
    ''' Counts the validation errors ErrorProvider1 shows on the ESTD text boxes. These are the
    ''' boxes inside group boxes of splitESTDSettings.Panel2 whose upper-cased name starts with a
    ''' stored prefix, plus the BP distribution box. When the count is above a stored threshold,
    ''' ErrString receives the count followed by a stored suffix; otherwise ErrString is left as
    ''' passed in.
    ''' </summary>
    Private Sub CollectErrorMessages(Optional ByRef ErrString As String = Nothing)
        Dim assemplies() As String = Nothing
        Dim ErrorCount As Integer = ResourceData.ReadInt32(104076)
        Dim ErrorToSet As String = Nothing

        ' Only one level of nesting is searched: text boxes placed directly in a GroupBox are
        ' seen, while boxes inside a panel within a group box are not.
        For Each ctrl As Control In splitESTDSettings.Panel2.Controls
            If TypeOf ctrl Is GroupBox Then
                For Each tctrl As Control In ctrl.Controls
                    If TypeOf tctrl Is TextBox And tctrl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129460)) Then
                        ErrorToSet = Me.ErrorProvider1.GetError(tctrl)
                        If ErrorToSet <> "" Then
                            ErrorCount += ResourceData.ReadInt32(104088)
                            ' The array grows by ReDim Preserve on each hit, so earlier messages
                            ' survive the resize.
                            ReDim Preserve assemplies(ErrorCount + ResourceData.ReadInt32(104092) - 1)
                            assemplies(ErrorCount) = ErrorToSet
                        End If
                    End If
                Next
            End If
        Next
        ErrorToSet = Me.ErrorProvider1.GetError(txtESTDCalculateBPDistributionToTemperature)
        If ErrorToSet <> "" Then
            ErrorCount += ResourceData.ReadInt32(104104)
            ReDim Preserve assemplies(ErrorCount + ResourceData.ReadInt32(104108) - 1)
            assemplies(ErrorCount) = ErrorToSet
        End If
        If ErrorCount > ResourceData.ReadInt32(104112) Then ErrString = ErrorCount.ToString & ResourceStrings.GetString(156183)

    End Sub
    ''' <summary>
    ''' Resets the form for an AnalysisViewMode. Two groups of modes load either the procedure's
    ''' ESTD object or the default settings and then refill the controls; the remaining mode only
    ''' clears the chart and controls. Each branch first drops OutputFile and LogFile, clears two
    ''' ChartStyles members and empties four chart series.
    ''' </summary>
    Private Sub HandleEstdAction(ByVal OpenOptions As AnalysisViewMode)
        ' The extra debug lines, including the requested mode, are written only when the debug
        ' level equals a stored value.
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(104116) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(156313), ResourceData.ReadInt32(104120) <> 0)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(117016) & OpenOptions.ToString, ResourceData.ReadInt32(104124) <> 0)
        End If
        Dim DoSuccess As Boolean = ResourceData.ReadInt32(104128) <> 0

        Select Case OpenOptions
            Case CType(ResourceData.ReadInt32(104136), AnalysisViewMode), CType(ResourceData.ReadInt32(104152), AnalysisViewMode)
                OutputFile = Nothing
                LogFile = Nothing

                ChartStyles.ScrollStyles = Nothing
                ChartStyles.CursorStyles = Nothing

                'Clear The Graph
                Chart1.Series(ResourceStrings.GetString(81877)).Points.Clear()
                Chart1.Series(ResourceStrings.GetString(131003)).Points.Clear()
                Chart1.Series(ResourceStrings.GetString(131020)).Points.Clear()
                Chart1.Series(ResourceStrings.GetString(131037)).Points.Clear()

                ' The file name box is blanked here; ShowEstdSettings later refills it from
                ' ReportTarget.
                txtESTDFile.Text = ""
                OutputFile = New SDFileLib.FileObj
                OutputFile = Me.Host.CurrProc.ESTDObj
                ' AppSettings.LoadEstdSettings runs after OutputFile is taken from
                ' Host.CurrProc.ESTDObj. The curve command and chart rebinding then run only when
                ' the FileName test against a stored value passes, and on failure the returned
                ' error text is shown.
                AppSettings.LoadEstdSettings()
                Dim errStr As String = Nothing
                If If(IsNothing(OutputFile.FileName), 1, 0) = ResourceData.ReadInt32(104156) Then
                    CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(104160), CurveCalculations.Command), errStr, DoSuccess)
                    If DoSuccess = True Then
                        BindOutputFile()
                        RefreshMarkers2()
                        RebindCurveData()
                    Else
                        ShowMessage(errStr, CType(ResourceData.ReadInt32(104164), MessageBoxButtons), CType(ResourceData.ReadInt32(104168), MessageBoxIcon))
                    End If
                End If
                ' This separate check runs another stored command when FileName is Nothing.
                If IsNothing(OutputFile.FileName) = True Then
                    CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(104172), CurveCalculations.Command), errStr, DoSuccess)
                End If
                ' The two assignments to _suppressEvents bracket the reset and refill, so code
                ' that reads the flag while the controls change sees the first value.
                _suppressEvents = ResourceData.ReadInt32(104176) <> 0
                ResetControlValues()
                ClearErrorMarkers()
                ApplyBaseColors()
                ShowEstdSettings()
                ' CaptureSavedSettings runs after ShowEstdSettings, and TagSettingControls runs
                ' after that, so both see the controls as just filled from ReportTarget.
                CaptureSavedSettings()
                TagSettingControls()
                SetApplyButtonState(CType(ResourceData.ReadInt32(104180), ViewMode), ResourceData.ReadInt32(104184) <> 0)
                btnESTDApplyChanges.Enabled = ResourceData.ReadInt32(104188) <> 0
                _suppressEvents = ResourceData.ReadInt32(104192) <> 0
                _backupPending = ResourceData.ReadInt32(104196) <> 0

            ' This mode clears AccentColors and QuaternaryColors rather than the scroll and cursor
            ' styles. It loads no settings and does not refill the ESTD controls after
            ' ResetControlValues.
            Case CType(ResourceData.ReadInt32(104140), AnalysisViewMode)
                OutputFile = Nothing
                LogFile = Nothing

                ChartStyles.AccentColors = Nothing
                ChartStyles.QuaternaryColors = Nothing

                'Clear The Graph
                Chart1.Series(ResourceStrings.GetString(81877)).Points.Clear()
                Chart1.Series(ResourceStrings.GetString(131003)).Points.Clear()
                Chart1.Series(ResourceStrings.GetString(131020)).Points.Clear()
                Chart1.Series(ResourceStrings.GetString(131037)).Points.Clear()

                _suppressEvents = ResourceData.ReadInt32(104200) <> 0
                ResetControlValues()
                ClearErrorMarkers()
                ApplyBaseColors()
                _suppressEvents = ResourceData.ReadInt32(104204) <> 0

            Case CType(ResourceData.ReadInt32(104144), AnalysisViewMode), CType(ResourceData.ReadInt32(104148), AnalysisViewMode)
                OutputFile = Nothing
                LogFile = Nothing

                ChartStyles.ScrollStyles = Nothing
                ChartStyles.CursorStyles = Nothing

                'Clear The Graph
                Chart1.Series(ResourceStrings.GetString(81877)).Points.Clear()
                Chart1.Series(ResourceStrings.GetString(131003)).Points.Clear()
                Chart1.Series(ResourceStrings.GetString(131020)).Points.Clear()
                Chart1.Series(ResourceStrings.GetString(131037)).Points.Clear()

                txtESTDFile.Text = ""

                ' The defaults from AppSettings.LoadDefaultSettings feed ShowEstdSettings here.
                ' OutputFile stays Nothing, so no curve command runs in this branch.
                AppSettings.LoadDefaultSettings()
                _suppressEvents = ResourceData.ReadInt32(104208) <> 0
                ResetControlValues()
                ClearErrorMarkers()
                ApplyBaseColors()
                ShowEstdSettings()
                CaptureSavedSettings()
                TagSettingControls()
                SetApplyButtonState(CType(ResourceData.ReadInt32(104212), ViewMode), ResourceData.ReadInt32(104216) <> 0)
                btnESTDApplyChanges.Enabled = ResourceData.ReadInt32(104220) <> 0
                _suppressEvents = ResourceData.ReadInt32(104224) <> 0
                _backupPending = ResourceData.ReadInt32(104228) <> 0
        End Select

    End Sub

#End Region 'Procedure Window Functions

#Region "ESTDSettings Obj Functions"

    ''' <summary>
    ''' Saves the loaded ESTD output file under a name the user picks, returning early when there is
    ''' no OutputFile or its FileName is Nothing. The dialog's starting folder is chosen by testing
    ''' whether the output file's folder exists, then the current procedure file's folder, with
    ''' Application.StartupPath as the last choice. Each test that passes shows the dialog.
    ''' </summary>
    Private Sub SaveDataFileAs3() Handles MenuExtractESTDFile.Click
        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(104232) Then Exit Sub
        ' When a procedure file is present and the source name differs from the stored one,
        ' nothing happens, since this branch is empty.
        If HasProcedureFile() And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
        Else
            Dim theName As String = ""
            ' savresult starts from a stored DialogResult, so when no dialog is shown that stored
            ' value alone decides whether the method exits early.
            Dim savresult As DialogResult = CType(ResourceData.ReadInt32(104244), DialogResult)
            Me.SaveFileDialog1.Filter = ResourceStrings.GetString(136705)

            Me.SaveFileDialog1.FileName = ""
            If IsNothing(Me.OutputFile) Then Exit Sub
            Dim NameofGoodFolderToUse As String = Me.OutputFile.FileName
            If IsNothing(NameofGoodFolderToUse) = True Then
                Exit Sub
            End If
            Dim NameofGoodFolderToUse2 As String = Me.Host.CurrProc.FileName
            If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(NameofGoodFolderToUse)) = True Then
                Me.SaveFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(NameofGoodFolderToUse)
                Me.SaveFileDialog1.FileName = System.IO.Path.GetFileNameWithoutExtension(NameofGoodFolderToUse)
                savresult = SaveFileDialog1.ShowDialog()
            End If
            If If(System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(NameofGoodFolderToUse)), 1, 0) = ResourceData.ReadInt32(104248) And System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(NameofGoodFolderToUse2)) = True Then
                Me.SaveFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(NameofGoodFolderToUse2)
                Me.SaveFileDialog1.FileName = System.IO.Path.GetFileNameWithoutExtension(NameofGoodFolderToUse)
                savresult = SaveFileDialog1.ShowDialog()
            End If
            If If(System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(NameofGoodFolderToUse)), 1, 0) = ResourceData.ReadInt32(104252) And If(System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(NameofGoodFolderToUse2)), 1, 0) = ResourceData.ReadInt32(104256) Then
                Me.SaveFileDialog1.InitialDirectory = Application.StartupPath
                Me.SaveFileDialog1.FileName = System.IO.Path.GetFileNameWithoutExtension(NameofGoodFolderToUse)
                savresult = SaveFileDialog1.ShowDialog()
            End If

            If savresult = CType(ResourceData.ReadInt32(104260), DialogResult) Then Exit Sub
            Try
                ' Reading FileName sits in a Try, so any exception ends the method after a message
                ' box.
                theName = Me.SaveFileDialog1.FileName
            Catch ex As Exception
                Dim adialog As System.Windows.Forms.DialogResult
                adialog = MessageBox.Show(ResourceStrings.GetString(132485), ApplicationTitle, CType(ResourceData.ReadInt32(104264), MessageBoxButtons), CType(ResourceData.ReadInt32(104268), MessageBoxIcon))
                Exit Sub
            End Try
            ' The chosen name must end, ignoring case, with a stored extension of stored length;
            ' otherwise a message is shown and nothing is written.
            If Microsoft.VisualBasic.Right(theName.ToUpper, ResourceData.ReadInt32(104272)) = ResourceStrings.GetString(68546) Then
                Me.OutputFile.SaveDataFile(theName)
            Else
                ShowMessage(ResourceStrings.GetString(136302), CType(ResourceData.ReadInt32(104284), MessageBoxButtons), CType(ResourceData.ReadInt32(104288), MessageBoxIcon))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Loads an ESTD data file into LogFile and pushes its sample values into the settings. Guards
    ''' come first: a procedure file, an existing file, ActiveOptions and ReportTarget present, a
    ''' matching source name and the auto-calculate flag. The first and second values read by
    ''' ResultFileIO must then both be read and lie above stored thresholds before the file is
    ''' opened.
    ''' </summary>
    Private Sub OpenDataFile(ByVal FileName As String)
        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(104292) Then Exit Sub
        If If(System.IO.File.Exists(FileName), 1, 0) = ResourceData.ReadInt32(104296) Then Exit Sub

        If IsNothing(AppSettings.ActiveOptions) = True Then Exit Sub
        If IsNothing(AppSettings.ReportTarget) = True Then Exit Sub
        If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then Exit Sub
        If If(AppSettings.ReportTarget.AutoCalculateandReplaceAutoRF, 1, 0) = ResourceData.ReadInt32(104308) Then Exit Sub

        Dim ResultOfRead As Boolean = ResourceData.ReadInt32(104312) <> 0
        Dim StartIsValid As Boolean = ResourceData.ReadInt32(104316) <> 0
        Dim EndIsValid As Boolean = ResourceData.ReadInt32(104320) <> 0
        Dim minAllowableStart As Double = ResourceData.ReadDouble(104324)
        Dim maxAllowedEnd As Double = ResourceData.ReadDouble(104332)
        ' ResultOfRead is reused and the second read overwrites it, which is why each result is
        ' tested right after its own read.
        minAllowableStart = ResultFileIO.ReadFirstValueFromFile(FileName, ResultOfRead)
        If ResultOfRead = True And minAllowableStart > ResourceData.ReadDouble(104340) Then StartIsValid = ResourceData.ReadInt32(104348) <> 0
        maxAllowedEnd = ResultFileIO.ReadSecondValueFromFile(FileName, ResultOfRead)
        If ResultOfRead = True And maxAllowedEnd > ResourceData.ReadDouble(104352) Then EndIsValid = ResourceData.ReadInt32(104360) <> 0
        If If(StartIsValid, 1, 0) = ResourceData.ReadInt32(104364) Or If(EndIsValid, 1, 0) = ResourceData.ReadInt32(104368) Then Exit Sub

        ' Each failure exit from here through the curve command clears LogFile, so a partly loaded
        ' file is not left bound.
        Me.LogFile = Nothing
        Me.LogFile = New SDFileLib.FileObj
        ' Files whose PointCount equals a stored value are dropped without a message, while files
        ' that HasDifferentRowSources rejects get a message naming the file.
        Me.LogFile.OpenDataFile(FileName, ResourceData.ReadInt32(104372))
        If Me.LogFile.PointCount = ResourceData.ReadInt32(104376) Then
            Me.LogFile = Nothing
            Exit Sub
        End If
        If HasDifferentRowSources(Me.LogFile) = True Then
            ShowMessage(ResourceStrings.GetString(156366) & FileName, CType(ResourceData.ReadInt32(104380), MessageBoxButtons), CType(ResourceData.ReadInt32(104384), MessageBoxIcon))
            Me.LogFile = Nothing
            Exit Sub
        End If

        ' The name goes into txtESTDFile before the curve command, so the later ReadEstdSettings
        ' call can copy it into ReportTarget.FileName.
        txtESTDFile.Text = FileName

        Dim SuccessOfOpen As Boolean = ResourceData.ReadInt32(104388) <> 0
        Dim errordesc As String = Nothing
        CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(104392), CurveCalculations.Command), errordesc, SuccessOfOpen)
        If If(SuccessOfOpen, 1, 0) = ResourceData.ReadInt32(104396) Then
            ShowMessage(ResourceStrings.GetString(156586) & FileName, CType(ResourceData.ReadInt32(104400), MessageBoxButtons), CType(ResourceData.ReadInt32(104404), MessageBoxIcon))
            Me.LogFile = Nothing
            Exit Sub
        End If

        ' The order matters here. ShowSampleValues puts the newly computed coefficients into the
        ' text boxes, and ReadEstdSettings then reads every control back into ReportTarget. The
        ' file's values therefore reach the settings only through the controls, after the same
        ' length checks and current-culture parsing.
        ShowSampleValues()
        ReadEstdSettings()
        ' Binding and chart refresh come only once ReportTarget holds the values read back from
        ' the controls.
        BindLoadFile()
        RefreshMarkers2()
        RebindCurveData()
        SelectTabPage(CType(ResourceData.ReadInt32(104408), ViewMode))
        ' _pendingMessage and the backup flag are set before ResolveSaveFileName. That call can
        ' still end the method, in which case the procedure is not saved and no report runs.
        _pendingMessage = FileName
        _backupPending = ResourceData.ReadInt32(104412) <> 0
        SuccessOfOpen = ResourceData.ReadInt32(104416) <> 0
        errordesc = Nothing
        ResolveSaveFileName(errordesc, SuccessOfOpen)
        If If(SuccessOfOpen, 1, 0) = ResourceData.ReadInt32(104420) Then Exit Sub
        AppSettings.LoadProcedureOptions()

        ' The procedure is stamped with DateTime.Now and written back to its own FileName. Only
        ' after that can a report start, first through AutoCalculateWithDefault on the saved
        ' settings and then through ConfigStore.AutoRunMode.
        Me.Host.CurrProc.LastEdited = System.DateTime.Now
        Me.Host.CurrProc.SaveToFile(Me.Host.CurrProc.FileName)
        If If(IsNothing(ReportSettingsCache.SavedSettings), 1, 0) = ResourceData.ReadInt32(104424) Then
            If ReportSettingsCache.SavedSettings.AutoCalculateWithDefault = True Then
                RunProcedureAction(CType(ResourceData.ReadInt32(104428), CalibrationAction))
            End If
        End If
        If ConfigStore.AutoRunMode = ResourceData.ReadInt32(104432) Then RunAndShowResults()

    End Sub
    Private Sub NoOpStatusHandler()

    End Sub

    ''' <summary>
    ''' Runs a CalibrationAction against the current data. It needs a procedure file, saved report
    ''' settings, and at least one of OutputFile or LogFile. The report settings slot is switched
    ''' before the chart image is written and the report shown, then switched back, with the wait
    ''' cursor shown meanwhile.
    ''' </summary>
    Private Sub RunProcedureAction(ByVal DefaultOption As CalibrationAction)
        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(104436) Then Exit Sub

        If IsNothing(ReportSettingsCache.SavedSettings) = True Then Exit Sub

        If IsNothing(Me.OutputFile) = True And IsNothing(Me.LogFile) = True Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(104440), ReportSettingsCache.SettingSlot)

        RefreshChart()
        Select Case DefaultOption
            Case CType(ResourceData.ReadInt32(104444), CalibrationAction)
                ' The report form is shown modally with a stored start position, and the reference
                ' held by AppContext is cleared once the dialog closes.
                AppContext.AppContext.ReportForm.StartPosition = CType(ResourceData.ReadInt32(104452), FormStartPosition)
                AppContext.AppContext.ReportForm.ShowDialog()
                AppContext.AppContext.ReportForm = Nothing
            Case CType(ResourceData.ReadInt32(104448), CalibrationAction)
                ReportWriter.ShowReport(Nothing)
        End Select
        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(104456), ReportSettingsCache.SettingSlot)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub NoOpCloseHandler()

    End Sub
    ''' <summary>
    ''' Writes the graph report to a time-stamped file without showing it. It uses the same guards
    ''' as RunProcedureAction and the same slot switch around RefreshChart and the save.
    ''' </summary>
    Private Sub RunAndShowResults()
        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(104460) Then Exit Sub

        If IsNothing(ReportSettingsCache.SavedSettings) = True Then Exit Sub

        If IsNothing(Me.OutputFile) = True And IsNothing(Me.LogFile) = True Then Exit Sub

        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(104464), ReportSettingsCache.SettingSlot)

        RefreshChart()

        ReportWriter.SaveGraphReportToFile(ReportWriter.GetTimestampedFilePath(ResourceStrings.GetString(81877)))
        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(104468), ReportSettingsCache.SettingSlot)
        Me.Cursor = Cursors.Default
    End Sub

#End Region ' ESTDSettings Obj Functions

#Region "Proc ESTD Check Functions"


    ''' <summary>
    ''' Runs a prediction through CurveCalculations and, when it succeeds, writes the predicted
    ''' start and end of material into their text boxes. The start is written only in auto-calculate
    ''' mode and the end only in auto-replace mode. For each, a lock check box in a stored state
    ''' leads to a question to the user, and the matching answer sets the check box. A failed
    ''' prediction shows the returned error text.
    ''' </summary>
    Private Sub ValidateLockedBoundaries()
        Dim PredictSucceeded As Boolean = ResourceData.ReadInt32(104472) <> 0
        Dim errString As String = Nothing
        ' _isEstdDirty is set before the text boxes are rewritten and again afterwards, so code
        ' that reads it while the texts change sees the first value.
        _isEstdDirty = ResourceData.ReadInt32(104476) <> 0
        CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(104480), CurveCalculations.Command), errString, PredictSucceeded)
        If PredictSucceeded And Me.IsAutoCalculating Then
            txtESTDStartOfMaterial.Text = Math.Round(CurveCalculations.Coefficients.StartOfMaterial, ResourceData.ReadInt32(104484))
            If If(chkESTDLockSOM.Checked, 1, 0) = ResourceData.ReadInt32(104488) Then 'ensure they have the correct option set for the checked box
                Dim mydialog As System.Windows.Forms.DialogResult = CType(ResourceData.ReadInt32(104492), DialogResult)
                mydialog = MessageBox.Show(ResourceStrings.GetString(156744), ApplicationTitle, CType(ResourceData.ReadInt32(104496), MessageBoxButtons), CType(ResourceData.ReadInt32(104500), MessageBoxIcon))
                If mydialog = CType(ResourceData.ReadInt32(104504), DialogResult) Then
                    chkESTDLockSOM.Checked = ResourceData.ReadInt32(104508) <> 0
                End If
            End If
            ' The apply button is recolored to SeriesColorBlank after each predicted value is
            ' written.
            btnESTDApplyChanges.BackColor = SeriesColorBlank
        End If
        If PredictSucceeded And IsAutoReplacing Then
            txtESTDEndOfMaterial.Text = Math.Round(CurveCalculations.Coefficients.EndOfMaterial, ResourceData.ReadInt32(104512))
            If If(chkESTDLockEOM.Checked, 1, 0) = ResourceData.ReadInt32(104516) Then 'ensure they have the correct option set for the checked box
                Dim mydialog As System.Windows.Forms.DialogResult = CType(ResourceData.ReadInt32(104520), DialogResult)
                mydialog = MessageBox.Show(ResourceStrings.GetString(156817), ApplicationTitle, CType(ResourceData.ReadInt32(104524), MessageBoxButtons), CType(ResourceData.ReadInt32(104528), MessageBoxIcon))
                If mydialog = CType(ResourceData.ReadInt32(104532), DialogResult) Then
                    chkESTDLockEOM.Checked = ResourceData.ReadInt32(104536) <> 0
                End If
            End If
            btnESTDApplyChanges.BackColor = SeriesColorBlank
        End If
        _isEstdDirty = ResourceData.ReadInt32(104540) <> 0
        If If(PredictSucceeded, 1, 0) = ResourceData.ReadInt32(104544) Then
            ShowMessage(errString, CType(ResourceData.ReadInt32(104548), MessageBoxButtons), CType(ResourceData.ReadInt32(104552), MessageBoxIcon))
        End If
    End Sub
    ''' <summary>
    ''' Saves Chart1 as an image at the path GetOutputFolder returns; that call also creates the
    ''' folder and records the path in ExtraValueText.
    ''' </summary>
    Private Sub RefreshChart()
        Dim filstring As String = GetOutputFolder()
        GeneralHelpers.SaveChartImage(Chart1, filstring)
    End Sub
    ''' <summary>
    ''' Builds the path for the chart image inside CalibrantFileCreated and creates that folder
    ''' depending on Directory.Exists. The file name is joined by plain string concatenation, so
    ''' CalibrantFileCreated needs its trailing separator for the file to land inside the folder.
    ''' </summary>
    Private Function GetOutputFolder() As String
        Dim dirstring As String = CalibrantFileCreated
        If If(System.IO.Directory.Exists(dirstring), 1, 0) = ResourceData.ReadInt32(104556) Then
            Dim NewDirectory As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(dirstring)
        End If
        Dim FileStringName As String = String.Empty

        ' Both tests run, and the HasProcedureFile = True test comes second, so with a procedure
        ' file its name wins. For a procedure whose name is used, such as "Run7", the path becomes
        ' CalibrantFileCreated & "Run7" & the stored suffix.
        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(104560) Then
            FileStringName = dirstring & ResourceStrings.GetString(156890)
        End If
        If HasProcedureFile() = True Then
            Dim tempText As String = ResourceStrings.GetString(128752)
            If If(String.IsNullOrEmpty(Me.Host.CurrProc.Name), 1, 0) = ResourceData.ReadInt32(104564) Then
                tempText = Me.Host.CurrProc.Name
            End If
            FileStringName = dirstring & tempText & ResourceStrings.GetString(156917)
        End If
        ' An existing file is not overwritten: PathBuilder.BuildBackupPath supplies another name
        ' built with a stored tag, and that name is returned and stored.
        If System.IO.File.Exists(FileStringName) = True Then
            FileStringName = CStr(PathBuilder.BuildBackupPath(FileStringName, ResourceStrings.GetString(136796)))
        End If
        ExtraValueText = FileStringName
        Return FileStringName
    End Function


#End Region ' Proc ESTD Check Functions

#Region "RGO MENU ITEM Functions That Need to occur on the Procedure Windows"

    ''' <summary>
    ''' Runs each time the RGO combo box drops down and matches its items against the section names
    ''' of the INI file at ProcedureDescription. A null section list becomes an empty array, so the
    ''' loops can still index it. One pass adds section names not yet listed, and a second pass
    ''' gathers listed items that have no matching section.
    ''' </summary>
    Private Sub PopulateRgoList(ByVal sender As Object, ByVal e As System.EventArgs) Handles RgoCombo.DropDown
        Dim TempOpenedRGO As New IniFile(ProcedureDescription)
        Dim TempGroups() As String = If(TempOpenedRGO.GetSectionNames(ProcedureDescription), New String() {})
        Dim FoundpForgI As Boolean = ResourceData.ReadInt32(104568) <> 0
        If If(IsNothing(TempGroups), 1, 0) = ResourceData.ReadInt32(104572) Then
            For ggg As Integer = ResourceData.ReadInt32(104580) To TempGroups.GetUpperBound(ResourceData.ReadInt32(104576)) Step ResourceData.ReadInt32(104612)
                Dim GNamp As String = TempGroups(ggg)
                FoundpForgI = ResourceData.ReadInt32(104584) <> 0
                For gcomp As Integer = ResourceData.ReadInt32(104592) To Me.RgoCombo.Items.Count - ResourceData.ReadInt32(104588) Step ResourceData.ReadInt32(104604)
                    If GNamp = Me.RgoCombo.Items(gcomp) Then
                        FoundpForgI = ResourceData.ReadInt32(104600) <> 0
                        Exit For
                    End If
                Next
                If If(FoundpForgI, 1, 0) = ResourceData.ReadInt32(104608) Then
                    Dim myAlreadyThere As Integer = Me.RgoCombo.Items.Add(GNamp)
                End If
            Next
        End If
        ' Items to remove are first gathered in RedimItem and removed only after the indexed scan,
        ' because removing inside that loop would shift the indexes of items not yet visited.
        Dim Found As Boolean = ResourceData.ReadInt32(104616) <> 0
        Dim RedimItem() As String = Nothing
        Dim Counter As Integer = ResourceData.ReadInt32(104620)
        For Icounter As Integer = ResourceData.ReadInt32(104628) To Me.RgoCombo.Items.Count - ResourceData.ReadInt32(104624) Step ResourceData.ReadInt32(104672)
            Dim ExistingGroup As String = CStr(Me.RgoCombo.Items(Icounter))
            Found = ResourceData.ReadInt32(104632) <> 0
            For ggingJ As Integer = ResourceData.ReadInt32(104640) To TempGroups.GetUpperBound(ResourceData.ReadInt32(104636)) Step ResourceData.ReadInt32(104656)
                If ExistingGroup = TempGroups(ggingJ) Then
                    Found = ResourceData.ReadInt32(104652) <> 0
                    Exit For
                End If
            Next
            If If(Found, 1, 0) = ResourceData.ReadInt32(104660) Then
                Counter = Counter + ResourceData.ReadInt32(104664)
                ReDim Preserve RedimItem(Counter + ResourceData.ReadInt32(104668) - 1)
                RedimItem(Counter) = ExistingGroup
            End If


        Next
        If Counter > ResourceData.ReadInt32(104676) Then
            For OtherICounter As Integer = ResourceData.ReadInt32(104680) To Counter Step ResourceData.ReadInt32(104684)
                ' Items.Remove drops the first item equal to each gathered name.
                Me.RgoCombo.Items.Remove(RedimItem(OtherICounter))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Runs the RGO comparison whenever the selection changes and ignores an empty selection. A
    ''' result count equal to a stored value shows a message naming the selection. Otherwise, with
    ''' enough results and _folderChecked in a stored state, the apply button is enabled.
    ''' </summary>
    Private Sub ShowRgoResults(ByVal sender As Object, ByVal e As System.EventArgs) Handles RgoCombo.SelectedIndexChanged

        If RgoCombo.Text = "" Then Exit Sub


        RunRgoComparison()
        If lstRGOResults.Items.Count = ResourceData.ReadInt32(104696) Then
            ShowMessage(ResourceStrings.GetString(156946) & RgoCombo.Text & ResourceStrings.GetString(157025), CType(ResourceData.ReadInt32(104700), MessageBoxButtons), CType(ResourceData.ReadInt32(104704), MessageBoxIcon))
        Else
            If lstRGOResults.Items.Count > ResourceData.ReadInt32(104708) And If(_folderChecked, 1, 0) = ResourceData.ReadInt32(104712) Then
                SetApplyButtonState(CType(ResourceData.ReadInt32(104716), ViewMode), ResourceData.ReadInt32(104720) <> 0)
                btnRGOApplyChanges.Enabled = ResourceData.ReadInt32(104724) <> 0
            End If
        End If

    End Sub
    ''' <summary>
    ''' Applies the chosen RGO name to AppSettings.ReportSelection. An empty combo text keeps the
    ''' previous name, while the button states and _forceTempFlag are still updated.
    ''' </summary>
    Private Sub ChangeRgoSelection(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRGOApplyChanges.Click
        If RgoCombo.Text <> "" Then AppSettings.ReportSelection.SelectedName = RgoCombo.Text
        SetApplyButtonState(CType(ResourceData.ReadInt32(104736), ViewMode), ResourceData.ReadInt32(104740) <> 0)
        _forceTempFlag = ResourceData.ReadInt32(104744) <> 0
        UpdateButtonStates(btnSaveProcedure)
        btnRGOApplyChanges.Enabled = ResourceData.ReadInt32(104748) <> 0
    End Sub
    ''' <summary>
    ''' The reload button reapplies a stored AnalysisViewMode through ApplyRgoMode.
    ''' </summary>
    Private Sub SelectEstdAction(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRGOReloadSavedSettings.Click
        ApplyRgoMode(CType(ResourceData.ReadInt32(104752), AnalysisViewMode))
    End Sub

    ''' <summary>
    ''' The QC report button starts RunAnalysisProcedure with a stored CalibrationAction and Nothing
    ''' as its second argument.
    ''' </summary>
    Private Sub TriggerRunMode(ByVal sender As Object, ByVal e As EventArgs) Handles btnRGOQCReport.Click

        RunAnalysisProcedure(CType(ResourceData.ReadInt32(104756), CalibrationAction), Nothing)

    End Sub


#End Region 'RGO MENU ITEM Functions That Need to occur on the Procedure Windows

End Class
