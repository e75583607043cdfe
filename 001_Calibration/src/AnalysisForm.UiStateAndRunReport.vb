' Tracks unsaved settings edits, drives the busy and wait state of the form, enables and colours
' buttons, adjusts the calibration grid and produces reports. The apply buttons' BackColor holds
' the shared record of unsaved edits: SetApplyButtonState paints a button in SeriesColorBlank to
' mark its group as changed, then calls UpdateFeedback, which reads those same colours back to
' build the status label text. SetBusyState uses _isRefreshing and _retryCount together as a lock
' flag and an owner id, so only the procedure that locked the UI can unlock it. RunReport
' temporarily changes which chart series are shown, saves a chart image and then puts the chart
' back before it dispatches to the report output.
Imports System.IO
Imports System.Threading
Imports DragonBaseLib

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

#Region "User Settings"

    ''' <summary>
    ''' Reports whether any settings control in the given group has an edit, taken to mean its Tag
    ''' equals 1. Controls count only if their type and upper-cased name prefix both match, so name
    ''' casing does not matter. Each scan returns True on the first hit. Only direct panel children
    ''' and controls one GroupBox deep are checked. A group with no Case here reaches End Function
    ''' and returns the Boolean default, False.
    ''' </summary>
    Private Function HasPendingChanges(ByVal e_SettingGroup As ViewMode) As Boolean

        Select Case e_SettingGroup

            ' For blank settings, TXT and CHK "ANALYSISSETTING" controls count. The first loop
            ' covers Panel2's direct children and the second covers the contents of each GroupBox
            ' on it.
            Case ViewMode.blankSettings

                '################    ANY CHANGES TO BLANK SETTINGS  ##############################
                For Each ctrl As Control In Me.SplitBlankSettings.Panel2.Controls

                    ' textboxes:
                    If TypeOf ctrl Is TextBox And ctrl.Name.ToUpper.StartsWith("TXTANALYSISSETTING") Then
                        ' Tag is compared late-bound, so a Tag of Nothing or any value other than
                        ' 1 counts as unchanged.
                        If ctrl.Tag = 1 Then
                            Return True
                        End If

                    ElseIf TypeOf ctrl Is CheckBox And ctrl.Name.ToUpper.StartsWith("CHKANALYSISSETTING") Then
                        If ctrl.Tag = 1 Then
                            Return True
                        End If

                    End If

                Next

                ' Second pass over the same panel, looking one level into each GroupBox.
                For Each ctrl As Control In Me.SplitBlankSettings.Panel2.Controls

                    If TypeOf ctrl Is GroupBox Then

                        For Each ctrl2 As Control In ctrl.Controls

                            ' textboxes:
                            If TypeOf ctrl2 Is TextBox And ctrl2.Name.ToUpper.StartsWith("TXTANALYSISSETTING") Then
                                If ctrl2.Tag = 1 Then
                                    Return True
                                End If

                            ElseIf TypeOf ctrl2 Is CheckBox And ctrl2.Name.ToUpper.StartsWith("CHKANALYSISSETTING") Then
                                If ctrl2.Tag = 1 Then
                                    Return True
                                End If

                            End If
                        Next

                    End If
                Next

                Return False

            ' Calibration settings also accept RadioButtons with the OPT prefix. Here the GroupBox
            ' contents are scanned before the panel's direct children, and the result is the same
            ' in either order.
            Case ViewMode.CalibrationSettings


                '################### ANY CHANGES IN THE CALIBRATION SETTINGS ####################

                For Each ctrl_ As Control In Me.splitESTDSettings.Panel2.Controls

                    ' Only GroupBoxes are opened here. Plain controls on the panel are left to the
                    ' loop that follows.
                    If TypeOf ctrl_ Is GroupBox Then

                        For Each ctrl As Control In ctrl_.Controls

                            ' textboxes:
                            If TypeOf ctrl Is TextBox And ctrl.Name.ToUpper.StartsWith("TXTCALIBRATIONSETTING") Then
                                If ctrl.Tag = 1 Then
                                    Return True
                                End If

                            ElseIf TypeOf ctrl Is CheckBox And ctrl.Name.ToUpper.StartsWith("CHKCALIBRATIONSETTING") Then
                                If ctrl.Tag = 1 Then
                                    Return True
                                End If

                            ElseIf TypeOf ctrl Is RadioButton And ctrl.Name.ToUpper.StartsWith("OPTCALIBRATIONSETTING") Then
                                If ctrl.Tag = 1 Then
                                    Return True
                                End If

                            End If
                        Next
                    End If
                Next

                ' Direct children of the calibration panel, with the same three prefixes as in the
                ' grouped scan.
                For Each ctrl As Control In Me.splitESTDSettings.Panel2.Controls

                    ' textboxes:
                    If TypeOf ctrl Is TextBox And ctrl.Name.ToUpper.StartsWith("TXTCALIBRATIONSETTING") Then
                        If ctrl.Tag = 1 Then
                            Return True
                        End If

                    ElseIf TypeOf ctrl Is CheckBox And ctrl.Name.ToUpper.StartsWith("CHKCALIBRATIONSETTING") Then
                        If ctrl.Tag = 1 Then
                            Return True
                        End If

                    ElseIf TypeOf ctrl Is RadioButton And ctrl.Name.ToUpper.StartsWith("OPTCALIBRATIONSETTING") Then
                        If ctrl.Tag = 1 Then
                            Return True
                        End If

                    End If

                Next

                Return False

            ' Analysis settings span both halves of the split. Panel1 is checked for TXT textboxes
            ' only. Panel2 is checked for TXT, CHK, OPT and CBO controls, both inside its
            ' GroupBoxes and as direct children.
            Case ViewMode.analysisSettings

                '################### ANY CHANGES IN THE ANALYSIS SETTINGS ####################

                For Each ctrl_ As Control In Me.splitAnalysisSettings.Panel1.Controls

                    ' textboxes:
                    If TypeOf ctrl_ Is TextBox And ctrl_.Name.ToUpper.StartsWith("TXTANALYSISSETTING") Then
                        If ctrl_.Tag = 1 Then
                            Return True
                        End If
                    End If
                Next

                ' A single loop handles both layouts: GroupBoxes are opened and any other child is
                ' tested directly in the Else branch.
                For Each ctrl_ As Control In Me.splitAnalysisSettings.Panel2.Controls
                    If TypeOf ctrl_ Is GroupBox Then

                        For Each ctrl As Control In ctrl_.Controls

                            ' textboxes:
                            If TypeOf ctrl Is TextBox And ctrl.Name.ToUpper.StartsWith("TXTANALYSISSETTING") Then
                                If ctrl.Tag = 1 Then
                                    Return True
                                End If

                                ' checkboxes:
                            ElseIf TypeOf ctrl Is CheckBox And ctrl.Name.ToUpper.StartsWith("CHKANALYSISSETTING") Then
                                If ctrl.Tag = 1 Then
                                    Return True
                                End If

                                ' radio buttons
                            ElseIf TypeOf ctrl Is RadioButton And ctrl.Name.ToUpper.StartsWith("OPTANALYSISSETTING") Then
                                If ctrl.Tag = 1 Then
                                    Return True
                                End If

                                ' combobox
                            ElseIf TypeOf ctrl Is ComboBox And ctrl.Name.ToUpper.StartsWith("CBOANALYSISSETTING") Then
                                If ctrl.Tag = 1 Then
                                    Return True
                                End If

                            End If
                        Next

                    Else

                        ' textboxes:
                        If TypeOf ctrl_ Is TextBox And ctrl_.Name.ToUpper.StartsWith("TXTANALYSISSETTING") Then
                            If ctrl_.Tag = 1 Then
                                Return True
                            End If

                            ' checkboxes:
                        ElseIf TypeOf ctrl_ Is CheckBox And ctrl_.Name.ToUpper.StartsWith("CHKANALYSISSETTING") Then
                            If ctrl_.Tag = 1 Then
                                Return True
                            End If

                            ' radio buttons
                        ElseIf TypeOf ctrl_ Is RadioButton And ctrl_.Name.ToUpper.StartsWith("OPTANALYSISSETTING") Then
                            If ctrl_.Tag = 1 Then
                                Return True
                            End If

                            ' combobox
                        ElseIf TypeOf ctrl_ Is ComboBox And ctrl_.Name.ToUpper.StartsWith("CBOANALYSISSETTING") Then
                            If ctrl_.Tag = 1 Then
                                Return True
                            End If

                        End If

                    End If
                Next

                ' Reached only when no matching control in either panel has Tag 1.
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Marks or clears the unsaved indicator for one settings group by painting its apply button
    ''' SeriesColorBlank (on) or ButtonBackColor (off). A ViewMode with no Case changes no button,
    ''' but the feedback label is still refreshed.
    ''' </summary>
    Public Sub SetApplyButtonState(ByVal e_Setting As ViewMode, ByVal o_on As Boolean)

        Select Case e_Setting

            Case ViewMode.analysisSettings
                If o_on = True Then
                    Me.btnAnalysisApplyChanges.BackColor = Me.SeriesColorBlank
                Else
                    Me.btnAnalysisApplyChanges.BackColor = Me.ButtonBackColor
                End If

            Case ViewMode.blankSettings
                If o_on = True Then
                    Me.btnBlankApplyChanges.BackColor = Me.SeriesColorBlank
                Else
                    Me.btnBlankApplyChanges.BackColor = Me.ButtonBackColor
                End If

            Case ViewMode.exclusionSettings
                If o_on = True Then
                    Me.btnExclusionsApplyChanges.BackColor = Me.SeriesColorBlank
                Else
                    Me.btnExclusionsApplyChanges.BackColor = Me.ButtonBackColor
                End If

            Case ViewMode.CalibrationSettings
                If o_on = True Then
                    Me.btnESTDApplyChanges.BackColor = Me.SeriesColorBlank
                Else
                    Me.btnESTDApplyChanges.BackColor = Me.ButtonBackColor
                End If

            Case ViewMode.RGOSettings
                If o_on = True Then
                    Me.btnRGOApplyChanges.BackColor = Me.SeriesColorBlank
                Else
                    Me.btnRGOApplyChanges.BackColor = Me.ButtonBackColor
                End If

            Case ViewMode.QuenchingSettings
                If o_on = True Then
                    Me.btnQuenchApplyChanges.BackColor = Me.SeriesColorBlank
                Else
                    Me.btnQuenchApplyChanges.BackColor = Me.ButtonBackColor
                End If

            ' The chartSettings group maps to the cut-points apply button.
            Case ViewMode.chartSettings
                If o_on = True Then
                    Me.btnCutPointsApplyChanges.BackColor = Me.SeriesColorBlank
                Else
                    Me.btnCutPointsApplyChanges.BackColor = Me.ButtonBackColor
                End If
        End Select

        ' Always refreshes the label, because UpdateFeedback infers the pending groups from the
        ' button colours just set.
        UpdateFeedback()

    End Sub

#End Region


#Region "User Feedback Icon - Legend designations"

    ''' <summary>
    ''' Writes the status label from the apply-button colours and the current project file name.
    ''' Only the Analysis, Blank, Exclusions, Quench and Calibration buttons are counted, so the RGO
    ''' and cut-points buttons never appear in the message. For example, if only Blank and
    ''' Calibration are highlighted, numberofsaves ends at 2 with saves(1)="Blank" and
    ''' saves(2)="Calibration", giving "Unsaved changes to:   Blank and Calibration requires a
    ''' save.".
    ''' </summary>
    Private Sub UpdateFeedback()
        ' When this helper returns True, the label is left exactly as it was.
        If GeneralHelpers.HasMatchingProcFileSuffix() Then Exit Sub

        Dim feedback As String = Nothing
        Dim numberofsaves As Integer = 0
        ' Entries are filled from index 1 upward, so index 0 stays unused and numberofsaves
        ' doubles as the index of the last name.
        Dim saves(Me.tabDashboard.TabPages.Count + 0) As String

        ' Reset to a neutral look before one of the branches below overwrites it.
        Me.lblFeedback.ForeColor = Color.Black

        ' changelist
        If Me.btnAnalysisApplyChanges.BackColor = Me.SeriesColorBlank Then
            numberofsaves += 1
            saves(numberofsaves) = "Analysis"
        End If
        If Me.btnBlankApplyChanges.BackColor = Me.SeriesColorBlank Then
            numberofsaves += 1
            saves(numberofsaves) = "Blank"
        End If
        If Me.btnExclusionsApplyChanges.BackColor = Me.SeriesColorBlank Then
            numberofsaves += 1
            saves(numberofsaves) = "Exclusions"
        End If
        If Me.btnQuenchApplyChanges.BackColor = Me.SeriesColorBlank Then
            numberofsaves += 1
            saves(numberofsaves) = "Quench"
        End If
        If Me.btnESTDApplyChanges.BackColor = Me.SeriesColorBlank Then
            numberofsaves += 1
            saves(numberofsaves) = "Calibration"
        End If
        ' Trims the array to the names actually collected.
        ReDim Preserve saves(numberofsaves + 0)

        Me.lblFeedback.Text = ""
        Me.lblFeedback.BackColor = Me.ButtonBackColor

        If IsNothing(Me.Host.CurrProc.FileName) Then
            '##################################################################################################################################################################
            'no files opened and nothing new opened
            If (IsNothing(ActiveRTMixFile) And IsNothing(AppSettings.DisplayOptions.SourceName) = True) Then
                ' This prompt takes priority and returns early. It fires only when there is no
                ' project file name, no active RTMix file and no display source name.
                Me.lblFeedback.Text = "Open a DragonMessage Project  '.dmx'  for data export and review."
                Me.lblFeedback.BackColor = Me.SeriesColorBlank
                Exit Sub
            End If
        End If

        ' feedback tool bar
        ' 0 save -> no message
        If numberofsaves = 0 And IsNothing(Me.Host.CurrProc.FileName) = False Then
            ' With nothing pending and a named project, the label shows the file name. With
            ' nothing pending and no file name, but a file or source present, the label stays
            ' empty.
            Me.lblFeedback.Text = "The active DragonMessage Project:   " & Me.Host.CurrProc.FileName
            Me.lblFeedback.BackColor = Me.ButtonBackColor
        End If

        ' 1 save -> save message
        If numberofsaves = 1 Then
            ' The count branches below are mutually exclusive, so only one message is written.
            ' Counts of 4 and 5 end with a full stop instead of "requires a save.".
            Me.lblFeedback.Text = "Unsaved changes to:   " & saves(1) & " requires a save."
            Me.lblFeedback.BackColor = Me.SeriesColorBlank
        End If

        ' 2 saves -> save message
        If numberofsaves = 2 Then
            Me.lblFeedback.Text = "Unsaved changes to:   " & saves(1) & " and " & saves(2) & " requires a save."
            Me.lblFeedback.BackColor = Me.SeriesColorBlank
        End If

        ' 3 saves > save message
        If numberofsaves = 3 Then
            Me.lblFeedback.Text = "Unsaved changes to:   " & saves(1) & ", " & saves(2) & " and " & saves(3) & " requires a save."
            Me.lblFeedback.BackColor = Me.SeriesColorBlank
        End If

        ' 4 saves -> save message
        If numberofsaves = 4 Then
            Me.lblFeedback.Text = "Unsaved changes to:   " & saves(1) & ", " & saves(2) & ", " & saves(3) & " and " & saves(4) & "."
            Me.lblFeedback.BackColor = Me.SeriesColorBlank
        End If

        ' 5 saves -> save message
        If numberofsaves = 5 Then
            Me.lblFeedback.Text = "Unsaved changes to:   " & saves(1) & ", " & saves(2) & ", " & saves(3) & ", " & saves(4) & " and " & saves(5) & "."
            Me.lblFeedback.BackColor = Me.SeriesColorBlank
        End If

    End Sub

#End Region

#Region "Lock User Interface While Code Running"

    ' Lock UI (if not operating in the background)
    Public Sub SetBusyState(ByVal Lock As Boolean, ByVal i_Procedure As Integer, Optional ByVal s_msg As String = Nothing)

        ' While BaselineView is active, both locking and unlocking are ignored.
        If Me.BaselineView.IsActive Then Exit Sub  ' utility is active

        ' prevent UI from locking twice
        If Lock = True And _isRefreshing = True Then
            ' A second lock request is dropped while one is held, so the first locking procedure
            ' stays the owner.
            Exit Sub
        End If

        ' prevent UI from being unlocked by another procedure
        If Lock = False And _isRefreshing = True And (i_Procedure = _retryCount) = False Then
            ' An unlock is honoured only from the procedure id that locked. For example, if
            ' procedure 3 locks and procedure 5 asks to unlock, the UI stays locked until 3
            ' unlocks. An unlock while nothing is locked goes straight through to resetting the
            ' cursor.
            Exit Sub
        End If

        Select Case Lock

            Case True
                ' _isRefreshing acts as the lock flag and _retryCount holds the owner's procedure
                ' id. Both are read by the guards above.
                _isRefreshing = True      ' lock UI
                _retryCount = i_Procedure     ' record the locking procedure
                Me.Cursor = Cursors.WaitCursor   ' set cursor to blocked

                If IsNothing(s_msg) = False Then
                    ' Uses the default FeedbackForm instance, so repeated calls reuse one form and
                    ' only update its text.
                    Dim pb As FeedbackForm = My.Forms.FeedbackForm
                    pb.FeedbackText = s_msg
                    pb.Show()
                    pb = Nothing
                    ' Pumps pending messages so the feedback form paints before the caller starts
                    ' its long-running work on this thread.
                    My.Application.DoEvents()
                End If

            Case False
                ' Unlocking restores the cursor and flag only. The owner id is left as it was and
                ' is overwritten by the next lock.
                Me.Cursor = Cursors.Arrow    ' set cursor to arrow
                _isRefreshing = False      ' unlock UI

        End Select

    End Sub

    ''' <summary>
    ''' A lock variant without owner tracking. It shows the optional message and stamps
    ''' _lastRefreshTime. On unlock it closes any open FeedbackForm, with a short pause if the form
    ''' appeared recently.
    ''' </summary>
    Public Sub SetBusyStateTimed(ByVal Lock As Boolean, Optional ByVal s_msg As String = Nothing)

        If Me.BaselineView.IsActive Then Exit Sub  ' utility is active

        Select Case Lock
            Case True
                Me.Cursor = Cursors.WaitCursor   ' set cursor to blocked
                If IsNothing(s_msg) = False Then
                    Dim pb As FeedbackForm = My.Forms.FeedbackForm
                    ' The timestamp is set only when a message is shown, so the pause check on
                    ' unlock measures from the last shown message.
                    _lastRefreshTime = Date.Now()
                    pb.FeedbackText = s_msg
                    pb.Show()
                    pb = Nothing
                    My.Application.DoEvents()
                End If

            Case False
                ' Checks OpenForms first so that closing does not touch the default FeedbackForm
                ' when none is open.
                If (From f In My.Application.OpenForms.OfType(Of FeedbackForm)()).Any Then
                    ' ts is the time since the message appeared. Shown 1 s ago, it pauses before
                    ' closing. Shown 8.5 s or 15 s ago, there is no pause.
                    Dim ts As TimeSpan = Date.Now - _lastRefreshTime
                    If ts.TotalSeconds < 2 Then
                        ' The pause is a fixed 500 ms on the UI thread, not a top-up to 2 s. A
                        ' message shown 0.2 s ago closes after about 0.7 s.
                        Thread.Sleep(500)
                    End If
                    ' Closing the default instance lets the next My.Forms.FeedbackForm access
                    ' create a new form.
                    My.Forms.FeedbackForm.Close()
                End If
                Me.Cursor = Cursors.Arrow    ' set cursor to arrow
        End Select


    End Sub

#End Region

#Region "Enable and Disable Buttons"

    Private Sub UpdateButtonStates(ByVal o_sender As Button)

        ' The save-as and 7096 assign buttons are always enabled, disabled and coloured together.
        ' They are active only while the new RTMix is shown and rows are flagged.
        If o_sender Is Me.btnCalibrationSaveAsActiveRTMix Then
            ' Both buttons go live only in New_RTMix mode with flagged rows. Otherwise both are
            ' disabled and reset to ButtonBackColor.
            If Me.CurrentMode = PlotMode.New_RTMix Then
                If CalibrationCalculator.HasFlaggedRows() = True Then
                    o_sender.Enabled = True
                    Me.btnCalibrationAssignExperimental7096.Enabled = True
                    o_sender.BackColor = Me.SeriesColorBlank
                    Me.btnCalibrationAssignExperimental7096.BackColor = Me.SeriesColorBlank
                Else
                    o_sender.Enabled = False
                    Me.btnCalibrationAssignExperimental7096.Enabled = False
                    o_sender.BackColor = Me.ButtonBackColor
                    Me.btnCalibrationAssignExperimental7096.BackColor = Me.ButtonBackColor
                End If
            Else
                o_sender.Enabled = False
                Me.btnCalibrationAssignExperimental7096.Enabled = False
                o_sender.BackColor = Me.ButtonBackColor
                Me.btnCalibrationAssignExperimental7096.BackColor = Me.ButtonBackColor
            End If
        End If

        ' The save button is reset first and then highlighted only when there is no file name yet,
        ' there are unsaved changes and the suffix helper returns False.
        If o_sender Is Me.btnSaveProcedure Then
            o_sender.BackColor = Me.ButtonBackColor
            If IsNothing(Host) = False Then
                If IsNothing(Host.CurrProc) = False Then
                    If IsNothing(Host.CurrProc.FileName) = True And HasUnsavedChanges() = True And GeneralHelpers.HasMatchingProcFileSuffix() = False Then
                        o_sender.BackColor = Me.SeriesColorBlank
                    End If
                End If
            End If
        End If

        ' Each guard below exits and leaves the button colour untouched: a missing procedure or
        ' sample file, AnalysisType 0, missing limits, an Observed or Expected value of 0, or
        ' missing MethodOptions.
        If o_sender Is Me.btnSetEOMatFET Then
            If HasProcedureFile() = False Then
                Exit Sub
            End If
            If HasSampleFile() = False Then
                Exit Sub
            End If
            If Me.Host.CurrProc.AnalysisType = 0 Then
                Exit Sub
            End If
            If IsNothing(CurveCalculations.Limits) = True Then
                Exit Sub
            End If
            If CurveCalculations.Limits.Observed = 0 Then
                Exit Sub
            End If
            If CurveCalculations.Limits.Expected = 0 Then
                Exit Sub
            End If
            If IsNothing(AppSettings.MethodOptions) = True Then
                Exit Sub
            End If

            ' interference check
            If Math.Round(CurveCalculations.Limits.Observed, 6) = Math.Round(CurveCalculations.Limits.Expected, 6) Then
                ' Values are compared after rounding to 6 decimals. For example, 1.2345674 and
                ' 1.2345671 both round to 1.234567, count as equal, and the button is reset
                ' whatever the mode.
                Me.btnSetEOMatFET.BackColor = Me.ButtonBackColor
            End If

            ' change background
            If AppSettings.MethodOptions.Mode = 1 And Math.Round(CurveCalculations.Limits.Observed, 6) = Math.Round(CurveCalculations.Limits.Expected, 6) = True Then
                ' This repeats the reset for Mode 1 and gives the same outcome as the line above.
                Me.btnSetEOMatFET.BackColor = Me.ButtonBackColor
            End If

            ' change background
            If AppSettings.MethodOptions.Mode = 1 And Math.Round(CurveCalculations.Limits.Observed, 6) = Math.Round(CurveCalculations.Limits.Expected, 6) = False Then
                ' Highlighted only in Mode 1 when the rounded values differ. In any other mode a
                ' difference leaves the colour as it was.
                Me.btnSetEOMatFET.BackColor = Me.SeriesColorBlank
            End If
        End If

    End Sub

#End Region

#Region "Calibration Table"

    ' hide Solvent Mass Fraction Columns - clean up table
    Private Sub UpdateColumnVisibility()

        ' Grid columns 6 to 10 (zero-based) are shown only for the "RT-Pt" and "RT-Au" sources.
        ' The ElseIf below is the exact complement, so every source lands in one branch. An empty
        ' or Nothing SourceName falls into the hiding branch.
        If AppSettings.ActiveOptions.SourceName = "RT-Pt" Or AppSettings.ActiveOptions.SourceName = "RT-Au" = True Then

            With Me.gridCalibrationTable

                .Columns(6).Visible = True
                .Columns(7).Visible = True
                .Columns(8).Visible = True
                .Columns(9).Visible = True
                .Columns(10).Visible = True

            End With

        ElseIf AppSettings.ActiveOptions.SourceName <> "RT-Pt" And AppSettings.ActiveOptions.SourceName <> "RT-Au" Then

            With Me.gridCalibrationTable

                .Columns(6).Visible = False
                .Columns(7).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(10).Visible = False

            End With

        End If

    End Sub

    ''' <summary>
    ''' Uses the same source test as the visibility method and fixes column 10 at 50 pixels for
    ''' RT-Pt and RT-Au sources, or column 9 otherwise.
    ''' </summary>
    Private Sub UpdateColumnWidths()

        If AppSettings.ActiveOptions.SourceName = "RT-Pt" Or AppSettings.ActiveOptions.SourceName = "RT-Au" = True Then
            Me.gridCalibrationTable.Columns(10).Width = 50
        Else
            Me.gridCalibrationTable.Columns(9).Width = 50
        End If

    End Sub

#End Region


#Region "Generate Output Write Guts to File..."

    ''' <summary>
    ''' Checks that a procedure, sample, active options and sample points exist. It then saves a
    ''' chart image using the report's series visibility, puts the chart back, and sends the report
    ''' to the form, printer, PDF or user application according to the action. Missing sample data
    ''' shows an information message, while the other failed guards return silently.
    ''' </summary>
    Private Sub RunReport(ByVal e As CalibrationAction, Optional ByVal o_Prompt As String = Nothing)

        ' print a report to the screen, the printer, a pdf or the user's application

        Dim lineSeries0, lineSeries1, lineSeries2 As Boolean

        ' Debug tracing happens only at log level 1.
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog("SimdisReportToolBarIconChangeFromSpecific", False)
            LogWriter.WriteDebugLog("" & e.ToString(), False)
        End If

        If HasProcedureFile() = False Then
            Exit Sub
        End If

        If HasSampleFile() = False Then
            ShowMessage("", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If IsNothing(CurveCalculations.CurrentSample) Then
            Exit Sub
        End If
        If IsNothing(AppSettings.ActiveOptions) Then
            Exit Sub
        End If

        If IsNothing(CurveCalculations.CurrentSample.Points) Then
            ShowMessage("", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' remember the enabled lines
        lineSeries0 = Me.Chart1.Series(ResourceStrings.GetString(126281)).Enabled
        lineSeries1 = Me.Chart1.Series(ResourceStrings.GetString(126302)).Enabled
        lineSeries2 = Me.Chart1.Series(ResourceStrings.GetString(126323)).Enabled

        ' The three series are found by resource-string name. ShowBaseline switches the first two
        ' together and ShowReference switches the third, overriding what the user had shown until
        ' the states saved above are restored.
        If ReportSettingsCache.SavedSettings.ShowBaseline = True Then
            Me.Chart1.Series(ResourceStrings.GetString(126281)).Enabled = True
            Me.Chart1.Series(ResourceStrings.GetString(126302)).Enabled = True
        Else
            Me.Chart1.Series(ResourceStrings.GetString(126281)).Enabled = False
            Me.Chart1.Series(ResourceStrings.GetString(126302)).Enabled = False
        End If

        If ReportSettingsCache.SavedSettings.ShowReference = True Then
            Me.Chart1.Series(ResourceStrings.GetString(126323)).Enabled = True
        Else
            Me.Chart1.Series(ResourceStrings.GetString(126323)).Enabled = False
        End If

        ' The overlay is redrawn before the image is saved so that it appears in the saved chart.
        ' It is removed again right after.
        If ReportSettingsCache.SavedSettings.ShowOverlay Then RefreshCharts()

        ' save image of the chart
        GeneralHelpers.SaveChartImage(Me.Chart1, GetOutputFolder())

        If ReportSettingsCache.SavedSettings.ShowOverlay Then RemoveOverlayChartArea()
        ' Optionally reloads the curve data after the image is taken.
        If ReportSettingsCache.SavedSettings.ReloadCurves Then LoadCurveData()

        ' turn the lines back to their former state
        Me.Chart1.Series(ResourceStrings.GetString(126281)).Enabled = lineSeries0
        ' The user's on-screen series choices come back regardless of the report settings used for
        ' the image.
        Me.Chart1.Series(ResourceStrings.GetString(126302)).Enabled = lineSeries1
        Me.Chart1.Series(ResourceStrings.GetString(126323)).Enabled = lineSeries2

        ' The wait cursor covers the dispatch below and is reset to Default at the end, including
        ' for actions that match no Case.
        Me.Cursor = Cursors.WaitCursor              ' set cursor to Wait

        ' The settings slot is First while the output runs and is switched to Second once any
        ' dispatch finishes.
        ReportSettingsCache.CurrentSlot = ReportSettingsCache.SettingSlot.First

        Select Case e

            Case CalibrationAction.ShowBPReport

                ReportWriter.TitleText = Nothing
                ReportWriter.ExportHeader = Nothing
                ReportWriter.GroupLabel = Nothing

                ' Title, header and group label are cleared before output. The report form is
                ' shown modally, then the default instance is set to Nothing so the next access
                ' builds a new form.
                My.Forms.ReportForm.StartPosition = FormStartPosition.CenterScreen
                My.Forms.ReportForm.ShowDialog()
                My.Forms.ReportForm = Nothing

            Case CalibrationAction.PrintBPReportDirect

                ReportWriter.TitleText = Nothing
                ReportWriter.ExportHeader = Nothing
                ReportWriter.GroupLabel = Nothing

                ' Direct printing also disables the analysis controls and calls OpenAllCutFiles
                ' with True and then False, in that order.
                ReportWriter.ShowReport(Nothing)
                EnableAnalysisControls(False)
                OpenAllCutFiles(True)
                OpenAllCutFiles(False)

            Case CalibrationAction.PrintBPReportPDF

                ' print - send to printer (Prints to PDF)
                ReportWriter.SaveReportToFile(o_Prompt)

            ' Only this case and the direct print call ShowReport, and this one leaves the
            ' ReportWriter labels as they were.
            Case CalibrationAction.PrintBPReportForUserApp

                ' direct print to the user's printer
                ReportWriter.ShowReport(Nothing)

        End Select

        If LogWriter.DebugLogLevel = 1 Then LogWriter.WriteDebugLog("-", False)

        ' Reached on every action once the dispatch returns.
        ReportSettingsCache.CurrentSlot = ReportSettingsCache.SettingSlot.Second
        Me.Cursor = Cursors.Default                 ' return cursor

    End Sub

#End Region

End Class
