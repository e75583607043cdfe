' Backs two tabs of an options dialog: chart display defaults and named sets of folder locations.
' Chart settings are read from an IniFile for the analysis form's active title into colour labels
' (BackColor), checkboxes and numeric controls. CaptureControlBaseline records each value as text
' in _displayNames, and UpdateControlChangeState retags a control and sets the apply button by
' comparing against that baseline. Applying writes back only controls whose Tag matches a
' particular value, refreshes the analysis charts, then reloads, re-baselines and retags while
' _isLoading is set. The folder handlers keep _folderSets, a map from display name to a
' ConfigStore.Entry of four paths, in step with the list box, matching names without regard to
' case.
Option Explicit On

Imports System.Globalization

Partial Public NotInheritable Class OptionsForm
    Inherits Form

#Region "CHARTS"

    Private Sub OnApplyChartsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChartsApplyChanges.Click
        ' The Boolean from ConfirmProcedureSave is compared with a resource-read Boolean; when
        ' they are equal, apply stops before anything is written or refreshed.
        If ConfirmProcedureSave() = CBool(ResourceData.ReadInt32(53988)) Then Exit Sub

        'Assign user-specified default colors 
        SaveChartSettingsFromControls()

        ' The reload sits between the save and the analysis form refresh, so whatever it rebuilds
        ' comes from the settings just written.
        ColorSettings.ReloadDisplayInfo()

        AppContext.AppContext.AnalysisForm.ResetChartStyle()
        AppContext.AppContext.AnalysisForm.RefreshSeriesColors()

        ' UpdateControlChangeState returns at once whenever _isLoading is True. The flag is set
        ' here, before controls are reassigned, and set again once retagging is done.
        _isLoading = CBool(ResourceData.ReadInt32(53992))

        'Get updated defaults
        Call LoadChartSettingsToControls()

        'Get current tags
        Call CaptureControlBaseline()

        'Reset tags 
        Call TagControlsWithDefaults()

        ' Clearing or setting this flag decides whether later edits by the user are tracked again
        ' by UpdateControlChangeState.
        _isLoading = CBool(ResourceData.ReadInt32(53996))

        'Set color of apply changes button
        btnChartsApplyChanges.BackColor = _chartColor2

        Call UpdateFeedbackLabel()
    End Sub

    ''' <summary>
    ''' ShowDialog's result is compared with a resource-read DialogResult, and that Boolean is
    ''' compared with a resource Boolean. Only on a match does the label take the chosen colour. The
    ''' label's BackColor is the stored setting itself: it is compared as text with the baseline and
    ''' saved through ColorTranslator.ToWin32.
    ''' </summary>
    Private Sub PickLineColor(ByRef lbl As Label)
        If (Me.ColorDialog1.ShowDialog = CType(ResourceData.ReadInt32(54000), System.Windows.Forms.DialogResult)) = CBool(ResourceData.ReadInt32(54004)) Then
            lbl.BackColor = Me.ColorDialog1.Color
        End If
    End Sub
    ''' <summary>
    ''' Each colour is stored as a Win32 colour integer and turned into a Color with
    ''' ColorTranslator.FromWin32. Each flag is cast straight to CheckState, and numbers go into
    ''' NumericUpDown.Value. Every call reads from a fresh IniFile for the analysis form's current
    ''' ActiveTitle.
    ''' </summary>
    Private Sub LoadChartSettingsToControls()

        'Variable initiialization----------------------------------------------------------------------------------------------------
        'Set "blank" variable from settings -----------------------------------------------------------------------------------------
        Dim blank = New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)

        'Get/set default chart colors------------------------------------------------------------------------------------------------
        lblChartsBlankLineColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.BlankPlotColor(blank)))
        ' The stored number maps directly onto CheckState: 0 Unchecked, 1 Checked, 2
        ' Indeterminate. SaveChartSettingsFromControls writes the same number back.
        chkChartsBlankVisibleByDefault.CheckState = CType(ColorSettings.BlankVisible(blank), CheckState)

        lblChartsActiveRTMixLineColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.ActiveRTMixPlotColor(blank)))

        lblChartsNewPrimaryRTMixLineColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.NewRTMixPlotColor(blank)))

        lblChartsNewSecondaryRTMixLineColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.SecondaryRTMixPlotColor(blank)))

        lblChartsUncorrectedSampleLineColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.RawSamplePlotColor(blank)))
        chkChartsUncorrectedSampleVisibleByDefault.CheckState = CType(ColorSettings.RawSampleVisible(blank), CheckState)

        lblChartsCorrectedSampleLineColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.CorrectedSamplePlotColor(blank)))
        chkChartsCorrectedSampleVisibleByDefault.CheckState = CType(ColorSettings.CorrectedSampleVisible(blank), CheckState)

        lblChartsExternalStandardLineColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.ESTDPlotColor(blank)))
        lblChartsBoilingPointCurveLineColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.BPCurvePlotColor(blank)))

        ' NumericUpDown.Value throws ArgumentOutOfRangeException for a stored value outside the
        ' control's Minimum and Maximum.
        numChartsPeakTextSize.Value = ColorSettings.PeakTextSize(blank)
        numChartsBPCurveMarkerIncrement.Value = CDec(ColorSettings.BPCurveMarkerIncrement(blank))

        lblChartsPeakAreaFillColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.PeakFillColor(blank)))
        lblChartsExclusionAreaFillColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.ExcludeFillColor(blank)))
        lblChartsCutPointAreaFillColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.CutFillColor(blank)))
        lblChartsQuenchFactorAreaFillColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.QuenchFillColor(blank)))

        chkChartsShowCDFPathOnBlank.CheckState = CType(ColorSettings.ShowBlankCDFPath(blank), CheckState)
        chkChartsShowCDFPathOnSample.CheckState = CType(ColorSettings.ShowSampleCDFPath(blank), CheckState)
        chkChartsShowCDFPathOnRTMix.CheckState = CType(ColorSettings.ShowRTMixCDFPath(blank), CheckState)

        lblChartsMaterialLinesColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.MaterialLinesColor(blank)))
        lblChartsIBPLineColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.IBPLineColor(blank)))
        lblChartsFBPLineColor.BackColor = ColorTranslator.FromWin32(CInt(ColorSettings.FBPLineColor(blank)))

        chkChartsSetBPDistributionYScaleToSample.CheckState = CType(ColorSettings.SetBPDistributionYAxisScaleToSample(blank), CheckState)
        chkChartsPeakBoxEndsAtChartTop.CheckState = CType(ColorSettings.StopPeakRectAtChartTop(blank), CheckState)

        blank = Nothing

    End Sub

    ''' <summary>
    ''' Method to store the original values of the Chart panel objects, so that changes can be detected
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CaptureControlBaseline()
        'Load dictionary by Control.Name versus current value

        _displayNames = Nothing
        ' A new dictionary on each call means re-baselining after apply discards every earlier
        ' baseline value.
        _displayNames = New Dictionary(Of String, String)

        'Store the current setting values 
        For Each ctl As Control In tabOptions.TabPages(ResourceStrings.GetString(84639)).Controls

            ' Controls are picked by type plus an upper-cased name prefix read from resources.
            ' TagControlsWithDefaults and UpdateControlChangeState must use the same filters so
            ' their control sets match the baseline.
            If TypeOf ctl Is GroupBox Then 'On grouped controls

                'Loop through child controls
                For Each grctl As Control In ctl.Controls

                    'Assign current value 
                    If TypeOf grctl Is Label And grctl.Name.ToUpper.StartsWith(ResourceStrings.GetString(108724)) Then
                        With DirectCast(grctl, Label)

                            ' The baseline is BackColor.ToString text, and
                            ' UpdateControlChangeState compares the same text. Two colours that
                            ' print differently therefore count as different even if their RGB
                            ' matches.
                            _displayNames.Add(.Name, .BackColor.ToString)

                        End With
                    End If

                    If TypeOf grctl Is CheckBox And grctl.Name.ToUpper.StartsWith(ResourceStrings.GetString(108741)) Then
                        With DirectCast(grctl, CheckBox)

                            _displayNames.Add(.Name, .Checked.ToString)

                        End With
                    End If

                    If TypeOf grctl Is NumericUpDown Then
                        With DirectCast(grctl, NumericUpDown)

                            If .Name.ToUpper.StartsWith(ResourceStrings.GetString(108758)) Then
                                ' Decimal.ToString uses the current culture on both the capture
                                ' side and the compare side, so the two texts stay comparable.
                                _displayNames.Add(.Name, .Value.ToString)
                            End If

                        End With
                    End If
                Next
            End If
        Next 'ctl

        'add control without GBx parent to dictionary (numChartsBPCurveMarkerIncrement)
        _displayNames.Add(numChartsBPCurveMarkerIncrement.Name, numChartsBPCurveMarkerIncrement.Value.ToString)
    End Sub

    ''' <summary>
    ''' Method to reset the Tags of the chart settings controls
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TagControlsWithDefaults()
        ' The type and prefix filters repeat those of CaptureControlBaseline, so the same controls
        ' receive a starting Tag. Each control type gets its own resource-read Tag value.
        For Each ctl As Control In tabOptions.TabPages(ResourceStrings.GetString(84639)).Controls
            If TypeOf ctl Is GroupBox Then 'On grouped controls

                'Loop through child controls
                For Each grctl As Control In ctl.Controls

                    If TypeOf grctl Is Label And grctl.Name.ToUpper.StartsWith(ResourceStrings.GetString(108724)) Then grctl.Tag = ResourceData.ReadInt32(54008)
                    If TypeOf grctl Is CheckBox And grctl.Name.ToUpper.StartsWith(ResourceStrings.GetString(108741)) Then grctl.Tag = ResourceData.ReadInt32(54012)
                    If TypeOf grctl Is NumericUpDown And grctl.Name.ToUpper.StartsWith(ResourceStrings.GetString(108758)) Then grctl.Tag = ResourceData.ReadInt32(54016)

                Next 'grctl
            End If 'If TypeOf ctl Is GroupBox Then
        Next ' ctl

        ' Added by hand for the same reason it is added to the baseline by hand.
        numChartsBPCurveMarkerIncrement.Tag = ResourceData.ReadInt32(54020)
    End Sub

    ''' <summary>
    ''' Method to mark a chart settings control as changed or unchanged against its stored value
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateControlChangeState(ByVal sender As Object)
        ' Returning here while loading stops programmatic assignments from retagging controls or
        ' changing the apply button.
        If _isLoading Then Exit Sub
        If IsNothing(_displayNames) Then Exit Sub

        ' CallByName reads, late-bound, the control property named by the resource string. The key
        ' check means only controls in the baseline are tracked. Tag takes one of two resource
        ' values depending on whether the current text equals the baseline text.
        If TypeOf sender Is CheckBox AndAlso _displayNames.ContainsKey(CStr(CallByName(sender, ResourceStrings.GetString(51855), CallType.Get))) Then
            With DirectCast(sender, CheckBox)
                If .Checked.ToString = _displayNames(.Name) Then
                    .Tag = ResourceData.ReadInt32(54036)
                Else
                    .Tag = ResourceData.ReadInt32(54040)
                End If
            End With
            ' HasModifiedSection is asked after every single change, so the apply button reflects
            ' the whole section rather than only this control.
            If HasModifiedSection(CType(ResourceData.ReadInt32(54044), AnalysisScope)) Then
                UpdateApplyButton(CType(ResourceData.ReadInt32(54048), AnalysisScope), CBool(ResourceData.ReadInt32(54052)))
            Else
                UpdateApplyButton(CType(ResourceData.ReadInt32(54056), AnalysisScope), CBool(ResourceData.ReadInt32(54060)))
            End If
        End If

        ' Same logic for colour labels, comparing BackColor text with the baseline.
        If TypeOf sender Is Label AndAlso _displayNames.ContainsKey(CStr(CallByName(sender, ResourceStrings.GetString(51855), CallType.Get))) Then
            With DirectCast(sender, Label)
                If .BackColor.ToString = _displayNames(.Name) Then
                    .Tag = ResourceData.ReadInt32(54076)
                Else
                    .Tag = ResourceData.ReadInt32(54080)
                End If
            End With
            If HasModifiedSection(CType(ResourceData.ReadInt32(54084), AnalysisScope)) Then
                UpdateApplyButton(CType(ResourceData.ReadInt32(54088), AnalysisScope), CBool(ResourceData.ReadInt32(54092)))
            Else
                UpdateApplyButton(CType(ResourceData.ReadInt32(54096), AnalysisScope), CBool(ResourceData.ReadInt32(54100)))
            End If
        End If

        ' Same logic for numeric controls, comparing Value text with the baseline.
        If TypeOf sender Is NumericUpDown AndAlso _displayNames.ContainsKey(CStr(CallByName(sender, ResourceStrings.GetString(51855), CallType.Get))) Then
            With DirectCast(sender, NumericUpDown)
                If .Value.ToString = _displayNames(.Name) Then
                    .Tag = ResourceData.ReadInt32(54116)
                Else
                    .Tag = ResourceData.ReadInt32(54120)
                End If
            End With
            If HasModifiedSection(CType(ResourceData.ReadInt32(54124), AnalysisScope)) Then
                UpdateApplyButton(CType(ResourceData.ReadInt32(54128), AnalysisScope), CBool(ResourceData.ReadInt32(54132)))
            Else
                UpdateApplyButton(CType(ResourceData.ReadInt32(54136), AnalysisScope), CBool(ResourceData.ReadInt32(54140)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Method to store the values of the changed chart settings controls in the chart settings.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveChartSettingsFromControls()

        ' Each setting is written only when its control's Tag equals the resource value tested on
        ' that line. Controls left untouched keep their stored value in the IniFile.
        Dim chartDefaults = New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)

        ' Tag is an Object, so this equality is resolved at run time against the Integer from
        ' resources.
        If lblChartsBlankLineColor.Tag = ResourceData.ReadInt32(54144) Then ColorSettings.BlankPlotColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsBlankLineColor.BackColor)
        If lblChartsActiveRTMixLineColor.Tag = ResourceData.ReadInt32(54152) Then ColorSettings.ActiveRTMixPlotColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsActiveRTMixLineColor.BackColor)
        If lblChartsNewPrimaryRTMixLineColor.Tag = ResourceData.ReadInt32(54160) Then ColorSettings.NewRTMixPlotColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsNewPrimaryRTMixLineColor.BackColor)
        If lblChartsNewSecondaryRTMixLineColor.Tag = ResourceData.ReadInt32(54168) Then ColorSettings.SecondaryRTMixPlotColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsNewSecondaryRTMixLineColor.BackColor)
        If lblChartsUncorrectedSampleLineColor.Tag = ResourceData.ReadInt32(54176) Then ColorSettings.RawSamplePlotColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsUncorrectedSampleLineColor.BackColor)
        If lblChartsCorrectedSampleLineColor.Tag = ResourceData.ReadInt32(54184) Then ColorSettings.CorrectedSamplePlotColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsCorrectedSampleLineColor.BackColor)
        If lblChartsExternalStandardLineColor.Tag = ResourceData.ReadInt32(54192) Then ColorSettings.ESTDPlotColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsExternalStandardLineColor.BackColor)
        If lblChartsBoilingPointCurveLineColor.Tag = ResourceData.ReadInt32(54200) Then ColorSettings.BPCurvePlotColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsBoilingPointCurveLineColor.BackColor)
        If lblChartsMaterialLinesColor.Tag = ResourceData.ReadInt32(54208) Then ColorSettings.MaterialLinesColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsMaterialLinesColor.BackColor)
        If lblChartsIBPLineColor.Tag = ResourceData.ReadInt32(54216) Then ColorSettings.IBPLineColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsIBPLineColor.BackColor)
        If lblChartsFBPLineColor.Tag = ResourceData.ReadInt32(54224) Then ColorSettings.FBPLineColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsFBPLineColor.BackColor)
        ' TryParse reads the displayed Text with the resource NumberStyles and invariant culture.
        ' The setting is passed ByRef, so Visual Basic copies the result back into the property
        ' after the call. "12" writes 12, while text that fails to parse writes 0.
        If numChartsPeakTextSize.Tag = ResourceData.ReadInt32(54232) Then Integer.TryParse(numChartsPeakTextSize.Text, CType(ResourceData.ReadInt32(54240), NumberStyles), CultureInfo.InvariantCulture, ColorSettings.PeakTextSize(chartDefaults))
        If numChartsBPCurveMarkerIncrement.Tag = ResourceData.ReadInt32(54244) Then Integer.TryParse(numChartsBPCurveMarkerIncrement.Text, CType(ResourceData.ReadInt32(54252), NumberStyles), CultureInfo.InvariantCulture, ColorSettings.BPCurveMarkerIncrement(chartDefaults))
        If lblChartsPeakAreaFillColor.Tag = ResourceData.ReadInt32(54256) Then ColorSettings.PeakFillColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsPeakAreaFillColor.BackColor)
        If lblChartsExclusionAreaFillColor.Tag = ResourceData.ReadInt32(54264) Then ColorSettings.ExcludeFillColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsExclusionAreaFillColor.BackColor)
        If lblChartsCutPointAreaFillColor.Tag = ResourceData.ReadInt32(54272) Then ColorSettings.CutFillColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsCutPointAreaFillColor.BackColor)
        If lblChartsQuenchFactorAreaFillColor.Tag = ResourceData.ReadInt32(54280) Then ColorSettings.QuenchFillColor(chartDefaults) = ColorTranslator.ToWin32(lblChartsQuenchFactorAreaFillColor.BackColor)
        ' CStr of a CheckState yields its number as text, so Checked gives "1" and Byte.TryParse
        ' writes 1 back through the ByRef property. This matches the cast used when loading.
        If chkChartsShowCDFPathOnBlank.Tag = ResourceData.ReadInt32(54288) Then Byte.TryParse(CStr(chkChartsShowCDFPathOnBlank.CheckState), ColorSettings.ShowBlankCDFPath(chartDefaults))
        If chkChartsShowCDFPathOnRTMix.Tag = ResourceData.ReadInt32(54296) Then Byte.TryParse(CStr(chkChartsShowCDFPathOnRTMix.CheckState), ColorSettings.ShowRTMixCDFPath(chartDefaults))
        If chkChartsShowCDFPathOnSample.Tag = ResourceData.ReadInt32(54304) Then Byte.TryParse(CStr(chkChartsShowCDFPathOnSample.CheckState), ColorSettings.ShowSampleCDFPath(chartDefaults))
        If chkChartsSetBPDistributionYScaleToSample.Tag = ResourceData.ReadInt32(54312) Then Byte.TryParse(CStr(chkChartsSetBPDistributionYScaleToSample.CheckState), ColorSettings.SetBPDistributionYAxisScaleToSample(chartDefaults))
        If chkChartsBlankVisibleByDefault.Tag = ResourceData.ReadInt32(54320) Then Byte.TryParse(CStr(chkChartsBlankVisibleByDefault.CheckState), ColorSettings.BlankVisible(chartDefaults))
        If chkChartsUncorrectedSampleVisibleByDefault.Tag = ResourceData.ReadInt32(54328) Then Byte.TryParse(CStr(chkChartsUncorrectedSampleVisibleByDefault.CheckState), ColorSettings.RawSampleVisible(chartDefaults))
        If chkChartsCorrectedSampleVisibleByDefault.Tag = ResourceData.ReadInt32(54336) Then Byte.TryParse(CStr(chkChartsCorrectedSampleVisibleByDefault.CheckState), ColorSettings.CorrectedSampleVisible(chartDefaults))
        If chkChartsPeakBoxEndsAtChartTop.Tag = ResourceData.ReadInt32(54344) Then Byte.TryParse(CStr(chkChartsPeakBoxEndsAtChartTop.CheckState), ColorSettings.StopPeakRectAtChartTop(chartDefaults))

        chartDefaults = Nothing

    End Sub ' SaveChartSettingsFromControls()

    ''' <summary>
    ''' Only the caption labels, checkboxes and the marker increment label receive _chartColor7. The
    ''' colour swatch labels are left out because their BackColor holds the setting being edited.
    ''' </summary>
    Private Sub ApplyChartsForeColor()
        'make sure type of any label allows its caption to be set visibly 

        'GROUP: Base Line Colors
        lblChartsBlank.ForeColor = _chartColor7
        chkChartsBlankVisibleByDefault.ForeColor = _chartColor7

        lblChartsActiveRTMix.ForeColor = _chartColor7

        lblChartsNewPrimaryRTMix.ForeColor = _chartColor7

        lblChartsNewSecondaryRTMix.ForeColor = _chartColor7

        lblChartsUncorrectedSample.ForeColor = _chartColor7
        chkChartsUncorrectedSampleVisibleByDefault.ForeColor = _chartColor7

        lblChartsCorrectedSample.ForeColor = _chartColor7
        chkChartsCorrectedSampleVisibleByDefault.ForeColor = _chartColor7

        'GROUP: Standard / Boiling Point Curves
        lblChartsExternalStandard.ForeColor = _chartColor7
        lblChartsBoilingPointCurve.ForeColor = _chartColor7

        'Material Boiling Point stick lines and break point horizontal lines
        lblChartsMaterial.ForeColor = _chartColor7
        lblChartsIBP.ForeColor = _chartColor7
        lblChartsFBP.ForeColor = _chartColor7

        'GROUP: Peak areas
        lblChartsPeakArea.ForeColor = _chartColor7
        lblChartsExclusions.ForeColor = _chartColor7
        lblChartsCutPoints.ForeColor = _chartColor7
        lblChartsQuench.ForeColor = _chartColor7

        'Show CDF Path
        chkChartsShowCDFPathOnBlank.ForeColor = _chartColor7
        chkChartsShowCDFPathOnRTMix.ForeColor = _chartColor7
        chkChartsShowCDFPathOnSample.ForeColor = _chartColor7

        lblChartsBPCurveMarkerIncrement.ForeColor = _chartColor7

    End Sub

#End Region

#Region "FOLDERS"

    ''' <summary>
    ''' Adds a named set of four folders. The name must be non-empty by the resource-read length
    ''' test and not already listed (case-insensitive). Each folder path is then checked, and the
    ''' entry is stored only when none failed.
    ''' </summary>
    Private Sub OnAddFolderLocation(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFoldersAddLocation.Click

        'Verify the value in text box 
        Dim currLocation = Me.txtFoldersEditLocation.Text
        ' Text length is compared with a resource-read count; on a match the handler does nothing.
        If currLocation.Length = ResourceData.ReadInt32(54352) Then Exit Sub

        'Verify this new display  name is unique and does not match something already in use in the list view box 
        Dim DialogResult As DialogResult
        For Each itm In Me.lstFoldersLocations.Items
            ' Upper-casing both sides makes "Plant A" and "plant a" collide. This list check is
            ' the only thing keeping names unique ignoring case, because the Dictionary below uses
            ' its default case-sensitive comparer.
            If itm.ToString.ToUpper = currLocation.ToUpper Then
                DialogResult = MessageBox.Show(currLocation + ResourceStrings.GetString(108775), _messageCaption, CType(ResourceData.ReadInt32(54364), MessageBoxButtons), CType(ResourceData.ReadInt32(54368), MessageBoxIcon))
                Exit Sub
            End If
        Next

        'Verify the folders and collect those that fail the check 
        Dim currValue = New ConfigStore.Entry
        Dim reportNms As String = Nothing
        Dim pL = Me.txtFoldersProceduresLocation.Text
        Dim pR = Me.txtFoldersReportsLocation.Text
        Dim pS = Me.txtFoldersResultsLocation.Text
        Dim pC = Me.txtFoldersCDFLocation.Text

        ' Directory.Exists returns False rather than throwing for empty or malformed paths. Each
        ' failing path is appended with a resource separator; concatenating onto Nothing yields a
        ' String, so after the first append reportNms is no longer Nothing.
        If IO.Directory.Exists(pL) = CBool(ResourceData.ReadInt32(54372)) Then reportNms = reportNms + pL + ResourceStrings.GetString(62650)
        If IO.Directory.Exists(pR) = CBool(ResourceData.ReadInt32(54376)) Then reportNms = reportNms + pR + ResourceStrings.GetString(62650)
        If IO.Directory.Exists(pS) = CBool(ResourceData.ReadInt32(54380)) Then reportNms = reportNms + pS + ResourceStrings.GetString(62650)
        If IO.Directory.Exists(pC) = CBool(ResourceData.ReadInt32(54384)) Then reportNms = reportNms + pC + ResourceStrings.GetString(62650)

        ' reportNms stays Nothing only when no path was appended, so this test decides between the
        ' failure message listing those paths and storing the entry.
        If IsNothing(reportNms) = CBool(ResourceData.ReadInt32(54388)) Then
            DialogResult = MessageBox.Show(ResourceStrings.GetString(108806) + currLocation + ResourceStrings.GetString(108931) + reportNms, _messageCaption, CType(ResourceData.ReadInt32(54392), MessageBoxButtons), CType(ResourceData.ReadInt32(54396), MessageBoxIcon))
        Else
            'Add new location to storage dictionary 
            currValue.Name = currLocation
            ' Entry fields are reused for folders: Path is procedures, Kind is reports, Value is
            ' results and Group is CDF. Code that reads these entries must keep the same mapping.
            currValue.Path = pL
            currValue.Kind = pR
            currValue.Value = pS
            currValue.Group = pC

            'Ensure dictionary has been initialized 
            If IsNothing(_folderSets) Then _folderSets = New Dictionary(Of String, ConfigStore.Entry)

            'Add to storage dictionary 
            Call _folderSets.Add(currLocation, currValue)

            'Add the display name to the list view box 
            Me.lstFoldersLocations.Items.Add(currLocation)

            'Clear the text box 
            Me.txtFoldersEditLocation.Text = ""

            Call ApplyControlSetting(Me.lstFoldersLocations)
        End If 'If IsNothing(reportNms) ...

    End Sub

    ''' <summary>
    ''' Removes the set whose listed name matches the text box, ignoring case, then rebuilds the
    ''' list from _folderSets.
    ''' </summary>
    Private Sub OnRemoveFolderLocation(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFoldersRemoveLocation.Click

        'Verify the value in text box 
        Dim currLocation = Me.txtFoldersEditLocation.Text
        If currLocation.Length = ResourceData.ReadInt32(54400) Then Exit Sub

        'If present, remve from dictionary
        Dim DialogResult As Boolean
        ' The list match ignores case, and Remove uses the matched list text, which is the stored
        ' key.
        For Each itm In Me.lstFoldersLocations.Items
            If itm.ToString.ToUpper = currLocation.ToUpper Then
                DialogResult = _folderSets.Remove(itm.ToString)
                Exit For
            End If
        Next

        'clear the listview box
        'add the updated items back to the list view box
        Me.lstFoldersLocations.Items.Clear()
        ' Rebuilding from dictionary keys keeps the list identical to the stored keys. The item at
        ' the resource-read index is then selected and copied into the text box.
        If _folderSets.Count > ResourceData.ReadInt32(54412) Then
            For Each itm In _folderSets : Me.lstFoldersLocations.Items.Add(itm.Key) : Next
            Me.lstFoldersLocations.SelectedIndex = ResourceData.ReadInt32(54416)
            Me.txtFoldersEditLocation.Text = Me.lstFoldersLocations.SelectedItem.ToString
        End If

        ' With the dictionary at the resource-read count, the four path boxes are cleared so they
        ' no longer show a removed set.
        If _folderSets.Count = ResourceData.ReadInt32(54420) Then
            Me.txtFoldersProceduresLocation.Text = Nothing
            Me.txtFoldersResultsLocation.Text = Nothing
            Me.txtFoldersReportsLocation.Text = Nothing
            Me.txtFoldersCDFLocation.Text = Nothing
        End If

        Call ApplyControlSetting(Me.lstFoldersLocations)

        'Message about removal from list 
        If DialogResult Then MessageBox.Show(ResourceStrings.GetString(108976) + currLocation + ResourceStrings.GetString(108995), _messageCaption, CType(ResourceData.ReadInt32(54424), MessageBoxButtons), CType(ResourceData.ReadInt32(54428), MessageBoxIcon))

    End Sub

    ''' <summary>
    ''' The text box holds the new name, and the selected list item holds the old one. The handler
    ''' checks, in order, for an empty name, an existing name and a missing selection before
    ''' renaming.
    ''' </summary>
    Private Sub OnRenameFolderLocation(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFoldersRenameLocation.Click

        'Verify a value is present in the textbox 
        Dim currLocation = Me.txtFoldersEditLocation.Text
        If currLocation.Length = ResourceData.ReadInt32(54432) Then
            Dim MBResult0 = MessageBox.Show(ResourceStrings.GetString(109219), _messageCaption, CType(ResourceData.ReadInt32(54436), MessageBoxButtons), CType(ResourceData.ReadInt32(54440), MessageBoxIcon))
            Me.txtFoldersEditLocation.Select()
            Exit Sub
        End If

        'Check for presence of new name in Listview box and warn and exit if present
        Dim DialogResult As DialogResult
        For Each itm In Me.lstFoldersLocations.Items
            If itm.ToString.ToUpper = currLocation.ToUpper Then
                DialogResult = MessageBox.Show(ResourceStrings.GetString(108976) + currLocation + ResourceStrings.GetString(109425), _messageCaption, CType(ResourceData.ReadInt32(54452), MessageBoxButtons), CType(ResourceData.ReadInt32(54456), MessageBoxIcon))
                Exit Sub
            End If
        Next

        'If nothing selected to rename, advise user 
        If lstFoldersLocations.SelectedItems.Count = ResourceData.ReadInt32(54460) Then
            Dim MBResult1 = MessageBox.Show(ResourceStrings.GetString(109518), _messageCaption, CType(ResourceData.ReadInt32(54464), MessageBoxButtons), CType(ResourceData.ReadInt32(54468), MessageBoxIcon))
            Exit Sub
        End If

        Dim currValue As ConfigStore.Entry

        'Find locaiton listed in listview 
        For Each kvp As KeyValuePair(Of String, ConfigStore.Entry) In _folderSets
            ' ListBox.Text is the selected item's text. The = comparison here is case-sensitive,
            ' unlike the list checks above.
            If kvp.Key = lstFoldersLocations.Text Then
                currValue = kvp.Value
                'Rename it
                Dim DialogResult1 As Boolean = _folderSets.Remove(kvp.Key)
                ' Remove then Add keeps the same Entry under the new key. Exit For right after is
                ' required, because continuing a For Each over a Dictionary changed during
                ' enumeration throws InvalidOperationException.
                _folderSets.Add(currLocation, currValue)
                Exit For
            End If
        Next

        'Clear list items
        'Refilll list items
        Me.lstFoldersLocations.Items.Clear()
        ' The list order follows the dictionary's enumeration order, so the renamed entry is not
        ' guaranteed to keep its old position.
        For Each kvp As KeyValuePair(Of String, ConfigStore.Entry) In _folderSets
            Dim DialogResult1 As Integer = Me.lstFoldersLocations.Items.Add(kvp.Key)
        Next
        Me.txtFoldersEditLocation.Text = ""

        Call ApplyControlSetting(Me.lstFoldersLocations)

    End Sub

#End Region

End Class
