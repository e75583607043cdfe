' Reconfigures the dashboard chart whenever a tab is shown: it derives a primary and a secondary
' plot mode from which series hold points and which files are loaded, then a Select Case on the
' selected tab's name chooses the series, axis ranges and titles for that tab. Each branch leaves
' its choice in CurrentMode, and after the Select the shared steps apply boundary series, colours
' for that mode and cursor styling, and then redraw. IsSuppressed is set from one stored flag at
' the start and another just before RedrawChart. All thresholds, modes and flags are read from
' ResourceData, and every series and tab name comes from ResourceStrings.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region "Class-level Variable Declarations"

#End Region

#Region "Code that fulfills some instance or sequence"

    ''' <summary>
    ''' Takes no arguments and returns nothing: its whole result is the state it leaves on Chart1,
    ''' CurrentMode, IsSuppressed and a few controls. Every setting it makes depends on the point
    ''' counts of named series at the moment of the call, so the result reflects the data loaded at
    ''' that time.
    ''' </summary>
    Private Sub UpdateChartForTab()

        ' Later steps read tabDashboard.SelectedTab.Name without a Nothing check, and SelectedTab
        ' is Nothing when SelectedIndex is -1, so this early exit is the only guard before those
        ' reads.
        If tabDashboard.SelectedIndex < ResourceData.ReadInt32(76900) Then Exit Sub

        ' The log line includes the tab name; the second argument is a stored flag passed through
        ' unchanged to WriteDebugLog.
        LogWriter.WriteDebugLog(ResourceStrings.GetString(129149) & tabDashboard.SelectedTab.Name, ResourceData.ReadInt32(76904) <> 0)
        IsSuppressed = ResourceData.ReadInt32(76908) <> 0

        ' Sets the overlay button's default state for every tab; only the first Case below assigns
        ' it again, so every other tab keeps this value.
        btnOverlayRTMixToggle.Enabled = ResourceData.ReadInt32(76912) <> 0

        ' Runs before any branch, so the annotation drawing done at the end of the shared
        ' three-tab Case starts from whatever ClearAnnotations leaves.
        Call ClearAnnotations()
        ' Default primary mode, used when the series tested next holds no more points than the
        ' stored threshold.
        Dim primaryMode As PlotMode = CType(ResourceData.ReadInt32(76916), PlotMode)

        If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(76920) Then
            ' VB's And does not short-circuit, so both IsNothing tests always run. Each test
            ' compares nullness with a stored flag, and only when both match is the first mode
            ' chosen; any mismatch picks the alternative.
            If IsNothing(TargetFile) = (ResourceData.ReadInt32(76924) <> 0) And IsNothing(ChartStyles.QuaternaryColors) = (ResourceData.ReadInt32(76928) <> 0) Then
                primaryMode = CType(ResourceData.ReadInt32(76932), PlotMode)
            Else
                primaryMode = CType(ResourceData.ReadInt32(76936), PlotMode)
            End If
        End If

        ' Declared here but assigned only after the colour block; nothing between reads it.
        Dim secondaryMode As PlotMode

        ' On this tab, series 82190 takes the configured mix colour. FromWin32 reads the integer
        ' as a Win32 COLORREF, with red in the low byte, rather than as an ARGB value.
        If tabDashboard.SelectedTab.Name = ResourceStrings.GetString(128913) Then
            If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(76948) Then
                Chart1.Series(ResourceStrings.GetString(82190)).Color = ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.MixColor))
            End If

        ElseIf tabDashboard.SelectedTab.Name <> ResourceStrings.GetString(128913) And ColorSettings.DisplayInfo.MixColorMode = ResourceData.ReadInt32(76960) Then
            If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(76964) Then
                Chart1.Series(ResourceStrings.GetString(82190)).Color = Chart1.BackColor
            End If

        End If

        ' Built the same way as primaryMode, but from series 81877 and the nullness of LogFile and
        ' ChartStyles.CursorStyles. Only the Case that uses 81877 reads it.
        secondaryMode = CType(ResourceData.ReadInt32(76968), PlotMode)

        If Chart1.Series(ResourceStrings.GetString(81877)).Points.Count > ResourceData.ReadInt32(76972) Then
            If IsNothing(LogFile) = (ResourceData.ReadInt32(76976) <> 0) And IsNothing(ChartStyles.CursorStyles) = (ResourceData.ReadInt32(76980) <> 0) Then
                secondaryMode = CType(ResourceData.ReadInt32(76984), PlotMode)
            Else
                secondaryMode = CType(ResourceData.ReadInt32(76988), PlotMode)
            End If
        End If

        '----------------------------------------------------------------------------
        'SELECT NEW TAB
        '----------------------------------------------------------------------------
        Select Case tabDashboard.SelectedTab.Name
            ' Case labels are compared in order against the tab name and the first match runs; a
            ' name that matches none leaves CurrentMode and the series settings as they were
            ' before this call.
            Case ResourceStrings.GetString(128858)
                btnOverlayRTMixToggle.Enabled = ResourceData.ReadInt32(77076) <> 0
                If Chart1.Series(ResourceStrings.GetString(129222)).Points.Count > ResourceData.ReadInt32(77080) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77084), PlotMode)
                    ' Axis range, X maximum and titles are each given a stored mode here rather
                    ' than CurrentMode, so they can differ from the mode set just above.
                    Call ApplyYAxisRange(CType(ResourceData.ReadInt32(77088), PlotMode))
                    Call ApplyXAxisMaximum(CType(ResourceData.ReadInt32(77092), PlotMode))
                    ' DisableSeriesA runs before EnableAllSeries, so whatever EnableAllSeries
                    ' turns on takes effect over what DisableSeriesA turned off.
                    Call DisableSeriesA()
                    Call EnableAllSeries()
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77096), PlotMode))

                    ' Clears series state only when IsOverlayEnabled matches the stored flag; the
                    ' overlay series is then enabled below only if IsOverlayEnabled is True.
                    If IsOverlayEnabled = (ResourceData.ReadInt32(77100) <> 0) Then Call ClearSeriesState()

                    ' Because And does not short-circuit, the overlay series is looked up by name
                    ' and its points counted even when IsOverlayEnabled is False.
                    If IsOverlayEnabled And Chart1.Series(ResourceStrings.GetString(18098)).Points.Count > ResourceData.ReadInt32(77104) Then
                        Chart1.Series(ResourceStrings.GetString(18098)).Enabled = ResourceData.ReadInt32(77108) <> 0

                        ' Rescaling follows the enable so that the axes take the newly shown
                        ' overlay series into account.
                        Call RescaleChartAxes()
                    End If
                End If

                ' This is a separate If, not an Else, so it can run after the block above when
                ' that block did not; with its condition true it overwrites CurrentMode.
                If Chart1.Series(ResourceStrings.GetString(129222)).Points.Count = ResourceData.ReadInt32(77112) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77116), PlotMode)

                End If

                Call EnableSeriesC()
                Call EnableSeriesE()
                Call SetMarkersVisibleB()

            ' The four Ifs below test the point counts of series 82190 and 129222, each with an
            ' equality or greater-than check against a stored count. They are independent, so if
            ' more than one holds, the last one to run decides CurrentMode, axes and titles.
            Case ResourceStrings.GetString(81562)

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(77120) And Chart1.Series(ResourceStrings.GetString(129222)).Points.Count = ResourceData.ReadInt32(77124) Then
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77128), PlotMode))
                End If

                If Chart1.Series(ResourceStrings.GetString(129222)).Points.Count > ResourceData.ReadInt32(77132) And Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(77136) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77140), PlotMode)
                    Call EnableSeriesA()
                    Call EnableAllSeries()

                    Call ApplyYAxisRange(CType(ResourceData.ReadInt32(77144), PlotMode))
                    Call ApplyXAxisMaximum(CType(ResourceData.ReadInt32(77148), PlotMode))
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77152), PlotMode))
                End If

                ' The data-only case uses primaryMode for the mode, axes and titles alike, and
                ' ApplySeriesVisibility in place of EnableAllSeries.
                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(77156) And Chart1.Series(ResourceStrings.GetString(129222)).Points.Count = ResourceData.ReadInt32(77160) Then

                    CurrentMode = primaryMode
                    Call DisableSeriesA()
                    Call ApplySeriesVisibility()
                    Call ApplyYAxisRange(primaryMode)
                    Call ApplyXAxisMaximum(primaryMode)
                    Call ApplyChartTitles(primaryMode)
                End If

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(77164) And Chart1.Series(ResourceStrings.GetString(129222)).Points.Count > ResourceData.ReadInt32(77168) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77172), PlotMode)
                    Call DisableSeriesA()
                    Call EnableAllSeries()

                    Call ApplyYAxisRange(CType(ResourceData.ReadInt32(77176), PlotMode))
                    Call ApplyXAxisMaximum(CType(ResourceData.ReadInt32(77180), PlotMode))
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77184), PlotMode))

                End If

                ' These four calls run whichever count branches fired, so every path through this
                ' tab ends with the same series-state and marker setup.
                Call ClearSeriesState()
                Call EnableSeriesC()
                Call EnableSeriesE()

                Call SetMarkersVisibleB()

            Case ResourceStrings.GetString(128913)
                ' This tab has no count checks: it always uses primaryMode, which already folds in
                ' the point count of series 82190.
                CurrentMode = primaryMode
                Call DisableSeriesA()
                Call ApplySeriesVisibility()

                Call SetMarkersVisibleB()
                Call ClearSeriesState()
                Call EnableSeriesC()
                Call EnableSeriesE()

                ' Axes and titles are applied after the series and marker calls, in the same mode
                ' chosen above.
                Call ApplyYAxisRange(primaryMode)
                Call ApplyXAxisMaximum(primaryMode)
                Call ApplyChartTitles(primaryMode)

            Case ResourceStrings.GetString(128946)
                ' Axis bounds are reset from stored doubles on every visit, before any branch, so
                ' values from an earlier selection do not carry over.
                ChartStyles.AxisBounds.Lower = ResourceData.ReadDouble(77188)
                ChartStyles.AxisBounds.Upper = ResourceData.ReadDouble(77196)

                ' Scrolls the settings panel back to a stored position each time this tab is
                ' shown.
                splitCalibrationSettings.Panel2.VerticalScroll.Value = ResourceData.ReadInt32(77204)

                ' When nothing is selected in the combo, only the mode and titles change. The axis
                ' range and X maximum keep their previous values.
                If cboCalibrationChartSelection.Text = "" Then
                    CurrentMode = CType(ResourceData.ReadInt32(77216), PlotMode)

                    ' All the no-file branches here call EnableSeriesByName with an empty name and
                    ' set only the mode and titles.
                    Call EnableSeriesByName("")
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77220), PlotMode))
                End If

                ' Each selection is handled by a pair of Ifs: the first runs when the file is
                ' Nothing; the second compares the nullness with a stored flag and, when they
                ' match, shows that file's series.
                If cboCalibrationChartSelection.Text = ResourceStrings.GetString(18098) And IsNothing(ActiveRTMixFile) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77232), PlotMode)

                    Call EnableSeriesByName("")
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77236), PlotMode))

                End If

                If cboCalibrationChartSelection.Text = ResourceStrings.GetString(18098) And IsNothing(ActiveRTMixFile) = (ResourceData.ReadInt32(77248) <> 0) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77252), PlotMode)

                    Call EnableSeriesByName(ResourceStrings.GetString(18098))
                    ' Set after EnableSeriesByName, so this explicit value is the one that stays
                    ' for the selected series.
                    Chart1.Series(ResourceStrings.GetString(18098)).Enabled = ResourceData.ReadInt32(77256) <> 0
                    Call ApplyYAxisRange(CType(ResourceData.ReadInt32(77260), PlotMode))
                    Call ApplyXAxisMaximum(CType(ResourceData.ReadInt32(77264), PlotMode))
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77268), PlotMode))

                End If

                If cboCalibrationChartSelection.Text = ResourceStrings.GetString(18125) And IsNothing(NewRTMixFile) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77280), PlotMode)

                    Call EnableSeriesByName("")
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77284), PlotMode))

                End If

                If cboCalibrationChartSelection.Text = ResourceStrings.GetString(18125) And IsNothing(NewRTMixFile) = (ResourceData.ReadInt32(77296) <> 0) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77300), PlotMode)

                    Call EnableSeriesByName(ResourceStrings.GetString(18125))
                    Chart1.Series(ResourceStrings.GetString(18125)).Enabled = ResourceData.ReadInt32(77304) <> 0

                    Call ApplyYAxisRange(CType(ResourceData.ReadInt32(77308), PlotMode))
                    Call ApplyXAxisMaximum(CType(ResourceData.ReadInt32(77312), PlotMode))
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77316), PlotMode))

                    ' The overlay check boxes are applied last, after the selected series is set
                    ' up, so checked overlays show on top of it without changing its axes or
                    ' titles.
                    If chkCalibrationOverlayActiveRTMix.Checked Then
                        Chart1.Series(ResourceStrings.GetString(18098)).Enabled = ResourceData.ReadInt32(77320) <> 0
                    End If

                    If chkCalibrationOverlaySecondaryRTMix.Checked Then
                        Chart1.Series(ResourceStrings.GetString(129259)).Enabled = ResourceData.ReadInt32(77324) <> 0
                    End If
                End If

                ' The same pattern repeats for the third selection, which checks ResultFile and
                ' offers overlays of the other two series.
                If cboCalibrationChartSelection.Text = ResourceStrings.GetString(129259) And IsNothing(ResultFile) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77336), PlotMode)

                    Call EnableSeriesByName("")
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77340), PlotMode))

                End If

                If cboCalibrationChartSelection.Text = ResourceStrings.GetString(129259) And IsNothing(ResultFile) = (ResourceData.ReadInt32(77352) <> 0) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77356), PlotMode)

                    Call EnableSeriesByName(ResourceStrings.GetString(129259))
                    Chart1.Series(ResourceStrings.GetString(129259)).Enabled = ResourceData.ReadInt32(77360) <> 0

                    Call ApplyYAxisRange(CType(ResourceData.ReadInt32(77364), PlotMode))
                    Call ApplyXAxisMaximum(CType(ResourceData.ReadInt32(77368), PlotMode))
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77372), PlotMode))

                    If chkCalibrationOverlayActiveRTMix.Checked Then
                        Chart1.Series(ResourceStrings.GetString(18098)).Enabled = ResourceData.ReadInt32(77376) <> 0
                    End If

                    If chkCalibrationOverlayNewRTMix.Checked Then
                        Chart1.Series(ResourceStrings.GetString(18125)).Enabled = ResourceData.ReadInt32(77380) <> 0
                    End If

                End If

                ' The grid is sized from its group box minus a stored margin; for example, a
                ' 400-pixel group box with a margin of 30 gives a 370-pixel grid. It is recomputed
                ' on every visit, whatever the combo selection.
                gridCalibrationTable.Height = grpCalibrationTable.Height - ResourceData.ReadInt32(77384)

            ' Three tabs share one branch. They use the same count tests as the earlier tabs, but
            ' each named series is enabled explicitly instead of through EnableAllSeries, and the
            ' drawing specific to each tab runs at the end.
            Case ResourceStrings.GetString(128991), ResourceStrings.GetString(129018), ResourceStrings.GetString(129080)

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(77388) And Chart1.Series(ResourceStrings.GetString(129222)).Points.Count = ResourceData.ReadInt32(77392) Then
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77396), PlotMode))
                End If

                If Chart1.Series(ResourceStrings.GetString(129222)).Points.Count > ResourceData.ReadInt32(77400) And Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(77404) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77408), PlotMode)
                    Call EnableSeriesA()

                    ' The seven series here are set one by one from stored flags, so a series left
                    ' out of this list keeps whatever state DisableSeriesA or EnableSeriesA gave
                    ' it.
                    Chart1.Series(ResourceStrings.GetString(129222)).Enabled = ResourceData.ReadInt32(77412) <> 0
                    Chart1.Series(ResourceStrings.GetString(129286)).Enabled = ResourceData.ReadInt32(77416) <> 0
                    Chart1.Series(ResourceStrings.GetString(126323)).Enabled = ResourceData.ReadInt32(77420) <> 0
                    Chart1.Series(ResourceStrings.GetString(126281)).Enabled = ResourceData.ReadInt32(77424) <> 0
                    Chart1.Series(ResourceStrings.GetString(126302)).Enabled = ResourceData.ReadInt32(77428) <> 0
                    Chart1.Series(ResourceStrings.GetString(71445)).Enabled = ResourceData.ReadInt32(77432) <> 0
                    Chart1.Series(ResourceStrings.GetString(71452)).Enabled = ResourceData.ReadInt32(77436) <> 0

                    Call ApplyYAxisRange(CType(ResourceData.ReadInt32(77440), PlotMode))
                    Call ApplyXAxisMaximum(CType(ResourceData.ReadInt32(77444), PlotMode))
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77448), PlotMode))

                End If

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(77452) And Chart1.Series(ResourceStrings.GetString(129222)).Points.Count = ResourceData.ReadInt32(77456) Then

                    CurrentMode = primaryMode
                    Call DisableSeriesA()
                    Call ApplySeriesVisibility()
                    Call ApplyYAxisRange(primaryMode)
                    Call ApplyXAxisMaximum(primaryMode)
                    Call ApplyChartTitles(primaryMode)
                End If

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(77460) And Chart1.Series(ResourceStrings.GetString(129222)).Points.Count > ResourceData.ReadInt32(77464) Then
                    CurrentMode = CType(ResourceData.ReadInt32(77468), PlotMode)
                    Call DisableSeriesA()

                    Chart1.Series(ResourceStrings.GetString(129222)).Enabled = ResourceData.ReadInt32(77472) <> 0
                    Chart1.Series(ResourceStrings.GetString(129286)).Enabled = ResourceData.ReadInt32(77476) <> 0
                    Chart1.Series(ResourceStrings.GetString(126323)).Enabled = ResourceData.ReadInt32(77480) <> 0
                    Chart1.Series(ResourceStrings.GetString(126281)).Enabled = ResourceData.ReadInt32(77484) <> 0
                    Chart1.Series(ResourceStrings.GetString(126302)).Enabled = ResourceData.ReadInt32(77488) <> 0
                    Chart1.Series(ResourceStrings.GetString(71445)).Enabled = ResourceData.ReadInt32(77492) <> 0
                    Chart1.Series(ResourceStrings.GetString(71452)).Enabled = ResourceData.ReadInt32(77496) <> 0

                    Call ApplyYAxisRange(CType(ResourceData.ReadInt32(77500), PlotMode))
                    Call ApplyXAxisMaximum(CType(ResourceData.ReadInt32(77504), PlotMode))
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77508), PlotMode))

                End If

                Call ClearSeriesState()
                Call EnableSeriesC()
                Call EnableSeriesE()

                Call SetMarkersVisibleB()
                ' Tab-specific drawing runs after the shared series and marker setup, so it works
                ' on the final series state; only one of these three tests can match the current
                ' tab name.
                If tabDashboard.SelectedTab.Name = ResourceStrings.GetString(128991) Then DrawExclusionAnnotations()
                If tabDashboard.SelectedTab.Name = ResourceStrings.GetString(129018) Then DrawQuenchAnnotations()
                If tabDashboard.SelectedTab.Name = ResourceStrings.GetString(129080) Then RefreshCutPoints()

            Case ResourceStrings.GetString(129049)

                ' This tab shows markers A first, then falls back to markers B below if series
                ' 81877 equals the stored count.
                Call SetMarkersVisibleA()
                Call ApplySeriesVisibility()
                Call ClearSeriesState()
                Call EnableSeriesC()
                Call EnableSeriesE()

                ' Uses secondaryMode, which was derived from this same series and from LogFile and
                ' CursorStyles.
                If Chart1.Series(ResourceStrings.GetString(81877)).Points.Count > ResourceData.ReadInt32(77536) Then

                    CurrentMode = secondaryMode

                    Call DisableSeriesA()

                    Call ApplyYAxisRange(secondaryMode)
                    Call ApplyXAxisMaximum(secondaryMode)
                    Call ApplyChartTitles(secondaryMode)
                End If

                If Chart1.Series(ResourceStrings.GetString(81877)).Points.Count = ResourceData.ReadInt32(77540) Then
                    Call EnableSeriesA()
                    Call SetMarkersVisibleB()
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77544), PlotMode))
                End If

            Case ResourceStrings.GetString(129105)
                ' A stored mode is set first; the count tests that follow overwrite it when any of
                ' them matches.
                CurrentMode = CType(ResourceData.ReadInt32(77548), PlotMode)

                ' The comparison runs only when the nullness of ProcedureFile and of the selected
                ' report name both match stored flags, and it happens before the count tests.
                If IsNothing(ProcedureFile) = (ResourceData.ReadInt32(77552) <> 0) And IsNothing(AppSettings.ReportSelection.SelectedName) = (ResourceData.ReadInt32(77556) <> 0) Then RunRgoComparison()

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(77560) And Chart1.Series(ResourceStrings.GetString(129222)).Points.Count = ResourceData.ReadInt32(77564) Then
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77568), PlotMode))
                End If

                If Chart1.Series(ResourceStrings.GetString(129222)).Points.Count > ResourceData.ReadInt32(77572) And Chart1.Series(ResourceStrings.GetString(82190)).Points.Count = ResourceData.ReadInt32(77576) Then
                    CurrentMode = CType(ResourceData.ReadInt32(77580), PlotMode)
                    Call EnableSeriesA()
                    Call EnableAllSeries()
                    Call ApplyYAxisRange(CType(ResourceData.ReadInt32(77584), PlotMode))
                    Call ApplyXAxisMaximum(CType(ResourceData.ReadInt32(77588), PlotMode))
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77592), PlotMode))
                End If

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(77596) And Chart1.Series(ResourceStrings.GetString(129222)).Points.Count = ResourceData.ReadInt32(77600) Then

                    CurrentMode = primaryMode
                    Call DisableSeriesA()
                    Call ApplySeriesVisibility()
                    Call ApplyYAxisRange(primaryMode)
                    Call ApplyXAxisMaximum(primaryMode)
                    Call ApplyChartTitles(primaryMode)
                End If

                If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(77604) And Chart1.Series(ResourceStrings.GetString(129222)).Points.Count > ResourceData.ReadInt32(77608) Then

                    CurrentMode = CType(ResourceData.ReadInt32(77612), PlotMode)
                    Call DisableSeriesA()
                    Call EnableAllSeries()

                    Call ApplyYAxisRange(CType(ResourceData.ReadInt32(77616), PlotMode))
                    Call ApplyXAxisMaximum(CType(ResourceData.ReadInt32(77620), PlotMode))
                    Call ApplyChartTitles(CType(ResourceData.ReadInt32(77624), PlotMode))
                End If

                Call ClearSeriesState()
                Call EnableSeriesC()
                Call EnableSeriesE()

                Call SetMarkersVisibleB()

        End Select

        ' Boundary series are updated for every tab, after the Select, so they reflect the series
        ' state the branch left.
        If HasProcedureFile() Then UpdateBoundarySeries()

        ' Colours use CurrentMode as left by the last assignment, which may be from an earlier
        ' call if no branch set it this time.
        Call ApplyChartColors(CurrentMode)

        ' The chart area is picked by a stored index; the ChartAreas indexer throws if that index
        ' is out of range.
        Dim area1 As ChartArea = Chart1.ChartAreas(ResourceData.ReadInt32(77628))
        ' Hides the Y cursor line and both selection highlights; the X cursor line colour is left
        ' unchanged.
        area1.CursorY.LineColor = Color.Transparent
        area1.CursorX.SelectionColor = Color.Transparent
        area1.CursorY.SelectionColor = Color.Transparent

        ' The second IsSuppressed assignment comes just before RedrawChart, so the redraw sees
        ' this flag rather than the one set at the start.
        IsSuppressed = ResourceData.ReadInt32(77632) <> 0
        Call RedrawChart()

        ' Forces the tab control to repaint now instead of waiting for the next paint cycle.
        tabDashboard.Refresh()
    End Sub

#End Region

#Region "Control declarations"

#End Region

End Class
