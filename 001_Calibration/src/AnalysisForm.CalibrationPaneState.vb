' Keeps the analysis form's calibration grid, the CalibrationCalculator point arrays and the chart
' in step as calibrant files are loaded, edited, imported and saved. The Commit methods push an
' edited grid value into the calculator by peak name. They then copy it into BackupPoints or,
' depending on the BackupPoints lookup result, into ChannelThreePeaks. RefreshCalibrationRows and
' CalculateCalibrationValues rewrite grid cells and then replay CommitRColumn and CommitOColumn so
' those cells reach the arrays. ApplyCalibrationState is the central switch that releases and
' rebuilds files, arrays, series and grid for each AnalysisViewMode. ImportCalibrantFile validates
' a file, copies matching values into the grid, saves the procedure and can run reports through
' RunCalibrationCommand and RunCalibrationReport.
Imports System.IO

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

    ''' <summary>
    ''' Reads the edited row back as a CalibrationPoint, passes its ResponseFactor to SetNByName,
    ''' and then copies the same value into the backup arrays. BackupPoints is written when
    ''' IndexOfPeak returns an index above a stored bound. When the result instead equals a second
    ''' stored value, the name is looked up again in ChannelThreePeaks and that entry is written.
    ''' Only e.RowIndex is read from the event args, so the column index they carry makes no
    ''' difference.
    ''' </summary>
    Private Sub CommitRColumn(ByVal e As DataGridViewCellEventArgs)

        Dim point As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.ReadRow(e.RowIndex)

        CalibrationCalculator.SetNByName(point.ResponseFactor, point.Name)

        ' The equality test below checks this BackupPoints result. The same variable is then
        ' overwritten by the ChannelThreePeaks lookup, so each array is bounds-tested against its
        ' own index.
        Dim index As Integer = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.BackupPoints, point.Name)

        If (index > ResourceData.ReadInt32(98300)) Then CalibrationCalculator.BackupPoints(index).ResponseFactor = point.ResponseFactor
        ' If the stored value compared here also passes the bound test above, both BackupPoints
        ' and ChannelThreePeaks receive the value for the same name.
        If (index = ResourceData.ReadInt32(98304)) Then
            index = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.ChannelThreePeaks, point.Name)
            If (index > ResourceData.ReadInt32(98308)) Then CalibrationCalculator.ChannelThreePeaks(index).ResponseFactor = point.ResponseFactor
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as CommitRColumn for the Weight field. The calculator is updated through
    ''' SetUByName, then BackupPoints is written or, on the alternative lookup result,
    ''' ChannelThreePeaks.
    ''' </summary>
    Private Sub CommitGColumn(ByVal e As DataGridViewCellEventArgs)

        Dim point As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.ReadRow(e.RowIndex)
        CalibrationCalculator.SetUByName(point.Weight, point.Name)

        Dim index As Integer = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.BackupPoints, point.Name)
        If (index > ResourceData.ReadInt32(98312)) Then CalibrationCalculator.BackupPoints(index).Weight = point.Weight

        ' The ChannelThreePeaks lookup runs only when the BackupPoints index equals this stored
        ' value, not whenever the first write was skipped.
        If (index = ResourceData.ReadInt32(98316)) Then
            index = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.ChannelThreePeaks, point.Name)
            If (index > ResourceData.ReadInt32(98320)) Then CalibrationCalculator.ChannelThreePeaks(index).Weight = point.Weight
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the Rmr field. The calculator receives it through SetRByName, then
    ''' BackupPoints or ChannelThreePeaks is written for the peak of the same name.
    ''' </summary>
    Private Sub CommitOColumn(ByVal e As DataGridViewCellEventArgs)

        Dim point As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.ReadRow(e.RowIndex)
        CalibrationCalculator.SetRByName(point.Rmr, point.Name)

        Dim index As Integer = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.BackupPoints, point.Name)
        If (index > ResourceData.ReadInt32(98324)) Then CalibrationCalculator.BackupPoints(index).Rmr = point.Rmr

        If (index = ResourceData.ReadInt32(98328)) Then
            index = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.ChannelThreePeaks, point.Name)
            If (index > ResourceData.ReadInt32(98332)) Then CalibrationCalculator.ChannelThreePeaks(index).Rmr = point.Rmr
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the Volume field. The calculator receives it through SetOByName, then the
    ''' backup arrays are written by peak name.
    ''' </summary>
    Private Sub CommitNColumn(ByVal e As DataGridViewCellEventArgs)

        Dim point As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.ReadRow(e.RowIndex)
        CalibrationCalculator.SetOByName(point.Volume, point.Name)

        Dim index As Integer = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.BackupPoints, point.Name)
        If (index > ResourceData.ReadInt32(98336)) Then CalibrationCalculator.BackupPoints(index).Volume = point.Volume

        If (index = ResourceData.ReadInt32(98340)) Then
            index = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.ChannelThreePeaks, point.Name)
            If (index > ResourceData.ReadInt32(98344)) Then CalibrationCalculator.ChannelThreePeaks(index).Volume = point.Volume
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the Density field. The calculator receives it through SetGByName, then the
    ''' backup arrays are written by peak name.
    ''' </summary>
    Private Sub CommitUColumn(ByVal e As DataGridViewCellEventArgs)

        Dim point As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.ReadRow(e.RowIndex)
        CalibrationCalculator.SetGByName(point.Density, point.Name)

        Dim index As Integer = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.BackupPoints, point.Name)
        If (index > ResourceData.ReadInt32(98348)) Then CalibrationCalculator.BackupPoints(index).Density = point.Density

        If (index = ResourceData.ReadInt32(98352)) Then
            index = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.ChannelThreePeaks, point.Name)
            If (index > ResourceData.ReadInt32(98356)) Then CalibrationCalculator.ChannelThreePeaks(index).Density = point.Density
        End If


    End Sub


    ''' <summary>
    ''' Walks the grid rows, looks up each row's peak name with TableFile.FindEntry and, for names
    ''' found, fills up to three cells from the entry or from stored constants. Rows whose name is
    ''' not found are left unchanged. Each updated row is then replayed through CommitRColumn and
    ''' CommitOColumn. Those methods call ReadRow themselves, so they see the cells just written,
    ''' not the point read at the top of the loop.
    ''' </summary>
    Private Sub RefreshCalibrationRows()
        Dim rowIndex As Integer = ResourceData.ReadInt32(98360)
        Dim point As CalibrationCalculator.CalibrationPoint = New CalibrationCalculator.CalibrationPoint
        Dim entry As CalibrationCalculator.CalibrationRow = New CalibrationCalculator.CalibrationRow
        ' found is reset to the stored default on every row before FindEntry receives it, so a
        ' value left from an earlier row is not reused.
        Dim found As Boolean = ResourceData.ReadInt32(98364) <> 0
        ' In a VB For loop the limit is evaluated once on entry. Here that limit is Rows.Count
        ' minus a stored value, so rows added while the loop runs are not visited.
        For rowIndex = ResourceData.ReadInt32(98372) To gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(98368) Step ResourceData.ReadInt32(98424)
            point = CalibrationCalculator.ReadRow(rowIndex)
            found = ResourceData.ReadInt32(98376) <> 0
            entry = New CalibrationCalculator.CalibrationRow
            entry = TableFile.FindEntry(point.Name, found)
            If found Then

                ' Not (Mass <= threshold) is True for a Mass above the threshold and also for a
                ' NaN Mass, because any comparison with NaN is False. A NaN therefore yields 1
                ' just as a large Mass does, and the stored value decides which result writes the
                ' cell.
                If If(Not (entry.Mass <= ResourceData.ReadDouble(98380)), 1, 0) = ResourceData.ReadInt32(98388) Then
                    gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(98392)).Value = ResourceData.ReadInt32(98396)
                End If

                ' This threshold comes from a separate ResourceData entry, so this write is
                ' decided independently of the test above.
                If (entry.Mass > ResourceData.ReadDouble(98400)) Then gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(98408)).Value = entry.Mass

                ' This cell is written for every found row, whatever its Mass.
                gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(98412)).Value = ResourceData.ReadInt32(98416)

                ' The column index in these args is never read by the Commit methods; only
                ' rowIndex matters.
                Dim cellArgs As New DataGridViewCellEventArgs(ResourceData.ReadInt32(98420), rowIndex)
                CommitRColumn(cellArgs)
                CommitOColumn(cellArgs)
                cellArgs = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the reference row by a stored name. It stops with a message when that row is absent or
    ''' its Volume fails the threshold test. Otherwise it sums a percentage column over all rows,
    ''' and if the rounded total matches the stored target it asks ComputeCalibrationCorrection for
    ''' a factor and level per row. Rows reported as corrected get both values written to the grid
    ''' and replayed through CommitRColumn and CommitOColumn.
    ''' </summary>
    Private Sub CalculateCalibrationValues()

        'Loop through the datagridview and retrieve the impurity percents.
        'Sum the values up and compare the sum with 100%.
        'Purpose: Test the RTMix table to make sure that the sum of the impurity percents is 100%,
        ' then apply the calculated correction to each row.

        Dim rowIndex As Integer = ResourceData.ReadInt32(98428)
        Dim point As CalibrationCalculator.CalibrationPoint = New CalibrationCalculator.CalibrationPoint
        Dim factor As Double = ResourceData.ReadDouble(98432)
        Dim level As Double = ResourceData.ReadDouble(98440)
        Dim isCorrected As Boolean = ResourceData.ReadInt32(98448) <> 0
        ' The reference row is located by name, so its position in the grid does not affect the
        ' result.
        Dim referenceIndex As Integer = CalibrationCalculator.IndexOfName(ResourceStrings.GetString(17199))

        Dim referencePoint As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.ReadRow(referenceIndex)

        ' First guard: when IndexOfName returns the stored value, a message is shown and no totals
        ' are computed.
        If (referenceIndex = ResourceData.ReadInt32(98452)) Then
            ShowMessage(ResourceStrings.GetString(149671), CType(ResourceData.ReadInt32(98456), MessageBoxButtons), CType(ResourceData.ReadInt32(98460), MessageBoxIcon))
            referencePoint = Nothing
        ElseIf If(Not (referencePoint.Volume <= ResourceData.ReadDouble(98464)), 1, 0) = ResourceData.ReadInt32(98472) Then
            ShowMessage(ResourceStrings.GetString(149901), CType(ResourceData.ReadInt32(98476), MessageBoxButtons), CType(ResourceData.ReadInt32(98480), MessageBoxIcon))
            referencePoint = Nothing
        Else
            Dim total As Double = ResourceData.ReadDouble(98484)
            For rowIndex = ResourceData.ReadInt32(98496) To gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(98492) Step ResourceData.ReadInt32(98516)
                Dim percent As Double = ResourceData.ReadDouble(98500)
                ' TryParse uses invariant culture and stored NumberStyles. On an empty or
                ' non-numeric cell it sets percent to 0, so that row adds nothing instead of
                ' stopping the sum. For example, cells "40", "35.5", "" and "24.5" total 100.
                Double.TryParse(CStr(gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(98508)).Value), CType(ResourceData.ReadInt32(98512), Globalization.NumberStyles), Globalization.CultureInfo.InvariantCulture, percent)
                total = total + percent
            Next

            ' Rounding to a stored number of decimal places before the exact equality test keeps
            ' floating-point residue from summing many doubles from failing the check. For
            ' example, a sum held as 99.99999999999999 rounds to 100 at two places.
            If If(Math.Round(total, ResourceData.ReadInt32(98520)) = ResourceData.ReadDouble(98524), 1, 0) = ResourceData.ReadInt32(98532) Then
                ' The message shows the total rounded to a second stored number of places, so the
                ' user sees the value that failed the check.
                ShowMessage(ResourceStrings.GetString(150173) & Math.Round(total, ResourceData.ReadInt32(98536)).ToString & ResourceStrings.GetString(66841), CType(ResourceData.ReadInt32(98540), MessageBoxButtons), CType(ResourceData.ReadInt32(98544), MessageBoxIcon))
                referencePoint = Nothing
            Else
                referencePoint = Nothing
                For rowIndex = ResourceData.ReadInt32(98552) To gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(98548) Step ResourceData.ReadInt32(98568)
                    point = CalibrationCalculator.ReadRow(rowIndex)

                    ' The cells below are written from factor, level and isCorrected as they stand
                    ' after this call. The three locals are declared once before the loop and are
                    ' not reset per row.
                    CalibrationCalculator.ComputeCalibrationCorrection(point.Name, point.Volume, point.Area, level, factor, isCorrected)

                    ' Rows where isCorrected is False after the call keep their existing cell
                    ' values and are not replayed.
                    If (isCorrected) Then
                        gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(98556)).Value = factor
                        gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(98560)).Value = level
                        Dim cellValueChangedEventArg As New DataGridViewCellEventArgs(ResourceData.ReadInt32(98564), rowIndex)
                        CommitRColumn(cellValueChangedEventArg)
                        CommitOColumn(cellValueChangedEventArg)
                        cellValueChangedEventArg = Nothing
                    End If
                Next
                point = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs one of two report actions after the procedure-file and active-filter guards.
    ''' CurrentSlot is set to one stored slot while the action runs and to another afterwards. One
    ''' action shows ReportForm modally and then clears the AppContext reference; the other passes
    ''' names to ReportWriter.ShowReport. An action matching neither case still changes the slot and
    ''' resets the cursor.
    ''' </summary>
    Private Sub RunCalibrationCommand(ByVal action As CalibrationAction, Optional ByVal names As List(Of String) = Nothing)

        'Purpose: Run all ComparisonTable calculations / updates (after the RTMix table has been updated)

        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(98572) Then Exit Sub
        If IsNothing(ReportSettingsCache.ActiveFilter) Then Exit Sub
        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(98576), ReportSettingsCache.SettingSlot)
        Select Case action
            Case CType(ResourceData.ReadInt32(98580), CalibrationAction)
                Dim result As DialogResult
                AppContext.AppContext.ReportForm.StartPosition = CType(ResourceData.ReadInt32(98588), FormStartPosition)
                result = AppContext.AppContext.ReportForm.ShowDialog
                ' The AppContext reference is cleared only after ShowDialog returns, so the form
                ' stays reachable while the dialog is open.
                AppContext.AppContext.ReportForm = Nothing

            Case CType(ResourceData.ReadInt32(98584), CalibrationAction)
                ReportWriter.ShowReport(names)
        End Select
        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(98592), ReportSettingsCache.SettingSlot)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes the list report for names to filePath, setting CurrentSlot to a stored slot during
    ''' the write and to another stored slot afterwards. A Nothing names list ends the method before
    ''' the slot is touched, so no file is written for it.
    ''' </summary>
    Private Sub RunCalibrationReport(ByVal filePath As String, ByVal names As List(Of String))

        'Purpose: Run all SummaryTable calculations / updates (after the RTMix table has been updated)

        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(98596) Then Exit Sub
        If IsNothing(names) Then Exit Sub
        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(98600), ReportSettingsCache.SettingSlot)
        ReportWriter.SaveListReportToFile(filePath, names)
        ReportSettingsCache.CurrentSlot = CType(ResourceData.ReadInt32(98604), ReportSettingsCache.SettingSlot)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Central switch for the calibration tab. Every call clears annotations and copies
    ''' LastCalUpdate into the label, then compares mode against enum values built from
    ''' ResourceData, some as a stored base plus a fixed offset. In VB's Select Case the first
    ''' matching branch wins if two stored values coincide. Each branch that loads peaks calls
    ''' LoadPeaks immediately before LimitPeakWindows, and each branch that calls both
    ''' RefreshChartSelection and ApplyYAxisRange calls RefreshChartSelection first. A mode matching
    ''' no case changes only the annotations and the label.
    ''' </summary>
    Private Sub ApplyCalibrationState(ByVal mode As AnalysisViewMode, Optional ByVal filePath As String = Nothing, Optional ByVal forceUpdate As Boolean = False, Optional ByVal procedure As SDProcLib.ProcObj = Nothing)

        'Purpose: Update all necessary components of the interface when the RTMix table is changed, including the RTMixview and possibly the CalibrationCurveView

        'If we are testing, capture the state IDs
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(98608) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(150383), ResourceData.ReadInt32(98612) <> 0)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(117016) & mode.ToString, ResourceData.ReadInt32(98616) <> 0)
        End If

        ClearAnnotations()
        ' The label is set before the switch, and several branches later blank it or overwrite it.
        lblCalibrationLastCalUpdate.Text = Me.Host.CurrProc.LastCalUpdate

        Select Case mode

            ' Loads a second calibrant alongside the active one. Secondary and tertiary state is
            ' released, filePath is opened into NewRTMixFile and its series drawn, and the rows
            ' are rebuilt with LoadRowsKeepingValues. ActiveRTMixFile, ActivePoints and the
            ' primary series are left untouched.
            Case CType(ResourceData.ReadInt32(98636) + 8, AnalysisViewMode) 'set file

                Me.NewRTMixFile = Nothing
                Me.ResultFile = Nothing
                CalibrationCalculator.BackupPoints = Nothing
                CalibrationCalculator.ChannelThreePeaks = Nothing
                CalibrationCalculator.CalibrationRows = Nothing
                CalibrationCalculator.SelectedPeak = Nothing
                ChartStyles.SecondaryColors = Nothing
                ChartStyles.TertiaryColors = Nothing
                ChartStyles.ChartNote = Nothing
                Me.Chart1.Series(ResourceStrings.GetString(18125)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(129259)).Points.Clear()
                Me.NewRTMixFile = New SDFileLib.FileObj
                Me.NewRTMixFile.OpenDataFile(filePath, ResourceData.ReadInt32(98640))
                LoadSeriesD(filePath)
                CalibrationCalculator.LoadPeaks(CType(ResourceData.ReadInt32(98644), PlotMode))
                CalibrationCalculator.LimitPeakWindows(CType(ResourceData.ReadInt32(98648), PlotMode))
                ' With forceUpdate the table is reloaded from the configured path before the rows
                ' are rebuilt, so the rows reflect the table's current contents.
                If forceUpdate Then CalibrationCalculator.LoadTable(AppSettings.GetTablePath(), Nothing)
                CalibrationCalculator.LoadRowsKeepingValues(ResourceData.ReadInt32(98652) <> 0)

                RefreshChartSelection(CType(ResourceData.ReadInt32(98656), PlotMode))
                CalibrationCalculator.ScrollToFirstMatch()
                ApplyYAxisRange(CType(ResourceData.ReadInt32(98660), PlotMode))
                _showGrid = ResourceData.ReadInt32(98664) <> 0

            ' Replaces only the result-file layer: ResultFile, ChannelThreePeaks, the tertiary
            ' colours and their series are released and reopened from filePath. The grid is not
            ' rebuilt in this branch.
            Case CType(ResourceData.ReadInt32(98636) + 9, AnalysisViewMode) 'change file

                Me.ResultFile = Nothing
                CalibrationCalculator.ChannelThreePeaks = Nothing
                ChartStyles.TertiaryColors = Nothing
                Me.Chart1.Series(ResourceStrings.GetString(129259)).Points.Clear()
                Me.ResultFile = New SDFileLib.FileObj
                Me.ResultFile.OpenDataFile(filePath, ResourceData.ReadInt32(98668))
                LoadSeriesE(filePath)
                CalibrationCalculator.LoadPeaks(CType(ResourceData.ReadInt32(98672), PlotMode))
                CalibrationCalculator.LimitPeakWindows(CType(ResourceData.ReadInt32(98676), PlotMode))

                RefreshChartSelection(CType(ResourceData.ReadInt32(98680), PlotMode))
                ApplyYAxisRange(CType(ResourceData.ReadInt32(98684), PlotMode))
                _showGrid = ResourceData.ReadInt32(98688) <> 0

            ' Removes the result-file layer without opening anything, then resets peak selections
            ' and rebuilds the rows with LoadRowsKeepingValues.
            Case CType(ResourceData.ReadInt32(98636) + 10, AnalysisViewMode) 'delete file

                Me.ResultFile = Nothing
                CalibrationCalculator.ChannelThreePeaks = Nothing
                ChartStyles.TertiaryColors = Nothing
                Me.Chart1.Series(ResourceStrings.GetString(129259)).Points.Clear()
                CalibrationCalculator.ResetSelections(CType(ResourceData.ReadInt32(98692), PlotMode), Nothing)
                CalibrationCalculator.LoadRowsKeepingValues(ResourceData.ReadInt32(98696) <> 0)
                RefreshChartSelection(CType(ResourceData.ReadInt32(98700), PlotMode))

                ApplyYAxisRange(CType(ResourceData.ReadInt32(98704), PlotMode))
                _showGrid = ResourceData.ReadInt32(98708) <> 0

            ' Full reset. RemoveEmptyCalibrationPoints and ClearMixFiles run before the arrays are
            ' released. Every file reference, point array, chart style and series is then set to
            ' Nothing, the grid, selection list and file fields are emptied, and no file is
            ' loaded.
            Case CType(ResourceData.ReadInt32(98636), AnalysisViewMode) 'default

                lblCalibrationLastCalUpdate.Text = ""
                CalibrationCalculator.RemoveEmptyCalibrationPoints()
                CalibrationCalculator.ClearMixFiles()
                ActiveRTMixFile = Nothing
                Me.NewRTMixFile = Nothing
                Me.ResultFile = Nothing
                CalibrationCalculator.ActivePoints = Nothing
                CalibrationCalculator.BackupPoints = Nothing
                CalibrationCalculator.ChannelThreePeaks = Nothing
                CalibrationCalculator.CalibrationRows = Nothing
                CalibrationCalculator.SelectedPeak = Nothing
                ChartStyles.PrimaryColors = Nothing
                ChartStyles.SecondaryColors = Nothing
                ChartStyles.TertiaryColors = Nothing
                ChartStyles.ChartNote = Nothing
                Me.Chart1.Series(ResourceStrings.GetString(18098)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(18125)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(129259)).Points.Clear()
                Me.txtFileInfoCalibrantFilePath.Text = ""
                Me.txtFileInfoCalibrantFileCreated.Text = ""
                Me.gridCalibrationTable.Rows.Clear()
                Me.cboCalibrationChartSelection.Items.Clear()
                _showGrid = ResourceData.ReadInt32(98712) <> 0
                SetApplyButtonState(CType(ResourceData.ReadInt32(98716), ViewMode), ResourceData.ReadInt32(98720) <> 0)

            ' This branch blanks the label and changes nothing else.
            Case CType(ResourceData.ReadInt32(98632), AnalysisViewMode)

                lblCalibrationLastCalUpdate.Text = ""

            ' Runs only when the procedure has more RTMix files than a stored count. _isSelecting
            ' is set before the grid and chart are loaded and set again at the end, bracketing
            ' every change made here.
            Case CType(ResourceData.ReadInt32(98624), AnalysisViewMode) 'startup
                'Only load when at least one RTMix file belongs to the analysis procedure
                If Me.Host.CurrProc.RTMixCount > ResourceData.ReadInt32(98724) Then
                    _isSelecting = ResourceData.ReadInt32(98728) <> 0
                    'Default load the first RTMix file
                    ActiveRTMixFile = Me.Host.CurrProc.RTMixFiles.Get_Item(ResourceData.ReadInt32(98732))
                    LoadRawSeriesC()

                    CalibrationCalculator.LoadPeaks(CType(ResourceData.ReadInt32(98736), PlotMode))
                    CalibrationCalculator.LimitPeakWindows(CType(ResourceData.ReadInt32(98740), PlotMode))
                    ' prepares the RTMix Datagridview 
                    CalibrationCalculator.LoadGridFromProcess(CType(ResourceData.ReadInt32(98744), PlotMode))
                    CalibrationCalculator.SortGridDescending()

                    RefreshChartSelection(CType(ResourceData.ReadInt32(98748), PlotMode))
                    ApplyYAxisRange(CType(ResourceData.ReadInt32(98752), PlotMode))
                    AllowEdit = ResourceData.ReadInt32(98756) <> 0

                    ' SaveAutoReplaceCal runs before the checkbox is refreshed from the admin
                    ' flag.
                    AutoReplaceCalState.SaveAutoReplaceCal()

                    'Set the checkbox for auto replacing the RTMix
                    UpdateAutoReplaceCheckbox()

                    _isSelecting = ResourceData.ReadInt32(98760) <> 0
                    _showGrid = ResourceData.ReadInt32(98764) <> 0
                End If

            ' Opens filePath as the new file and fills the grid from the supplied procedure object
            ' before peaks are loaded. Numeric and flag values are then applied to BackupPoints,
            ' the rows are built and the grid is sorted descending.
            Case CType(ResourceData.ReadInt32(98636) + 13, AnalysisViewMode)
                Me.NewRTMixFile = Nothing
                Me.ResultFile = Nothing
                CalibrationCalculator.BackupPoints = Nothing
                CalibrationCalculator.ChannelThreePeaks = Nothing
                CalibrationCalculator.CalibrationRows = Nothing
                CalibrationCalculator.SelectedPeak = Nothing
                ChartStyles.SecondaryColors = Nothing
                ChartStyles.TertiaryColors = Nothing
                ChartStyles.ChartNote = Nothing
                Me.Chart1.Series(ResourceStrings.GetString(18125)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(129259)).Points.Clear()
                Me.NewRTMixFile = New SDFileLib.FileObj
                Me.NewRTMixFile.OpenDataFile(filePath, ResourceData.ReadInt32(98768))
                LoadSeriesD(filePath)
                CalibrationCalculator.LoadGridFromProcessObj(procedure)
                CalibrationCalculator.LoadPeaks(CType(ResourceData.ReadInt32(98772), PlotMode))
                CalibrationCalculator.LimitPeakWindows(CType(ResourceData.ReadInt32(98776), PlotMode))
                CalibrationCalculator.ApplyNumericValues(CalibrationCalculator.BackupPoints)
                CalibrationCalculator.ApplyFlagValues(CalibrationCalculator.BackupPoints)
                CalibrationCalculator.LoadRows()
                CalibrationCalculator.SortGridDescending()
                RefreshChartSelection(CType(ResourceData.ReadInt32(98780), PlotMode))
                ApplyYAxisRange(CType(ResourceData.ReadInt32(98784), PlotMode))
                _showGrid = ResourceData.ReadInt32(98788) <> 0

            ' Promotes the new file to active. The grid is sorted by the source option, stripped
            ' of empty points and copied back into the calibration points, then NewRTMixFile
            ' becomes ActiveRTMixFile before the rest is released. The view is rebuilt from the
            ' active file, stamped with the current time and switched to the stored tab page.
            Case CType(ResourceData.ReadInt32(98636) + 7, AnalysisViewMode)


                ' Either of two stored source names gives descending order and any other gives
                ' ascending. PlotBackPressureCurve applies the same rule when it finishes.
                If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Then
                    CalibrationCalculator.SortGridDescending()
                Else
                    CalibrationCalculator.SortGridAscending()
                End If

                CalibrationCalculator.RemoveEmptyCalibrationPoints()
                CalibrationCalculator.CopyGridToCalibrationPoints()
                ActiveRTMixFile = Nothing
                ' ActiveRTMixFile takes the object before NewRTMixFile is cleared, so the loaded
                ' file survives under the active reference.
                ActiveRTMixFile = Me.NewRTMixFile
                AllowEdit = ResourceData.ReadInt32(98808) <> 0
                Me.NewRTMixFile = Nothing
                Me.ResultFile = Nothing
                CalibrationCalculator.BackupPoints = Nothing
                CalibrationCalculator.ChannelThreePeaks = Nothing
                CalibrationCalculator.CalibrationRows = Nothing
                CalibrationCalculator.SelectedPeak = Nothing
                ChartStyles.SecondaryColors = Nothing
                ChartStyles.TertiaryColors = Nothing
                ChartStyles.ChartNote = Nothing
                Me.Chart1.Series(ResourceStrings.GetString(18098)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(18125)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(129259)).Points.Clear()
                Me.txtFileInfoCalibrantFilePath.Text = ""
                Me.txtFileInfoCalibrantFileCreated.Text = ""
                Me.gridCalibrationTable.Rows.Clear()
                Me.cboCalibrationChartSelection.Items.Clear()

                'Default load the first RTMix file
                LoadRawSeriesC()

                CalibrationCalculator.LoadPeaks(CType(ResourceData.ReadInt32(98812), PlotMode))
                CalibrationCalculator.LimitPeakWindows(CType(ResourceData.ReadInt32(98816), PlotMode))
                CalibrationCalculator.LoadGridFromRows(CType(ResourceData.ReadInt32(98820), PlotMode))

                UpdateFileInfoFields()
                txtAnalysisProcedureLastModifiedDate.Text = Me.Host.CurrProc.LastEdited
                ShowCalibrantFileInfo()

                RefreshChartSelection(CType(ResourceData.ReadInt32(98824), PlotMode))
                ApplyYAxisRange(CType(ResourceData.ReadInt32(98828), PlotMode))
                ' Now() is turned into label text through VB's implicit Date-to-String conversion,
                ' so the shown format follows the current culture.
                Me.lblCalibrationLastCalUpdate.Text = Now()

                Me.btnCalibrationSelectNewRTMixFile.Text = ResourceStrings.GetString(129319)
                Me.btnCalibrationSelectNewRTMixFile.ForeColor = Color.Black

                _showGrid = ResourceData.ReadInt32(98832) <> 0
                Me.btnCalibrationSaveAsActiveRTMix.Enabled = ResourceData.ReadInt32(98836) <> 0

                SetApplyButtonState(CType(ResourceData.ReadInt32(98840), ViewMode), ResourceData.ReadInt32(98844) <> 0) ' Updates the labels of the calibration tab


                SelectTabPage(CType(ResourceData.ReadInt32(98848), ViewMode))

            ' Both modes share one reset. Comparisons of mode with further stored values then
            ' decide three things: whether ActiveRTMixFile is cleared, whether the empty-state
            ' view is shown, and whether the procedure's first RTMix file is loaded.
            Case CType(ResourceData.ReadInt32(98636) + 3, AnalysisViewMode), CType(ResourceData.ReadInt32(98636) + 12, AnalysisViewMode) 'Cals were loaded in, so update them


                If mode = CType(ResourceData.ReadInt32(98852), AnalysisViewMode) Then
                    ActiveRTMixFile = Nothing
                End If
                Me.NewRTMixFile = Nothing
                Me.ResultFile = Nothing
                CalibrationCalculator.BackupPoints = Nothing
                CalibrationCalculator.ChannelThreePeaks = Nothing
                CalibrationCalculator.CalibrationRows = Nothing
                CalibrationCalculator.SelectedPeak = Nothing
                ChartStyles.PrimaryColors = Nothing
                ChartStyles.SecondaryColors = Nothing
                ChartStyles.TertiaryColors = Nothing
                ChartStyles.ChartNote = Nothing
                Me.Chart1.Series(ResourceStrings.GetString(18098)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(18125)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(129259)).Points.Clear()
                Me.txtFileInfoCalibrantFilePath.Text = ""
                Me.txtFileInfoCalibrantFileCreated.Text = ""
                Me.gridCalibrationTable.Rows.Clear()
                Me.cboCalibrationChartSelection.Items.Clear()
                ' Two empty-state paths, chosen by the procedure's RTMix count or by a missing
                ' active file, each combined with a mode test. Both add only the primary series
                ' name to the selection list and hand over to ApplyViewState. Otherwise the active
                ' file is drawn and its peaks reloaded.
                If Me.Host.CurrProc.RTMixCount = ResourceData.ReadInt32(98856) And mode = CType(ResourceData.ReadInt32(98860), AnalysisViewMode) Then

                    Me.cboCalibrationChartSelection.Items.Add(ResourceStrings.GetString(18098))
                    Me.cboCalibrationChartSelection.SelectedIndex = ResourceData.ReadInt32(98864)

                    ApplyViewState(CType(ResourceData.ReadInt32(98868), AnalysisViewMode))
                    'If we are default-loading this analysis procedure and there is no RTMix file, do not move files around, nor load any files
                ElseIf IsNothing(ActiveRTMixFile) And mode = CType(ResourceData.ReadInt32(98872), AnalysisViewMode) Then

                    Me.cboCalibrationChartSelection.Items.Add(ResourceStrings.GetString(18098))
                    Me.cboCalibrationChartSelection.SelectedIndex = ResourceData.ReadInt32(98876)

                    ApplyViewState(CType(ResourceData.ReadInt32(98880), AnalysisViewMode))

                Else
                    If mode = CType(ResourceData.ReadInt32(98884), AnalysisViewMode) Then
                        ActiveRTMixFile = Me.Host.CurrProc.RTMixFiles.Get_Item(ResourceData.ReadInt32(98888))
                    End If
                    LoadRawSeriesC()

                    CalibrationCalculator.LoadPeaks(CType(ResourceData.ReadInt32(98892), PlotMode))
                    CalibrationCalculator.LimitPeakWindows(CType(ResourceData.ReadInt32(98896), PlotMode))
                    UpdateFileInfoFields()
                    txtAnalysisProcedureLastModifiedDate.Text = Me.Host.CurrProc.LastEdited
                    ShowCalibrantFileInfo()

                    RefreshChartSelection(CType(ResourceData.ReadInt32(98900), PlotMode))
                    lblCalibrationLastCalUpdate.Text = Me.Host.CurrProc.LastCalUpdate
                    ApplyYAxisRange(CType(ResourceData.ReadInt32(98904), PlotMode))

                End If

            ' Clears everything, including ActiveRTMixFile and ActivePoints, blanks the file
            ' fields and the last-update label, and restores the select button's caption and
            ' colour. Unlike the default branch it does not call RemoveEmptyCalibrationPoints,
            ' ClearMixFiles or SetApplyButtonState.
            Case CType(ResourceData.ReadInt32(98628), AnalysisViewMode)
                ActiveRTMixFile = Nothing
                Me.NewRTMixFile = Nothing
                Me.ResultFile = Nothing
                CalibrationCalculator.ActivePoints = Nothing
                CalibrationCalculator.BackupPoints = Nothing
                CalibrationCalculator.ChannelThreePeaks = Nothing
                CalibrationCalculator.CalibrationRows = Nothing
                CalibrationCalculator.SelectedPeak = Nothing
                ChartStyles.PrimaryColors = Nothing
                ChartStyles.SecondaryColors = Nothing
                ChartStyles.TertiaryColors = Nothing
                ChartStyles.ChartNote = Nothing

                Me.Chart1.Series(ResourceStrings.GetString(18098)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(18125)).Points.Clear()
                Me.Chart1.Series(ResourceStrings.GetString(129259)).Points.Clear()
                Me.txtFileInfoCalibrantFilePath.Text = ""
                Me.txtFileInfoCalibrantFileCreated.Text = ""
                Me.lblCalibrationLastCalUpdate.Text = ""
                Me.gridCalibrationTable.Rows.Clear()
                Me.cboCalibrationChartSelection.Items.Clear()

                Me.btnCalibrationSelectNewRTMixFile.ForeColor = Color.Black
                Me.btnCalibrationSelectNewRTMixFile.Text = ResourceStrings.GetString(129319)


        End Select

    End Sub

    ''' <summary>
    ''' Fills the calibrant path, created and modified fields from the procedure's CalFileName. The
    ''' created and modified fields are blanked first, so a missing host, procedure or file never
    ''' leaves stale dates there. The path field is not cleared, so it keeps its old text whenever
    ''' an early exit is taken.
    ''' </summary>
    Private Sub ShowCalibrantFileInfo()
        Me.txtFileInfoCalibrantFileCreated.Text = ""
        Me.txtFileInfoCalibrantFileModified.Text = ""

        If IsNothing(Me.Host) Then Exit Sub
        If IsNothing(Me.Host.CurrProc) Then Exit Sub

        Dim calFileInfo As FileInfo
        Dim calFileName As String = Me.Host.CurrProc.CalFileName
        ' The path is shown only when the 0/1 result of the IsNothing test matches the stored
        ' value.
        If If(IsNothing(calFileName), 1, 0) = ResourceData.ReadInt32(98908) Then
            Me.txtFileInfoCalibrantFilePath.Text = calFileName
            ' For a path that no longer exists, a stored message goes in the created field and the
            ' modified field stays blank.
            If System.IO.File.Exists(calFileName) Then
                calFileInfo = New System.IO.FileInfo(calFileName)
                Me.txtFileInfoCalibrantFileCreated.Text = calFileInfo.CreationTime()
                Me.txtFileInfoCalibrantFileModified.Text = calFileInfo.LastWriteTime
            Else
                Me.txtFileInfoCalibrantFileCreated.Text = ResourceStrings.GetString(134339)
            End If
        End If
        calFileInfo = Nothing
    End Sub

    ''' <summary>
    ''' Imports filePath as the new active calibrant. After guards on the procedure file, file
    ''' existence and the admin flag, the file is opened once as a throwaway to check its point
    ''' count and validity, then opened again as NewRTMixFile. Each grid row whose name matches a
    ''' BackupPoints entry gets five cells from that point and its name collected. The grid is then
    ''' copied to the calibration points, the file becomes active and is stored on the procedure,
    ''' which is saved before the optional reports run on the collected names.
    ''' </summary>
    Private Sub ImportCalibrantFile(ByVal filePath As String)

        'Purpose: Save the RTMix/Calibrant file with the new edited values

        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(98912) Then Exit Sub
        If If(System.IO.File.Exists(filePath), 1, 0) = ResourceData.ReadInt32(98916) Then Exit Sub

        If If(AutoReplaceCalState.IsAdmin.AdminFlag, 1, 0) = ResourceData.ReadInt32(98920) Then Exit Sub

        Dim tempFile As New SDFileLib.FileObj
        tempFile.OpenDataFile(filePath, ResourceData.ReadInt32(98924))

        ' A file whose PointCount equals the stored value is dropped without a message, unlike an
        ' invalid one.
        If (tempFile.PointCount = ResourceData.ReadInt32(98928)) Then
            tempFile = Nothing
        Else
            ' Validation happens before any form state is touched, so a rejected file leaves the
            ' grid and the active file unchanged.
            If IsInvalidCalibrantFile(tempFile) Then
                ShowMessage(ResourceStrings.GetString(150450) & filePath, CType(ResourceData.ReadInt32(98932), MessageBoxButtons), CType(ResourceData.ReadInt32(98936), MessageBoxIcon))
                tempFile = Nothing
            Else
                'Release the temporary file that was opened for validation
                tempFile = Nothing

                Me.NewRTMixFile = New SDFileLib.FileObj
                Me.NewRTMixFile.OpenDataFile(filePath, ResourceData.ReadInt32(98940))
                LoadSeriesD(filePath)
                CalibrationCalculator.LoadPeaks(CType(ResourceData.ReadInt32(98944), PlotMode))
                CalibrationCalculator.LimitPeakWindows(CType(ResourceData.ReadInt32(98948), PlotMode))
                Dim matchedNames As New List(Of String)
                For rowIndex As Integer = ResourceData.ReadInt32(98956) To gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(98952) Step ResourceData.ReadInt32(99004)

                    Dim componentName As String = CStr(gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(98960)).Value)

                    ' BackupPoints is read after the LoadPeaks and LimitPeakWindows calls above; a
                    ' Nothing array would make GetUpperBound throw here.
                    Dim upperBound As Integer = CalibrationCalculator.BackupPoints.GetUpperBound(ResourceData.ReadInt32(98964))
                    For pointIndex As Integer = ResourceData.ReadInt32(98968) To upperBound Step ResourceData.ReadInt32(99000)

                        Dim point As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.BackupPoints(pointIndex)
                        ' Exit For stops at the first entry with this name. A duplicate name later
                        ' in BackupPoints is ignored, and each grid row adds at most one name to
                        ' matchedNames.
                        If (point.Name = componentName) Then
                            ' Five SetCell calls copy five stored column kinds from the same point
                            ' into this row.
                            CalibrationCalculator.SetCell(rowIndex, CType(ResourceData.ReadInt32(98980), CalibrationCalculator.ColumnKind), point)
                            CalibrationCalculator.SetCell(rowIndex, CType(ResourceData.ReadInt32(98984), CalibrationCalculator.ColumnKind), point)
                            CalibrationCalculator.SetCell(rowIndex, CType(ResourceData.ReadInt32(98988), CalibrationCalculator.ColumnKind), point)
                            CalibrationCalculator.SetCell(rowIndex, CType(ResourceData.ReadInt32(98992), CalibrationCalculator.ColumnKind), point)
                            CalibrationCalculator.SetCell(rowIndex, CType(ResourceData.ReadInt32(98996), CalibrationCalculator.ColumnKind), point)
                            matchedNames.Add(point.Name)

                            Exit For
                        Else
                            point = Nothing
                        End If
                    Next
                    componentName = Nothing
                Next

                ' Same order as the promote branch of ApplyCalibrationState: empty points are
                ' removed and the grid copied back before the new file replaces ActiveRTMixFile.
                CalibrationCalculator.RemoveEmptyCalibrationPoints()
                CalibrationCalculator.CopyGridToCalibrationPoints()
                ActiveRTMixFile = Nothing
                ActiveRTMixFile = Me.NewRTMixFile
                CalibrationCalculator.ClearMixFiles()

                CalibrationCalculator.AttachCalibrationFile()

                ' The procedure keeps the active file object and its name. LastCalUpdate and
                ' LastEdited come from two separate Date.Now calls, so they can differ by a few
                ' ticks.
                Me.Host.CurrProc.RTMixObj = ActiveRTMixFile
                Me.Host.CurrProc.RTMixObj.FileName = ActiveRTMixFile.FileName
                Me.Host.CurrProc.LastCalUpdate = Date.Now
                Me.Host.CurrProc.LastEdited = Date.Now


                ' The procedure is saved before any report runs, so an error in report output does
                ' not prevent the saved calibration.
                Me.Host.CurrProc.SaveToFile(Me.Host.CurrProc.FileName)

                ' IsEnabled is read only inside the outer test on ActiveFilter, which compares the
                ' 0/1 IsNothing result with a stored value.
                If If(IsNothing(ReportSettingsCache.ActiveFilter), 1, 0) = ResourceData.ReadInt32(99008) Then
                    If ReportSettingsCache.ActiveFilter.IsEnabled Then RunCalibrationCommand(CType(ResourceData.ReadInt32(99012), CalibrationAction), matchedNames)
                End If

                ' The summary report goes to a timestamped path built from a stored base name and
                ' uses the same matched names as the report command.
                If ConfigStore.SummaryMode = ResourceData.ReadInt32(99016) Then
                    RunCalibrationReport(ReportWriter.GetTimestampedFilePath(ResourceStrings.GetString(150678)), matchedNames)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sets the auto-replace checkbox from AutoReplaceCalState.IsAdmin.AdminFlag, using one stored
    ''' Boolean for admins and another for everyone else.
    ''' </summary>
    Private Sub UpdateAutoReplaceCheckbox()

        If AutoReplaceCalState.IsAdmin.AdminFlag Then
            Me.chkCalibrationAutoReplaceRTMixFile.Checked = ResourceData.ReadInt32(99020) <> 0
        Else
            Me.chkCalibrationAutoReplaceRTMixFile.Checked = ResourceData.ReadInt32(99024) <> 0
        End If
    End Sub

    ''' <summary>
    ''' Offers a save dialog for the active calibrant file. It starts in the file's own folder, else
    ''' the procedure's folder, else the application startup folder. The file is written only when
    ''' the chosen name ends with a stored suffix. The second and third tests compare the 0/1
    ''' directory-existence results with stored values, and those values decide which folder the
    ''' dialog is opened in.
    ''' </summary>
    Private Sub SaveCalibrantFileAs() Handles MenuExtractRTMixFile.Click

        'Purpose: Allow a user to save the current RTMix file under a new name/path (does not save the file under the current RTMix filename)

        If If(HasProcedureFile(), 1, 0) = ResourceData.ReadInt32(99028) Then Exit Sub
        Dim savePath As String = ""
        ' If none of the three tests opens the dialog, result keeps this initial value, and the
        ' check after the dialogs decides from it whether to continue.
        Dim result As DialogResult = CType(ResourceData.ReadInt32(99032), DialogResult)
        SaveFileDialog1.Filter = ResourceStrings.GetString(136705)
        SaveFileDialog1.FileName = ""
        ' The filter and file name are reset before the active-file checks, so they are cleared
        ' even when the method exits here.
        If IsNothing(Me.ActiveRTMixFile) Then Exit Sub
        Dim rtMixPath As String = Me.ActiveRTMixFile.FileName
        If IsNothing(rtMixPath) Then Exit Sub
        Dim procedurePath As String = Me.Host.CurrProc.FileName

        If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(rtMixPath)) Then
            SaveFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(rtMixPath)
            SaveFileDialog1.FileName = System.IO.Path.GetFileNameWithoutExtension(rtMixPath)
            result = SaveFileDialog1.ShowDialog()
        End If

        If If(System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(rtMixPath)), 1, 0) = ResourceData.ReadInt32(99036) And System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(procedurePath)) Then
            SaveFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(procedurePath)
            SaveFileDialog1.FileName = System.IO.Path.GetFileNameWithoutExtension(rtMixPath)
            result = SaveFileDialog1.ShowDialog()
        End If

        If If(System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(rtMixPath)), 1, 0) = ResourceData.ReadInt32(99040) And If(System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(procedurePath)), 1, 0) = ResourceData.ReadInt32(99044) Then
            SaveFileDialog1.InitialDirectory = System.Windows.Forms.Application.StartupPath
            SaveFileDialog1.FileName = System.IO.Path.GetFileNameWithoutExtension(rtMixPath)
            result = SaveFileDialog1.ShowDialog()


        End If


        If CInt(result) = ResourceData.ReadInt32(99048) Then Exit Sub

        Try
            savePath = SaveFileDialog1.FileName
        Catch ex As Exception
            MessageBox.Show(ResourceStrings.GetString(132485), ApplicationTitle, CType(ResourceData.ReadInt32(99052), MessageBoxButtons), CType(ResourceData.ReadInt32(99056), MessageBoxIcon))
            Exit Sub
        End Try

        ' The path is upper-cased before its last characters, a stored count, are compared with a
        ' stored string, so the case typed by the user does not change the path side of the
        ' comparison.
        If Strings.Right(savePath.ToUpper, ResourceData.ReadInt32(99060)) = ResourceStrings.GetString(68546) Then
            Me.ActiveRTMixFile.SaveDataFile(savePath)
        Else
            ' A name without the expected suffix is refused with a message and nothing is written.
            ShowMessage(ResourceStrings.GetString(136302), CType(ResourceData.ReadInt32(99072), MessageBoxButtons), CType(ResourceData.ReadInt32(99076), MessageBoxIcon))
        End If
    End Sub


    ''' <summary>
    ''' Builds the back-pressure chart from three parallel arrays taken from the calculator: names,
    ''' positive T values, and values in the procedure's temperature unit. success is set at the
    ''' start from one stored value and set again from another only after the chart image has been
    ''' saved, so an early exit keeps the first value. The grid is sorted descending while the chart
    ''' is prepared and re-sorted by the source option at the end, on every path that gets past the
    ''' count checks.
    ''' </summary>
    Public Sub PlotBackPressureCurve(ByRef success As Boolean)

        success = ResourceData.ReadInt32(99080) <> 0

        Dim names() As String = CalibrationCalculator.GetNames()
        Dim retentionTimes() As Double = CalibrationCalculator.GetPositiveTValues()
        Dim temperatures() As Double = CalibrationCalculator.GetValues(Me.Host.CurrProc.IsCelsius)

        ' This test returns before any Count is read, so the next line never calls Count on a
        ' Nothing array.
        If IsNothing(retentionTimes) Or IsNothing(temperatures) Or IsNothing(names) Then Exit Sub
        If (retentionTimes.Count < ResourceData.ReadInt32(99084) Or temperatures.Count < ResourceData.ReadInt32(99088) Or names.Count < ResourceData.ReadInt32(99092)) Then Exit Sub

        CalibrationCalculator.SortGridDescending()
        ' Both value arrays need upper bounds above a stored value and equal upper bounds, which
        ' means equal lengths. For example, 5 retention times and 4 temperatures fail the last
        ' test, so no chart is drawn and success keeps its first value. names is not compared with
        ' these lengths here.
        If (retentionTimes.GetUpperBound(ResourceData.ReadInt32(99096)) > ResourceData.ReadInt32(99100) And temperatures.GetUpperBound(ResourceData.ReadInt32(99104)) > ResourceData.ReadInt32(99108) And retentionTimes.GetUpperBound(ResourceData.ReadInt32(99112)) = temperatures.GetUpperBound(ResourceData.ReadInt32(99116))) Then
            AppContext.AppContext.PressureCurveForm._componentLabels = Nothing
            AppContext.AppContext.PressureCurveForm._componentLabels = names
            AppContext.AppContext.PressureCurveForm.XValues = Nothing
            AppContext.AppContext.PressureCurveForm.XValues = retentionTimes
            AppContext.AppContext.PressureCurveForm.YValues = Nothing
            AppContext.AppContext.PressureCurveForm.YValues = temperatures
            ' ChartTitle is cleared first and set only for the CurrentMode values tested below, so
            ' any other mode leaves it Nothing.
            AppContext.AppContext.PressureCurveForm.ChartTitle = Nothing

            ' One stored mode takes the label of the primary chart style, and two others take the
            ' label of the secondary one.
            If CInt(CurrentMode) = ResourceData.ReadInt32(99120) Then AppContext.AppContext.PressureCurveForm.ChartTitle = ChartStyles.PrimaryColors.Label
            If CInt(CurrentMode) = ResourceData.ReadInt32(99124) Or CInt(CurrentMode) = ResourceData.ReadInt32(99128) Then AppContext.AppContext.PressureCurveForm.ChartTitle = ChartStyles.SecondaryColors.Label

            If Me.Host.CurrProc.IsCelsius Then
                ' The Y-axis title joins a stored prefix, a character from a stored code and a
                ' unit string chosen by IsCelsius.
                AppContext.AppContext.PressureCurveForm.YAxisTitle = ResourceStrings.GetString(145894) & Chr(ResourceData.ReadInt32(99132)) & ResourceStrings.GetString(4390)
            Else
                AppContext.AppContext.PressureCurveForm.YAxisTitle = ResourceStrings.GetString(145894) & Chr(ResourceData.ReadInt32(99136)) & ResourceStrings.GetString(4387)
            End If

            ' The form is shown, its checkboxes, chart back colour and titles are set, and only
            ' then is the image saved. Close runs after the save.
            AppContext.AppContext.PressureCurveForm.Visible = ResourceData.ReadInt32(99140) <> 0
            AppContext.AppContext.PressureCurveForm.Show()
            AppContext.AppContext.PressureCurveForm.chkShowComponentLabels.Checked = ResourceData.ReadInt32(99144) <> 0
            AppContext.AppContext.PressureCurveForm.chkShowComponentTemperatures.Checked = ResourceData.ReadInt32(99148) <> 0
            AppContext.AppContext.PressureCurveForm.chartBPCurve.ChartAreas(ResourceData.ReadInt32(99152)).BackColor = Color.White
            AppContext.AppContext.PressureCurveForm.chartBPCurve.Titles.Clear()
            ' The same output path is stored in CalibrationName, so the saved image's path stays
            ' available on the form.
            Dim imagePath As String = BuildOutputFilePath()
            CalibrationName = imagePath
            GeneralHelpers.SaveChartImage(AppContext.AppContext.PressureCurveForm.chartBPCurve, imagePath)

            AppContext.AppContext.PressureCurveForm.Close()
            success = ResourceData.ReadInt32(99156) <> 0
        End If

        ' The final sort follows the same source-name rule as the promote branch of
        ' ApplyCalibrationState, undoing the descending sort used while the chart was built.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Then
            CalibrationCalculator.SortGridDescending()
        Else
            CalibrationCalculator.SortGridAscending()
        End If

    End Sub

End Class
