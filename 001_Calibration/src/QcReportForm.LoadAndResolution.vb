' Runs the QC report form's load sequence and its peak-resolution check. On load it fills the
' baseline threshold box and both peak combo lists. It then uses the active source name to pick a
' peak pair and resolution limits, set the ASTM labels and remove tab pages. UpdateResolutionPeaks
' does the core work: it reads signal, retention time and interpolated bounds for each peak from
' CalibrationCalculator, derives widths and a rounded resolution, colours a compliance box against
' the limits and redraws the chart. Peak selection changes and a validated threshold both go
' through ValidateResolutionLimits, which re-parses the limit boxes written by
' UpdateResolutionPeaks and calls it again, with _isInitialized gating those handlers.
Partial Public NotInheritable Class QcReportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: the threshold box must be filled before UpdateResolutionPeaks reads it
    ''' as the resolution limit, and PopulatePeakLists must run before any case selects a peak name
    ''' in the combos. The busy state opened at the start is closed at the end with Nothing as its
    ''' label.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        HelpLauncher.OpenHelp(Me)
        AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(6548) <> 0, ChartTextResources.GetLabel7())

        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(6552) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(14120), ResourceData.ReadInt32(6556) <> 0)

        ' _isInitialized is assigned before and again after the Select Case. The selection and
        ' Validated handlers return early while it is True, so the value set here decides whether
        ' setting SelectedItem inside UpdateResolutionPeaks re-enters ValidateResolutionLimits
        ' during load.
        _isInitialized = ResourceData.ReadInt32(6560) <> 0
        lblMethodInfo.Text = AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(14177)

        Dim dblTemp As Double
        ' GetCorrectedValue supplies the starting threshold, and OnBaselineThresholdValidated
        ' restores the box to this same value when a typed value fails its range check.
        dblTemp = GetCorrectedValue()
        Me.txtBaselineThreshold.Text = dblTemp.ToString

        Call ConfigureCharts()
        Call PopulatePeakLists()

        ' Each case pairs a source with a peak-name pair and low/high limits. It builds the ASTM
        ' labels from a shared prefix, the source name and a source-specific suffix, rebuilds the
        ' skew table and removes tab pages. Only some cases run a further validation stage. A
        ' source name that matches no case leaves every tab and both labels untouched.
        Select Case AppSettings.ActiveOptions.SourceName
            Case ResourceStrings.GetString(5506)
                Call UpdateResolutionPeaks(ResourceStrings.GetString(14210), ResourceStrings.GetString(14217), ResourceData.ReadDouble(6640), ResourceData.ReadDouble(6648))
                lblASTMResolutionPeaks.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(14243)
                lblASTMSkew.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(14350)
                Call RebuildSkewTable()
                Call RunSkewValidationStage()
                lblRelativeResponseFactorInfo.Text = ResourceStrings.GetString(14471)
                tabQC.TabPages.Remove(Tab7096)
            Case ResourceStrings.GetString(5517)
                Call UpdateResolutionPeaks(ResourceStrings.GetString(14210), ResourceStrings.GetString(14217), ResourceData.ReadDouble(6656), ResourceData.ReadDouble(6664))
                lblASTMResolutionPeaks.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(14544)
                lblASTMSkew.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(14651)
                Call RebuildSkewTable()
                Call RunRelativeRfValidationStage()
                lblRelativeResponseFactorInfo.Text = ResourceStrings.GetString(14772)
                tabQC.TabPages.Remove(Tab7096)
            Case ResourceStrings.GetString(5561)
                Call UpdateResolutionPeaks(ResourceStrings.GetString(14845), ResourceStrings.GetString(14852), ResourceData.ReadDouble(6672), ResourceData.ReadDouble(6680))
                lblASTMResolutionPeaks.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(14859)
                lblASTMSkew.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(14966)
                Call RebuildSkewTable()
                tabQC.TabPages.Remove(Tab7096)
                tabQC.TabPages.Remove(_pageRelativeRF)
            Case ResourceStrings.GetString(5528)
                Call UpdateResolutionPeaks(ResourceStrings.GetString(14845), ResourceStrings.GetString(14852), ResourceData.ReadDouble(6688), ResourceData.ReadDouble(6696))
                lblASTMResolutionPeaks.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(15077)
                lblASTMSkew.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(15184)
                Call RebuildSkewTable()
                tabQC.TabPages.Remove(Tab7096)
                tabQC.TabPages.Remove(_pageRelativeRF)
            ' This source skips UpdateResolutionPeaks entirely and removes pgeResolution, so no
            ' resolution values or resolution chart are computed for it.
            Case ResourceStrings.GetString(5572)
                lblASTMSkew.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(15295)
                Call RebuildSkewTable()
                tabQC.TabPages.Remove(Tab7096)
                tabQC.TabPages.Remove(_pageRelativeRF)
                tabQC.TabPages.Remove(pgeResolution)
            Case ResourceStrings.GetString(5550)
                Call UpdateResolutionPeaks(ResourceStrings.GetString(14845), ResourceStrings.GetString(14852), ResourceData.ReadDouble(6704), ResourceData.ReadDouble(6712))
                lblASTMResolutionPeaks.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(15416)
                lblASTMSkew.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(15523)
                Call RebuildSkewTable()
                tabQC.TabPages.Remove(Tab7096)
                tabQC.TabPages.Remove(_pageRelativeRF)
            ' This source runs RunPeakSkewValidation and keeps Tab7096, removing only
            ' _pageRelativeRF.
            Case ResourceStrings.GetString(5539)
                Call UpdateResolutionPeaks(ResourceStrings.GetString(15659), ResourceStrings.GetString(15666), ResourceData.ReadDouble(6720), ResourceData.ReadDouble(6728))
                lblASTMResolutionPeaks.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(15673)
                lblASTMSkew.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(14350)
                Call RebuildSkewTable()
                Call RunPeakSkewValidation()
                tabQC.TabPages.Remove(_pageRelativeRF)
            ' Keeps pgeResolution but removes both _pageRelativeRF and Tab7096, with no extra
            ' validation stage.
            Case ResourceStrings.GetString(6194)
                Call UpdateResolutionPeaks(ResourceStrings.GetString(15659), ResourceStrings.GetString(15666), ResourceData.ReadDouble(6736), ResourceData.ReadDouble(6744))
                lblASTMResolutionPeaks.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(15780)
                lblASTMSkew.Text = ResourceStrings.GetString(14224) + AppSettings.ActiveOptions.SourceName + ResourceStrings.GetString(15887)
                Call RebuildSkewTable()
                tabQC.TabPages.Remove(_pageRelativeRF)
                tabQC.TabPages.Remove(Tab7096)
        End Select

        ' Taken after the tab pages are removed, so the size at this point becomes the smallest
        ' the user can shrink the form to.
        Me.MinimumSize = Me.Size

        _isInitialized = ResourceData.ReadInt32(6752) <> 0
        gridSkew.EnableHeadersVisualStyles = ResourceData.ReadInt32(6756) <> 0
        gridRVRF.EnableHeadersVisualStyles = ResourceData.ReadInt32(6760) <> 0
        grid2887RelativeRFValidation.EnableHeadersVisualStyles = ResourceData.ReadInt32(6764) <> 0

        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(6768) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(16021), ResourceData.ReadInt32(6772) <> 0)

        FormHelper.SetFormIcon(Me)
        AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(6776) <> 0, Nothing)
    End Sub

    Private Sub OnKeyPressSendEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' When the typed character's code matches the configured value, a substitute keystroke is
        ' sent and the original is marked handled, so the form does not also process it.
        If (AscW(e.KeyChar) = ResourceData.ReadInt32(6780)) Then
            SendKeys.Send(ResourceStrings.GetString(16074))
            e.Handled = ResourceData.ReadInt32(6784) <> 0
            Return
        End If
    End Sub

    Private Sub OnCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs when cboPeak1's selection changes, and recomputes using whatever is now selected in
    ''' both combos.
    ''' </summary>
    Private Sub OnSkewLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeak1.SelectedIndexChanged
        If _isInitialized Then Return
        Call ValidateResolutionLimits()
    End Sub

    ''' <summary>
    ''' Runs when cboPeak2's selection changes; same path as the peak 1 handler.
    ''' </summary>
    Private Sub OnSkewEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeak2.SelectedIndexChanged
        If _isInitialized Then Return
        Call ValidateResolutionLimits()
    End Sub

    Private Sub OnShowChartsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowQCReport.Click
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(6788) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(16085), ResourceData.ReadInt32(6792) <> 0)

        ' Without saved report settings, nothing is exported or shown.
        If IsNothing(ReportSettingsCache.SavedSettings) Then Exit Sub
        ' CurrentSlot is switched here and switched again after the dialog closes, bracketing the
        ' whole report display.
        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(6796), ReportSettingsCache.SettingSlot)
        ' Both charts are written to their file paths before the report dialog opens.
        GeneralHelpers.SaveChartImage(Chart1, ResolutionFilePath)
        GeneralHelpers.SaveChartImage(Chart2, SkewFilePath)

        ''Create and show the chart form
        AppContext.AppContext.ReportForm.StartPosition = CType(ResourceData.ReadInt32(6800), FormStartPosition)
        AppContext.AppContext.ReportForm.ShowDialog()
        ' ShowDialog blocks until the report closes; only then is the shared reference cleared and
        ' the slot reset.
        AppContext.AppContext.ReportForm = Nothing
        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(6804), ReportSettingsCache.SettingSlot)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Validated fires after focus leaves the box and validation succeeds. A value failing the
    ''' range check shows a message, is replaced by the threshold the form loaded with, and
    ''' returns before the skew table and resolution are rebuilt. The next UpdateResolutionPeaks
    ''' call reads that threshold as the resolution limit.
    ''' </summary>
    Private Sub OnBaselineThresholdValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBaselineThreshold.Validated
        If _isInitialized Then Return
        ' The first branch shows a message when IsNumeric's result matches the configured flag;
        ' only the Else branch goes on to the range check and the rebuild.
        If IsNumeric(txtBaselineThreshold.Text) = (ResourceData.ReadInt32(6808) <> 0) Then
            Dim sMsg As String
            sMsg = ResourceStrings.GetString(16174)
            MessageBox.Show(sMsg, AppContext.AppContext.AnalysisForm.ApplicationTitle, CType(ResourceData.ReadInt32(6812), MessageBoxButtons), CType(ResourceData.ReadInt32(6816), MessageBoxIcon))
        Else
            If IsNumeric(txtBaselineThreshold.Text) Then
                ' Not (x <= limit) is True both for values above the stored limit and for NaN, so
                ' both compare the same way against the flag.
                If (Not (CDbl(txtBaselineThreshold.Text) <= ResourceData.ReadDouble(6820))) = (ResourceData.ReadInt32(6828) <> 0) Then
                    Dim sMsg As String
                    sMsg = ResourceStrings.GetString(16291)
                    MessageBox.Show(sMsg, AppContext.AppContext.AnalysisForm.ApplicationTitle, CType(ResourceData.ReadInt32(6832), MessageBoxButtons), CType(ResourceData.ReadInt32(6836), MessageBoxIcon))
                    ' The rejected value goes: the box takes the threshold that the form loaded with.
                    Me.txtBaselineThreshold.Text = GetCorrectedValue().ToString
                    Return
                End If

            End If

            ' The skew table is rebuilt before ValidateResolutionLimits, which reaches
            ' UpdateResolutionPeaks and reads the new threshold; focus then moves to gridSkew.
            Call RebuildSkewTable()
            Call ValidateResolutionLimits()
            gridSkew.Select()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the resolution section for two named peaks. Every output box is cleared first, so
    ''' a peak that is not found leaves its fields blank rather than showing the previous pair's
    ''' values. lowLimit and highLimit may be NaN; a NaN limit is shown as a fixed placeholder text.
    ''' </summary>
    Private Sub UpdateResolutionPeaks(ByVal peak1Name As String, ByVal peak2Name As String, ByVal lowLimit As Double, ByVal highLimit As Double)

        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(6840) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(16427), ResourceData.ReadInt32(6844) <> 0)

        ' Each local starts from a configured value and is replaced only when its peak is found,
        ' so a missing peak leaves its defaults for the chart calls at the end.
        Dim bolHavePk1 As Boolean = ResourceData.ReadInt32(6848) <> 0
        Dim bolHavePk2 As Boolean = ResourceData.ReadInt32(6852) <> 0
        Dim dblPk1MaxSignal As Double = ResourceData.ReadDouble(6856)
        Dim dblPk2MaxSignal As Double = ResourceData.ReadDouble(6880)
        Dim dblPk1RTAtMaxSignal As Double = ResourceData.ReadDouble(6864)
        Dim dblPk2RTAtMaxSignal As Double = ResourceData.ReadDouble(6888)
        Dim dblPk1Width As Double = ResourceData.ReadDouble(6872)
        Dim dblPk2Width As Double = ResourceData.ReadDouble(6896)
        Dim dblResolutionLimit As Double = ResourceData.ReadDouble(6904)
        ''set default or user specified resolution value
        If IsNumeric(txtBaselineThreshold.Text) Then
            dblResolutionLimit = txtBaselineThreshold.Text
        Else
            dblResolutionLimit = ResourceData.ReadDouble(6912)
        End If

        txtResolutionValue.Text = ""
        txtResolutionInCompliance.Text = ""
        txtResolutionInCompliance.BackColor = Color.White
        txtResolutionInCompliance.ForeColor = Color.Black

        Call ClearPeak1Fields()
        Call ClearPeak2Inputs()
        Call ClearChartPoints()
        ' The limits are written with the same number format that ValidateResolutionLimits later
        ' parses back with Double.TryParse, so these boxes carry the limits from one call to the
        ' next.
        If Double.IsNaN(lowLimit) Then
            txtResolutionLowLimit.Text = ResourceStrings.GetString(16504)
        Else
            txtResolutionLowLimit.Text = lowLimit.ToString(ResourceStrings.GetString(16511))
        End If

        If Double.IsNaN(highLimit) Then
            txtResolutionHighLimit.Text = ResourceStrings.GetString(16504)
        Else
            txtResolutionHighLimit.Text = highLimit.ToString(ResourceStrings.GetString(16511))
        End If

        lblResolutionInfo.Visible = ResourceData.ReadInt32(6920) <> 0

        ' One height fraction is used for both peaks, so their widths are measured at the same
        ' relative height.
        Dim dblHeightFraction As Double = ResourceData.ReadDouble(6924)

        ''(PEAK 1 Query)
        If ContainsPeak1Item(peak1Name) Then
            bolHavePk1 = ResourceData.ReadInt32(6932) <> 0
            grpPeak1.Text = peak1Name
            Me.cboPeak1.SelectedItem = peak1Name

            dblPk1MaxSignal = CalibrationCalculator.GetChartValue(AppContext.AppContext.AnalysisForm.CurrentMode, peak1Name)
            ' Each value is shown with its format only when its NaN test matches the flag;
            ' otherwise the box is blanked.
            If Double.IsNaN(dblPk1MaxSignal) = (ResourceData.ReadInt32(6936) <> 0) Then
                txtMaxSignal1.Text = dblPk1MaxSignal.ToString(ResourceStrings.GetString(16511))
            Else
                Me.txtMaxSignal1.Text = ""
            End If

            dblPk1RTAtMaxSignal = CalibrationCalculator.GetPeakValue(AppContext.AppContext.AnalysisForm.CurrentMode, peak1Name)
            If Double.IsNaN(dblPk1RTAtMaxSignal) = (ResourceData.ReadInt32(6940) <> 0) Then
                txtRTatMaxSignal1.Text = dblPk1RTAtMaxSignal.ToString(ResourceStrings.GetString(16516))
            Else
                Me.txtRTatMaxSignal1.Text = ""
            End If

            Dim dblRTa As Double = ResourceData.ReadDouble(6944)
            Dim dblRTb As Double = ResourceData.ReadDouble(6952)

            ' dblRTa and dblRTb are read after this call as the two retention-time bounds at
            ' dblHeightFraction, with the threshold-derived resolution limit passed along.
            Call CalibrationCalculator.InterpolateRange(AppContext.AppContext.AnalysisForm.CurrentMode, peak1Name, dblHeightFraction, dblResolutionLimit, dblRTa, dblRTb)

            If Double.IsNaN(dblRTa) = (ResourceData.ReadInt32(6960) <> 0) Then
                txtRTa1.Text = dblRTa.ToString(ResourceStrings.GetString(16516))
            Else
                txtRTa1.Text = ""
            End If

            If Double.IsNaN(dblRTb) = (ResourceData.ReadInt32(6964) <> 0) Then
                txtRTb1.Text = dblRTb.ToString(ResourceStrings.GetString(16516))
            Else
                txtRTb1.Text = ""
            End If

            ' Width is RTb minus RTa and is shown only when both bounds are numbers. Example: RTa
            ' 4.20 and RTb 4.35 give a width of 0.15.
            If Double.IsNaN(dblRTa) Or Double.IsNaN(dblRTb) Then
                txtWidth1.Text = ""
            Else
                dblPk1Width = dblRTb - dblRTa
                txtWidth1.Text = dblPk1Width.ToString(ResourceStrings.GetString(16516))
            End If
        End If

        ' A second containment test with the same lookup decides whether the peak 1 fields are
        ' cleared again.
        If ContainsPeak1Item(peak1Name) = (ResourceData.ReadInt32(6968) <> 0) Then  ''Clear the text box
            Call ClearPeak1Fields()
        End If


        ' Mirrors the peak 1 block, using the second set of boxes and dblRTa2/dblRTb2.
        If ContainsPeak1Match(peak2Name) Then
            bolHavePk2 = ResourceData.ReadInt32(6972) <> 0
            grpPeak2.Text = peak2Name
            Me.cboPeak2.SelectedItem = peak2Name

            dblPk2MaxSignal = CalibrationCalculator.GetChartValue(AppContext.AppContext.AnalysisForm.CurrentMode, peak2Name)
            If Double.IsNaN(dblPk2MaxSignal) = (ResourceData.ReadInt32(6976) <> 0) Then
                txtMaxSignal2.Text = dblPk2MaxSignal.ToString(ResourceStrings.GetString(16511))
            Else
                txtMaxSignal2.Text = ""
            End If

            dblPk2RTAtMaxSignal = CalibrationCalculator.GetPeakValue(AppContext.AppContext.AnalysisForm.CurrentMode, peak2Name)
            If Double.IsNaN(dblPk2RTAtMaxSignal) = (ResourceData.ReadInt32(6980) <> 0) Then
                txtRTatMaxSignal2.Text = dblPk2RTAtMaxSignal.ToString(ResourceStrings.GetString(16516))
            Else
                Me.txtRTatMaxSignal2.Text = ""
            End If

            Dim dblRTa2 As Double = ResourceData.ReadDouble(6984)
            Dim dblRTb2 As Double = ResourceData.ReadDouble(6992)

            Call CalibrationCalculator.InterpolateRange(AppContext.AppContext.AnalysisForm.CurrentMode, peak2Name, dblHeightFraction, dblResolutionLimit, dblRTa2, dblRTb2)

            If Double.IsNaN(dblRTa2) = (ResourceData.ReadInt32(7000) <> 0) Then
                txtRTa2.Text = dblRTa2.ToString(ResourceStrings.GetString(16516))
            Else
                txtRTa2.Text = ""
            End If

            If Double.IsNaN(dblRTb2) = (ResourceData.ReadInt32(7004) <> 0) Then
                txtRTb2.Text = dblRTb2.ToString(ResourceStrings.GetString(16516))
            Else
                txtRTb2.Text = ""
            End If

            If Double.IsNaN(dblRTa2) Or Double.IsNaN(dblRTb2) Then
                txtWidth2.Text = ""
            Else
                dblPk2Width = dblRTb2 - dblRTa2
                txtWidth2.Text = dblPk2Width.ToString(ResourceStrings.GetString(16516))

            End If
        End If

        If ContainsPeak1Match(peak2Name) = (ResourceData.ReadInt32(7008) <> 0) Then  ''Clear the text box
            Call ClearPeak2Inputs()
        End If

        Dim dblResolutionValue As Double = ResourceData.ReadDouble(7012)
        If bolHavePk1 And bolHavePk2 Then
            ' Computed only when both peaks were found, from ComputePercentDiff of the two
            ' retention times and widths. Math.Round(Double, Integer) rounds midpoints to even, so
            ' 1.125 at two decimals gives 1.12.
            dblResolutionValue = Math.Round(ComputePercentDiff(dblPk1RTAtMaxSignal, dblPk2RTAtMaxSignal, dblPk1Width, dblPk2Width), ResourceData.ReadInt32(7020))
            If Double.IsNaN(dblResolutionValue) = (ResourceData.ReadInt32(7024) <> 0) Then
                txtResolutionValue.Text = dblResolutionValue.ToString(ResourceStrings.GetString(16511))
            Else
                ' A NaN result is shown as the same text that the yellow compliance state
                ' displays.
                txtResolutionValue.Text = ResourceStrings.GetString(16521)
            End If
        End If

        ' When IsNumeric's result on the resolution text matches the flag, the compliance box
        ' shows that marker text on yellow.
        If IsNumeric(txtResolutionValue.Text) = (ResourceData.ReadInt32(7028) <> 0) Then
            txtResolutionInCompliance.Text = ResourceStrings.GetString(16521)
            txtResolutionInCompliance.BackColor = Color.Yellow
            txtResolutionInCompliance.ForeColor = Color.Black
        End If

        If IsNumeric(txtResolutionValue.Text) Then
            ' Applies when the NaN tests on the value and both limits match their flags. The green
            ' branch compares Not (value >= lowLimit) and Not (value <= highLimit) against
            ' configured flags; any other outcome paints red.
            If Double.IsNaN(dblResolutionValue) = (ResourceData.ReadInt32(7032) <> 0) And Double.IsNaN(lowLimit) = (ResourceData.ReadInt32(7036) <> 0) And Double.IsNaN(highLimit) = (ResourceData.ReadInt32(7040) <> 0) Then
                If (Not (dblResolutionValue >= lowLimit)) = (ResourceData.ReadInt32(7044) <> 0) And (Not (dblResolutionValue <= highLimit)) = (ResourceData.ReadInt32(7048) <> 0) Then
                    txtResolutionInCompliance.Text = ResourceStrings.GetString(16524)
                    txtResolutionInCompliance.BackColor = Color.Green
                    txtResolutionInCompliance.ForeColor = Color.White
                Else
                    txtResolutionInCompliance.Text = ResourceStrings.GetString(16531)
                    txtResolutionInCompliance.BackColor = Color.Red
                    txtResolutionInCompliance.ForeColor = Color.White
                End If
            End If

            ' Covers a NaN highLimit, which is tested directly without a flag, so only the low
            ' bound is compared.
            If Double.IsNaN(dblResolutionValue) = (ResourceData.ReadInt32(7052) <> 0) And Double.IsNaN(lowLimit) = (ResourceData.ReadInt32(7056) <> 0) And Double.IsNaN(highLimit) Then
                If (Not (dblResolutionValue >= lowLimit)) = (ResourceData.ReadInt32(7060) <> 0) Then
                    txtResolutionInCompliance.Text = ResourceStrings.GetString(16524)
                    txtResolutionInCompliance.BackColor = Color.Green
                    txtResolutionInCompliance.ForeColor = Color.White
                Else
                    txtResolutionInCompliance.Text = ResourceStrings.GetString(16531)
                    txtResolutionInCompliance.BackColor = Color.Red
                    txtResolutionInCompliance.ForeColor = Color.White
                End If
            End If

        End If

        ' Legend visibility follows the binary StrComp of the compliance text against the marker
        ' text; StrComp returns -1, 0 or 1.
        If StrComp(txtResolutionInCompliance.Text, ResourceStrings.GetString(16521), CompareMethod.Binary) = ResourceData.ReadInt32(7068) Then
            lblPeakResolutionComplianceLegend.Visible = ResourceData.ReadInt32(7072) <> 0
        Else
            lblPeakResolutionComplianceLegend.Visible = ResourceData.ReadInt32(7076) <> 0
        End If

        ' Chart drawing depends on which peaks were found: here both peaks share axes and labels.
        ' In the next two blocks, Nothing replaces the second peak so the axes cover one peak
        ' only, and the last block clears the points.
        If bolHavePk1 And bolHavePk2 Then
            Call RefreshChartSeries()
            Call SetAxisXRange(peak1Name, peak2Name)
            Call SetAxisYRange(dblPk1MaxSignal, peak1Name, dblPk2MaxSignal, peak2Name)
            Call AddPeakLabel(dblPk1RTAtMaxSignal, peak1Name)
            Call AddPeakLabel(dblPk2RTAtMaxSignal, peak2Name)

        End If

        ' In VB '=' binds tighter than 'And', so this reads bolHavePk1 And (bolHavePk2 = flag).
        If bolHavePk1 And bolHavePk2 = (ResourceData.ReadInt32(7080) <> 0) Then
            Call RefreshChartSeries()
            Call SetAxisXRange(peak1Name, Nothing)
            Call SetAxisYRange(dblPk1MaxSignal, peak1Name, ResourceData.ReadDouble(7084), Nothing)
            Call AddPeakLabel(dblPk1RTAtMaxSignal, peak1Name)
        End If

        If bolHavePk1 = (ResourceData.ReadInt32(7092) <> 0) And bolHavePk2 Then
            Call RefreshChartSeries()
            Call SetAxisXRange(peak2Name, Nothing)
            Call SetAxisYRange(dblPk2MaxSignal, peak2Name, ResourceData.ReadDouble(7096), Nothing)
            Call AddPeakLabel(dblPk2RTAtMaxSignal, peak2Name)
        End If

        If bolHavePk1 = (ResourceData.ReadInt32(7104) <> 0) And bolHavePk2 = (ResourceData.ReadInt32(7108) <> 0) Then
            Call ClearChartPoints()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the resolution section from the current combo texts and the limit boxes. If the low
    ''' limit box fails to parse, neither call runs and the display stays as it was. The first call
    ''' uses a stored high limit in place of the parsed one; the second runs whenever both boxes
    ''' parse.
    ''' </summary>
    Private Sub ValidateResolutionLimits()
        Dim strPeak1 As String = Me.cboPeak1.Text
        Dim strPeak2 As String = Me.cboPeak2.Text

        ' The i prefix notwithstanding, these are Doubles. TryParse overwrites them and sets them
        ' to 0 when parsing fails.
        Dim iReturnLowLimit As Double = ResourceData.ReadDouble(7112)
        Dim iReturnHighLimit As Double = ResourceData.ReadDouble(7120)

        Dim bolHavePeak1 As Boolean = ResourceData.ReadInt32(7128) <> 0
        bolHavePeak1 = Double.TryParse(Me.txtResolutionLowLimit.Text, iReturnLowLimit)

        Dim bolHavePeak2 As Boolean = ResourceData.ReadInt32(7132) <> 0
        bolHavePeak2 = Double.TryParse(Me.txtResolutionHighLimit.Text, iReturnHighLimit)

        ' '=' binds tighter than 'And', so this tests bolHavePeak1 And (bolHavePeak2 = flag).
        If bolHavePeak1 And bolHavePeak2 = (ResourceData.ReadInt32(7144) <> 0) Then
            Call UpdateResolutionPeaks(strPeak1, strPeak2, iReturnLowLimit, ResourceData.ReadDouble(7148))
        End If

        If bolHavePeak1 And bolHavePeak2 Then
            Call UpdateResolutionPeaks(strPeak1, strPeak2, iReturnLowLimit, iReturnHighLimit)
        End If
    End Sub

    ''' <summary>
    ''' Fills both combos with the same names in the same order from the analysis form's calibration
    ''' grid, so an index means the same peak in either list. Clearing first keeps repeated calls
    ''' from duplicating entries.
    ''' </summary>
    Private Sub PopulatePeakLists()
        Dim calPoint As CalibrationCalculator.CalibrationPoint
        cboPeak1.Items.Clear()
        cboPeak2.Items.Clear()
        ' The last row index is the grid's row count less a configured offset; the loop's start
        ' and step are configured values too.
        Dim lastRow As Integer = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(7160)
        For rowIndex As Integer = ResourceData.ReadInt32(7164) To lastRow Step ResourceData.ReadInt32(7168)
            ' ReadRow returns the calibration point for one grid row; only its Name is used here.
            calPoint = CalibrationCalculator.ReadRow(rowIndex)
            cboPeak1.Items.Add(calPoint.Name)
            cboPeak2.Items.Add(calPoint.Name)
        Next
    End Sub

    ''' <summary>
    ''' Resets the peak 1 group caption and its five output boxes. UpdateResolutionPeaks calls it
    ''' before every recompute and once more after its second containment test.
    ''' </summary>
    Private Sub ClearPeak1Fields()
        grpPeak1.Text = ResourceStrings.GetString(16536)
        txtMaxSignal1.Text = ""
        txtRTatMaxSignal1.Text = ""
        txtRTa1.Text = ""
        txtRTb1.Text = ""
        txtWidth1.Text = ""
    End Sub

End Class
