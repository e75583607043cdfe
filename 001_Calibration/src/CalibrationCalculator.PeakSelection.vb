Option Compare Text

Partial Public Module CalibrationCalculator

    ''' <summary>Given a calibration report name, apply it to the table rows after the last checked one</summary>
    ''' <param name="reportName">Name of calibration output file for report lookup</param>
    ''' <param name="mode">Table enum we want to set the checkmark for</param>
    Public Sub HighlightCalibrationRows(ByVal reportName As String, ByVal mode As AnalysisForm.PlotMode)

        Dim analysisName As String = Nothing
        Dim lastIndex As Integer = 0
        Dim minArea As Double = 0
        Dim startIndex As Integer = 1
        Dim peak As CalibrationPoint = New CalibrationPoint
        ' Mode selects one of two parallel branches. They differ only in peak array, column set,
        ' area threshold, rounding precision and whether SetBaseByName is called.
        If mode = AnalysisForm.PlotMode.New_UV_Calibration Then
            'Reset the area threshold
            minArea = ChartStyles.LowerLimit.Threshold
            If BackupPoints.Count = 0 Then
                Exit Sub
            End If
            'Use this to find the last peak checked in the table
            lastIndex = IndexOfName(reportName)
            ' A negative index means no row carries reportName, so no names are cleared and no
            ' rows change.
            If lastIndex < 0 Then
                Exit Sub
            End If
            'Nothing left after the last checked row
            If lastIndex = AnalysisForm.gridCalibrationTable.RowCount - 1 Then
                Exit Sub
            End If
            'Remove all peaks previously checkmarked in the table
            ClearPeakNames(reportName, AnalysisForm.PlotMode.New_UV_Calibration)
            'Find the starting peak number for looping checkmarking here
            startIndex = IndexOfPeak(BackupPoints, reportName) + 1
            ' Rows after the last checked one are paired in order with the next peaks whose area
            ' passes the threshold, one peak per row.
            For row As Integer = lastIndex + 1 To AnalysisForm.gridCalibrationTable.RowCount - 1

                'Graphical settings
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.PeakColumn).Style.BackColor = Color.Yellow
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.PeakColumn).Style.ForeColor = Color.Black
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.AreaColumn).Style.BackColor = Color.Yellow
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.AreaColumn).Style.ForeColor = Color.Black
                ' A row is painted and checked even when the peak scan below finds no peak left
                ' for it.
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.CheckColumn).Value = True
                'Get analysis string from table
                analysisName = AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.AnalysisColumn).Value
                'Loop through the peaks from the current starting point
                For i As Integer = startIndex To BackupPoints.GetUpperBound(0)
                    ' Area is rounded to two places before the strict comparison. With a threshold
                    ' of 0.5, an area of 0.504 rounds to 0.50 and is skipped. Math.Round rounds
                    ' half to even by default.
                    If Math.Round(BackupPoints(i).Area, 2) > minArea Then
                        'Use this to determine which peak has been selected
                        peak = BackupPoints(i)
                        'Use the selected peak to perform the graphical/tabular settings for the checkmark
                        ApplyPeakSelection(peak, True, True, analysisName, mode)
                        FillRowFromMode(analysisName, i)
                        SetBaseByName(1, analysisName)
                        'Move the starting point past the selected peak
                        startIndex = startIndex + 1
                        Exit For
                    Else
                        'Move the starting point past the skipped peak
                        startIndex = startIndex + 1
                    End If
                Next
            Next
        End If

        If mode = AnalysisForm.PlotMode.New_MS_Calibration Then
            'Reset the area threshold
            minArea = ChartStyles.UpperLimit.Threshold
            If ChannelThreePeaks.Count = 0 Then
                Exit Sub
            End If
            'Use this to find the last peak checked in the table
            lastIndex = IndexOfName(reportName)
            If lastIndex < 0 Then
                Exit Sub
            End If
            'Nothing left after the last checked row
            If lastIndex = AnalysisForm.gridCalibrationTable.RowCount - 1 Then
                Exit Sub
            End If
            'Remove all peaks previously checkmarked in the table
            ClearPeakNames(reportName, AnalysisForm.PlotMode.New_MS_Calibration)
            'Find the starting peak number for looping checkmarking here
            startIndex = IndexOfPeak(ChannelThreePeaks, reportName) + 1
            For row As Integer = lastIndex + 1 To AnalysisForm.gridCalibrationTable.RowCount - 1

                'Graphical settings
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.PeakColumn).Style.BackColor = Color.Yellow
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.PeakColumn).Style.ForeColor = Color.Black
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.AreaColumn).Style.BackColor = Color.Yellow
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.AreaColumn).Style.ForeColor = Color.Black
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.CheckColumn).Value = True
                'Get analysis string from table
                analysisName = AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.AnalysisColumn).Value
                'Loop through the peaks from the current starting point
                For i As Integer = startIndex To ChannelThreePeaks.GetUpperBound(0)
                    ' MS areas are rounded to four places, not two. With a threshold of 0.5,
                    ' 0.50004 is skipped but 0.5001 is kept.
                    If Math.Round(ChannelThreePeaks(i).Area, 4) > minArea Then
                        'Use this to determine which peak has been selected
                        peak = ChannelThreePeaks(i)
                        'Use the selected peak to perform the graphical/tabular settings for the checkmark
                        ApplyPeakSelection(peak, True, True, analysisName, mode)
                        FillRowFromMode(analysisName, i)
                        'Move the starting point past the selected peak
                        startIndex = startIndex + 1
                        Exit For
                    Else
                        'Move the starting point past the skipped peak
                        startIndex = startIndex + 1
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>Checks all peaks above the area threshold that have an analysis name</summary>
    ''' <param name="reportName">Name of calibration output file for report lookup</param>
    ''' <param name="mode">Table enum we want to set the checkmark for</param>
    Public Sub HighlightUnnamedRows(ByVal reportName As String, ByVal mode As AnalysisForm.PlotMode)

        Dim analysisName As String = Nothing
        Dim lastIndex As Integer = 0
        Dim minArea As Double = 0
        Dim startIndex As Integer = 1
        Dim peak As CalibrationPoint = New CalibrationPoint
        ' Rows and peaks are not paired here. The row loop only paints and checks rows, and peaks
        ' are named separately through FindNeighborName. There is no exit when the last row is
        ' already checked; the row loop then runs zero times while peaks are still processed.
        If mode = AnalysisForm.PlotMode.New_UV_Calibration Then
            'Reset the area threshold
            minArea = ChartStyles.LowerLimit.Threshold
            If BackupPoints.Count = 0 Then
                Exit Sub
            End If
            'Use this to find the last peak checked in the table
            lastIndex = IndexOfName(reportName)
            If lastIndex < 0 Then
                Exit Sub
            End If
            'Remove all peaks previously checkmarked in the table
            ClearPeakNames(reportName, AnalysisForm.PlotMode.New_UV_Calibration)
            'Find the starting peak number for looping checkmarking here
            startIndex = IndexOfPeak(BackupPoints, reportName)
            For row As Integer = lastIndex + 1 To AnalysisForm.gridCalibrationTable.RowCount - 1
                'Graphical settings
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.PeakColumn).Style.BackColor = Color.Yellow
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.PeakColumn).Style.ForeColor = Color.Black
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.AreaColumn).Style.BackColor = Color.Yellow
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.AreaColumn).Style.ForeColor = Color.Black
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.LowerLimit.CheckColumn).Value = True
            Next
            ' startIndex is taken without + 1 above and raised here, so the scan begins at the
            ' first peak after reportName's peak.
            startIndex = startIndex + 1
            'Loop through the peaks from the current starting point
            For i As Integer = startIndex To BackupPoints.GetUpperBound(0)
                ' Every later peak whose rounded area exceeds the threshold is tried, not one per
                ' row. Peaks for which FindNeighborName gives Nothing or an empty string are
                ' skipped.
                If Math.Round(BackupPoints(i).Area, 2) > minArea Then
                    'Use this to determine which peak has been selected
                    peak = BackupPoints(i)
                    'Find analysis string using the selected peak
                    analysisName = FindNeighborName(peak)
                    'Skip peaks without an analysis string
                    If String.IsNullOrEmpty(analysisName) = False Then
                        'Use the selected peak to perform the graphical/tabular settings for the checkmark
                        ApplyPeakSelection(peak, True, True, analysisName, mode)
                        FillRowFromMode(analysisName, i)
                        SetBaseByName(1, analysisName)
                    End If
                End If
                startIndex = startIndex + 1
            Next
        End If

        If mode = AnalysisForm.PlotMode.New_MS_Calibration Then
            'Reset the area threshold
            minArea = ChartStyles.UpperLimit.Threshold
            If ChannelThreePeaks.Count = 0 Then
                Exit Sub
            End If

            lastIndex = IndexOfName(reportName)
            If lastIndex < 0 Then
                'Exit if there are no checkmarked peaks in the UI
                Exit Sub
            End If
            ClearPeakNames(reportName, AnalysisForm.PlotMode.New_MS_Calibration)
            startIndex = IndexOfPeak(ChannelThreePeaks, reportName)

            For row As Integer = lastIndex + 1 To AnalysisForm.gridCalibrationTable.RowCount - 1
                'Graphical settings
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.PeakColumn).Style.BackColor = Color.Yellow
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.PeakColumn).Style.ForeColor = Color.Black
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.AreaColumn).Style.BackColor = Color.Yellow
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.AreaColumn).Style.ForeColor = Color.Black
                AnalysisForm.gridCalibrationTable.Rows(row).Cells(ChartStyles.UpperLimit.CheckColumn).Value = True
            Next
            startIndex = startIndex + 1

            For i As Integer = startIndex To ChannelThreePeaks.GetUpperBound(0)

                If Math.Round(ChannelThreePeaks(i).Area, 4) > minArea Then
                    'Use this to determine which peak has been selected
                    peak = ChannelThreePeaks(i)
                    'Find analysis string using the selected peak
                    analysisName = FindNeighborName(peak)
                    'Skip peaks without an analysis string
                    If String.IsNullOrEmpty(analysisName) = False Then
                        'Use the selected peak to perform the graphical/tabular settings for the checkmark
                        ApplyPeakSelection(peak, True, True, analysisName, mode)
                        FillRowFromMode(analysisName, i)
                    End If
                End If
                startIndex = startIndex + 1

            Next
        End If
    End Sub

    ''' <summary>Reapply the selection settings of the peaks of a table</summary>
    ''' <param name="mode">Table whose peaks are reset</param>
    ''' <param name="peakName">Only the first peak with this name is reset; all peaks when Nothing</param>
    Public Sub ResetSelections(ByVal mode As AnalysisForm.PlotMode, Optional ByVal peakName As String = Nothing)

        Select Case mode
            Case AnalysisForm.PlotMode.New_UV_Calibration
                ' An empty array has upper bound -1, leaving nothing to reset.
                If BackupPoints.GetUpperBound(0) = -1 Then
                    Exit Sub
                End If
                If IsNothing(peakName) = True Then
                    For i As Integer = 0 To BackupPoints.GetUpperBound(0)
                        ApplyPeakSelection(BackupPoints(i), True, True, Nothing, AnalysisForm.PlotMode.New_Blank)
                    Next
                Else
                    For i As Integer = 0 To BackupPoints.GetUpperBound(0)
                        ' This reads as (Name = peakName) = True, and under Option Compare Text
                        ' the match ignores case. Only the first matching peak is reset.
                        If BackupPoints(i).Name = peakName = True Then
                            ApplyPeakSelection(BackupPoints(i), True, True, Nothing, AnalysisForm.PlotMode.New_Blank)
                            Exit For
                        End If
                    Next
                End If
            Case AnalysisForm.PlotMode.New_MS_Calibration
                If ChannelThreePeaks.GetUpperBound(0) = -1 Then
                    Exit Sub
                End If
                If IsNothing(peakName) = True Then
                    For i As Integer = 0 To ChannelThreePeaks.GetUpperBound(0)
                        ApplyPeakSelection(ChannelThreePeaks(i), True, True, Nothing, AnalysisForm.PlotMode.New_Blank)
                    Next
                Else
                    For i As Integer = 0 To ChannelThreePeaks.GetUpperBound(0)
                        If ChannelThreePeaks(i).Name = peakName = True Then
                            ApplyPeakSelection(ChannelThreePeaks(i), True, True, Nothing, AnalysisForm.PlotMode.New_Blank)
                            Exit For
                        End If
                    Next
                End If
        End Select
    End Sub

    ''' <summary>Given a calibration report name, clear the checked flag and name of the peaks after it</summary>
    ''' <param name="reportName">Name of calibration output file for report lookup</param>
    ''' <param name="mode">Table enum we want to clear</param>
    Private Sub ClearPeakNames(ByVal reportName As String, ByVal mode As AnalysisForm.PlotMode)

        'Use this to find the last peak checkmarked in the table
        Dim lastIndex As Integer = 0
        Select Case mode
            Case AnalysisForm.PlotMode.Data_Table_In_Use
                ' If the index is -1, the loop starts at 0 and every peak in the set is cleared.
                ' Cleared peaks take the same resource name that LoadPeaks gives unnamed peaks.
                lastIndex = IndexOfPeak(ActivePoints, reportName)
                For i As Integer = lastIndex + 1 To ActivePoints.GetUpperBound(0)
                    ActivePoints(i).IsFixed = False
                    ActivePoints(i).Name = ResourceStrings.GetString(130531)
                Next
            Case AnalysisForm.PlotMode.New_UV_Calibration
                lastIndex = IndexOfPeak(BackupPoints, reportName)
                For i As Integer = lastIndex + 1 To BackupPoints.GetUpperBound(0)
                    BackupPoints(i).IsFixed = False
                    BackupPoints(i).Name = ResourceStrings.GetString(130531)
                Next
            Case AnalysisForm.PlotMode.New_MS_Calibration
                lastIndex = IndexOfPeak(ChannelThreePeaks, reportName)
                For i As Integer = lastIndex + 1 To ChannelThreePeaks.GetUpperBound(0)
                    ChannelThreePeaks(i).IsFixed = False
                    ChannelThreePeaks(i).Name = ResourceStrings.GetString(130531)
                Next
        End Select
    End Sub

    ''' <summary>Check or uncheck a peak and fill in its analysis data</summary>
    ''' <param name="point">Peak being checked or unchecked</param>
    ''' <param name="isToggle">Whether the checked state is switched</param>
    ''' <param name="checkLabels">Whether labels are also checked</param>
    ''' <param name="analysisName">Analysis string applied to the peak</param>
    ''' <param name="mode">Table enum we want to set the checkmark for</param>
    Public Sub ApplyPeakSelection(ByVal point As CalibrationPoint, ByVal isToggle As Boolean, ByVal checkLabels As Boolean, Optional ByVal analysisName As String = Nothing, Optional ByVal mode As AnalysisForm.PlotMode = AnalysisForm.PlotMode.New_Blank)

        'Uncheck
        If mode = AnalysisForm.PlotMode.New_UV_Calibration And point.IsEnabled = True And point.IsFixed = True And isToggle = True Then
            ' Updates go to BackupPoints(point.Index), not to point, so point.Index must be the
            ' peak's position in BackupPoints. LoadPeaks fills array elements in place right after
            ' ReDim, so CalibrationPoint is a value type and point is a copy. The check block
            ' below therefore still sees the incoming IsFixed, and one toggle either unchecks or
            ' checks, never both.
            BackupPoints(point.Index).IsFixed = False
            BackupPoints(point.Index).Name = ResourceStrings.GetString(130531)
        End If

        'Check
        If mode = AnalysisForm.PlotMode.New_UV_Calibration And point.IsEnabled = True And point.IsFixed = False And isToggle = True Then
            'Block the check if a data table peak in the same range is already checked
            If HasBandInRange(AnalysisForm.PlotMode.Data_Table_In_Use, point.WindowStart, point.WindowEnd) = True Then
                Dim tablePeaks() As CalibrationPoint = Channels(AnalysisForm.PlotMode.Data_Table_In_Use, point.WindowStart, point.WindowEnd)
                If tablePeaks.GetUpperBound(0) > -1 Then
                    For Each tablePeak As CalibrationPoint In tablePeaks
                        If tablePeak.IsFixed = True Then
                            Dim result As DialogResult = MessageBox.Show(ResourceStrings.GetString(191324) & analysisName & ResourceStrings.GetString(191345) & tablePeak.Name & ResourceStrings.GetString(191402) & tablePeak.Name & ResourceStrings.GetString(191481) & analysisName & ResourceStrings.GetString(191580), Caption, MessageBoxButtons.OK)
                            Exit Sub
                        End If
                    Next
                End If
            End If

            BackupPoints(point.Index).IsFixed = True
            BackupPoints(point.Index).Name = analysisName
            Dim rows As List(Of CalibrationRow) = New List(Of CalibrationRow)
            'Tells whether we found this analysis
            Dim found As Boolean = False
            'Set to find the specific Standard
            Dim tableName As String = ResourceStrings.GetString(116942) & AnalysisForm.cboAnalysisMethods.Text
            rows = TableFile.FindEntries(tableName, found, analysisName)
            Dim lookedUp As Boolean = False
            If found = True Then
                ' The table columns map to peak fields under different names: End feeds Bpc, Start
                ' feeds Bpf, Spread feeds Density, Mass feeds ResponseFactor and Center feeds
                ' MolecularWeight. Only the first returned entry is used.
                BackupPoints(point.Index).Bpc = rows(0).[End]
                BackupPoints(point.Index).Bpf = rows(0).Start
                BackupPoints(point.Index).Density = rows(0).Spread
                BackupPoints(point.Index).ResponseFactor = rows(0).Mass
                BackupPoints(point.Index).MolecularWeight = rows(0).Center
            Else
                'Set it to zero - for now
                BackupPoints(point.Index).Bpc = 0
                BackupPoints(point.Index).Bpf = 0
                BackupPoints(point.Index).Density = 0
                BackupPoints(point.Index).ResponseFactor = 0
                BackupPoints(point.Index).MolecularWeight = 0
            End If
            'Blank out volume
            BackupPoints(point.Index).Volume = 0
            'Retrieve the Standard calibration volume for this sample
            If tableName = ResourceStrings.GetString(28760) Or tableName = ResourceStrings.GetString(190881) Then
                ' Volume has two sources, in this order: the table's Factor, then LookupN. LookupN
                ' overrides Factor when it reports success and returns a number. Both sources need
                ' a procedure file.
                If AnalysisForm.HasProcedureFile() = True And found = True Then
                    BackupPoints(point.Index).Volume = rows(0).Factor
                End If
                If AnalysisForm.HasProcedureFile() = True Then
                    lookedUp = False
                    Dim volume As Double = LookupN(analysisName, lookedUp)
                    If lookedUp = True And Double.IsNaN(volume) = False Then
                        BackupPoints(point.Index).Volume = volume
                    End If
                End If
            End If
            lookedUp = False
            ' Weight comes only from LookupG; a failed lookup or a NaN result leaves 0.
            Dim weight As Double = LookupG(analysisName, lookedUp)
            If lookedUp = True And Double.IsNaN(weight) = False Then
                BackupPoints(point.Index).Weight = weight
            Else
                BackupPoints(point.Index).Weight = 0
            End If

            'Clear the name of a duplicate that may still be flagged from earlier
            For i As Integer = 1 To UBound(BackupPoints)
                If BackupPoints(i).Name = point.Name And BackupPoints(i).RetentionTime = 0 And BackupPoints(i).IsFixed = True Then
                    BackupPoints(i).Name = Nothing
                    Exit For
                End If
            Next
        End If

        'Uncheck
        If mode = AnalysisForm.PlotMode.New_MS_Calibration And point.IsEnabled = True And point.IsFixed = True And isToggle = True Then
            ChannelThreePeaks(point.Index).IsFixed = False
            ChannelThreePeaks(point.Index).Name = ResourceStrings.GetString(130531)
        End If

        'Check
        If mode = AnalysisForm.PlotMode.New_MS_Calibration And point.IsEnabled = True And point.IsFixed = False And isToggle = True Then
            'Block the check if a data table peak in the same range is already checked
            If HasBandInRange(AnalysisForm.PlotMode.Data_Table_In_Use, point.WindowStart, point.WindowEnd) = True Then
                Dim tablePeaks() As CalibrationPoint = Channels(AnalysisForm.PlotMode.Data_Table_In_Use, point.WindowStart, point.WindowEnd)
                If tablePeaks.GetUpperBound(0) > -1 Then
                    For Each tablePeak As CalibrationPoint In tablePeaks
                        If tablePeak.IsFixed = True Then
                            Dim result As DialogResult = MessageBox.Show(ResourceStrings.GetString(191324) & analysisName & ResourceStrings.GetString(191345) & tablePeak.Name & ResourceStrings.GetString(191633) & tablePeak.Name & ResourceStrings.GetString(191700) & analysisName & ResourceStrings.GetString(191787), Caption, MessageBoxButtons.OK)
                            Exit Sub
                        End If
                    Next
                End If
            End If

            ChannelThreePeaks(point.Index).IsFixed = True
            ChannelThreePeaks(point.Index).Name = analysisName
            Dim rows As List(Of CalibrationRow) = New List(Of CalibrationRow)
            'Tells whether we found this analysis
            Dim found As Boolean = False
            Dim tableName As String = ResourceStrings.GetString(116942) & AnalysisForm.cboAnalysisMethods.Text
            rows = TableFile.FindEntries(tableName, found, analysisName)
            ' MS peaks get no LookupN or LookupG values, and Weight is left as it was. Volume
            ' comes from Factor only when an entry is found and the table is one of the two named
            ' ones. When an entry is found for another table, Volume keeps its earlier value.
            If found = True Then
                ChannelThreePeaks(point.Index).Bpc = rows(0).[End]
                ChannelThreePeaks(point.Index).Bpf = rows(0).Start
                ChannelThreePeaks(point.Index).Density = rows(0).Spread
                ChannelThreePeaks(point.Index).ResponseFactor = rows(0).Mass
                ChannelThreePeaks(point.Index).MolecularWeight = rows(0).Center
                'Retrieve the Standard calibration volume for this sample
                If tableName = ResourceStrings.GetString(28760) Or tableName = ResourceStrings.GetString(190881) Then
                    ChannelThreePeaks(point.Index).Volume = rows(0).Factor
                End If
            Else
                'Set it to zero - for now
                ChannelThreePeaks(point.Index).Bpc = 0
                ChannelThreePeaks(point.Index).Bpf = 0
                ChannelThreePeaks(point.Index).Density = 0
                ChannelThreePeaks(point.Index).ResponseFactor = 0
                ChannelThreePeaks(point.Index).MolecularWeight = 0
                ChannelThreePeaks(point.Index).Volume = 0
            End If
        End If
    End Sub

    ''' <summary>Gather information for all peaks and use it to populate the peak information arrays</summary>
    ''' <param name="mode">Which peak set to gather information on</param>
    Public Sub LoadPeaks(ByVal mode As AnalysisForm.PlotMode)

        Dim i As Integer
        Dim peakIndex As Integer
        Dim filePeak As SDFileLib.PeakItem = New SDFileLib.PeakItem
        Dim peakCount As Integer = 0

        Select Case mode
            Case AnalysisForm.PlotMode.Data_Table_In_Use
                'Reset
                ActivePoints = Nothing
                peakCount = AnalysisForm.ActiveRTMixFile.PeakCount
                ' ReDim takes an upper bound, so the array holds PeakCount + 1 elements. With
                ' PeakCount 5, indices 0 to 5 are filled from items 0 to 5.
                ReDim ActivePoints(peakCount)
                For i = 0 To peakCount

                    filePeak = AnalysisForm.ActiveRTMixFile.Peaks.Get_Item(i)
                    ActivePoints(i).Name = ResourceStrings.GetString(130531)
                    ActivePoints(i).IsFixed = False
                    'Assign true values
                    ActivePoints(i).IsValid = True
                    ActivePoints(i).Area = filePeak.Area
                    ActivePoints(i).RetentionTime = filePeak.Time
                    ActivePoints(i).Volume = filePeak.Volume
                    ActivePoints(i).Window = filePeak.Window
                    ActivePoints(i).Weight = filePeak.WeightPercent
                    ' Index records the array position; ApplyPeakSelection writes back through it.
                    ActivePoints(i).Index = i
                    FindChartPeak(mode, ActivePoints(i).RetentionTime, ActivePoints(i).Offset, ActivePoints(i).Scale)
                Next


                'Add Analysis Data
                For i = 1 To AnalysisForm.Host.CurrProc.CalibrationPoints.Get_Count
                    Dim calibPoint As SDProcLib.CalibPointItem = AnalysisForm.Host.CurrProc.CalibrationPoints.Get_Item(i)
                    'Find the calibration peak that matches
                    peakIndex = FindNearestPeakIndex(calibPoint.Retention_Time, calibPoint.Window, AnalysisForm.PlotMode.Data_Table_In_Use)
                    ' A negative index means no peak lies near this calibration point, so the
                    ' point is skipped.
                    If peakIndex > -1 Then
                        With calibPoint
                            'Confirm peaks match
                            If Math.Round(ActivePoints(peakIndex).RetentionTime, 2) = Math.Round(.Retention_Time, 2) And Math.Round(ActivePoints(peakIndex).Area, 2) = Math.Round(.Area, 2) Then
                                'Use the calibration point parameters to populate the array
                                ActivePoints(peakIndex).Bpc = .BPC
                                ActivePoints(peakIndex).Bpf = .BPF
                                ActivePoints(peakIndex).Density = .Density
                                ActivePoints(peakIndex).MolecularWeight = .Molecular_Weight
                                ' Every occurrence of a resource-defined substring is removed from
                                ' the stored calibration name.
                                ActivePoints(peakIndex).Name = .Name.Replace(ResourceStrings.GetString(191064), "")
                                ActivePoints(peakIndex).ResponseFactor = .Response_Factor
                                ActivePoints(peakIndex).Rmr = .RMR
                                ActivePoints(peakIndex).Weight = .Weight
                                ActivePoints(peakIndex).Width = .Width
                                ActivePoints(peakIndex).Volume = .Volume
                                ' Only peaks matched here start fixed; all others keep the
                                ' placeholder name and IsFixed False.
                                ActivePoints(peakIndex).IsFixed = True

                            End If
                        End With
                    End If
                Next
            Case AnalysisForm.PlotMode.New_UV_Calibration
                peakCount = 0
                Dim oldPoint As CalibrationPoint = New CalibrationPoint
                Dim spare As CalibrationPoint = New CalibrationPoint
                BackupPoints = Nothing
                peakCount = AnalysisForm.NewRTMixFile.PeakCount
                ReDim BackupPoints(peakCount)
                For i = 0 To peakCount

                    filePeak = AnalysisForm.NewRTMixFile.Peaks.Get_Item(i)
                    'First the peak parameters
                    BackupPoints(i).Index = i
                    BackupPoints(i).Area = filePeak.Area
                    BackupPoints(i).RetentionTime = filePeak.Time
                    BackupPoints(i).Volume = filePeak.Volume
                    BackupPoints(i).Window = filePeak.Window
                    ' UV peaks take Width from the file. The matching pass below keeps it, since
                    ' Width and Height are not copied from old points.
                    BackupPoints(i).Width = filePeak.Width
                    FindChartPeak(mode, BackupPoints(i).RetentionTime, BackupPoints(i).Offset, BackupPoints(i).Scale)

                    'Now the analysis data
                    BackupPoints(i).Name = ResourceStrings.GetString(130531)
                    BackupPoints(i).Bpc = 0
                    BackupPoints(i).Bpf = 0
                    BackupPoints(i).Density = 0
                    BackupPoints(i).Height = 0
                    BackupPoints(i).MolecularWeight = 0
                    BackupPoints(i).ResponseFactor = 0
                    BackupPoints(i).Rmr = 0
                    BackupPoints(i).Weight = 0
                    BackupPoints(i).IsFixed = False
                    BackupPoints(i).IsEnabled = True
                    BackupPoints(i).IsValid = False
                Next

                ' This second pass restores analysis data from earlier rows. A peak is matched by
                ' retention time within tolerance, confirmed with IsPeakAtPosition, and then
                ' marked fixed.
                For i = 0 To BackupPoints.GetUpperBound(0)
                    Dim match As Integer = 0
                    If FindIndexWithinTolerance(BackupPoints(i).RetentionTime, match) = True Then
                        oldPoint = ReadRow(match)
                        'Confirm peaks match
                        If IsPeakAtPosition(oldPoint, BackupPoints(i).RetentionTime) = True Then
                            'Use the old peak parameters to populate the new array
                            BackupPoints(i).Name = oldPoint.Name
                            BackupPoints(i).Bpc = oldPoint.Bpc
                            BackupPoints(i).Bpf = oldPoint.Bpf
                            BackupPoints(i).Density = oldPoint.Density
                            BackupPoints(i).MolecularWeight = oldPoint.MolecularWeight
                            BackupPoints(i).ResponseFactor = oldPoint.ResponseFactor
                            BackupPoints(i).Rmr = oldPoint.Rmr
                            BackupPoints(i).Weight = oldPoint.Weight
                            BackupPoints(i).Volume = oldPoint.Volume
                            BackupPoints(i).IsFixed = True
                        End If
                    End If
                Next
            ' MS peaks get no matching pass, so all start unnamed and unfixed. Width is forced to
            ' 0 rather than read from the file.
            Case AnalysisForm.PlotMode.New_MS_Calibration
                'Reset
                ChannelThreePeaks = Nothing
                peakCount = AnalysisForm.ResultFile.PeakCount
                ReDim ChannelThreePeaks(peakCount)
                For i = 0 To peakCount
                    'First the peak parameters
                    filePeak = AnalysisForm.ResultFile.Peaks.Get_Item(i)
                    ChannelThreePeaks(i).Area = filePeak.Area
                    ChannelThreePeaks(i).RetentionTime = filePeak.Time
                    ChannelThreePeaks(i).Volume = filePeak.Volume
                    ChannelThreePeaks(i).Window = filePeak.Window
                    ChannelThreePeaks(i).Index = i
                    FindChartPeak(mode, ChannelThreePeaks(i).RetentionTime, ChannelThreePeaks(i).Offset, ChannelThreePeaks(i).Scale)
                    'Now the analysis data
                    ChannelThreePeaks(i).Name = ResourceStrings.GetString(130531)
                    ChannelThreePeaks(i).Bpc = 0
                    ChannelThreePeaks(i).Bpf = 0
                    ChannelThreePeaks(i).Density = 0
                    ChannelThreePeaks(i).Height = 0
                    ChannelThreePeaks(i).MolecularWeight = 0
                    ChannelThreePeaks(i).ResponseFactor = 0
                    ChannelThreePeaks(i).Rmr = 0
                    ChannelThreePeaks(i).Weight = 0
                    ChannelThreePeaks(i).Width = 0
                    ChannelThreePeaks(i).IsFixed = False
                    ChannelThreePeaks(i).IsEnabled = True
                    ChannelThreePeaks(i).IsValid = False
                Next
        End Select
    End Sub

    '''<summary>Keep the processing window of each peak within the distance to the next peak and 25% of its apex time</summary>
    ''' <param name="mode">Which peak set to adjust</param>
    Public Sub LimitPeakWindows(ByVal mode As AnalysisForm.PlotMode)

        Dim gap As Double = 0
        Dim i As Integer = 0

        Select Case mode
            Case AnalysisForm.PlotMode.New_UV_Calibration
                ' The last peak has no next peak and is never adjusted; with zero or one peak the
                ' loop does not run.
                For i = 0 To BackupPoints.GetUpperBound(0) - 1
                    'Time between this peak and the next one
                    gap = BackupPoints(i + 1).RetentionTime - BackupPoints(i).RetentionTime
                    'Make the peak window 1/2 the distance between two peaks
                    If BackupPoints(i).Window > gap Then BackupPoints(i).Window = gap / 2
                    'If the calculated processing window is > 25% of the peak apex time
                    If BackupPoints(i).Window > BackupPoints(i).RetentionTime * 0.25 Then
                        'Set 25% of the peak apex time as the processing window
                        BackupPoints(i).Window = BackupPoints(i).RetentionTime * 0.25
                    End If
                Next
            Case AnalysisForm.PlotMode.Data_Table_In_Use
                For i = 0 To ActivePoints.GetUpperBound(0) - 1
                    'Time between this peak and the next one
                    gap = ActivePoints(i + 1).RetentionTime - ActivePoints(i).RetentionTime
                    'Make the peak window 1/2 the distance between two peaks
                    If ActivePoints(i).Window > gap Then ActivePoints(i).Window = gap / 2
                    'If the calculated processing window is > 25% of the peak apex time
                    If ActivePoints(i).Window > ActivePoints(i).RetentionTime * 0.25 Then
                        'Set 25% of the peak apex time as the processing window
                        ActivePoints(i).Window = ActivePoints(i).RetentionTime * 0.25
                    End If
                Next
            Case AnalysisForm.PlotMode.New_MS_Calibration
                For i = 0 To ChannelThreePeaks.GetUpperBound(0) - 1
                    'Time between this peak and the next one
                    gap = ChannelThreePeaks(i + 1).RetentionTime - ChannelThreePeaks(i).RetentionTime
                    'Make the peak window 1/2 the distance between two peaks
                    If ChannelThreePeaks(i).Window > gap Then ChannelThreePeaks(i).Window = gap / 2
                    'If the calculated processing window is > 25% of the peak apex time
                    If ChannelThreePeaks(i).Window > ChannelThreePeaks(i).RetentionTime * 0.25 Then
                        'Set 25% of the peak apex time as the processing window
                        ChannelThreePeaks(i).Window = ChannelThreePeaks(i).RetentionTime * 0.25
                    End If
                Next
        End Select
    End Sub

End Module
