' Runs calibration report actions, builds the analysis info text, sets the shortcut label texts,
' and styles, zooms and scales the analysis chart. RunAnalysisProcedure checks that a procedure, a
' sample and its data are loaded. It then switches chart series on or off to match the report
' filter, saves the chart image, restores the series and hands off to the report form or
' ReportWriter. ReportSettingsCache.CurrentSlot is set before the report dispatch and set again
' after it. ResetChartStyle, ResetChartZoom and other callers end by calling UpdateChartAxes,
' which recomputes tick spacing and HitTolerance from the current zoom. Nearly every flag,
' comparison value and index comes from ResourceData, and text comes from ResourceStrings, so
' which branch runs depends on those stored values.
Option Explicit On
Imports System.Globalization

Partial Public NotInheritable Class AnalysisForm
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Declared WithEvents so the Handles clause on BuildAppearanceMenu can bind to this item's
  ''' DropDownOpening event.
  ''' </summary>
  Friend WithEvents MenuAppearance As System.Windows.Forms.ToolStripMenuItem
  ''' <summary>
  ''' These shortcut labels get their Text only from UpdateShortCutLabels in this file.
  ''' </summary>
  Friend WithEvents lblCalibrationClearComponentShortCut As System.Windows.Forms.Label
  Friend WithEvents lblCalibrationAssignComponentShortCut As System.Windows.Forms.Label
  Friend WithEvents lblCalibrationAssignPeaksForwardShortCut As System.Windows.Forms.Label
  Friend WithEvents lblCalibrationSetAreaShortCut As System.Windows.Forms.Label
  Friend WithEvents lblCalibrationClearPeaksForwardShortCut As System.Windows.Forms.Label
  Friend WithEvents lblCalibrationSelectNextCalPeakComponentShortCut As System.Windows.Forms.Label
  Friend WithEvents lblCalibrationSelectPreviousCalPeakComponentShortCut As System.Windows.Forms.Label

#Region "Analysis Procedure Context Menus"

  ''' <summary>
  ''' Runs the selected calibration action after checking that a procedure, a sample and its data are loaded
  ''' </summary>
  ''' <param name="action">Calibration action that has been selected</param>
  ''' <param name="procText">Procedure text passed to the report writer</param>
  ''' <remarks></remarks>
  Private Sub RunAnalysisProcedure(ByVal action As CalibrationAction, Optional ByVal procText As String = Nothing)
    ' Debug lines are written only when the log level equals a stored value; the second line
    ' appends the enum name of the action.
    If LogWriter.DebugLogLevel = ResourceData.ReadInt32(80484) Then
      LogWriter.WriteDebugLog(ResourceStrings.GetString(130303), ResourceData.ReadInt32(80488) <> 0)
      LogWriter.WriteDebugLog(ResourceStrings.GetString(129900) & action.ToString(), ResourceData.ReadInt32(80492) <> 0)
    End If
    ' The Boolean is turned into 1 or 0 and compared with a stored integer, so that value decides
    ' whether a missing or a present procedure aborts the run.
    If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(80496) Then
      Return
    End If

    ' Unlike the procedure check, this case tells the user with a message box before returning.
    If If(HasSampleFile(), 1, 0) = ResourceData.ReadInt32(80500) Then
      ShowMessage(ResourceStrings.GetString(129935), CType(ResourceData.ReadInt32(80504), MessageBoxButtons), CType(ResourceData.ReadInt32(80508), MessageBoxIcon))
      Return
    End If

    ' Missing sample, options or report selection end the run silently, with no message.
    If IsNothing(CurveCalculations.CurrentSample) Then
      Return
    End If
    If IsNothing(AppSettings.ActiveOptions) Then
      Return
    End If
    If IsNothing(AppSettings.ReportSelection) Then
      Return
    End If
    ' The sample object can exist while its Percents are still Nothing, and that case gets its own
    ' message.
    If IsNothing(CurveCalculations.CurrentSample.Percents) Then
      ShowMessage(ResourceStrings.GetString(130040), CType(ResourceData.ReadInt32(80512), MessageBoxButtons), CType(ResourceData.ReadInt32(80516), MessageBoxIcon))
      Return
    End If

    'Keep the current series states
    Dim sslds As Boolean = Me.Chart1.Series.Item(ResourceStrings.GetString(126281)).Enabled
    Dim slf As Boolean = Me.Chart1.Series.Item(ResourceStrings.GetString(126302)).Enabled
    Dim cfu As Boolean = Me.Chart1.Series.Item(ResourceStrings.GetString(126323)).Enabled

    ' Both branches set the same two series, so ShowMaterialLines decides which pair of stored
    ' flags they get.
    If If(ReportSettingsCache.ActiveFilter.ShowMaterialLines, 1, 0) = ResourceData.ReadInt32(80520) Then
      Me.Chart1.Series.Item(ResourceStrings.GetString(126281)).Enabled = ResourceData.ReadInt32(80524) <> 0
      Me.Chart1.Series.Item(ResourceStrings.GetString(126302)).Enabled = ResourceData.ReadInt32(80528) <> 0
    Else
      Me.Chart1.Series.Item(ResourceStrings.GetString(126281)).Enabled = ResourceData.ReadInt32(80532) <> 0
      Me.Chart1.Series.Item(ResourceStrings.GetString(126302)).Enabled = ResourceData.ReadInt32(80536) <> 0
    End If

    ' PlotBp governs only the third captured series.
    If If(ReportSettingsCache.ActiveFilter.PlotBp, 1, 0) = ResourceData.ReadInt32(80540) Then
      Me.Chart1.Series.Item(ResourceStrings.GetString(126323)).Enabled = ResourceData.ReadInt32(80544) <> 0
    Else
      Me.Chart1.Series.Item(ResourceStrings.GetString(126323)).Enabled = ResourceData.ReadInt32(80548) <> 0
    End If

    ' The image is saved while the filter-driven series states are in effect, so the export
    ' follows the report filter rather than the on-screen toggles; the restore right after puts
    ' the user's view back.
    GeneralHelpers.SaveChartImage(Me.Chart1, GetOutputFolder())
    'Return back original series status
    Me.Chart1.Series.Item(ResourceStrings.GetString(126281)).Enabled = sslds
    Me.Chart1.Series.Item(ResourceStrings.GetString(126302)).Enabled = slf
    Me.Chart1.Series.Item(ResourceStrings.GetString(126323)).Enabled = cfu

    ' The wait cursor is set only after the image is saved and is set back to Default once the
    ' report step has finished.
    Me.Cursor = Cursors.WaitCursor
    ' CurrentSlot is switched to a stored slot for the report calls and set to another stored slot
    ' after them.
    ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(80552), ReportSettingsCache.SettingSlot)

    ' The action is offset by a stored base: 0 opens the report form modally, 1 shows the report,
    ' 2 saves it with procText, and any other result does nothing.
    Select Case CInt(action) - ResourceData.ReadInt32(80556)
      Case 0
        My.Forms.ReportForm.StartPosition = CType(ResourceData.ReadInt32(80560), FormStartPosition)
        My.Forms.ReportForm.ShowDialog()
        ' Setting a My.Forms default instance to Nothing disposes it, so the next access builds a
        ' fresh ReportForm.
        My.Forms.ReportForm = Nothing
      Case 1
        ReportWriter.ShowReport(Nothing)
      Case 2
        ' procText is optional, so this may pass Nothing to SaveReportToFile.
        ReportWriter.SaveReportToFile(procText)
    End Select

    If LogWriter.DebugLogLevel = ResourceData.ReadInt32(80564) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(130366), ResourceData.ReadInt32(80568) <> 0)
    ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(80572), ReportSettingsCache.SettingSlot)
    Me.Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' Exports the chart image and runs the selected calibration action
  ''' </summary>
  ''' <param name="action">Calibration action that has been selected</param>
  ''' <param name="procText">Procedure text passed to the report writer</param>
  ''' <remarks></remarks>
  Private Sub RunProcedureWithDialog(ByVal action As CalibrationAction, Optional ByVal procText As String = Nothing)
    ' Same procedure-file test as RunAnalysisProcedure, but this path does not require a loaded
    ' sample or its Percents.
    If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(80576) Then
      Return
    End If
    If IsNothing(AppSettings.DisplayOptions) Then
      Return
    End If
    'Do nothing if no reference or target file is selected
    If IsNothing(Me.ReferenceFile) And IsNothing(Me.TargetFile) Then
      ' The run is abandoned only when both files are Nothing; either one alone is enough to
      ' continue.
      Return
    End If

    Me.Cursor = Cursors.WaitCursor
    ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(80580), ReportSettingsCache.SettingSlot)
    ' The chart is exported as it is shown; no series states are switched here.
    ExportChartImage()

    ' The save branch here is case 4, not 2, so which action values save differs from
    ' RunAnalysisProcedure.
    Select Case CInt(action) - ResourceData.ReadInt32(80584)
      Case 0
        My.Forms.ReportForm.StartPosition = CType(ResourceData.ReadInt32(80588), FormStartPosition)
        My.Forms.ReportForm.ShowDialog()
        My.Forms.ReportForm = Nothing
      Case 1
        ReportWriter.ShowReport(Nothing)
      Case 4
        ReportWriter.SaveReportToFile(procText)
    End Select

    ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(80592), ReportSettingsCache.SettingSlot)
    Me.Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' Exports the report when a procedure, a sample and a procedure file are loaded
  ''' </summary>
  ''' <param name="bEnabled">Flag passed to the report export</param>
  ''' <remarks></remarks>
  Private Sub EnableAnalysisControls(ByVal bEnabled As Boolean)
    ' Each missing link in the chain (host, current procedure, its file name, sample, options,
    ' procedure file) ends the call silently.
    If IsNothing(Me.Host) Then
      Return
    End If
    If IsNothing(Me.Host.CurrProc) Then
      Return
    End If
    If IsNothing(Me.Host.CurrProc.FileName) Then
      Return
    End If
    If IsNothing(CurveCalculations.CurrentSample) Then
      Return
    End If
    If IsNothing(AppSettings.ActiveOptions) Then
      Return
    End If
    If IsNothing(Me.ProcedureFile) Then
      Return
    End If
    ' Despite the method name, the only effect is this export; bEnabled is passed through
    ' unchanged.
    ReportWriter.ExportReport(bEnabled)
  End Sub

#End Region

#Region "Dashboard Form Setup"

  ''' <summary>
  ''' Collects the tab pages of the options form by name
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub LoadOptionsTabs()
    ' Touching My.Forms.OptionsForm creates its default instance if needed, and each page is
    ' stored under its Name.
    For Each page As TabPage In My.Forms.OptionsForm.tabOptions.TabPages
      OptionsTabs.Add(page.Name, page)
    Next
  End Sub

  ''' <summary>
  ''' Collects the tab pages of the correlations form by name
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub LoadCorrelationTabs()
    ' Same pattern as LoadOptionsTabs, keyed by page Name from the correlations form.
    For Each page As TabPage In My.Forms.CorrelationModelForm.tabCorrelations.TabPages
      CorrelationTabs.Add(page.Name, page)
    Next
  End Sub

#End Region

#Region "Chart Select/ View Data"

  ''' <summary>
  ''' Builds the procedure and sample information for the selected view and posts it in the lblAnalysisInfo label
  ''' </summary>
  ''' <param name="e">View mode that has been selected</param>
  ''' <remarks></remarks>
  Private Sub BuildAnalysisInfoText(ByVal e As AnalysisViewMode)
    ' Label and separator texts are read once and reused in every branch below.
    Dim sampleLabel As String = ResourceStrings.GetString(130425)
    Dim procedureLabel As String = ResourceStrings.GetString(130452)
    Dim acquiredLabel As String = ResourceStrings.GetString(130485)
    Dim infoSeparator As String = ResourceStrings.GetString(130520)

    ' The label is cleared first, so a view mode with no matching case leaves it empty.
    Me.lblAnalysisInfo.Text = ""
    Dim strInfo As String = ""
    Dim sampleName As String = GetSampleName()
    Dim procedureName As String = GetProcedureFileName()

    ' The view mode is offset by a stored base: cases 2 and 0 combine procedure, sample and
    ' acquisition time, 3 shows only the procedure, and 1 shows only the sample.
    Select Case CInt(e) - ResourceData.ReadInt32(80596)
      Case 2
        ' The four If blocks test the four combinations of missing sample and procedure names; the
        ' null tests compare 1 or 0 with stored values, and a later matching block overwrites an
        ' earlier result.
        If If(IsNothing(sampleName), 1, 0) = ResourceData.ReadInt32(80600) And If(IsNothing(procedureName), 1, 0) = ResourceData.ReadInt32(80604) Then
          ' Every branch that appends Acquisition_Time reads it from Me.ProcedureFile, so that
          ' object must be set when such a branch runs.
          strInfo = procedureLabel & procedureName & infoSeparator & sampleLabel & sampleName & infoSeparator & acquiredLabel & Me.ProcedureFile.Acquisition_Time
        End If
        If If(IsNothing(sampleName), 1, 0) = ResourceData.ReadInt32(80644) And IsNothing(procedureName) Then
          strInfo = sampleLabel & sampleName & infoSeparator & acquiredLabel & Me.ProcedureFile.Acquisition_Time
        End If
        If IsNothing(sampleName) And If(IsNothing(procedureName), 1, 0) = ResourceData.ReadInt32(80672) Then
          ' A stored placeholder text stands in where the sample name is missing.
          strInfo = procedureLabel & procedureName & infoSeparator & sampleLabel & ResourceStrings.GetString(130531) & infoSeparator & acquiredLabel & Me.ProcedureFile.Acquisition_Time
        End If
        If IsNothing(sampleName) And IsNothing(procedureName) Then
          strInfo = sampleLabel & ResourceStrings.GetString(130531) & infoSeparator & acquiredLabel & Me.ProcedureFile.Acquisition_Time
        End If

      Case 3
        ' Single-line If: the procedure text is set only when the null test matches the stored
        ' value.
        If If(IsNothing(procedureName), 1, 0) = ResourceData.ReadInt32(80736) Then strInfo = procedureLabel & procedureName

      Case 0
        If If(IsNothing(sampleName), 1, 0) = ResourceData.ReadInt32(80740) And If(IsNothing(procedureName), 1, 0) = ResourceData.ReadInt32(80744) Then
          strInfo = procedureLabel & procedureName & infoSeparator & sampleLabel & sampleName & infoSeparator & acquiredLabel & Me.ProcedureFile.Acquisition_Time
        End If
        If If(IsNothing(sampleName), 1, 0) = ResourceData.ReadInt32(80784) And IsNothing(procedureName) Then
          strInfo = sampleLabel & sampleName & infoSeparator & acquiredLabel & Me.ProcedureFile.Acquisition_Time
        End If
        If IsNothing(sampleName) And If(IsNothing(procedureName), 1, 0) = ResourceData.ReadInt32(80812) Then
          ' Only this branch checks ProcedureFile before reading Acquisition_Time; if that check
          ' fails, just the procedure label and name are shown.
          If If(IsNothing(Me.ProcedureFile), 1, 0) = ResourceData.ReadInt32(80816) Then
            strInfo = procedureLabel & procedureName & infoSeparator & sampleLabel & ResourceStrings.GetString(130531) & infoSeparator & acquiredLabel & Me.ProcedureFile.Acquisition_Time
          Else
            strInfo = procedureLabel & procedureName
          End If
        End If

      Case 1
        ' Only the sample name and acquisition time appear; the procedure name is ignored.
        If If(IsNothing(sampleName), 1, 0) = ResourceData.ReadInt32(80856) Then
          strInfo = sampleLabel & sampleName & infoSeparator & acquiredLabel & Me.ProcedureFile.Acquisition_Time
        End If
    End Select

    Me.lblAnalysisInfo.Text = strInfo
  End Sub

  ''' <summary>
  ''' Shows the dashboard layout in the form
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub ShowDashboard()
    'check whether this dashboard should be automatically shown
    If Me.BaselineView.IsBatchMode Then Return

    ' Visibility comes from a stored flag; HideDashboard reads a different stored flag, so the two
    ' are not forced to be opposites.
    tabDashboard.Visible = ResourceData.ReadInt32(80884) <> 0
  End Sub

  ''' <summary>
  ''' Hides the dashboard layout in the form
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub HideDashboard()
    'check whether this dashboard should be automatically shown
    If Me.BaselineView.IsBatchMode Then Return

    tabDashboard.Visible = ResourceData.ReadInt32(80888) <> 0
  End Sub

#End Region

#Region "Form Setup"
  ''' <summary>
  ''' Clears the appearance menu item and adds the color name that matches the stored theme
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub BuildAppearanceMenu() Handles MenuAppearance.DropDownOpening

    ' The list is rebuilt on every opening so items do not pile up across openings.
    MenuAppearance.DropDownItems.Clear()
    Dim colorname As String = String.Empty
    ' The settings file is located from ActiveTitle and read by GetAppearance.
    Dim settingsFile As New IniFile(Me.ActiveTitle)

    Dim theme As String = SettingsStore.GetAppearance(CType(ResourceData.ReadInt32(80892), SettingsStore.AppearanceSetting), settingsFile)

    ' The stored theme text is compared with SettingKey enum names, and the match picks another
    ' enum name as the menu text; anything unmatched falls to the last name.
    If theme = CType(ResourceData.ReadInt32(80896), Codes.SettingKey).ToString() Then
      colorname = CType(ResourceData.ReadInt32(80908), Codes.SettingKey).ToString()
    ElseIf theme = CType(ResourceData.ReadInt32(80912), Codes.SettingKey).ToString() Then
      colorname = CType(ResourceData.ReadInt32(80924), Codes.SettingKey).ToString()
    Else
      colorname = CType(ResourceData.ReadInt32(80928), Codes.SettingKey).ToString()
    End If

    Dim item As ToolStripItem = Me.MenuAppearance.DropDownItems.Add(colorname)
  End Sub

  ''' <summary>
  ''' Warns the user when the current culture uses an unexpected decimal separator
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub CheckDecimalSeparator()
    ' Reads the separator of the current thread culture, so a change in regional settings shows up
    ' the next time this runs.
    Dim numinfo As NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
    Dim Sep As String = numinfo.NumberDecimalSeparator
    ' No warning is shown when the separator equals the expected stored string.
    If Sep = ResourceStrings.GetString(112476) Then Return
    Dim settingName As String = ResourceStrings.GetString(130546)
    Dim infostring As String = ResourceStrings.GetString(130553) & settingName & ResourceStrings.GetString(130662)
    ShowMessage(infostring, CType(ResourceData.ReadInt32(80940), MessageBoxButtons), CType(ResourceData.ReadInt32(80944), MessageBoxIcon))
  End Sub

  ''' <summary>
  ''' Sets the shortcut texts of the calibration labels
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub UpdateShortCutLabels()
    ' Each key character is built from a stored code point with ChrW.
    Dim charAS As Char = ChrW(ResourceData.ReadInt32(80948))
    Dim charCC As Char = ChrW(ResourceData.ReadInt32(80952))
    Dim charAC As Char = ChrW(ResourceData.ReadInt32(80956))
    Dim charCL As Char = ChrW(ResourceData.ReadInt32(80960))
    Dim charPF As Char = ChrW(ResourceData.ReadInt32(80964))
    Dim charPC As Char = ChrW(ResourceData.ReadInt32(80968))
    Dim preText As String = ResourceStrings.GetString(130912)
    ' Each linked text wraps its key character between the same stored prefix and suffix strings.
    Dim linkedTextAS As String = ResourceStrings.GetString(59930) & CStr(charAS) & ResourceStrings.GetString(59933)
    Dim linkedTextCC As String = ResourceStrings.GetString(59930) & CStr(charCC) & ResourceStrings.GetString(59933)
    Dim linkedTextAC As String = ResourceStrings.GetString(59930) & CStr(charAC) & ResourceStrings.GetString(59933)
    Dim linkedTextCL As String = ResourceStrings.GetString(59930) & CStr(charCL) & ResourceStrings.GetString(59933)
    Dim linkedTextPF As String = ResourceStrings.GetString(59930) & CStr(charPF) & ResourceStrings.GetString(59933)
    Dim linkedTextPC As String = ResourceStrings.GetString(59930) & CStr(charPC) & ResourceStrings.GetString(59933)

    ' Each label is made of the shared lead text, a shared middle string and its own linked key
    ' text.
    Me.lblCalibrationAssignComponentShortCut.Text = preText & ResourceStrings.GetString(130932) & linkedTextAS
    Me.lblCalibrationClearComponentShortCut.Text = preText & ResourceStrings.GetString(130932) & linkedTextCC
    Me.lblCalibrationAssignPeaksForwardShortCut.Text = preText & ResourceStrings.GetString(130932) & linkedTextAC
    Me.lblCalibrationClearPeaksForwardShortCut.Text = preText & ResourceStrings.GetString(130932) & linkedTextCL
    Me.lblCalibrationSelectNextCalPeakComponentShortCut.Text = preText & ResourceStrings.GetString(130932) & linkedTextAS
    Me.lblCalibrationSelectNextCalPeakComponentShortCut.Text = preText & ResourceStrings.GetString(130932) & linkedTextPF
    Me.lblCalibrationSelectPreviousCalPeakComponentShortCut.Text = preText & ResourceStrings.GetString(130932) & linkedTextPC
    ' The set-area label uses a different middle string and has no key character.
    Me.lblCalibrationSetAreaShortCut.Text = preText & ResourceStrings.GetString(130939)
  End Sub
#End Region

#Region "Analysis Window"
#Region "SETUP,LAYOUT"
  ''' <summary>
  ''' Rebuilds the chart style, sets the grid lines and applies the chart titles
  ''' </summary>
  ''' <remarks></remarks>
  Friend Sub ResetChartStyle()
    If LogWriter.DebugLogLevel = ResourceData.ReadInt32(80972) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(130960), ResourceData.ReadInt32(80976) <> 0)
    ' The plot mode is reset before series are rebuilt, so the styling steps below run under that
    ' mode.
    CurrentMode = CType(ResourceData.ReadInt32(80980), PlotMode)
    ' Display colors are reloaded before the series are built, so new series pick up the current
    ' colors.
    ColorSettings.ReloadDisplayInfo()
    ChartStyles.BuildSeries()
    ChartStyles.ApplyToggleColors()
    ChartStyles.ConfigureChartAreas()
    ' The chart background follows the form's own BackColor.
    ChartStyles.SetChartBackground(Me.BackColor)
    ' Axis intervals are updated before the grids and titles are set; the call does nothing while
    ' _chartLocked is set.
    UpdateChartAxes()
    ' Grid lines are toggled by chart area index, not by name.
    Me.Chart1.ChartAreas.Item(ResourceData.ReadInt32(80984)).AxisX.MajorGrid.Enabled = ResourceData.ReadInt32(80988) <> 0
    Me.Chart1.ChartAreas.Item(ResourceData.ReadInt32(80992)).AxisY.MajorGrid.Enabled = ResourceData.ReadInt32(80996) <> 0
    ApplyChartTitles(CType(ResourceData.ReadInt32(81000), PlotMode))
  End Sub

  ''' <summary>
  ''' Resets the zoom, sets the background color and the axis limits of the chart area
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub ApplyChartLayout()
    ' Zoom is reset first, so the fixed axis limits below apply to the full unzoomed view.
    ResetXZoom()
    ResetYZoom()

    ' The chart takes the stored _chartBackground, and the area is made transparent so that color
    ' shows through.
    Chart1.BackColor = Me._chartBackground
    Me.Chart1.ChartAreas.Item(ResourceData.ReadInt32(81004)).BackColor = Color.Transparent

    ' All four axis limits are fixed from stored doubles instead of being scaled to the data.
    Me.Chart1.ChartAreas.Item(ResourceData.ReadInt32(81008)).AxisY.Minimum = ResourceData.ReadDouble(81012)
    Me.Chart1.ChartAreas.Item(ResourceData.ReadInt32(81020)).AxisY.Maximum = ResourceData.ReadDouble(81024)
    Me.Chart1.ChartAreas.Item(ResourceData.ReadInt32(81032)).AxisX.Minimum = ResourceData.ReadDouble(81036)
    Me.Chart1.ChartAreas.Item(ResourceData.ReadInt32(81044)).AxisX.Maximum = ResourceData.ReadDouble(81048)
    ApplyChartTitles(CType(ResourceData.ReadInt32(81056), PlotMode))
  End Sub
#End Region

#Region "ZOOMING"
  ''' <summary>
  ''' Sets the chart area zoom and cursor selection settings
  ''' </summary>
  ''' <param name="zoomable">Flag to select the zoom settings</param>
  ''' <remarks></remarks>
  Private Sub SetChartZoomMode(ByVal zoomable As Boolean)
    ' The flag is compared with a stored value; one branch hides the cursor line and selection
    ' colors, and the other shows a dark gray selection and turns on Y-axis user selection.
    If If(zoomable, 1, 0) = ResourceData.ReadInt32(81060) Then
      With Chart1.ChartAreas.Item(ResourceData.ReadInt32(81064))
        .AxisX.ScaleView.Zoomable = ResourceData.ReadInt32(81068) <> 0
        .AxisY.ScaleView.Zoomable = ResourceData.ReadInt32(81072) <> 0
        .CursorY.LineColor = Color.Transparent
        .CursorX.SelectionColor = Color.Transparent
        .CursorY.SelectionColor = Color.Transparent
      End With
    Else
      With Chart1.ChartAreas.Item(ResourceData.ReadInt32(81076))
        .AxisX.ScaleView.Zoomable = ResourceData.ReadInt32(81080) <> 0
        .AxisY.ScaleView.Zoomable = ResourceData.ReadInt32(81084) <> 0
        .CursorX.SelectionColor = Color.DarkGray
        .CursorY.SelectionColor = Color.DarkGray
        .CursorY.IsUserSelectionEnabled = ResourceData.ReadInt32(81088) <> 0
      End With
    End If

  End Sub

  ''' <summary>
  ''' Resets the zoom of the chart area and updates the axes
  ''' </summary>
  ''' <param name="e">Flag to select a full zoom reset</param>
  ''' <remarks></remarks>
  Private Sub ResetChartZoom(ByVal e As Boolean)
    ' The chart is hidden during the reset so intermediate zoom steps are not drawn, and it is
    ' shown again before the axes are updated.
    Chart1.Visible = ResourceData.ReadInt32(81092) <> 0
    Dim switchZoom As Boolean = e
    If switchZoom Then
      ' The inner test compares the flag with a stored value; a full reset happens only when both
      ' tests pass, otherwise nothing is reset on this path.
      If If(switchZoom, 1, 0) = ResourceData.ReadInt32(81096) Then
        'Suspend layout to control the points on it
        Chart1.SuspendLayout()
        ' Capture is toggled around the reset and set again afterwards so mouse input does not
        ' affect the view while it changes.
        Chart1.Capture = ResourceData.ReadInt32(81100) <> 0
        ' ZoomReset with no argument undoes one zoom level, so looping while IsZoomed is true
        ' clears the whole zoom history.
        While Chart1.ChartAreas.Item(ResourceStrings.GetString(9778)).AxisX.ScaleView.IsZoomed
          Chart1.ChartAreas.Item(ResourceStrings.GetString(9778)).AxisX.ScaleView.ZoomReset()
        End While
        While Chart1.ChartAreas.Item(ResourceStrings.GetString(9778)).AxisY.ScaleView.IsZoomed
          Chart1.ChartAreas.Item(ResourceStrings.GetString(9778)).AxisY.ScaleView.ZoomReset()
        End While
        Chart1.Capture = ResourceData.ReadInt32(81104) <> 0
        Chart1.ResumeLayout()
      End If
    Else
      Try
        'Suspend layout to control the points on it
        Chart1.SuspendLayout()
        Chart1.Capture = ResourceData.ReadInt32(81108) <> 0
        ' ZoomReset(i) undoes i saved zoom levels at each step, with the start, end and step read
        ' from stored values.
        For i As Integer = ResourceData.ReadInt32(81112) To ResourceData.ReadInt32(81120) Step ResourceData.ReadInt32(81116)
          If Chart1.ChartAreas.Item(ResourceStrings.GetString(9778)).AxisX.ScaleView.IsZoomed Then
            Chart1.ChartAreas.Item(ResourceStrings.GetString(9778)).AxisX.ScaleView.ZoomReset(i)
          End If

          If Chart1.ChartAreas.Item(ResourceStrings.GetString(9778)).AxisY.ScaleView.IsZoomed Then
            Chart1.ChartAreas.Item(ResourceStrings.GetString(9778)).AxisY.ScaleView.ZoomReset(i)
          End If
        Next
        Chart1.Capture = ResourceData.ReadInt32(81124) <> 0
        Chart1.ResumeLayout()

      Catch
        ' On any exception capture and layout are restored and the error is swallowed, so the axes
        ' are still updated below.
        Chart1.Capture = ResourceData.ReadInt32(81128) <> 0
        Chart1.ResumeLayout()
      End Try
    End If
    Chart1.Visible = ResourceData.ReadInt32(81132) <> 0
    UpdateChartAxes()
  End Sub
#End Region

  ''' <summary>
  ''' Changes the enabled state of every series whose name differs from the given name
  ''' </summary>
  ''' <param name="sChartName">Name of the series that is left unchanged</param>
  ''' <remarks></remarks>
  Private Sub EnableSeriesByName(ByVal sChartName As String)
    ' The state of this series is read before the loop, which may change it.
    Dim appstate As Boolean = Me.Chart1.Series.Item(ResourceStrings.GetString(126340)).Enabled
    ' The loop runs from a stored start index to the series count minus a stored amount,
    ' inclusive.
    Dim maxcnt As Integer = Me.Chart1.Series.Count - ResourceData.ReadInt32(81136)
    For i As Integer = ResourceData.ReadInt32(81140) To maxcnt Step ResourceData.ReadInt32(81156)
      ' Every series whose name differs from sChartName gets the same stored flag; the named
      ' series keeps its state.
      If Me.Chart1.Series.Item(i).Name <> sChartName Then Me.Chart1.Series.Item(i).Enabled = ResourceData.ReadInt32(81152) <> 0
    Next
    ' DisableBoundarySeries runs only if the captured series was enabled before the loop.
    If appstate Then DisableBoundarySeries()
  End Sub

  ''' <summary>
  ''' Sets the x-axis interval, minor tick interval and label format from the current zoom state
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub UpdateChartAxes()
    ' While the chart is locked the axes keep their current settings.
    If _chartLocked Then Return

    ' Visibility is restored at the end only if the chart was visible on entry.
    Dim wasVisible As Boolean = Chart1.Visible
    Chart1.Visible = ResourceData.ReadInt32(81160) <> 0
    Dim viewSpan As Double = ResourceData.ReadDouble(81164)
    Dim axisScale As Double = ResourceData.ReadDouble(81172)
    Dim defaultInterval As Double = ResourceData.ReadDouble(81180)
    ' zoomRatio is the visible width over AxisX.Maximum; a view of 200 to 400 on a maximum of 1000
    ' gives 0.2, and a maximum of 0 gives Infinity or NaN, since Double division does not throw.
    Dim zoomRatio As Double = (Chart1.ChartAreas.Item(ResourceData.ReadInt32(81188)).AxisX.ScaleView.ViewMaximum - Chart1.ChartAreas.Item(ResourceData.ReadInt32(81192)).AxisX.ScaleView.ViewMinimum) / Chart1.ChartAreas.Item(ResourceData.ReadInt32(81196)).AxisX.Maximum
    axisScale = Chart1.ChartAreas.Item(ResourceData.ReadInt32(81200)).AxisX.Maximum / defaultInterval
    ' Because axisScale is Maximum divided by defaultInterval, viewSpan equals the visible width
    ' times defaultInterval over Maximum; the 200-to-400 view on 1000 gives 0.2 times
    ' defaultInterval.
    viewSpan = (Chart1.ChartAreas.Item(ResourceData.ReadInt32(81204)).AxisX.ScaleView.ViewMaximum - Chart1.ChartAreas.Item(ResourceData.ReadInt32(81208)).AxisX.ScaleView.ViewMinimum) / axisScale
    With Chart1.ChartAreas.Item(ResourceData.ReadInt32(81212))
      If .AxisX.ScaleView.IsZoomed Then
        ' While zoomed, tick and minor-tick spacing scale with zoomRatio, so narrower views get
        ' proportionally finer ticks.
        .AxisX.Interval = zoomRatio * ResourceData.ReadDouble(81216)
        .AxisX.MinorTickMark.Interval = zoomRatio / ResourceData.ReadDouble(81224)
        .AxisX.LabelStyle.Format = ResourceStrings.GetString(18195)
        ' HitTolerance shrinks with the visible span, so a tighter zoom gives a smaller tolerance.
        HitTolerance = viewSpan / ResourceData.ReadDouble(81232)
      Else
        ' Unzoomed, the axis uses the stored default interval and a fixed stored tolerance; both
        ' branches use the same label format.
        .AxisX.Interval = defaultInterval
        .AxisX.MinorTickMark.Interval = defaultInterval / ResourceData.ReadDouble(81240)
        .AxisX.LabelStyle.Format = ResourceStrings.GetString(18195)
        HitTolerance = ResourceData.ReadDouble(81248)
      End If
    End With
    If wasVisible Then Chart1.Visible = ResourceData.ReadInt32(81256) <> 0
  End Sub
#End Region

End Class
