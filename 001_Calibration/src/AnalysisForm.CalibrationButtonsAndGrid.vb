' Handles the calibration tab of AnalysisForm: its buttons, editing and validating the calibration
' grid, choosing which chart series drives the grid, and bringing in RT mix and procedure files.
' Button and grid events pass control to private helpers, which change shared state through
' ApplyCalibrationState and CalibrationCalculator's grid operations, then refresh colours, labels
' and button states. Shared state includes CurrentMode, Host.CurrProc, BaselineView.IsBatchMode
' and AppSettings.ActiveOptions.SourceName; the source name decides whether the grid is sorted
' descending or ascending after each reload. Numeric settings, message texts, flags and enum
' values are all read from ResourceData and ResourceStrings, not written inline.
Imports System.IO

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

#Region " S A M P L E S   TAB "

#Region "------- Procedure Table Group Procedures --------"

    ''' <summary>
    ''' Asks for confirmation first. A negative answer leaves everything untouched; otherwise the
    ''' calibration state is reapplied with no file and no source procedure, and the dashboard tab's
    ''' visibility is then set from a stored flag.
    ''' </summary>
    Private Sub OnConfirmDashboardClick(ByVal e As Object, ByVal o As System.EventArgs) Handles btnCalibrationResetComponents.Click
        Dim Response As DialogResult = MessageBox.Show(ResourceStrings.GetString(145398), ResourceStrings.GetString(20157), CType(ResourceData.ReadInt32(97232), MessageBoxButtons), CType(ResourceData.ReadInt32(97236), MessageBoxIcon), CType(ResourceData.ReadInt32(97240), MessageBoxDefaultButton))
        ' The message box result is compared with a DialogResult read from ResourceData, and a
        ' match ends the handler before any state changes.
        If Response = CType(ResourceData.ReadInt32(97244), DialogResult) Then Exit Sub
        ' Passing Nothing for both the file name and the procedure applies the chosen view mode
        ' without bringing in new file data.
        ApplyCalibrationState(CType(ResourceData.ReadInt32(97248), AnalysisViewMode), Nothing, ResourceData.ReadInt32(97252) <> 0, Nothing)
        tabDashboard.Visible = ResourceData.ReadInt32(97256) <> 0
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only if it is attached to an event elsewhere. It does
    ''' nothing when the procedure's RTMixCount equals a stored value; otherwise it reapplies the
    ''' calibration state before the optional recalculation.
    ''' </summary>
    Private Sub OnRefreshProcedure(ByVal e As Object, ByVal o As System.EventArgs)
        If Host.CurrProc.RTMixCount = ResourceData.ReadInt32(97260) Then Exit Sub
        ApplyCalibrationState(CType(ResourceData.ReadInt32(97264), AnalysisViewMode), Nothing, ResourceData.ReadInt32(97268) <> 0, Nothing)
        ' RunCalculation runs only when the Nothing-ness of ProcedureFile matches the stored flag,
        ' and it always runs after the state change above.
        If IsNothing(ProcedureFile) = (ResourceData.ReadInt32(97272) <> 0) Then RunCalculation()
    End Sub

    ''' <summary>
    ''' Despite its name, it only forwards the remove-components click to
    ''' RemoveSelectedCalibrationRows.
    ''' </summary>
    Private Sub OnReloadClick(ByVal e As Object, ByVal o As System.EventArgs) Handles btnCalibrationRemoveComponents.Click
        RemoveSelectedCalibrationRows()
    End Sub

    Private Sub OnLoadCalibrationFile(ByVal e As Object, ByVal o As System.EventArgs) Handles btnCalibrationAddComponents.Click
        LoadCalibrationFile()
    End Sub

    ''' <summary>
    ''' Builds the pressure-curve plot from three parallel arrays (names, positive T values, and
    ''' values converted by the procedure's Celsius setting). The plot is filled only when every
    ''' array exists, each meets a minimum count, and the two numeric arrays have the same upper
    ''' bound. The grid is re-sorted in every case that gets past the checks.
    ''' </summary>
    Private Sub OnGenerateReport(ByVal e As Object, ByVal o As System.EventArgs) Handles btnCalibrationViewCurve.Click
        Dim TitleText() As String = CalibrationCalculator.GetNames()
        Dim Contents() As Double = CalibrationCalculator.GetPositiveTValues()
        Dim Responses() As Double = CalibrationCalculator.GetValues(Host.CurrProc.IsCelsius)

        ' Or is not short-circuiting, so all three IsNothing tests run; any missing array shows
        ' the same message as the count check below.
        If IsNothing(Contents) Or IsNothing(Responses) Or IsNothing(TitleText) Then
            ShowMessage(ResourceStrings.GetString(145542), CType(ResourceData.ReadInt32(97276), MessageBoxButtons), CType(ResourceData.ReadInt32(97280), MessageBoxIcon))
        Else
            ' The minimum counts come from ResourceData, and each array is checked on its own, so
            ' one short array is enough to block the plot.
            If Contents.Count < ResourceData.ReadInt32(97284) Or Responses.Count < ResourceData.ReadInt32(97288) Or TitleText.Count < ResourceData.ReadInt32(97292) Then
                ShowMessage(ResourceStrings.GetString(145542), CType(ResourceData.ReadInt32(97296), MessageBoxButtons), CType(ResourceData.ReadInt32(97300), MessageBoxIcon))
            Else
                ' The grid is sorted descending before the plot data is handed over. It is sorted
                ' again below by the source-name rule, so its final order does not depend on this
                ' call.
                CalibrationCalculator.SortGridDescending()
                ' Worked case: 6 contents and 6 responses give upper bounds 5 and 5, which pass if
                ' 5 exceeds the stored minimum. With 6 and 5 the bounds differ and no plot is
                ' drawn, though the sort below still runs.
                If Contents.GetUpperBound(ResourceData.ReadInt32(97304)) > ResourceData.ReadInt32(97308) And Responses.GetUpperBound(ResourceData.ReadInt32(97312)) > ResourceData.ReadInt32(97316) And Contents.GetUpperBound(ResourceData.ReadInt32(97320)) = Responses.GetUpperBound(ResourceData.ReadInt32(97324)) Then

                    ' Draw the calibration curve with resultant statistics
                    AppContext.AppContext.PressureCurveForm._componentLabels = Nothing
                    AppContext.AppContext.PressureCurveForm._componentLabels = TitleText
                    AppContext.AppContext.PressureCurveForm.XValues = Nothing
                    AppContext.AppContext.PressureCurveForm.XValues = Contents
                    AppContext.AppContext.PressureCurveForm.YValues = Nothing
                    AppContext.AppContext.PressureCurveForm.YValues = Responses

                    ' Draw the Y-Axis Title
                    AppContext.AppContext.PressureCurveForm.ChartTitle = Nothing

                    ' If CurrentMode matches none of the three stored mode values, ChartTitle
                    ' stays Nothing after being cleared above.
                    If CInt(CurrentMode) = ResourceData.ReadInt32(97328) Then AppContext.AppContext.PressureCurveForm.ChartTitle = ChartStyles.PrimaryColors.Label
                    If CInt(CurrentMode) = ResourceData.ReadInt32(97332) Or CInt(CurrentMode) = ResourceData.ReadInt32(97336) Then AppContext.AppContext.PressureCurveForm.ChartTitle = ChartStyles.SecondaryColors.Label

                    ' The Y-axis title joins a shared prefix, one character from Chr of a stored
                    ' code, and a unit string chosen by the procedure's Celsius setting.
                    If Host.CurrProc.IsCelsius Then
                        AppContext.AppContext.PressureCurveForm.YAxisTitle = ResourceStrings.GetString(145894) & Chr(ResourceData.ReadInt32(97340)) & ResourceStrings.GetString(4390)
                    Else
                        AppContext.AppContext.PressureCurveForm.YAxisTitle = ResourceStrings.GetString(145894) & Chr(ResourceData.ReadInt32(97344)) & ResourceStrings.GetString(4387)
                    End If

                    GeneralHelpers.CenterFormOver(Me, AppContext.AppContext.PressureCurveForm, CType(ResourceData.ReadInt32(97348), FormStartPosition))
                End If
                ' Sort rule used throughout this file: descending when SourceName equals either of
                ' two resource strings, ascending for any other source name.
                If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Then
                    CalibrationCalculator.SortGridDescending()
                Else
                    CalibrationCalculator.SortGridAscending()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the current calibration as the active RT mix. It validates first, may ask for
    ''' confirmation when the procedure already holds RT mix entries, reapplies the state,
    ''' recalculates, refreshes feedback and buttons, and warns about a reserved cut name. Debug log
    ''' entries bracket the run only at one stored log level.
    ''' </summary>
    Private Sub OnSaveProcedure(ByVal e As Object, ByVal o As System.EventArgs) Handles btnCalibrationSaveAsActiveRTMix.Click
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(97368) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(145905), ResourceData.ReadInt32(97372) <> 0)
        If IsNothing(Host) Then Exit Sub
        Dim ErrMsg As String = Nothing
        ' ValidateCalibration returns the Boolean and fills ErrMsg by reference. When the result
        ' matches the stored flag, ErrMsg is shown and saving stops.
        Dim RTMixMissing As Boolean = CalibrationCalculator.ValidateCalibration(ErrMsg)
        If RTMixMissing = (ResourceData.ReadInt32(97376) <> 0) Then
            ShowMessage(ErrMsg, CType(ResourceData.ReadInt32(97380), MessageBoxButtons), CType(ResourceData.ReadInt32(97384), MessageBoxIcon))
            Exit Sub
        End If

        ' Whenever this branch is reached and ErrMsg's Nothing-ness matches a flag, ErrMsg is
        ' shown, but the save carries on. And evaluates both operands.
        If RTMixMissing And (IsNothing(ErrMsg) = (ResourceData.ReadInt32(97388) <> 0)) Then
            ShowMessage(ErrMsg, CType(ResourceData.ReadInt32(97392), MessageBoxButtons), CType(ResourceData.ReadInt32(97396), MessageBoxIcon))
        End If

        Dim SaveActiveRTMixFileYesNo As Boolean = ResourceData.ReadInt32(97400) <> 0
        Dim Response As DialogResult = CType(ResourceData.ReadInt32(97404), DialogResult)
        ' The confirmation appears only when RTMixCount is above a stored threshold; below it the
        ' save goes ahead without asking.
        If Host.CurrProc.RTMixCount > ResourceData.ReadInt32(97408) Then
            Response = MessageBox.Show(ResourceStrings.GetString(145986), ApplicationTitle, CType(ResourceData.ReadInt32(97412), MessageBoxButtons), CType(ResourceData.ReadInt32(97416), MessageBoxIcon))
            If Response = CType(ResourceData.ReadInt32(97420), DialogResult) Then Exit Sub
        End If

        ' The state is applied with no file and no source procedure, so later steps work on the
        ' procedure already held by Host.
        ApplyCalibrationState(CType(ResourceData.ReadInt32(97424), AnalysisViewMode), Nothing, ResourceData.ReadInt32(97428) <> 0, Nothing)

        If IsNothing(ProcedureFile) = (ResourceData.ReadInt32(97432) <> 0) Then RunCalculation()
        UpdateFeedback()
        UpdateButtonStates(btnSaveProcedure)
        ' This check runs after the state has been applied and buttons refreshed, so the warning
        ' is about the newly saved state.
        If HasReservedCutName() Then
            Dim MsgToUser2 As String = ResourceStrings.GetString(146236)
            ShowMessage(MsgToUser2, CType(ResourceData.ReadInt32(97436), MessageBoxButtons), CType(ResourceData.ReadInt32(97440), MessageBoxIcon))
        End If
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(97444) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(146658), ResourceData.ReadInt32(97448) <> 0)
    End Sub

#Region "RTMIX FILES Calibration Components TABLE"

    ''' <summary>
    ''' Passes a CalibrationAction read from ResourceData, and no argument, to
    ''' RunCalibrationCommand.
    ''' </summary>
    Private Sub OnOpenCalibrationEditor(ByVal e As Object, ByVal o As System.EventArgs) Handles btnCalibrationShowReport.Click
        RunCalibrationCommand(CType(ResourceData.ReadInt32(97452), CalibrationAction), Nothing)
    End Sub

    ''' <summary>
    ''' Despite the handler's name, this button only triggers CalculateCalibrationValues.
    ''' </summary>
    Private Sub OnCalibrationAdd(ByVal e As Object, ByVal o As System.EventArgs) Handles btnCalibrationAssignExperimental7096.Click
        CalculateCalibrationValues()
    End Sub

    ''' <summary>
    ''' Despite the handler's name, this button only triggers RefreshCalibrationRows.
    ''' </summary>
    Private Sub OnCalibrationRemove(ByVal e As Object, ByVal o As System.EventArgs) Handles btnCalibrationAssignTheoretical7096.Click
        RefreshCalibrationRows()
    End Sub

    ''' <summary>
    ''' Opens the QC report form modally, unless the row-count test on the calibration grid blocks
    ''' it and shows a message instead.
    ''' </summary>
    Private Sub OnShowCalibrationDialog(ByVal e As Object, ByVal o As System.EventArgs) Handles btnCalibrationQC.Click
        ' The row count is compared with a stored minimum, and that result is then compared with a
        ' stored flag; a match blocks the dialog.
        If (gridCalibrationTable.Rows.Count > ResourceData.ReadInt32(97456)) = (ResourceData.ReadInt32(97460) <> 0) Then
            ShowMessage(ResourceStrings.GetString(146735), CType(ResourceData.ReadInt32(97464), MessageBoxButtons), CType(ResourceData.ReadInt32(97468), MessageBoxIcon))
            Exit Sub
        End If
        AppContext.AppContext.QcReportForm.StartPosition = CType(ResourceData.ReadInt32(97472), FormStartPosition)
        Dim Response3 As DialogResult = AppContext.AppContext.QcReportForm.ShowDialog()
        ' The reference is cleared after the modal dialog closes, so the next click uses whatever
        ' AppContext.AppContext.QcReportForm supplies then.
        AppContext.AppContext.QcReportForm = Nothing
    End Sub

#End Region

#End Region

#Region "Change in Calibration Response or Area Datasets"
    ''' <summary>
    ''' Any change of the chart-selection combo, including one made in code by
    ''' RefreshChartSelection, reloads the grid through ApplyChartSelection.
    ''' </summary>
    Private Sub OnChartSelectionChanged(ByVal e As Object, ByVal o As System.EventArgs) Handles cboCalibrationChartSelection.SelectedIndexChanged
        ApplyChartSelection()
    End Sub

#End Region

#Region "RTMix Calibration Components Table"

    ''' <summary>
    ''' Runs on CellEndEdit, not on content click, and sends the edit to a per-column commit routine
    ''' based on the column index.
    ''' </summary>
    Private Sub OnCellContentClick(ByVal e As Object, ByVal o As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridCalibrationTable.CellEndEdit
        ' Respond to changes made in End User Change of the Calibration Area Table
        If (o.ColumnIndex = ResourceData.ReadInt32(97476)) Then HandleProcedureCellClick(o)
        ' These are separate If statements rather than ElseIf, so two stored column numbers that
        ' were equal would run both commit routines for the same edit.
        If (o.ColumnIndex = ResourceData.ReadInt32(97480)) Then CommitNColumn(o)
        If (o.ColumnIndex = ResourceData.ReadInt32(97484)) Then CommitRColumn(o)
        If (o.ColumnIndex = ResourceData.ReadInt32(97488)) Then CommitUColumn(o)
        If (o.ColumnIndex = ResourceData.ReadInt32(97492)) Then CommitGColumn(o)
    End Sub

    ''' <summary>
    ''' Sets whether the cell just entered can be edited. In two of the modes any entered cell gets
    ''' the same ReadOnly flag; in other modes only one column is affected, and its state depends on
    ''' a neighbouring cell in the same row.
    ''' </summary>
    Private Sub UpdateCellReadOnly(ByVal e As Object, ByVal o As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridCalibrationTable.CellEnter
        ' While BaselineView.IsBatchMode is set, the ReadOnly flags are left exactly as they were.
        If BaselineView.IsBatchMode = True Then Exit Sub
        ' CurrentMode is converted to Integer and compared with two stored mode numbers; either
        ' match skips the column-specific rule.
        If CInt(CurrentMode) = ResourceData.ReadInt32(97496) Or CInt(CurrentMode) = ResourceData.ReadInt32(97500) Then
            gridCalibrationTable.Rows(o.RowIndex).Cells(o.ColumnIndex).ReadOnly = ResourceData.ReadInt32(97504) <> 0
        Else
            If o.ColumnIndex = ResourceData.ReadInt32(97508) Then
                ' The other cell is compared upper-cased, so "abc" and "ABC" give the same result.
                ' It must hold a value, because ToString is called on it directly.
                If gridCalibrationTable.Rows(o.RowIndex).Cells(ResourceData.ReadInt32(97512)).Value.ToString.ToUpper = ResourceStrings.GetString(146796) Then
                    gridCalibrationTable.Rows(o.RowIndex).Cells(o.ColumnIndex).ReadOnly = ResourceData.ReadInt32(97524) <> 0
                Else
                    gridCalibrationTable.Rows(o.RowIndex).Cells(o.ColumnIndex).ReadOnly = ResourceData.ReadInt32(97528) <> 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks cell input before the edit is committed, for four column offsets from a stored base
    ''' column. Setting o.Cancel to True keeps the DataGridView in that cell until the value is
    ''' fixed.
    ''' </summary>
    Private Sub OnCellValidating(ByVal e As Object, ByVal o As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles gridCalibrationTable.CellValidating
        ' Determine if the user leaves a cell which contains improper data
        Dim columnitem As Integer = o.ColumnIndex
        ' Offsets 3 and 4, and any column before the base, match no Case, so those cells are never
        ' checked here.
        Select Case columnitem - ResourceData.ReadInt32(97532)
            Case 0
                ' The range check in the ElseIf is reached only when the stored flag is False.
                ' When it is True, numeric input already takes this first branch.
                If IsNumeric(o.FormattedValue) = (ResourceData.ReadInt32(97536) <> 0) Then
                    ShowMessage(ResourceStrings.GetString(146805), CType(ResourceData.ReadInt32(97540), MessageBoxButtons), CType(ResourceData.ReadInt32(97544), MessageBoxIcon))
                    o.Cancel = ResourceData.ReadInt32(97548) <> 0
                ElseIf IsNumeric(o.FormattedValue) = True Then
                    ' FormattedValue is an Object, so this comparison is resolved at run time.
                    ' Offsets 0 and 1 reject only values below the limit, so a value equal to the
                    ' limit passes.
                    If o.FormattedValue < ResourceData.ReadInt32(97552) Then
                        ShowMessage(ResourceStrings.GetString(146922), CType(ResourceData.ReadInt32(97560), MessageBoxButtons), CType(ResourceData.ReadInt32(97564), MessageBoxIcon))
                        o.Cancel = ResourceData.ReadInt32(97568) <> 0
                    End If
                End If
            Case 1
                If IsNumeric(o.FormattedValue) = (ResourceData.ReadInt32(97572) <> 0) Then
                    ShowMessage(ResourceStrings.GetString(147058), CType(ResourceData.ReadInt32(97576), MessageBoxButtons), CType(ResourceData.ReadInt32(97580), MessageBoxIcon))
                    o.Cancel = ResourceData.ReadInt32(97584) <> 0
                ElseIf IsNumeric(o.FormattedValue) = True Then
                    If o.FormattedValue < ResourceData.ReadInt32(97588) Then
                        ShowMessage(ResourceStrings.GetString(147175), CType(ResourceData.ReadInt32(97596), MessageBoxButtons), CType(ResourceData.ReadInt32(97600), MessageBoxIcon))
                        o.Cancel = ResourceData.ReadInt32(97604) <> 0
                    End If
                End If
            Case 2
                If IsNumeric(o.FormattedValue) = (ResourceData.ReadInt32(97608) <> 0) Then
                    ShowMessage(ResourceStrings.GetString(147311), CType(ResourceData.ReadInt32(97612), MessageBoxButtons), CType(ResourceData.ReadInt32(97616), MessageBoxIcon))
                    o.Cancel = ResourceData.ReadInt32(97620) <> 0
                ElseIf IsNumeric(o.FormattedValue) = True Then
                    ' Offsets 2 and 5 use <=. A value equal to the limit is rejected here,
                    ' although the same value is accepted at offsets 0 and 1.
                    If o.FormattedValue <= ResourceData.ReadInt32(97624) Then
                        ShowMessage(ResourceStrings.GetString(147416), CType(ResourceData.ReadInt32(97632), MessageBoxButtons), CType(ResourceData.ReadInt32(97636), MessageBoxIcon))
                        o.Cancel = ResourceData.ReadInt32(97640) <> 0
                    End If
                End If
            Case 5
                If IsNumeric(o.FormattedValue) = (ResourceData.ReadInt32(97644) <> 0) Then
                    ShowMessage(ResourceStrings.GetString(147570), CType(ResourceData.ReadInt32(97648), MessageBoxButtons), CType(ResourceData.ReadInt32(97652), MessageBoxIcon))
                    o.Cancel = ResourceData.ReadInt32(97656) <> 0
                ElseIf IsNumeric(o.FormattedValue) = True Then
                    If o.FormattedValue <= ResourceData.ReadInt32(97660) Then
                        ShowMessage(ResourceStrings.GetString(147685), CType(ResourceData.ReadInt32(97668), MessageBoxButtons), CType(ResourceData.ReadInt32(97672), MessageBoxIcon))
                        o.Cancel = ResourceData.ReadInt32(97676) <> 0
                    End If
                End If
        End Select
    End Sub

#End Region

#Region " RTMIX FILES TABLE    ( Load )  "

    ''' <summary>
    ''' Lets the user pick a procedure file, reads one RT mix entry from it, and writes that entry
    ''' to a temporary local data file. The calibration state is applied from that file and the file
    ''' is removed afterwards. The results come back only through the two ByRef arguments.
    ''' </summary>
    Private Sub SelectNewRTMixFile(ByRef SpecimenFilesExists As Boolean, ByRef ErrMsg As String)
        ' Purpose: Insert a single RT Mix File into Active Calibration Proc RTmixfiles collection
        SpecimenFilesExists = ResourceData.ReadInt32(97680) <> 0
        ErrMsg = String.Empty

        Dim ActiveRTMixFileName As String = String.Empty
        Dim YesNoButtonClicked As Boolean = ResourceData.ReadInt32(97684) <> 0
        ' BrowseProcedureFile fills both ByRef variables, and the two exits below test the clicked
        ' flag and the existence of the file against stored flags.
        BrowseProcedureFile(ActiveRTMixFileName, YesNoButtonClicked, Nothing)
        If YesNoButtonClicked = (ResourceData.ReadInt32(97688) <> 0) Then Exit Sub
        If File.Exists(ActiveRTMixFileName) = (ResourceData.ReadInt32(97692) <> 0) Then Exit Sub

        ' A separate SDMain instance loads the chosen file, so the procedure held by Host is not
        ' replaced while the entry is read.
        Dim sbtmp As New DragonSD_AX.SDMain
        sbtmp.LoadProcedureFile(ActiveRTMixFileName)

        ' Insert into RT Mix Table
        If IsNothing(sbtmp.CurrProc) Then
            ErrMsg = ResourceStrings.GetString(147849)
        Else
            ' Only the RTMixFiles entry at the stored index is used; a Nothing result is reported
            ' through ErrMsg.
            Dim oFileObj As SDFileLib.FileObj = sbtmp.CurrProc.RTMixFiles.Get_Item(ResourceData.ReadInt32(97696))
            If IsNothing(oFileObj) Then
                ErrMsg = ResourceStrings.GetString(147936)
            Else
                ' The local path is built from the entry's own file name by
                ' PathBuilder.GetDataFilePath.
                Dim RTMixLocalFN As String = CStr(PathBuilder.GetDataFilePath(oFileObj.FileName))
                ' A file already at that path is deleted first, so the existence check after
                ' SaveDataFile reflects this save and not an old file.
                If IO.File.Exists(RTMixLocalFN) Then
                    IO.File.Delete(RTMixLocalFN)
                End If
                oFileObj.SaveDataFile(RTMixLocalFN)
                If IO.File.Exists(RTMixLocalFN) = (ResourceData.ReadInt32(97700) <> 0) Then
                    ErrMsg = ResourceStrings.GetString(148039)
                Else
                    ' The temporary file exists only for this call and is deleted a few lines
                    ' later, so ApplyCalibrationState must finish reading it before it returns.
                    ApplyCalibrationState(CType(ResourceData.ReadInt32(97704), AnalysisViewMode), RTMixLocalFN, ResourceData.ReadInt32(97708) <> 0, sbtmp.CurrProc)
                    RefreshSeriesColors()

                    ' The select button's text and red colour mark that a new file was brought in;
                    ' SaveRTMixFile sets the colour back to black.
                    btnCalibrationSelectNewRTMixFile.Text = ResourceStrings.GetString(145363)
                    btnCalibrationSelectNewRTMixFile.ForeColor = Color.Red

                    SpecimenFilesExists = ResourceData.ReadInt32(97712) <> 0
                    If IO.File.Exists(RTMixLocalFN) Then
                        IO.File.Delete(RTMixLocalFN)
                    End If
                    ' Release Memory
                    oFileObj = Nothing
                    sbtmp = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks an RT mix file and applies it, first deciding whether the calibration table should be
    ''' reset. FileFlag comes back through ByRef and tells the caller whether a suitable file was
    ''' chosen.
    ''' </summary>
    Private Sub SaveRTMixFile(ByRef FileFlag As Boolean)
        FileFlag = ResourceData.ReadInt32(97716) <> 0
        Dim FileName As String = ""
        Dim Response As DialogResult = CType(ResourceData.ReadInt32(97720), DialogResult)
        Dim ResetTable As Boolean = ResourceData.ReadInt32(97724) <> 0
        Dim ProcType As String = Host.CurrProc.AnalysisType.ToString()
        ' The three reset rules run in order and each one assigns ResetTable, so when more than
        ' one matches, the last match decides.
        If Host.CurrProc.CalibrationPoints.Get_Count() = ResourceData.ReadInt32(97728) And gridCalibrationTable.Rows.Count = ResourceData.ReadInt32(97732) Then ResetTable = ResourceData.ReadInt32(97736) <> 0
        If Host.CurrProc.CalibrationPoints.Get_Count() = ResourceData.ReadInt32(97740) And gridCalibrationTable.Rows.Count > ResourceData.ReadInt32(97744) Then ResetTable = ResourceData.ReadInt32(97748) <> 0
        ' The third rule tests whether the analysis type's text contains the active source name,
        ' compared with a stored flag.
        If Host.CurrProc.CalibrationPoints.Get_Count() > ResourceData.ReadInt32(97752) And (ProcType.Contains(AppSettings.ActiveOptions.SourceName) = (ResourceData.ReadInt32(97756) <> 0)) Then ResetTable = ResourceData.ReadInt32(97760) <> 0
        ' ResetTable is worked out before the file dialog opens, so it reflects the table as it
        ' was before the choice.
        BrowseRTMixFile(FileName, FileFlag)
        If FileFlag = (ResourceData.ReadInt32(97764) <> 0) Then Exit Sub
        ' The state is applied only when BrowseRTMixFile accepted the file, with the chosen path
        ' and the reset decision computed above.
        ApplyCalibrationState(CType(ResourceData.ReadInt32(97768), AnalysisViewMode), FileName, ResetTable, Nothing)
        btnCalibrationSelectNewRTMixFile.ForeColor = Color.Black
        RefreshSeriesColors()
    End Sub

    ''' <summary>
    ''' Same steps as SaveRTMixFile, but the reset flag passed to ApplyCalibrationState is a fixed
    ''' stored value, not one derived from the table.
    ''' </summary>
    Private Sub PromptAndSaveRTMix()
        Dim FileFlag As Boolean = ResourceData.ReadInt32(97772) <> 0
        Dim FileName As String = ""
        BrowseRTMixFile(FileName, FileFlag)
        If FileFlag = (ResourceData.ReadInt32(97776) <> 0) Then Exit Sub
        ' Reached only when FileFlag differs from the stored exit flag, that is, when a suitable
        ' file was chosen.
        ApplyCalibrationState(CType(ResourceData.ReadInt32(97780), AnalysisViewMode), FileName, ResourceData.ReadInt32(97784) <> 0, Nothing)
        RefreshSeriesColors()
    End Sub

    ''' <summary>
    ''' Reloads the calibration grid for the series named in the chart-selection combo. It sets the
    ''' area-reject text from that series' colour style, loads and colours rows, updates labels,
    ''' rescales axes and applies the view state, then sorts and clears the selected peak.
    ''' </summary>
    Private Sub ApplyChartSelection()
        SelectTabPage(CType(ResourceData.ReadInt32(97788), ViewMode))
        Dim SeriesName As String = Nothing
        ' The combo text is upper-cased, so a Case matches only when the resource string equals
        ' that upper-case text.
        Dim Selection As String = cboCalibrationChartSelection.Text.ToUpper()
        ' If the text matches none of the three names, no grid reload happens, but the sort and
        ' the clearing of SelectedPeak below still run.
        Select Case Selection
            Case ResourceStrings.GetString(148177)
                txtCalibrationAreaReject.Text = ChartStyles.PrimaryColors.AreaReject.ToString()
                ' Only this first series loads the grid from the process; the other two load it
                ' from the rows.
                CalibrationCalculator.LoadGridFromProcess(CType(ResourceData.ReadInt32(97804), PlotMode))
                CalibrationCalculator.ApplyRowColors(CType(ResourceData.ReadInt32(97808), PlotMode))
                UpdatePointLabels(CType(ResourceData.ReadInt32(97812), PlotMode))
                RescaleChartAxes()
                ApplyViewState(CType(ResourceData.ReadInt32(97816), AnalysisViewMode))
            Case ResourceStrings.GetString(148204)
                txtCalibrationAreaReject.Text = ChartStyles.SecondaryColors.AreaReject.ToString()
                CalibrationCalculator.LoadGridFromRows(CType(ResourceData.ReadInt32(97820), PlotMode))
                CalibrationCalculator.ApplyRowColors(CType(ResourceData.ReadInt32(97824), PlotMode))
                UpdatePointLabels(CType(ResourceData.ReadInt32(97828), PlotMode))
                RescaleChartAxes()
                ApplyViewState(CType(ResourceData.ReadInt32(97832), AnalysisViewMode))
            Case ResourceStrings.GetString(148225)
                txtCalibrationAreaReject.Text = ChartStyles.TertiaryColors.AreaReject.ToString()
                CalibrationCalculator.LoadGridFromRows(CType(ResourceData.ReadInt32(97836), PlotMode))
                CalibrationCalculator.ApplyRowColors(CType(ResourceData.ReadInt32(97840), PlotMode))
                UpdatePointLabels(CType(ResourceData.ReadInt32(97844), PlotMode))
                RescaleChartAxes()
                ApplyViewState(CType(ResourceData.ReadInt32(97848), AnalysisViewMode))
        End Select
        ' Sorting happens after whichever branch ran, so every reload ends in the source-name
        ' order.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Then
            CalibrationCalculator.SortGridDescending()
        Else
            CalibrationCalculator.SortGridAscending()
        End If
        ' Cleared last, so no peak selected before the reload carries over to the rebuilt grid.
        CalibrationCalculator.SelectedPeak = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the combo from the three chart series, adding each only when its point count is
    ''' above a stored minimum. It then selects the item whose name matches SelectedPlot, if that
    ''' series has points.
    ''' </summary>
    Private Sub RefreshChartSelection(Optional ByVal SelectedPlot As PlotMode = PlotMode.Active_RTMix)
        ' Items are cleared first, so a series that has lost its points disappears from the list.
        cboCalibrationChartSelection.Items.Clear()
        If Chart1.Series(ResourceStrings.GetString(18098)).Points.Count > ResourceData.ReadInt32(97868) Then cboCalibrationChartSelection.Items.Add(ResourceStrings.GetString(18098))
        If Chart1.Series(ResourceStrings.GetString(18125)).Points.Count > ResourceData.ReadInt32(97872) Then cboCalibrationChartSelection.Items.Add(ResourceStrings.GetString(18125))
        If Chart1.Series(ResourceStrings.GetString(129259)).Points.Count > ResourceData.ReadInt32(97876) Then
            Dim NewIndex As Integer = cboCalibrationChartSelection.Items.Add(ResourceStrings.GetString(129259))
        End If
        ' Setting SelectedItem raises SelectedIndexChanged when the index changes, which runs
        ' ApplyChartSelection through OnChartSelectionChanged.
        If CInt(SelectedPlot) = ResourceData.ReadInt32(97880) And Chart1.Series(ResourceStrings.GetString(18098)).Points.Count > ResourceData.ReadInt32(97884) Then
            ' The loop's start, end offset and step come from ResourceData; the loop stops at the
            ' first item equal to the series name.
            For Index As Integer = ResourceData.ReadInt32(97892) To cboCalibrationChartSelection.Items.Count - ResourceData.ReadInt32(97888) Step ResourceData.ReadInt32(97900)
                If cboCalibrationChartSelection.Items(Index) = ResourceStrings.GetString(18098) Then
                    cboCalibrationChartSelection.SelectedItem = cboCalibrationChartSelection.Items(Index)
                    Exit For
                End If
            Next
        End If
        If CInt(SelectedPlot) = ResourceData.ReadInt32(97904) And Chart1.Series(ResourceStrings.GetString(18125)).Points.Count > ResourceData.ReadInt32(97908) Then
            For Index As Integer = ResourceData.ReadInt32(97916) To cboCalibrationChartSelection.Items.Count - ResourceData.ReadInt32(97912) Step ResourceData.ReadInt32(97924)
                If cboCalibrationChartSelection.Items(Index) = ResourceStrings.GetString(18125) Then
                    cboCalibrationChartSelection.SelectedItem = cboCalibrationChartSelection.Items(Index)
                    Exit For
                End If
            Next
        End If
        If CInt(SelectedPlot) = ResourceData.ReadInt32(97928) And Chart1.Series(ResourceStrings.GetString(129259)).Points.Count > ResourceData.ReadInt32(97932) Then
            For Index As Integer = ResourceData.ReadInt32(97940) To cboCalibrationChartSelection.Items.Count - ResourceData.ReadInt32(97936) Step ResourceData.ReadInt32(97948)
                If cboCalibrationChartSelection.Items(Index) = ResourceStrings.GetString(129259) Then
                    cboCalibrationChartSelection.SelectedItem = cboCalibrationChartSelection.Items(Index)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds calibration components picked by the user. It checks that the procedure file can be
    ''' read, gets two name lists from CalibrationCalculator, and shows the component picker. On
    ''' acceptance it adds a row for each checked name and rebuilds, colours and sorts the grid. It
    ''' does nothing in batch mode.
    ''' </summary>
    Private Sub LoadCalibrationFile()
        If BaselineView.IsBatchMode Then Exit Sub
        Dim Lines() As String = Nothing
        ' The file is read only to prove ProcedureName can be opened; any exception shows a
        ' message naming that path and stops.
        Try
            Lines = File.ReadAllLines(ProcedureName)
        Catch ex As Exception
            ShowMessage(ResourceStrings.GetString(148252) & ProcedureName & ResourceStrings.GetString(148398), CType(ResourceData.ReadInt32(97952), MessageBoxButtons), CType(ResourceData.ReadInt32(97956), MessageBoxIcon))
            Exit Sub
        End Try
        ' The lines are never used; only the success of the read matters.
        Lines = Nothing
        ' The two lists differ only in the Boolean passed with the active method name.
        Dim Names() As String = CalibrationCalculator.FilterNames(AppSettings.ActiveMethodName(), ResourceData.ReadInt32(97960) <> 0)
        Dim OtherNames() As String = CalibrationCalculator.FilterNames(AppSettings.ActiveMethodName(), ResourceData.ReadInt32(97964) <> 0)
        Dim Message As String = Nothing
        Dim Response As DialogResult = CType(ResourceData.ReadInt32(97968), DialogResult)
        ' When both lists are Nothing, only an informational message is shown and nothing else
        ' runs.
        If IsNothing(Names) And IsNothing(OtherNames) Then
            Response = MessageBox.Show(ResourceStrings.GetString(148509) & AppSettings.ActiveOptions.SourceName & ResourceStrings.GetString(148572), ApplicationTitle, CType(ResourceData.ReadInt32(97972), MessageBoxButtons), CType(ResourceData.ReadInt32(97976), MessageBoxIcon))
        Else
            ' When only Names is Nothing, the user is asked first; either of two stored answers
            ' cancels, and any other answer opens the picker with an empty Names list.
            If IsNothing(Names) Then
                Response = MessageBox.Show(ResourceStrings.GetString(148509) & AppSettings.ActiveOptions.SourceName & ResourceStrings.GetString(148699), ApplicationTitle, CType(ResourceData.ReadInt32(97980), MessageBoxButtons), CType(ResourceData.ReadInt32(97984), MessageBoxIcon))
                If Response = CType(ResourceData.ReadInt32(97988), DialogResult) Then Exit Sub
                If Response = CType(ResourceData.ReadInt32(97992), DialogResult) Then Exit Sub
            End If
            Response = CType(ResourceData.ReadInt32(97996), DialogResult)
            ' Mode, position and both lists are set before ShowDialog, so the picker opens with
            ' them already in place.
            AppContext.AppContext.ComponentPickerDialog.Mode = CType(ResourceData.ReadInt32(98000), DataMode)
            AppContext.AppContext.ComponentPickerDialog.StartPosition = CType(ResourceData.ReadInt32(98004), FormStartPosition)
            AppContext.AppContext.ComponentPickerDialog.Names = Names
            AppContext.AppContext.ComponentPickerDialog.OtherNames = OtherNames
            Response = AppContext.AppContext.ComponentPickerDialog.ShowDialog()
            Dim RowsAdded As Boolean = ResourceData.ReadInt32(98008) <> 0
            If (Response = CType(ResourceData.ReadInt32(98012), DialogResult)) = (ResourceData.ReadInt32(98016) <> 0) Then
                ' AppContext.AppContext.ComponentPickerDialog.CheckedNames must be set whenever the dialog returns the accepting result,
                ' because GetUpperBound is called on it without a null check.
                For Index As Integer = ResourceData.ReadInt32(98024) To AppContext.AppContext.ComponentPickerDialog.CheckedNames.GetUpperBound(ResourceData.ReadInt32(98020)) Step ResourceData.ReadInt32(98028)
                    CalibrationCalculator.AddRow(AppContext.AppContext.ComponentPickerDialog.CheckedNames(Index))
                Next
                ' Rows are reloaded and the grid rebuilt only after AddRow has run for every
                ' checked name, so the new rows are part of the rebuilt grid.
                CalibrationCalculator.LoadRowsKeepingValues(ResourceData.ReadInt32(98032) <> 0)
                CalibrationCalculator.LoadGridFromRows(CurrentMode)
                CalibrationCalculator.ApplyRowColors(CurrentMode)
                UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)
                ' The grid is sorted only when rows were accepted; a cancelled picker leaves its
                ' order unchanged.
                If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Then
                    CalibrationCalculator.SortGridDescending()
                Else
                    CalibrationCalculator.SortGridAscending()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the open-file dialog for an RT mix file. FileName holds the chosen path even when its
    ''' extension is rejected, so callers must test FileFlag, not FileName.
    ''' </summary>
    Private Sub BrowseRTMixFile(ByRef FileName As String, ByRef FileFlag As Boolean)
        FileFlag = ResourceData.ReadInt32(98052) <> 0
        FileName = ""
        OpenFileDialog1.Filter = ResourceStrings.GetString(68503)
        OpenFileDialog1.FileName = ""
        Dim Response As DialogResult
        ' The start folder is looked up in ConfigStore for the current procedure's file. Example:
        ' with no stored value and a procedure at C:\Procs\a.dat whose folder exists, the dialog
        ' opens in C:\Procs; otherwise it opens in the application's startup folder.
        Dim InitialFolder As String = ConfigStore.GetValueByField(Host.CurrProc.FileName, CType(ResourceData.ReadInt32(98056), ConfigStore.EntryField))
        If InitialFolder Is Nothing Then
            Dim ProcFolder As String = Path.GetDirectoryName(Host.CurrProc.FileName)
            If Directory.Exists(ProcFolder) Then
                InitialFolder = ProcFolder
            Else
                InitialFolder = Application.StartupPath
            End If
        End If
        OpenFileDialog1.InitialDirectory = InitialFolder
        ' Any result other than the stored accepting result leaves FileName empty and FileFlag at
        ' its starting value.
        Response = OpenFileDialog1.ShowDialog()
        If Response = CType(ResourceData.ReadInt32(98060), DialogResult) Then
            FileName = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        ' The last characters of the upper-cased name are compared with a resource string, so the
        ' extension check ignores case. The number of characters compared comes from ResourceData.
        If Strings.Right(FileName.ToUpper(), ResourceData.ReadInt32(98064)) = ResourceStrings.GetString(68546) Then
            FileFlag = ResourceData.ReadInt32(98076) <> 0
        Else
            ShowMessage(ResourceStrings.GetString(136302), CType(ResourceData.ReadInt32(98080), MessageBoxButtons), CType(ResourceData.ReadInt32(98084), MessageBoxIcon))
        End If
    End Sub

    ''' <summary>
    ''' Commits an edit to a grid row. It validates the row's point unless the source name is one of
    ''' the two special names, then writes a retention time back through SetCell, takes it from the
    ''' backup list, or writes a stored value. Which happens depends on IsFixed and IsValid, each
    ''' compared with stored flags.
    ''' </summary>
    Private Sub HandleProcedureCellClick(ByVal e As DataGridViewCellEventArgs)
        Dim CalPoint As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.ReadRow(e.RowIndex)
        ' The backup index is looked up by the row's name. A name that is not in BackupPoints
        ' gives an index that fails both index checks below.
        Dim BackupIndex As Integer = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.BackupPoints, CalPoint.Name)
        Dim ErrMsg As String = Nothing
        Dim IsValid As Boolean = ResourceData.ReadInt32(98088) <> 0
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98092) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(148939), ResourceData.ReadInt32(98096) <> 0)
        ' For the two special source names TryValidateCalibration is skipped, IsValid keeps its
        ' stored default, and ErrMsg stays Nothing for any message shown later.
        If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(6194) And AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5539) Then IsValid = CalibrationCalculator.TryValidateCalibration(CalPoint, ErrMsg)
        ' A retention time exactly equal to a stored double overrides whatever the validation
        ' returned.
        If CalPoint.RetentionTime = ResourceData.ReadDouble(98116) Then IsValid = ResourceData.ReadInt32(98124) <> 0
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98128) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(149012) & IsValid.ToString(), ResourceData.ReadInt32(98132) <> 0)
        ' In this path the grid is rebuilt from rows, and SetCell then writes
        ' CalPoint.RetentionTime into row e.RowIndex of the rebuilt grid, followed by colours and
        ' labels.
        If CalPoint.IsFixed And IsValid Then
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98136) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(149041), ResourceData.ReadInt32(98140) <> 0)
            ' ApplyPeakSelection runs only when the backup index is above a stored threshold, and
            ' it uses the backed-up point, not the edited one.
            If BackupIndex > ResourceData.ReadInt32(98144) Then CalibrationCalculator.ApplyPeakSelection(CalibrationCalculator.BackupPoints(BackupIndex), ResourceData.ReadInt32(98148) <> 0, ResourceData.ReadInt32(98152) <> 0, CalPoint.Name, CType(ResourceData.ReadInt32(98156), PlotMode))
            CalibrationCalculator.SetBaseByName(CalPoint.RetentionTime, CalPoint.Name)
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98160) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(149152), ResourceData.ReadInt32(98164) <> 0)
            CalibrationCalculator.LoadGridFromRows(CType(ResourceData.ReadInt32(98168), PlotMode))
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98172) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(149241), ResourceData.ReadInt32(98176) <> 0)
            CalibrationCalculator.SetCell(e.RowIndex, CType(ResourceData.ReadInt32(98180), CalibrationCalculator.ColumnKind), CalPoint.RetentionTime)
            CalibrationCalculator.ApplyRowColors(CType(ResourceData.ReadInt32(98184), PlotMode))
            UpdatePointLabels(CType(ResourceData.ReadInt32(98188), PlotMode))
        End If
        ' Reverting reads BackupPoints(BackupIndex), so the cell is only reverted when the edited
        ' name is present in BackupPoints.
        If CalPoint.IsFixed And (IsValid = (ResourceData.ReadInt32(98192) <> 0)) Then
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98196) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(149330), ResourceData.ReadInt32(98200) <> 0)
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98204) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(149241), ResourceData.ReadInt32(98208) <> 0)
            If BackupIndex >= 0 Then CalibrationCalculator.SetCell(e.RowIndex, CType(ResourceData.ReadInt32(98212), CalibrationCalculator.ColumnKind), CalibrationCalculator.BackupPoints(BackupIndex).RetentionTime)
            ShowMessage(ErrMsg, CType(ResourceData.ReadInt32(98216), MessageBoxButtons), CType(ResourceData.ReadInt32(98220), MessageBoxIcon))
        End If
        ' This path updates the base by name and writes the cell without rebuilding the grid or
        ' updating point labels.
        If (CalPoint.IsFixed = (ResourceData.ReadInt32(98224) <> 0)) And IsValid Then
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98228) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(149443), ResourceData.ReadInt32(98232) <> 0)
            CalibrationCalculator.SetBaseByName(CalPoint.RetentionTime, CalPoint.Name)
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98236) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(149241), ResourceData.ReadInt32(98240) <> 0)
            CalibrationCalculator.SetCell(e.RowIndex, CType(ResourceData.ReadInt32(98244), CalibrationCalculator.ColumnKind), CalPoint.RetentionTime)
            CalibrationCalculator.ApplyRowColors(CType(ResourceData.ReadInt32(98248), PlotMode))
        End If
        ' This path writes a stored double into the cell and shows ErrMsg; the base stored by name
        ' is not changed.
        If (CalPoint.IsFixed = (ResourceData.ReadInt32(98252) <> 0)) And (IsValid = (ResourceData.ReadInt32(98256) <> 0)) Then
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98260) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(149556), ResourceData.ReadInt32(98264) <> 0)
            If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98268) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(149241), ResourceData.ReadInt32(98272) <> 0)
            CalibrationCalculator.SetCell(e.RowIndex, CType(ResourceData.ReadInt32(98276), CalibrationCalculator.ColumnKind), ResourceData.ReadDouble(98280))
            CalibrationCalculator.ApplyRowColors(CType(ResourceData.ReadInt32(98288), PlotMode))
            ShowMessage(ErrMsg, CType(ResourceData.ReadInt32(98292), MessageBoxButtons), CType(ResourceData.ReadInt32(98296), MessageBoxIcon))
        End If
        ' Runs on every path, so the save button always reflects the grid after the edit.
        UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)
    End Sub

#End Region

#End Region

End Class
