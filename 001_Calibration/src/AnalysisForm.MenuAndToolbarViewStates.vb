' Sets the visibility and enabled state of the form's menus, toolbar buttons, result tab pages and
' calibration controls from one AnalysisViewMode value passed to ApplyViewState. Each case assigns
' properties outright rather than toggling them, so the outcome depends only on the mode and a few
' live checks: whether a procedure or sample is loaded, the active options' SourceName, the
' procedure-file suffix match, record-store checks, the calibration point count and whether the
' SecondRTMix chart series has points. Controls a case does not touch keep whatever state an
' earlier call left, so the order in which callers apply modes shapes the final form. Menu and
' button flags are set directly, tab pages go through ShowTabPage, and the procedure-opening and
' procedure-creating cases finish with UpdateColumnVisibility and UpdateColumnWidths.
Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region "  Private Subs  "

#Region "  Set Form State  "

    ''' <summary>
    ''' Maps one AnalysisViewMode to a set of control states. Integer literals 0 and 1 assigned to
    ''' Visible, Enabled, ReadOnly and Checked are converted by Visual Basic to False and True, so 0
    ''' and False, and 1 and True, mean the same here. Within one case a later assignment to the
    ''' same property wins over an earlier one.
    ''' </summary>
    Private Sub ApplyViewState(ByVal e As AnalysisViewMode)

        ' Each mode matches exactly one case. The three modes with empty cases near the end are
        ' listed explicitly, so they change nothing instead of falling into Case Else, which
        ' resets the calibration controls.
        Select Case e

            ' Start-up state: of the file commands only opening a procedure, the recent-procedure
            ' list and opening an SDF file are offered. Every sample, report and save command is
            ' hidden or disabled and the dashboard tab control is disabled, so no sample work can
            ' start until a procedure state is applied.
            Case AnalysisViewMode.LoadingApplication
                Me.MenuNewProcedureFile.Visible = 0
                Me.MenuOpenProcedureFile.Visible = 1
                Me.btnOpenProcedure.Enabled = 1
                Me.btnCloseProcedure.Enabled = 0
                Me.btnMakeDefaultProcedure.Enabled = 0
                Me.btnSaveProcedure.Enabled = 0
                Me.MenuCloseCurrentProcedure.Visible = 0
                Me.MenuSaveCurrentProcedure.Visible = 0
                Me.MenuSaveCurrentProcedureAs.Visible = 0
                Me.MenuRecentProcedureFiles.Visible = 1
                Me.MenuOpenSampleFile.Visible = 0
                Me.btnOpenSample.Enabled = 0
                Me.MenuCloseCurrentSample.Visible = 0
                Me.btnCloseSample.Enabled = 0
                Me.btnCalculateSampleResults.Enabled = 0
                Me.MenuRecentSampleFiles.Visible = 0
                Me.MenuSampleSeparator.Visible = 0
                Me.MenuSaveResultsToSDFFile.Visible = 0
                Me.MenuOpenSDFFile.Visible = 1
                Me.MenuRecentSDFFiles.Visible = 0
                Me.MenuSDFSeparator.Visible = 0
                Me.MenuPrintAnalysisReport.Visible = 0
                Me.MenuShowAnalysisReport.Visible = 0
                Me.MenuSaveAnalysisReportToPDF.Visible = 0
                Me.MenuReportSeparator.Visible = 0
                Me.btnPrintReport.Enabled = 0
                Me.btnShowReport.Enabled = 0
                Me.btnCreateOutputFiles.Enabled = 0
                Me.btnSaveSDF.Enabled = 0
                Me.btnSetEOMatFET.Visible = 0
                ' Select runs after MenuOpenProcedureFile was made visible above, moving the menu
                ' selection onto that command.
                Me.MenuOpenProcedureFile.Select()
                Me.tabDashboard.Enabled = 0
                Me.MenuUserApplications.Visible = 0
                Me.lblSDFOpened.Visible = 0
                ' The save-as-active-RTMix button is not set directly in this case; it is handed
                ' to UpdateButtonStates, as in most cases below.
                Me.UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)
                Me.lblStartUpHint.Visible = 0

                Me.lblBPResultsTempToggleInfo.Visible = 0

                ' The import button is shown and the shortcut-key group hidden, so the calibration
                ' tab starts without the new-RTMix editing aids.
                Me.btnCalibrationImportCalFromProc.Visible = True
                Me.grpCalibrationShortCutKeys.Visible = False

            ' Procedure-open state: close, make-default and save commands are enabled and the open
            ' commands hidden. The sample, SDF and report flags are then set by two complementary
            ' blocks on ProcedureFile, of which exactly one runs.
            Case AnalysisViewMode.OpeningProcedure
                Me.MenuNewProcedureFile.Visible = 0
                Me.MenuOpenProcedureFile.Visible = 0
                Me.btnOpenProcedure.Enabled = 0
                Me.btnCloseProcedure.Enabled = 1
                Me.btnMakeDefaultProcedure.Enabled = 1
                Me.btnSaveProcedure.Enabled = 1
                Me.MenuCloseCurrentProcedure.Visible = 1
                Me.MenuSaveCurrentProcedure.Visible = 1
                Me.MenuSaveCurrentProcedureAs.Visible = 1
                Me.MenuRecentProcedureFiles.Visible = 0

                Me.lblBPResultsTempToggleInfo.Visible = 0

                ' Branch for a null ProcedureFile: offers sample opening, the recent lists and SDF
                ' opening, keeps calculation and reports off, shows the user-applications menu,
                ' and leaves the save commands as enabled above.
                If IsNothing(Me.ProcedureFile) = True Then
                    Me.MenuOpenSampleFile.Visible = 1
                    Me.btnOpenSample.Enabled = 1
                    Me.MenuCloseCurrentSample.Visible = 0
                    Me.btnCloseSample.Enabled = 0
                    Me.btnCalculateSampleResults.Enabled = False
                    Me.MenuRecentSampleFiles.Visible = 1
                    Me.MenuSampleSeparator.Visible = 0
                    Me.MenuSaveResultsToSDFFile.Visible = 0
                    Me.MenuOpenSDFFile.Visible = 1
                    Me.MenuRecentSDFFiles.Visible = 1
                    Me.MenuSDFSeparator.Visible = 1
                    Me.MenuPrintAnalysisReport.Visible = False
                    Me.MenuShowAnalysisReport.Visible = 0
                    Me.MenuSaveAnalysisReportToPDF.Visible = 0
                    Me.MenuReportSeparator.Visible = 0
                    Me.btnPrintReport.Enabled = 0
                    Me.btnShowReport.Enabled = 0
                    Me.btnCreateOutputFiles.Enabled = 0
                    Me.btnSaveSDF.Enabled = 0
                    Me.btnSetEOMatFET.Visible = 0
                    Me.MenuUserApplications.Visible = 1
                    Me.MenuOpenSampleFile.Select()
                End If

                ' Branch for a loaded ProcedureFile: repeats the sample, SDF and report flags of
                ' the other branch, then may withdraw the save commands and sets the EO-specific
                ' button.
                If IsNothing(Me.ProcedureFile) = False Then

                    Me.MenuOpenSampleFile.Visible = 1
                    Me.btnOpenSample.Enabled = 1
                    Me.MenuCloseCurrentSample.Visible = 0
                    Me.btnCloseSample.Enabled = 0
                    Me.btnCalculateSampleResults.Enabled = False
                    Me.MenuRecentSampleFiles.Visible = 1
                    Me.MenuSampleSeparator.Visible = 0
                    Me.MenuSaveResultsToSDFFile.Visible = 0
                    Me.MenuOpenSDFFile.Visible = 1
                    Me.MenuRecentSDFFiles.Visible = 1
                    Me.MenuSDFSeparator.Visible = 1
                    Me.MenuPrintAnalysisReport.Visible = False
                    Me.MenuShowAnalysisReport.Visible = 0
                    Me.MenuSaveAnalysisReportToPDF.Visible = 0
                    Me.MenuReportSeparator.Visible = 0

                    ' Runs after the unconditional save enablement above and may override it: when
                    ' HasMatchingProcFileSuffix returns False the save button is disabled and the
                    ' save menu item hidden, while Save As stays visible. Moving the earlier
                    ' assignments below this check would undo its effect.
                    If GeneralHelpers.HasMatchingProcFileSuffix() = True Then

                        Me.btnSaveProcedure.Enabled = True
                        Me.MenuSaveCurrentProcedure.Visible = 1

                    Else

                        Me.btnSaveProcedure.Enabled = False
                        Me.MenuSaveCurrentProcedure.Visible = False

                    End If

                    Me.btnPrintReport.Enabled = 0
                    Me.btnShowReport.Enabled = 0
                    Me.btnCreateOutputFiles.Enabled = 0
                    Me.btnSaveSDF.Enabled = 0

                    ' btnSetEOMatFET is shown only when the active options' SourceName equals
                    ' "EO"; any other source, such as "FP" or "SP", hides it.
                    If AppSettings.ActiveOptions.SourceName = "EO" Then
                        Me.btnSetEOMatFET.Visible = 1
                    Else
                        Me.btnSetEOMatFET.Visible = 0
                    End If

                    ' Unlike the null-procedure branch, this one hides the user-applications menu.
                    Me.MenuUserApplications.Visible = 0

                End If

                Me.lblStartUpHint.Visible = 0
                ' Resets the RTMix selection button to its prompt text and black foreground,
                ' replacing whatever text and colour an earlier state left.
                Me.btnCalibrationSelectNewRTMixFile.Text = "Click to Select an RTMix File."
                Me.btnCalibrationSelectNewRTMixFile.ForeColor = System.Drawing.Color.Black

                ' The apply and reload buttons of the blank, analysis, ESTD and exclusions
                ' settings are enabled here. ClosingProcedure does not change them, so they stay
                ' enabled after a procedure closes.
                Me.btnBlankApplyChanges.Enabled = 1
                Me.btnBlankReloadSavedSettings.Enabled = 1
                Me.btnAnalysisApplyChanges.Enabled = 1
                Me.btnAnalysisReloadSavedSettings.Enabled = 1
                Me.btnESTDApplyChanges.Enabled = 1
                Me.btnESTDReloadSavedSettings.Enabled = 1
                Me.btnExclusionsApplyChanges.Enabled = 1
                Me.btnExclusionsReloadSavedSettings.Enabled = 1

                Me.UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)

                Me.btnCalibrationImportCalFromProc.Visible = True
                Me.grpCalibrationShortCutKeys.Visible = False
                Me.tabDashboard.Enabled = 1

                ' Visual Basic's And evaluates both IsNothing calls. When a procedure and
                ' CurveCalculations.CurrentSample are both present, tabConvRecStats is passed
                ' False; if either is missing it is passed True, the value the other pages here
                ' receive.
                If IsNothing(Me.ProcedureFile) = False And IsNothing(CurveCalculations.CurrentSample) = False Then

                    Me.ShowTabPage(Me._tabPagesByName("tabConvRecStats"), False)

                Else

                    Me.ShowTabPage(Me._tabPagesByName("tabConvRecStats"), True)

                End If

                ' The remaining result pages are passed True whether or not a sample is loaded.
                Me.ShowTabPage(Me._tabPagesByName("tabRdmsRecStats"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabRdmsRecStatsEO"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabBckgrdContam"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabConvRecEstimate"), True)

                If AppSettings.ActiveOptions.SourceName = "EO" Then

                    Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerInfFmla"), True)

                    Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerMilkPowder"), True)

                Else

                    Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerInfFmla"), True)

                    Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerMilkPowder"), True)

                End If

                Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerEO"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabDetectionLimits"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabChemPropIndex"), True)

                ' Column visibility and widths are recomputed only after every tab page in this
                ' case has been passed to ShowTabPage.
                Me.UpdateColumnVisibility()
                Me.UpdateColumnWidths()

            ' Returns to a no-procedure state: the open-procedure button and recent-procedure list
            ' come back, while every procedure, sample, SDF and report command is hidden or
            ' disabled. Unlike LoadingApplication, both MenuOpenProcedureFile and MenuOpenSDFFile
            ' are hidden here, although MenuOpenProcedureFile is still selected below.
            Case AnalysisViewMode.ClosingProcedure
                Me.MenuNewProcedureFile.Visible = 0
                Me.MenuOpenProcedureFile.Visible = 0
                Me.btnOpenProcedure.Enabled = 1
                Me.btnCloseProcedure.Enabled = 0
                Me.btnMakeDefaultProcedure.Enabled = 0
                Me.btnSaveProcedure.Enabled = 0
                Me.MenuRecentProcedureFiles.Visible = 1
                Me.MenuCloseCurrentProcedure.Visible = 0
                Me.MenuSaveCurrentProcedure.Visible = 0
                Me.MenuSaveCurrentProcedureAs.Visible = 0
                Me.MenuOpenSampleFile.Visible = 0
                Me.btnOpenSample.Enabled = 0
                Me.MenuCloseCurrentSample.Visible = 0
                Me.btnCloseSample.Enabled = 0
                Me.btnCalculateSampleResults.Enabled = 0
                Me.MenuRecentSampleFiles.Visible = 0
                Me.MenuSampleSeparator.Visible = 0
                Me.MenuSaveResultsToSDFFile.Visible = 0
                Me.MenuOpenSDFFile.Visible = 0
                Me.MenuRecentSDFFiles.Visible = 0
                Me.MenuSDFSeparator.Visible = 0
                Me.MenuPrintAnalysisReport.Visible = 0
                Me.MenuShowAnalysisReport.Visible = 0
                Me.MenuSaveAnalysisReportToPDF.Visible = 0
                Me.MenuReportSeparator.Visible = 0
                Me.btnPrintReport.Enabled = 0
                Me.btnShowReport.Enabled = 0
                Me.btnCreateOutputFiles.Enabled = 0
                Me.btnSaveSDF.Enabled = 0
                Me.btnSetEOMatFET.Visible = 0
                Me.MenuUserApplications.Visible = 0
                Me.MenuOpenProcedureFile.Select()
                Me.UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)
                Me.tabDashboard.Enabled = 0
                ' The feedback label is cleared and its colours reset, with the background taken
                ' from ButtonBackColor, so no message from the closed procedure remains.
                Me.lblFeedback.Text = ""
                Me.lblFeedback.ForeColor = System.Drawing.Color.Black
                Me.lblFeedback.BackColor = Me.ButtonBackColor
                Me.lblSDFOpened.Visible = 0

                Me.lblBPResultsTempToggleInfo.Visible = 0

                ' The start-up hint is hidden only when no sample file is loaded; with a sample
                ' still present the label keeps its current visibility.
                If Me.HasSampleFile() = False Then Me.lblStartUpHint.Visible = 0

                Me.grpCalibrationShortCutKeys.Visible = False

            ' Creating a procedure and changing the analysis method share one state: the procedure
            ' commands of OpeningProcedure, sample opening offered, calculation and reports off,
            ' and the RTMix component-editing buttons hidden.
            Case AnalysisViewMode.CreatingNewProcedure, AnalysisViewMode.ChangingAnalysisMethod
                Me.MenuNewProcedureFile.Visible = 0
                Me.MenuOpenProcedureFile.Visible = 0
                Me.btnOpenProcedure.Enabled = 0
                Me.btnCloseProcedure.Enabled = 1
                Me.btnMakeDefaultProcedure.Enabled = 1
                Me.btnSaveProcedure.Enabled = 1
                Me.MenuCloseCurrentProcedure.Visible = 1
                Me.MenuSaveCurrentProcedure.Visible = 1
                Me.MenuSaveCurrentProcedureAs.Visible = 1
                Me.MenuRecentProcedureFiles.Visible = 0
                Me.MenuOpenSampleFile.Visible = 1
                Me.btnOpenSample.Enabled = 1
                Me.MenuCloseCurrentSample.Visible = 0
                Me.btnCloseSample.Enabled = 0
                Me.btnCalculateSampleResults.Enabled = False
                Me.MenuRecentSampleFiles.Visible = 1
                Me.MenuSampleSeparator.Visible = 0
                Me.MenuSaveResultsToSDFFile.Visible = 0
                Me.MenuOpenSDFFile.Visible = 1
                Me.MenuRecentSDFFiles.Visible = 1
                Me.MenuSDFSeparator.Visible = 1
                Me.MenuPrintAnalysisReport.Visible = False
                Me.MenuShowAnalysisReport.Visible = 0
                Me.MenuSaveAnalysisReportToPDF.Visible = 0
                Me.MenuReportSeparator.Visible = 0
                Me.btnPrintReport.Enabled = 0
                Me.btnShowReport.Enabled = 0
                Me.btnCreateOutputFiles.Enabled = 0
                Me.btnSaveSDF.Enabled = 0
                Me.btnSetEOMatFET.Visible = 0
                Me.lblStartUpHint.Visible = 0
                Me.btnBlankApplyChanges.Enabled = 1
                Me.btnBlankReloadSavedSettings.Enabled = 1
                Me.btnAnalysisApplyChanges.Enabled = 1
                Me.btnAnalysisReloadSavedSettings.Enabled = 1
                Me.btnESTDApplyChanges.Enabled = 1
                Me.btnESTDReloadSavedSettings.Enabled = 1
                Me.btnExclusionsApplyChanges.Enabled = 1
                Me.btnExclusionsReloadSavedSettings.Enabled = 1
                ' The add, remove, second-RTMix, reset and both 7096 assignment buttons are
                ' hidden; among the cases here only SelectedViewNewRTMixChart makes them visible
                ' again.
                Me.btnCalibrationAddComponents.Visible = False
                Me.btnCalibrationRemoveComponents.Visible = False
                Me.btnCalibrationOpenSecondRTMix.Visible = False
                Me.btnCalibrationResetComponents.Visible = False
                Me.btnCalibrationAssignExperimental7096.Visible = False
                Me.btnCalibrationAssignTheoretical7096.Visible = False

                Me.UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)

                Me.btnCalibrationImportCalFromProc.Visible = True
                Me.grpCalibrationShortCutKeys.Visible = False

                Me.tabDashboard.Enabled = 1

                ' Every result page, including tabPrcsnVerInfFmla, is passed 0 here, the opposite
                ' of the True that OpeningSample passes.
                Me.ShowTabPage(Me._tabPagesByName("tabConvRecStats"), 0)

                Me.ShowTabPage(Me._tabPagesByName("tabRdmsRecStats"), 0)

                Me.ShowTabPage(Me._tabPagesByName("tabRdmsRecStatsEO"), 0)

                Me.ShowTabPage(Me._tabPagesByName("tabBckgrdContam"), 0)

                Me.ShowTabPage(Me._tabPagesByName("tabConvRecEstimate"), 0)

                If AppSettings.ActiveOptions.SourceName = "EO" Then

                    Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerMilkPowder"), 0)

                Else

                    Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerMilkPowder"), 0)

                End If

                Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerEO"), 0)

                Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerInfFmla"), 0)

                Me.ShowTabPage(Me._tabPagesByName("tabDetectionLimits"), 0)

                Me.ShowTabPage(Me._tabPagesByName("tabChemPropIndex"), 0)

                Me.UpdateColumnVisibility()
                Me.UpdateColumnWidths()

            ' Sample-open state, set by two complementary blocks on HasProcedureFile; the hint
            ' labels, dashboard, tab pages and final selection after them apply in both
            ' situations.
            Case AnalysisViewMode.OpeningSample
                ' Without a procedure every procedure command, btnOpenProcedure included, is
                ' disabled or hidden; only sample and SDF opening and the recent lists are
                ' offered. btnSetEOMatFET is not set in this block and keeps its earlier
                ' visibility.
                If Me.HasProcedureFile() = False Then
                    Me.MenuNewProcedureFile.Visible = 0
                    Me.MenuOpenProcedureFile.Visible = 0
                    Me.btnOpenProcedure.Enabled = 0
                    Me.btnCloseProcedure.Enabled = 0
                    Me.btnMakeDefaultProcedure.Enabled = 0
                    Me.btnSaveProcedure.Enabled = 0
                    Me.MenuCloseCurrentProcedure.Visible = 0
                    Me.MenuSaveCurrentProcedure.Visible = 0
                    Me.MenuSaveCurrentProcedureAs.Visible = 0
                    Me.MenuRecentProcedureFiles.Visible = 0
                    Me.MenuOpenSampleFile.Visible = 1
                    Me.btnOpenSample.Enabled = 1
                    Me.MenuCloseCurrentSample.Visible = 0
                    Me.btnCloseSample.Enabled = 0
                    Me.btnCalculateSampleResults.Enabled = 0
                    Me.MenuRecentSampleFiles.Visible = 1
                    Me.MenuSampleSeparator.Visible = 0
                    Me.MenuSaveResultsToSDFFile.Visible = 0
                    Me.MenuOpenSDFFile.Visible = 1
                    Me.MenuRecentSDFFiles.Visible = 1
                    Me.MenuSDFSeparator.Visible = 1
                    Me.MenuPrintAnalysisReport.Visible = 0
                    Me.MenuShowAnalysisReport.Visible = 0
                    Me.MenuSaveAnalysisReportToPDF.Visible = 0
                    Me.MenuReportSeparator.Visible = 0
                    Me.btnPrintReport.Enabled = 0
                    Me.btnShowReport.Enabled = 0
                    Me.btnCreateOutputFiles.Enabled = 0
                    Me.btnSaveSDF.Enabled = 0
                    Me.MenuUserApplications.Visible = 0
                End If

                ' With a procedure the sample is live: close, calculate, save-to-SDF and the
                ' report menu items become available, while procedure close and make-default stay
                ' disabled until ClosingSample restores them.
                If Me.HasProcedureFile() Then
                    Me.MenuNewProcedureFile.Visible = 0
                    Me.MenuOpenProcedureFile.Visible = 0
                    Me.btnOpenProcedure.Enabled = 0
                    Me.btnCloseProcedure.Enabled = 0
                    Me.btnMakeDefaultProcedure.Enabled = 0
                    Me.btnSaveProcedure.Enabled = 0
                    Me.MenuCloseCurrentProcedure.Visible = 0
                    Me.MenuSaveCurrentProcedure.Visible = 0
                    Me.MenuSaveCurrentProcedureAs.Visible = 0
                    Me.MenuRecentProcedureFiles.Visible = 0
                    Me.MenuOpenSampleFile.Visible = 1
                    Me.btnOpenSample.Enabled = 1
                    Me.MenuCloseCurrentSample.Visible = 1
                    Me.btnCloseSample.Enabled = 1
                    Me.btnCalculateSampleResults.Enabled = 1
                    Me.MenuRecentSampleFiles.Visible = 1
                    Me.MenuSampleSeparator.Visible = 0
                    Me.MenuSaveResultsToSDFFile.Visible = 1
                    Me.MenuOpenSDFFile.Visible = 1
                    Me.MenuRecentSDFFiles.Visible = 1
                    Me.MenuSDFSeparator.Visible = 1
                    Me.MenuPrintAnalysisReport.Visible = 1
                    Me.MenuShowAnalysisReport.Visible = 1
                    Me.MenuSaveAnalysisReportToPDF.Visible = 1
                    Me.MenuReportSeparator.Visible = 0

                    ' Same suffix rule as in OpeningProcedure. Here btnSaveProcedure and the save
                    ' menu item were already turned off just above, so this check can only turn
                    ' them on.
                    If GeneralHelpers.HasMatchingProcFileSuffix() = True Then

                        Me.btnSaveProcedure.Enabled = True
                        Me.MenuSaveCurrentProcedure.Visible = 1

                    Else

                        Me.btnSaveProcedure.Enabled = False
                        Me.MenuSaveCurrentProcedure.Visible = 0

                    End If

                    ' Of the report buttons only Show Report is enabled; Print Report and Create
                    ' Output Files stay disabled even though the print menu item is visible.
                    Me.btnPrintReport.Enabled = 0
                    Me.btnShowReport.Enabled = 1
                    Me.btnCreateOutputFiles.Enabled = 0
                    Me.btnSaveSDF.Enabled = 1

                    If AppSettings.ActiveOptions.SourceName = "EO" Then
                        Me.btnSetEOMatFET.Visible = 1
                    Else
                        Me.btnSetEOMatFET.Visible = 0
                    End If

                    ' Or does not short-circuit in Visual Basic, so ValidateRecordFile runs even
                    ' when AllRecordsNamed returns True. The user-applications menu is shown if
                    ' either returns True; changing to OrElse would skip the second call.
                    If RecordStore.AllRecordsNamed() = True Or _
                                           RecordStore.ValidateRecordFile() = True Then

                        Me.MenuUserApplications.Visible = 1

                    Else

                        Me.MenuUserApplications.Visible = 0

                    End If

                    ' UpdateButtonStates receives btnSetEOMatFET here, after its visibility has
                    ' been decided by SourceName; every other case that calls it passes the
                    ' save-as-active-RTMix button.
                    Me.UpdateButtonStates(btnSetEOMatFET)

                End If

                Me.lblStartUpHint.Visible = 0

                Me.lblBPResultsTempToggleInfo.Visible = 0

                Me.tabDashboard.Enabled = 1

                Me.ShowTabPage(Me._tabPagesByName("tabConvRecStats"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabRdmsRecStats"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabRdmsRecStatsEO"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabBckgrdContam"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabConvRecEstimate"), True)

                ' tabPrcsnVerInfFmla and tabPrcsnVerMilkPowder are passed True only when a
                ' procedure is loaded; otherwise ShowTabPage is not called for them and they keep
                ' their previous state.
                If Me.HasProcedureFile() = True Then
                    If AppSettings.ActiveOptions.SourceName = "EO" Then

                        Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerInfFmla"), True)

                        Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerMilkPowder"), True)

                    Else

                        Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerMilkPowder"), True)

                        Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerInfFmla"), True)

                    End If
                End If

                Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerEO"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabDetectionLimits"), True)

                Me.ShowTabPage(Me._tabPagesByName("tabChemPropIndex"), True)

                ' Selection ends on MenuCloseCurrentSample in both situations; without a procedure
                ' that item was hidden in the first block.
                Me.MenuCloseCurrentSample.Select()

            ' Sample-close state, again split on HasProcedureFile; both blocks disable the
            ' dashboard tab control and withdraw every sample-result command.
            Case AnalysisViewMode.ClosingSample
                ' Without a procedure only sample and SDF opening remain, matching the
                ' no-procedure block of OpeningSample except that the dashboard is disabled here.
                If Me.HasProcedureFile() = False Then
                    Me.MenuNewProcedureFile.Visible = 0
                    Me.MenuOpenProcedureFile.Visible = 0
                    Me.btnOpenProcedure.Enabled = 0
                    Me.btnCloseProcedure.Enabled = 0
                    Me.btnMakeDefaultProcedure.Enabled = 0
                    Me.btnSaveProcedure.Enabled = 0
                    Me.MenuCloseCurrentProcedure.Visible = 0
                    Me.MenuSaveCurrentProcedure.Visible = 0
                    Me.MenuSaveCurrentProcedureAs.Visible = 0
                    Me.MenuRecentProcedureFiles.Visible = 0
                    Me.MenuOpenSampleFile.Visible = 1
                    Me.btnOpenSample.Enabled = 1
                    Me.MenuCloseCurrentSample.Visible = 0
                    Me.btnCloseSample.Enabled = 0
                    Me.btnCalculateSampleResults.Enabled = 0
                    Me.MenuRecentSampleFiles.Visible = 1
                    Me.MenuSampleSeparator.Visible = 0
                    Me.MenuSaveResultsToSDFFile.Visible = 0
                    Me.MenuOpenSDFFile.Visible = 1
                    Me.MenuRecentSDFFiles.Visible = 1
                    Me.MenuSDFSeparator.Visible = 1
                    Me.MenuPrintAnalysisReport.Visible = 0
                    Me.MenuShowAnalysisReport.Visible = 0
                    Me.MenuSaveAnalysisReportToPDF.Visible = 0
                    Me.MenuReportSeparator.Visible = 0
                    Me.tabDashboard.Enabled = 0
                    Me.btnPrintReport.Enabled = 0
                    Me.btnShowReport.Enabled = 0
                    Me.btnCreateOutputFiles.Enabled = 0
                    Me.btnSaveSDF.Enabled = 0
                    Me.MenuUserApplications.Visible = 0
                    Me.lblStartUpHint.Visible = 0
                End If

                ' With a procedure, its close, make-default, save and save-as commands are
                ' restored. Save is enabled without the HasMatchingProcFileSuffix check that
                ' OpeningProcedure and OpeningSample apply, so after a sample closes the suffix
                ' does not gate saving.
                If Me.HasProcedureFile() Then
                    Me.MenuNewProcedureFile.Visible = 0
                    Me.MenuOpenProcedureFile.Visible = 0
                    Me.MenuCloseCurrentProcedure.Visible = 1
                    Me.btnOpenProcedure.Enabled = 0
                    Me.btnCloseProcedure.Enabled = 1
                    Me.btnMakeDefaultProcedure.Enabled = 1
                    Me.btnSaveProcedure.Enabled = 1
                    Me.MenuSaveCurrentProcedure.Visible = 1
                    Me.MenuSaveCurrentProcedureAs.Visible = 1
                    Me.MenuRecentProcedureFiles.Visible = 0
                    Me.MenuOpenSampleFile.Visible = 1
                    Me.btnOpenSample.Enabled = 1
                    Me.MenuCloseCurrentSample.Visible = 0
                    Me.btnCloseSample.Enabled = 0
                    Me.btnCalculateSampleResults.Enabled = 0
                    Me.MenuRecentSampleFiles.Visible = 1
                    Me.MenuSampleSeparator.Visible = 0
                    Me.MenuSaveResultsToSDFFile.Visible = 0
                    Me.MenuOpenSDFFile.Visible = 1
                    Me.MenuRecentSDFFiles.Visible = 1
                    Me.MenuSDFSeparator.Visible = 1
                    Me.MenuPrintAnalysisReport.Visible = 0
                    Me.MenuShowAnalysisReport.Visible = 0
                    Me.MenuSaveAnalysisReportToPDF.Visible = 0
                    Me.MenuReportSeparator.Visible = 0
                    Me.tabDashboard.Enabled = 0
                    Me.btnPrintReport.Enabled = 0
                    Me.btnShowReport.Enabled = 0
                    Me.btnCreateOutputFiles.Enabled = 0
                    Me.btnSaveSDF.Enabled = 0
                    Me.MenuUserApplications.Visible = 0
                    Me.lblStartUpHint.Visible = 0
                    Me.lblBPResultsTempToggleInfo.Visible = 0

                    ' Result pages are passed 0 only in this procedure-present block; with no
                    ' procedure ShowTabPage is not called and the pages keep their state.
                    Me.ShowTabPage(Me._tabPagesByName("tabConvRecStats"), 0)

                    Me.ShowTabPage(Me._tabPagesByName("tabRdmsRecStats"), 0)

                    Me.ShowTabPage(Me._tabPagesByName("tabRdmsRecStatsEO"), 0)

                    Me.ShowTabPage(Me._tabPagesByName("tabBckgrdContam"), 0)

                    Me.ShowTabPage(Me._tabPagesByName("tabConvRecEstimate"), 0)

                    If AppSettings.ActiveOptions.SourceName = "EO" Then

                        Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerInfFmla"), 0)

                        Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerMilkPowder"), 0)

                    Else

                        Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerMilkPowder"), 0)

                        Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerInfFmla"), 0)

                    End If

                    Me.ShowTabPage(Me._tabPagesByName("tabPrcsnVerEO"), 0)

                    Me.ShowTabPage(Me._tabPagesByName("tabDetectionLimits"), 0)

                    Me.ShowTabPage(Me._tabPagesByName("tabChemPropIndex"), 0)

                End If
                ' Runs after whichever block ran: the EO button is hidden and the menu selection
                ' moves to MenuOpenSampleFile.
                Me.btnSetEOMatFET.Visible = 0
                Me.MenuOpenSampleFile.Select()

            ' Read-only view of the active RTMix: editing, QC and overlay controls are hidden and
            ' all five calibration grid columns become read-only.
            Case AnalysisViewMode.SelectedViewActiveRTMixChart
                Me.btnCalibrationAddComponents.Visible = False
                Me.btnCalibrationRemoveComponents.Visible = False
                Me.btnCalibrationOpenSecondRTMix.Visible = False
                Me.btnCalibrationResetComponents.Visible = False
                Me.btnCalibrationAssignExperimental7096.Visible = False
                Me.btnCalibrationAssignTheoretical7096.Visible = False
                Me.btnCalibrationImportCalFromProc.Visible = True
                Me.grpCalibrationShortCutKeys.Visible = False
                ' The only case that sets the save-as-active button directly instead of passing it
                ' to UpdateButtonStates: it is disabled and its background reset to
                ' ButtonBackColor.
                Me.btnCalibrationSaveAsActiveRTMix.Enabled = 0
                Me.btnCalibrationSaveAsActiveRTMix.BackColor = Me.ButtonBackColor
                Me.btnCalibrationQC.Visible = False
                Me.chkCalibrationOverlayActiveRTMix.Visible = False
                Me.chkCalibrationOverlayNewRTMix.Visible = False
                Me.chkCalibrationOverlaySecondaryRTMix.Visible = False
                Me.gridCalibrationTable.Columns("colCalibrationNewPositionLabel").ReadOnly = True
                Me.gridCalibrationTable.Columns("colCalibrationMaterial").ReadOnly = True
                Me.gridCalibrationTable.Columns("colCalibrationPeakALL").ReadOnly = True
                Me.gridCalibrationTable.Columns("colCalibrationAssignment").ReadOnly = True
                Me.gridCalibrationTable.Columns("colCalibrationCalStatus").ReadOnly = True

            ' Editable view of the new RTMix: component editing, QC and the shortcut-key group are
            ' shown.
            Case AnalysisViewMode.SelectedViewNewRTMixChart
                Me.btnCalibrationAddComponents.Visible = True
                Me.btnCalibrationRemoveComponents.Visible = True
                Me.btnCalibrationOpenSecondRTMix.Visible = True
                Me.btnCalibrationResetComponents.Visible = True
                Me.btnCalibrationImportCalFromProc.Visible = True
                Me.grpCalibrationShortCutKeys.Visible = True
                Me.btnCalibrationQC.Visible = True

                ' The two 7096 assignment buttons are made visible only for SourceName "FP" or
                ' "SP"; for other sources this case leaves them as an earlier mode set them, for
                ' example hidden after ChangingAnalysisMethod.
                If AppSettings.ActiveOptions.SourceName = "FP" Or AppSettings.ActiveOptions.SourceName = "SP" Then

                    Me.btnCalibrationAssignExperimental7096.Visible = True
                    Me.btnCalibrationAssignTheoretical7096.Visible = True

                End If

                Me.UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)

                ' The active-RTMix overlay is offered only when the current procedure has more
                ' than two calibration points: with 3 points it is visible, with 2 it is hidden.
                ' Its Checked flag is set True below either way.
                If Me.Host.CurrProc.CalibrationPoints.Get_Count > 2 Then

                    Me.chkCalibrationOverlayActiveRTMix.Visible = True

                Else

                    Me.chkCalibrationOverlayActiveRTMix.Visible = False

                End If

                Me.chkCalibrationOverlayActiveRTMix.Checked = True
                Me.chkCalibrationOverlayNewRTMix.Visible = True
                Me.chkCalibrationOverlayNewRTMix.Enabled = True

                ' The secondary overlay is shown and checked only if the SecondRTMix chart series
                ' already holds at least one point; when empty it is hidden and its Checked value
                ' is left unchanged.
                If Me.Chart1.Series("SecondRTMix").Points.Count > 0 Then

                    Me.chkCalibrationOverlaySecondaryRTMix.Visible = True
                    Me.chkCalibrationOverlaySecondaryRTMix.Checked = True

                Else

                    Me.chkCalibrationOverlaySecondaryRTMix.Visible = False

                End If

                ' The new position label and calibration status columns are always editable here;
                ' material, peak and assignment are unlocked only for "SP" or "FP" and otherwise
                ' keep their previous ReadOnly value.
                Me.gridCalibrationTable.Columns("colCalibrationNewPositionLabel").ReadOnly = False

                If AppSettings.ActiveOptions.SourceName = "SP" Or AppSettings.ActiveOptions.SourceName = "FP" Then

                    Me.gridCalibrationTable.Columns("colCalibrationMaterial").ReadOnly = False
                    Me.gridCalibrationTable.Columns("colCalibrationPeakALL").ReadOnly = False
                    Me.gridCalibrationTable.Columns("colCalibrationAssignment").ReadOnly = False

                End If

                Me.gridCalibrationTable.Columns("colCalibrationCalStatus").ReadOnly = False

            ' Secondary RTMix view: editing and QC buttons are hidden, but all three overlays are
            ' shown and all five grid columns are editable regardless of SourceName.
            Case AnalysisViewMode.SelectedViewSecondaryRTMixChart
                Me.btnCalibrationAddComponents.Visible = 0
                Me.btnCalibrationRemoveComponents.Visible = 0
                Me.btnCalibrationOpenSecondRTMix.Visible = 0
                Me.btnCalibrationResetComponents.Visible = 0
                Me.btnCalibrationAssignExperimental7096.Visible = 0
                Me.btnCalibrationAssignTheoretical7096.Visible = 0
                Me.btnCalibrationImportCalFromProc.Visible = True
                Me.grpCalibrationShortCutKeys.Visible = False
                Me.btnCalibrationQC.Visible = 0

                Me.UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)

                ' Same more-than-two-points rule as in the new RTMix view: 3 or more calibration
                ' points show the active overlay.
                If Me.Host.CurrProc.CalibrationPoints.Get_Count > 2 Then

                    Me.chkCalibrationOverlayActiveRTMix.Visible = 1

                Else

                    Me.chkCalibrationOverlayActiveRTMix.Visible = 0

                End If

                Me.chkCalibrationOverlayActiveRTMix.Checked = 1
                Me.chkCalibrationOverlayNewRTMix.Visible = 1
                Me.chkCalibrationOverlayNewRTMix.Checked = 1
                Me.chkCalibrationOverlayNewRTMix.Enabled = 1
                ' The secondary overlay is made visible unconditionally, but its Checked value is
                ' not set, unlike the active and new overlays above.
                Me.chkCalibrationOverlaySecondaryRTMix.Visible = 1
                Me.gridCalibrationTable.Columns("colCalibrationNewPositionLabel").ReadOnly = 0
                Me.gridCalibrationTable.Columns("colCalibrationMaterial").ReadOnly = 0
                Me.gridCalibrationTable.Columns("colCalibrationPeakALL").ReadOnly = 0
                Me.gridCalibrationTable.Columns("colCalibrationAssignment").ReadOnly = 0
                Me.gridCalibrationTable.Columns("colCalibrationCalStatus").ReadOnly = 0

            ' These three modes change no control; the form stays exactly as the previous mode
            ' left it.
            Case AnalysisViewMode.ClosingApplication

            Case AnalysisViewMode.OpeningCalibrant

            Case AnalysisViewMode.ClosingCalibrant

            ' Any other mode value resets the calibration tab: editing buttons and overlays
            ' hidden, import button shown, and all five grid columns made editable.
            Case Else
                Me.btnCalibrationAddComponents.Visible = False
                Me.btnCalibrationRemoveComponents.Visible = False
                Me.btnCalibrationOpenSecondRTMix.Visible = False
                Me.btnCalibrationResetComponents.Visible = False
                Me.btnCalibrationAssignExperimental7096.Visible = False
                Me.btnCalibrationAssignTheoretical7096.Visible = False
                Me.UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)
                Me.btnCalibrationImportCalFromProc.Visible = True
                Me.grpCalibrationShortCutKeys.Visible = False
                Me.chkCalibrationOverlayActiveRTMix.Visible = 0
                Me.chkCalibrationOverlayNewRTMix.Visible = 0
                Me.chkCalibrationOverlaySecondaryRTMix.Visible = 0
                Me.gridCalibrationTable.Columns("colCalibrationNewPositionLabel").ReadOnly = 0
                Me.gridCalibrationTable.Columns("colCalibrationMaterial").ReadOnly = 0
                Me.gridCalibrationTable.Columns("colCalibrationPeakALL").ReadOnly = 0
                Me.gridCalibrationTable.Columns("colCalibrationAssignment").ReadOnly = 0
                Me.gridCalibrationTable.Columns("colCalibrationCalStatus").ReadOnly = 0

        End Select

    End Sub

#End Region

#End Region

End Class
