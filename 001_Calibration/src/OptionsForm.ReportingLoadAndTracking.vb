' Fills the reporting tab of the options dialog from the active report filter held by
' ReportSettingsCache, and tracks which of its controls the user has changed. UpdateTabVisibility
' removes or restores the reporting page depending on whether a LIMS export folder is set. When
' the folder is set, it reapplies the saved settings and calls LoadReportingCheckBoxes, which
' fills the check boxes, text boxes, combo boxes, numeric fields and the custom percent-off label.
' SnapshotControlValues2 records each tracked control's value in _reportValues, keyed by control
' name. MarkChangedControl later compares a control against that record, writes a Tag code and
' sets the Apply button through HasModifiedSection, while ResetControlTags2 writes the unchanged
' codes back.
Partial Public NotInheritable Class OptionsForm
    Inherits Form

#Region "Private Methods"

    ''' <summary>
    ''' Shows the reporting page only when ActiveFilter has a non-empty LimsExportFolder, and
    ''' reloads the page's controls whenever it is shown.
    ''' </summary>
    Private Sub UpdateTabVisibility()
        Dim bLIMSMode As Boolean

        ' Could just use Enabled = False, but hiding the tab is cleaner.
        bLIMSMode = Not String.IsNullOrEmpty(ReportSettingsCache.ActiveFilter.LimsExportFolder)

        ' With no folder and five pages, the page at index 3 is taken out. With a folder and four
        ' pages, the page kept in the analysis form's OptionsTabs under "pgeReportSettings" is
        ' appended at the end of the collection. Any other count leaves the pages as they are.
        If bLIMSMode = False And tabOptions.TabCount = 5 Then
            tabOptions.TabPages.RemoveAt(3)
        Else
            If bLIMSMode And tabOptions.TabCount = 4 Then
                tabOptions.TabPages.Add(AppContext.AppContext.AnalysisForm.OptionsTabs("pgeReportSettings"))
            End If

            ' Runs whenever a folder is set, even when the page was already present, so reopening
            ' the tab always refreshes the controls from the cache.
            If bLIMSMode Then
                ' Applying the saved settings comes before the load, so the controls are filled
                ' from the cache after that call.
                ReportSettingsCache.ApplySavedSettings()
                LoadReportingCheckBoxes()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies each ActiveFilter field into its control. Check boxes are set first because the
    ''' enable rules below read their Checked state back. The combo, numeric and download-format
    ''' loaders follow, and the custom-interval status is refreshed last.
    ''' </summary>
    Private Sub LoadReportingCheckBoxes()
        ' Manual parameter assignment
        With ReportSettingsCache.ActiveFilter

            ' Processing (Global) Params
            SetCheckBoxState(chkReportingPercentOffvsBP, .PrintSimDis)
            SetCheckBoxState(chkReportingBPvsPercentOff, .PrintSimDis2)
            SetCheckBoxState(chkReportingCutPoints, .CutPointsReport)
            SetCheckBoxState(chkReportingNOACKCalculation, .NoAck)
            SetCheckBoxState(chkReportingMOVCalculation, .MovD6417)
            SetCheckBoxState(chkReportingD56FlashCalculation, .FlashD56)
            SetCheckBoxState(chkReportingD93FlashCalculation, .FlashD93)
            SetCheckBoxState(chkReportingD3828FlashCalculation, .FlashD3828)

            ' Output Params
            SetCheckBoxState(chkReportingChromatogram, .PlotGraph)
            SetCheckBoxState(chkReportingMaterialLines, .ShowMaterialLines)
            SetCheckBoxState(chkReportingSimdisCurve, .PlotBp)
            SetCheckBoxState(chkReportingCalibrationCurve, .PlotCalibrationCurve)
            SetCheckBoxState(chkReportingFileNameFullPaths, .ShowFullPathNames)
            SetCheckBoxState(chkReportingD86CorrelationModel, .D86Report)
            SetCheckBoxState(chkReportingD1160CorrelationModel, .D1160Report)
            SetCheckBoxState(chkReportingShowTempValuesBelowFirstCompTemp, .ShowTempsBelowCal)
            SetCheckBoxState(chkReportingOutputSaveResultsToASCII, .StoreToAscii)
            SetCheckBoxState(chkReportingOutputSaveResultsToCSV, .StoreToDelim)
            SetCheckBoxState(chkReportingOutputSaveResultsToDetailedCSV, .StoreSigCsv)
            SetCheckBoxState(chkReportingOutputSaveEvery1PercentOff, .ReportBpEveryOnePercent)
            SetCheckBoxState(chkReportingOutputSaveForMergeAnalysis, .ReportBpForMerge)
            SetCheckBoxState(chkReportingOutputSaveDetectorSignalValuesToDetailedCSV, .StoreSigBp)
            SetCheckBoxState(chkReportingOutputStripDateTimeFromFileName, .StripTextDateTime)
            SetCheckBoxState(chkReportingQCPrintBlank, .BlankQc)
            SetCheckBoxState(chkReportingQCPrintRGO, .ReferenceQc)
            SetCheckBoxState(chkReportingQCPrintRTMix, .RtQc)
            SetCheckBoxState(chkReportingQCPrintESTD, .EstdQc)
            SetCheckBoxState(chkReportingDistillationCurvesReport, .PrintDistillationCurvesReport)
            ' Properties written through the full ReportSettingsCache.ActiveFilter path reach the
            ' same object the With block uses.
            SetCheckBoxState(chkReportingOutputSaveReversePercentOffsToDetailedCSV, ReportSettingsCache.ActiveFilter.OutputFileSaveReversePctOffs)

            ' Disable file save UI based on checkbox state
            If chkReportingOutputSaveResultsToASCII.Checked = False And chkReportingOutputSaveResultsToCSV.Checked = False Then
                ' Reached only when both ASCII and CSV saving are off. Nothing here re-enables
                ' these two boxes when either is on, so their Enabled state is otherwise whatever
                ' it was before this call.
                chkReportingOutputSaveEvery1PercentOff.Enabled = False
                chkReportingOutputSaveForMergeAnalysis.Enabled = False
            End If

            If chkReportingOutputSaveResultsToDetailedCSV.Checked = True Then
                ' Likewise these two boxes are only ever enabled here, when detailed CSV saving is
                ' checked, and are left as they were otherwise.
                chkReportingOutputSaveDetectorSignalValuesToDetailedCSV.Enabled = True
                chkReportingOutputSaveReversePercentOffsToDetailedCSV.Enabled = True
            End If

            SetCheckBoxState(chkReportingTempsFandC, .ReportTempFandC)
            SetCheckBoxState(chkReportingCutPointsByCarbonNumber, ReportSettingsCache.ActiveFilter.CarbonNumberDistributionWeight)
            SetCheckBoxState(chkReportingOutputStripCommaFromDateTimeFields, ReportSettingsCache.ActiveFilter.StripCommaFromDateTimeFields)

            ' A NaN value leaves the text box holding its earlier text instead of showing "NaN".
            ' The same guard applies to each reverse-percent field below.
            If Double.IsNaN(.ReportPercOff) = False Then
                txtReportingPercentOffIncrement.Text = Format(.ReportPercOff, fivePointDataDisplay)
            End If

            If Double.IsNaN(.RevInit) = False Then
                txtReportingReverseInitialPercent.Text = Format(.RevInit, threePointDataDisplay)
            End If
            If Double.IsNaN(.RevFinal) = False Then
                txtReportingReverseFinalPercent.Text = Format(.RevFinal, threePointDataDisplay)
            End If
            If Double.IsNaN(.RevInterval) = False Then
                txtReportingReverseTempInterval.Text = Format(.RevInterval, threePointDataDisplay)
            End If
            ' Written without a check, so an empty folder clears the box.
            txtReportingLIMSDownloadFolder.Text = .LimsExportFolder

            ' Combobox parameters
            LoadD86Models()
            ' Each loader clears its combo box before adding items, so repeated loads do not
            ' duplicate entries.
            LoadD1160Models()
            LoadLegacyOutputFormats()
            LoadPercentOffResolutions()

            ' Assigning a NumericUpDown Value outside its Minimum..Maximum raises
            ' ArgumentOutOfRangeException, so the cached counts and precisions must fall within
            ' the designer's ranges.
            numReportingPrintCopies.Value = .NumCopies
            numReportingReportPrecision.Value = .ReportPrecision
            numReportingTempPrecision.Value = .TempPrecision

            LoadDownloadFormat()

        End With

        ' Runs after the increment text box is filled, because it may disable that box when custom
        ' intervals exist.
        RefreshCustomPercentOffStatus()

    End Sub

    ''' <summary>
    ''' Gives the legacy format label and both LIMS download radio buttons the same _chartColor7
    ''' foreground.
    ''' </summary>
    Private Sub ColorizeDownloadLabels()
        ' Adjusts the colors of the QC controls to differentiate the settings that are important to lims/non-lims modes
        With Me

            .lblReportingLegacyOutputFormat.ForeColor = ._chartColor7

            .rdoReportingDownloadCSVtoLIMS.ForeColor = ._chartColor7
            .rdoReportingDownloadTABtoLIMS.ForeColor = ._chartColor7

        End With
    End Sub

    ''' <summary>
    ''' Lists the names returned by LoadUserApplications and selects the one equal to
    ''' ActiveFilter.D86Model. An empty model or no match leaves the selection at -1, which is where
    ''' Items.Clear puts it.
    ''' </summary>
    Private Sub LoadD86Models()
        Dim s() As String
        Dim i As Integer

        cboReportingD86Models.Items.Clear()

        s = LoadUserApplications()
        cboReportingD86Models.Items.AddRange(s)

        If String.IsNullOrEmpty(ReportSettingsCache.ActiveFilter.D86Model) = False Then
            For i = 0 To cboReportingD86Models.Items.Count - 1
                ' Items are compared with = as strings. The loop does not stop at a match, so if a
                ' name occurred twice the later index would be selected.
                If cboReportingD86Models.Items.Item(i) = ReportSettingsCache.ActiveFilter.D86Model Then
                    cboReportingD86Models.SelectedIndex = i
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists the names from GetLevelNames and selects the one matching the legacy output format
    ''' read through an IniFile built on the analysis form's ActiveTitle. With no match, nothing is
    ''' selected.
    ''' </summary>
    Private Sub LoadLegacyOutputFormats()
        Dim s() As String
        Dim i As Integer
        Dim sFileType As String

        cboReportingLegacyOutputFormat.Items.Clear()

        s = GetLevelNames()
        cboReportingLegacyOutputFormat.Items.AddRange(s)

        sFileType = ReportSettingsCache.LegacyOutputFormat(New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle))

        For i = 0 To cboReportingLegacyOutputFormat.Items.Count - 1
            If cboReportingLegacyOutputFormat.Items.Item(i) = sFileType Then
                cboReportingLegacyOutputFormat.SelectedIndex = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Chooses between the two LIMS download radio buttons. Only the CSV enum value selects CSV,
    ''' and any other byte selects TAB, so one button is always checked after this runs.
    ''' </summary>
    Private Sub LoadDownloadFormat()
        Dim bLegacyDownloadType As Byte

        bLegacyDownloadType = ReportSettingsCache.LegacyDownloadType(New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle))

        If bLegacyDownloadType = SDProcLib.eLegacyDownloadFilesTypes.DownloadFileTypeCSV Then
            rdoReportingDownloadCSVtoLIMS.Checked = True
        Else
            rdoReportingDownloadTABtoLIMS.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Maps the stored resolution to a combo index: 0 is "1%", 1 is "1 Segment" and 2 is
    ''' "1%&gt;500".
    ''' </summary>
    Private Sub LoadPercentOffResolutions()
        Dim sPerOffResolution() As String = {"1%", "1 Segment", "1%>500"}
        Dim i As Integer
        Dim dResolution As Double

        cboReportingOutputPercentOffResolution.Items.Clear()

        cboReportingOutputPercentOffResolution.Items.AddRange(sPerOffResolution)

        dResolution = ReportSettingsCache.ActiveFilter.OutputFilePctOffResolution

        ' An out-of-range value such as 3 or -1 is shown as index 0, and the field is zeroed in
        ' SavedSettings; the ActiveFilter copy keeps its value.
        If dResolution < 0 Or dResolution > 2 Then
            dResolution = 0
            ReportSettingsCache.SavedSettings.OutputFilePctOffResolution = 0
        End If

        For i = 0 To cboReportingOutputPercentOffResolution.Items.Count - 1

            ' The integer index is compared with the Double, so 1.0 selects index 1. A fraction
            ' such as 1.5 passes the range check but matches no index, which leaves the combo
            ' unselected.
            If i = dResolution Then
                cboReportingOutputPercentOffResolution.SelectedIndex = i
            End If

        Next

    End Sub

    ''' <summary>
    ''' Same pattern as LoadD86Models, but takes its list from LoadDefaultApplications and matches
    ''' ActiveFilter.D1160Model.
    ''' </summary>
    Private Sub LoadD1160Models()
        Dim s() As String
        Dim i As Integer

        cboReportingD1160Models.Items.Clear()

        s = LoadDefaultApplications()
        cboReportingD1160Models.Items.AddRange(s)

        If String.IsNullOrEmpty(ReportSettingsCache.ActiveFilter.D1160Model) = False Then
            For i = 0 To cboReportingD1160Models.Items.Count - 1
                If cboReportingD1160Models.Items.Item(i) = ReportSettingsCache.ActiveFilter.D1160Model Then
                    cboReportingD1160Models.SelectedIndex = i
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Has the same effect as cb.Checked = val. Like any Checked assignment, CheckedChanged fires
    ''' only when the value actually changes.
    ''' </summary>
    Private Sub SetCheckBoxState(ByVal cb As CheckBox, ByVal val As Boolean)
        If val = True Then
            cb.Checked = True
        Else
            cb.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Called with a changed control. It does nothing while _isLoading is set, before any snapshot
    ''' exists, or for a control whose Name is not a key in _reportValues. sender.Name is resolved
    ''' late-bound, because sender is typed Object.
    ''' </summary>
    Private Sub MarkChangedControl(ByVal sender As Object)
        Dim cs As CheckBox
        Dim tb As TextBox
        Dim nud As NumericUpDown
        Dim cb As ComboBox
        Dim rdo As RadioButton
        If _isLoading Then Exit Sub

        If IsNothing(_reportValues) Then Exit Sub

        'Check for Checkboxes
        If _reportValues.ContainsKey(CStr(sender.Name)) And TypeOf sender Is CheckBox Then
            cs = CType(sender, CheckBox)
            ' Both sides use Boolean.ToString, so they read "True" or "False". For example, a box
            ' recorded as "True" and then unchecked gets CommonTBD + 1, and re-checking it
            ' restores CommonTBD. Each control type has its own pair of codes: combo 4/5, text box
            ' 8/9, numeric 12/13, radio 16/17.
            If cs.Checked.ToString = _reportValues.Item((cs).Name) Then
                cs.Tag = CommonTBD
            Else
                cs.Tag = CommonTBD + 1
            End If
            cs = Nothing
            ' The Apply button follows HasModifiedSection for the whole reporting scope, not just
            ' this control, so undoing one edit keeps Apply on while another remains changed.
            If HasModifiedSection(AnalysisScope.Reporting) Then
                UpdateApplyButton(AnalysisScope.Reporting, True)
            Else
                UpdateApplyButton(AnalysisScope.Reporting, False)
            End If
        End If

        'Check for comboboxes
        If _reportValues.ContainsKey(CStr(sender.Name)) And TypeOf sender Is ComboBox Then
            cb = CType(sender, ComboBox)
            If cb.Text.ToString = _reportValues.Item((cb).Name) Then
                cb.Tag = CommonTBD + 4
            Else
                cb.Tag = CommonTBD + 5
            End If
            cb = Nothing
            If HasModifiedSection(AnalysisScope.Reporting) Then
                UpdateApplyButton(AnalysisScope.Reporting, True)
            Else
                UpdateApplyButton(AnalysisScope.Reporting, False)
            End If
        End If

        'Check for textboxes
        If _reportValues.ContainsKey(CStr(sender.Name)) And TypeOf sender Is TextBox Then
            tb = CType(sender, TextBox)
            ' Text is compared exactly and case-sensitively, so changing "1" to "1.0" counts as a
            ' change even if the number is the same.
            If tb.Text = _reportValues.Item((tb).Name) Then
                tb.Tag = CommonTBD + 8
            Else
                tb.Tag = CommonTBD + 9
            End If
            tb = Nothing
            If HasModifiedSection(AnalysisScope.Reporting) Then
                UpdateApplyButton(AnalysisScope.Reporting, True)
            Else
                UpdateApplyButton(AnalysisScope.Reporting, False)
            End If
        End If

        'Check for numericupdowns
        If _reportValues.ContainsKey(CStr(sender.Name)) And TypeOf sender Is NumericUpDown Then
            nud = CType(sender, NumericUpDown)
            ' Decimal.ToString uses the current culture on both the snapshot side and this side,
            ' so a value of 2 matches a stored "2".
            If nud.Value.ToString = _reportValues.Item((nud).Name) Then
                nud.Tag = CommonTBD + 12
            Else
                nud.Tag = CommonTBD + 13
            End If
            nud = Nothing
            If HasModifiedSection(AnalysisScope.Reporting) Then
                UpdateApplyButton(AnalysisScope.Reporting, True)
            Else
                UpdateApplyButton(AnalysisScope.Reporting, False)
            End If
        End If

        'Check for radiobuttons
        If _reportValues.ContainsKey(CStr(sender.Name)) And TypeOf sender Is RadioButton Then
            rdo = CType(sender, RadioButton)
            If rdo.Checked.ToString = _reportValues.Item((rdo).Name) Then
                rdo.Tag = CommonTBD + 16
            Else
                rdo.Tag = CommonTBD + 17
            End If
            rdo = Nothing
            If HasModifiedSection(AnalysisScope.Reporting) Then
                UpdateApplyButton(AnalysisScope.Reporting, True)
            Else
                UpdateApplyButton(AnalysisScope.Reporting, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Records the current value of every tracked reporting control as a string, which
    ''' MarkChangedControl later compares against. It stops early if HasTabPage reports the page as
    ''' missing.
    ''' </summary>
    Public Sub SnapshotControlValues2()
        Dim c As Control
        Dim cs As CheckBox
        Dim tb As TextBox
        Dim nud As NumericUpDown
        Dim cb As ComboBox
        Dim rdo As RadioButton

        If HasTabPage() = False Then
            Exit Sub
        End If

        ' A fresh dictionary replaces any earlier snapshot, so later comparisons measure against
        ' the values at this call.
        _reportValues = Nothing
        _reportValues = New Dictionary(Of String, String)

        ' The reporting page is looked up by its Name, as HasModifiedSection does.
        For Each c In tabOptions.TabPages.Item("pgeReportSettings").Controls
            'NumericUpDowns
            If TypeOf c Is NumericUpDown And c.Name.ToUpper.StartsWith("NUM") Then
                ' The first pass takes only numeric and text controls placed directly on the page.
                ' The name-prefix test is case-insensitive because of ToUpper.
                nud = CType(c, NumericUpDown)
                _reportValues.Add(nud.Name, nud.Value.ToString)
                nud = Nothing
            End If
            'TextBoxes
            If TypeOf c Is TextBox And c.Name.ToUpper.StartsWith("TXT") Then
                tb = CType(c, TextBox)
                _reportValues.Add(tb.Name, tb.Text)
                tb = Nothing
            End If
        Next

        ' Get all controls from any groupboxes
        For Each ctl As Control In tabOptions.TabPages.Item("pgeReportSettings").Controls
            ' The second pass goes exactly one level into each GroupBox and picks up text, check,
            ' numeric, combo and radio controls by name prefix. Controls nested deeper, or inside
            ' other container types, are not recorded.
            If TypeOf ctl Is GroupBox Then

                For Each GBctl As Control In ctl.Controls

                    'TextBoxes
                    If TypeOf GBctl Is TextBox And GBctl.Name.ToUpper.StartsWith("TXT") Then
                        tb = CType(GBctl, TextBox)
                        _reportValues.Add(tb.Name, tb.Text)
                        tb = Nothing
                    End If

                    ' Checkboxes
                    If TypeOf GBctl Is CheckBox And GBctl.Name.ToUpper.StartsWith("CHK") Then
                        ' Debug.Print is compiled only when DEBUG is defined.
                        Debug.Print(GBctl.Name)
                        cs = CType(GBctl, CheckBox)
                        ' Dictionary.Add raises ArgumentException if the same key is added twice,
                        ' so each recorded control name must be unique.
                        _reportValues.Add(cs.Name, cs.Checked.ToString)
                        cs = Nothing
                    End If

                    'NumericUpDowns
                    If TypeOf GBctl Is NumericUpDown And GBctl.Name.ToUpper.StartsWith("NUM") Then
                        nud = CType(GBctl, NumericUpDown)
                        _reportValues.Add(nud.Name, nud.Value.ToString)
                    End If

                    'ComboBoxes
                    If TypeOf GBctl Is ComboBox And GBctl.Name.ToUpper.StartsWith("CBO") Then
                        cb = CType(GBctl, ComboBox)
                        _reportValues.Add(cb.Name, cb.Text)
                    End If

                    'RadioButtons
                    If TypeOf GBctl Is RadioButton And GBctl.Name.ToUpper.StartsWith("RDO") Then
                        rdo = CType(GBctl, RadioButton)
                        _reportValues.Add(rdo.Name, rdo.Checked.ToString)
                    End If
                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' Writes the unchanged Tag codes over the same set of controls the snapshot visits. Numeric
    ''' gets CommonTBD, text box gets CommonTBD + 8, check box gets CommonTBD + 4 and radio gets
    ''' CommonTBD + 16. Combo boxes are left untouched.
    ''' </summary>
    Private Sub ResetControlTags2()
        Dim c As Control
        Dim cs As CheckBox
        Dim tb As TextBox
        Dim nud As NumericUpDown
        Dim rdo As RadioButton

        If HasTabPage() = False Then
            Exit Sub
        End If

        For Each c In tabOptions.TabPages.Item("pgeReportSettings").Controls
            'NumericUpDowns
            If TypeOf c Is NumericUpDown And c.Name.ToUpper.StartsWith("NUM") Then
                nud = CType(c, NumericUpDown)
                nud.Tag = CommonTBD
                nud = Nothing
            End If

            'TextBoxes
            If TypeOf c Is TextBox And c.Name.ToUpper.StartsWith("TXT") Then
                tb = CType(c, TextBox)
                tb.Tag = CommonTBD + 8
                tb = Nothing
            End If
        Next
        ' Get all controls from any groupboxes
        For Each ctl As Control In tabOptions.TabPages.Item("pgeReportSettings").Controls
            If TypeOf ctl Is GroupBox Then
                For Each GBctl As Control In ctl.Controls
                    'TextBoxes
                    If TypeOf GBctl Is TextBox And GBctl.Name.ToUpper.StartsWith("TXT") Then
                        tb = CType(GBctl, TextBox)
                        tb.Tag = CommonTBD + 8
                        tb = Nothing
                    End If

                    'CheckBoxes
                    If TypeOf GBctl Is CheckBox And GBctl.Name.ToUpper.StartsWith("CHK") Then
                        cs = CType(GBctl, CheckBox)
                        cs.Tag = CommonTBD + 4
                        cs = Nothing
                    End If

                    'NumericUpDowns
                    If TypeOf GBctl Is NumericUpDown And GBctl.Name.ToUpper.StartsWith("NUM") Then
                        nud = CType(GBctl, NumericUpDown)
                        nud.Tag = CommonTBD
                        nud = Nothing
                    End If

                    'RadioButtons
                    If TypeOf GBctl Is RadioButton And GBctl.Name.ToUpper.StartsWith("RDO") Then
                        rdo = CType(GBctl, RadioButton)
                        rdo.Tag = CommonTBD + 16
                        rdo = Nothing
                    End If

                Next
            End If
        Next

        'Special exceptions that shouldn't be in the loops as they filter on "naming convention". 
        chkReportingQCPrintBlank.Tag = CommonTBD + 8
        ' These four assignments run after the loops, so the QC check boxes end with CommonTBD + 8
        ' in place of the value the group-box loop just gave them.
        chkReportingQCPrintRTMix.Tag = CommonTBD + 8
        chkReportingQCPrintRGO.Tag = CommonTBD + 8
        chkReportingQCPrintESTD.Tag = CommonTBD + 8

    End Sub

    ''' <summary>
    ''' Reapplies the cached saved settings and flags the analysis form as dirty.
    ''' </summary>
    Private Sub ApplyDefaultSettings()
        ReportSettingsCache.ApplySavedSettings()
        AppContext.AppContext.AnalysisForm.IsDirty = True
    End Sub

    ''' <summary>
    ''' Sets the custom-interval label and the increment box's Enabled state. During loading it
    ''' reads SavedCustomBps, and otherwise it reads fresh items from ReadCustomBpItems. In each
    ''' branch, exactly one of the two paired If blocks runs.
    ''' </summary>
    Private Sub RefreshCustomPercentOffStatus()
        Dim u() As SDProcLib.CustomBPItem

        If _isLoading = True Then
            If IsNothing(ReportSettingsCache.SavedCustomBps) = False Then
                ' Count() - 1 is the figure shown, so four saved items read "3 custom intervals
                ' applied." A non-Nothing value also highlights the label with _activeColor and
                ' disables the increment box.
                lblReportingCustomPercentOffsApplied.Text = CStr(ReportSettingsCache.SavedCustomBps.Count() - 1) & " custom intervals applied."
                lblReportingCustomPercentOffsApplied.BackColor = _activeColor
                txtReportingPercentOffIncrement.Enabled = False
            End If

            If IsNothing(ReportSettingsCache.SavedCustomBps) Then
                lblReportingCustomPercentOffsApplied.Text = "No custom intervals applied"
                ' With no custom intervals, the label takes the first tab page's BackColor so it
                ' blends in, and the increment box is enabled again.
                lblReportingCustomPercentOffsApplied.BackColor = tabOptions.TabPages.Item(0).BackColor
                txtReportingPercentOffIncrement.Enabled = True
            End If
        End If

        If _isLoading = False Then
            u = ReportSettingsCache.ReadCustomBpItems()
            If IsNothing(u) Then
                lblReportingCustomPercentOffsApplied.Text = "No custom intervals applied"
                lblReportingCustomPercentOffsApplied.BackColor = tabOptions.TabPages.Item(0).BackColor
                txtReportingPercentOffIncrement.Enabled = True
            End If
            If IsNothing(u) = False Then
                ' GetUpperBound(0) gives the same figure as Count() - 1 above: four items show 3.
                ' An empty but non-Nothing array gives -1 and still disables the increment box.
                lblReportingCustomPercentOffsApplied.Text = CStr(u.GetUpperBound(0)) & " custom intervals applied."
                lblReportingCustomPercentOffsApplied.BackColor = _activeColor
                txtReportingPercentOffIncrement.Enabled = False
            End If
        End If

    End Sub

#End Region

End Class
