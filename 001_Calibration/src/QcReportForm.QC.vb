' Fills the QC report's chromatogram chart and its peak skew table from the analysis form reached
' through AppContext.AppContext.AnalysisForm, which supplies the current mode, raw time and signal
' arrays, and the calibration table. CalibrationCalculator finds named bands, peak times, chart
' values and interpolated times. The results go into Chart1, a single series whose name comes from
' ResourceStrings, and into gridSkew. Almost every constant, index, flag and text is read from
' ResourceData or ResourceStrings at fixed offsets. Several methods first test the current mode
' against two stored values and fall back to fixed results when both tests match their stored
' flags. The skew table must be filled before its limits are written, because the limit code reads
' the peak names placed in each row.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public NotInheritable Class QcReportForm
    Inherits Form

    'Required by the Windows Form Designer


#Region " -----Peak Information-----"

    ''' <summary>
    ''' Reset the peak 2 group box and its text boxes
    ''' </summary>
    Private Sub ClearPeak2Inputs()
        ' Puts the second-peak group caption back to its resource text and empties its five
        ' fields, so no values from the previous selection are left showing.
        grpPeak2.Text = ResourceStrings.GetString(16549)
        txtMaxSignal2.Text = ""
        txtRTatMaxSignal2.Text = ""
        txtRTa2.Text = ""
        txtRTb2.Text = ""
        txtWidth2.Text = ""
    End Sub

#End Region


#Region " -----Chart - X and Y Chart Bounds-----"

    ''' <summary>
    ''' Remove the data points from the chart
    ''' </summary>
    Private Sub ClearChartPoints()
        'Remove the existing data
        Chart1.Series(ResourceStrings.GetString(9181)).Points.Clear()
    End Sub


    ''' <summary>
    ''' DataBind the raw datapoints to the chart
    ''' </summary>
    Private Sub RefreshChartSeries()

        ' Compares CurrentMode with two stored mode values and each result with a stored flag,
        ' joined by a non-short-circuit And. When both match, the series is emptied instead of
        ' being bound.
        If (AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7172)) = CBool(ResourceData.ReadInt32(7176)) And (AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7180)) = CBool(ResourceData.ReadInt32(7184)) Then
            ClearChartPoints()
        Else
            ' DataBindXY replaces the series points, with RawTimes as X and RawPoints as Y. The
            ' mode decides whether the active file or the new file is plotted; if neither mode
            ' value matches, the points are left as they were.
            If AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7188) Then
                'Update the datapoints in the chromatogram
                Chart1.Series(ResourceStrings.GetString(9181)).Points.DataBindXY(AppContext.AppContext.AnalysisForm.ActiveRTMixFile.RawTimes, AppContext.AppContext.AnalysisForm.ActiveRTMixFile.RawPoints)
            End If

            If AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7200) Then
                'Update the datapoints in the chromatogram
                Chart1.Series(ResourceStrings.GetString(9181)).Points.DataBindXY(AppContext.AppContext.AnalysisForm.NewRTMixFile.RawTimes, AppContext.AppContext.AnalysisForm.NewRTMixFile.RawPoints)
            End If

            ' Visibility comes from a stored flag, set in every non-cleared path even when no
            ' binding took place.
            Chart1.Visible = CBool(ResourceData.ReadInt32(7212))
        End If
    End Sub


    ''' <summary>
    ''' Set the X axis bounds of the chart around the selected peaks
    ''' </summary>
    Private Sub SetAxisXRange(ByVal firstPeakName As String, Optional ByVal secondPeakName As String = Nothing)
        ' These stored values are the results used whenever a band is missing or a case below does
        ' not fire.
        Dim startTime1 As Double = ResourceData.ReadDouble(7216)
        Dim endTime1 As Double = ResourceData.ReadDouble(7224)
        Dim startTime2 As Double = ResourceData.ReadDouble(7232)
        Dim endTime2 As Double = ResourceData.ReadDouble(7240)
        Dim axisMin As Double = ResourceData.ReadDouble(7248)
        Dim axisMax As Double = ResourceData.ReadDouble(7256)
        Dim margin As Double = ResourceData.ReadDouble(7264)
        Dim axisLimit As Double = ResourceData.ReadDouble(7272)

        ' This is the same two-part mode test as in RefreshChartSeries; on a match the X axis gets
        ' fixed stored bounds and no bands are looked up.
        If (AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7280)) = CBool(ResourceData.ReadInt32(7284)) And (AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7288)) = CBool(ResourceData.ReadInt32(7292)) Then
            Chart1.ChartAreas(ResourceData.ReadInt32(7296)).AxisX.Minimum = ResourceData.ReadDouble(7300)
            Chart1.ChartAreas(ResourceData.ReadInt32(7308)).AxisX.Maximum = ResourceData.ReadDouble(7312)
        Else
            ' The upper clamp is taken from the analysis form's own chart, so this report never
            ' shows more time than that chart does.
            axisLimit = AppContext.AppContext.AnalysisForm.Chart1.ChartAreas(ResourceData.ReadInt32(7320)).AxisX.Maximum

            Dim band1 As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.FindBandByName(firstPeakName, AppContext.AppContext.AnalysisForm.CurrentMode)
            ' secondPeakName defaults to Nothing, so single-peak callers still look up a second
            ' band and rely on the checks below to treat it as absent.
            Dim band2 As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.FindBandByName(secondPeakName, AppContext.AppContext.AnalysisForm.CurrentMode)

            ' Each band's start and end times are copied only when its IsNothing result equals the
            ' stored flag; otherwise the stored defaults stay in place.
            If IsNothing(band1) = CBool(ResourceData.ReadInt32(7324)) Then
                startTime1 = band1.StartTime
                endTime1 = band1.EndTime
            End If

            If IsNothing(band2) = CBool(ResourceData.ReadInt32(7328)) Then
                startTime2 = band2.StartTime
                endTime2 = band2.EndTime
            End If

            ' With both peaks present, the axis runs from the earlier start to the other band's
            ' end, widened by the additive margin. Example: band 1 at 2.0–2.5 and band 2 at
            ' 3.0–3.4 with a margin of 0.1 give 1.9 to 3.5. If the two start times are equal,
            ' neither branch fires and the stored defaults remain.
            If Double.IsNaN(startTime1) = CBool(ResourceData.ReadInt32(7332)) And Double.IsNaN(startTime2) = CBool(ResourceData.ReadInt32(7336)) Then
                If startTime1 < startTime2 Then
                    axisMin = startTime1 - margin
                    axisMax = endTime2 + margin
                End If
                If startTime2 < startTime1 Then
                    axisMin = startTime2 - margin
                    axisMax = endTime1 + margin
                End If
            End If

            ' These one-peak cases test band 1's start time and band 2's end time, then frame the
            ' single band that remains, with the margin on each side.
            If Double.IsNaN(startTime1) = CBool(ResourceData.ReadInt32(7340)) And Double.IsNaN(endTime2) Then
                axisMin = startTime1 - margin
                axisMax = endTime1 + margin
            End If

            If Double.IsNaN(startTime1) And Double.IsNaN(endTime2) = CBool(ResourceData.ReadInt32(7344)) Then
                axisMin = startTime2 - margin
                axisMax = endTime2 + margin
            End If

            ' When both tests report NaN, stored fallback bounds are used.
            If Double.IsNaN(startTime1) And Double.IsNaN(endTime2) Then
                axisMin = ResourceData.ReadDouble(7348)
                axisMax = ResourceData.ReadDouble(7356)
            End If

            ' The minimum is raised to a stored floor and the maximum is capped at the analysis
            ' form's axis maximum, so the final axis never extends past either limit.
            If axisMin < ResourceData.ReadDouble(7364) Then axisMin = ResourceData.ReadDouble(7372)
            If axisMax > axisLimit Then axisMax = axisLimit

            Chart1.ChartAreas(ResourceData.ReadInt32(7380)).AxisX.Minimum = axisMin
            Chart1.ChartAreas(ResourceData.ReadInt32(7384)).AxisX.Maximum = axisMax
        End If
    End Sub


    ''' <summary>
    ''' Set the Y axis bounds of the chart around the selected peaks
    ''' </summary>
    Private Sub SetAxisYRange(ByVal maxSignal1 As Double, ByVal firstPeakName As String, Optional ByVal maxSignal2 As Double = 0, Optional ByVal secondPeakName As String = Nothing)

        ' This is the same mode test as in the other chart methods; on a match the Y axis gets
        ' fixed stored bounds.
        If (AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7388)) = CBool(ResourceData.ReadInt32(7392)) And (AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7396)) = CBool(ResourceData.ReadInt32(7400)) Then
            Chart1.ChartAreas(ResourceData.ReadInt32(7404)).AxisY.Minimum = ResourceData.ReadDouble(7408)
            Chart1.ChartAreas(ResourceData.ReadInt32(7416)).AxisY.Maximum = ResourceData.ReadDouble(7420)
        Else
            Dim margin As Double = ResourceData.ReadDouble(7428)

            ' The top of the axis is one peak's maximum signal scaled by (1 + margin). The choice
            ' between the two maxima depends on their order compared with a stored flag. Example:
            ' 500 with a margin of 0.1 gives 550. maxSignal2 defaults to 0 for single-peak calls.
            If (Not (maxSignal1 >= maxSignal2)) = CBool(ResourceData.ReadInt32(7436)) Then
                Chart1.ChartAreas(ResourceData.ReadInt32(7440)).AxisY.Maximum = maxSignal1 + maxSignal1 * margin
            Else
                Chart1.ChartAreas(ResourceData.ReadInt32(7444)).AxisY.Maximum = maxSignal2 + maxSignal2 * margin
            End If

            ' These defaults hold when a band is missing; the minimum keeps its stored value if no
            ' case below sets it.
            Dim lowSignal1 As Double = ResourceData.ReadDouble(7448)
            Dim highSignal1 As Double = ResourceData.ReadDouble(7456)
            Dim lowSignal2 As Double = ResourceData.ReadDouble(7464)
            Dim highSignal2 As Double = ResourceData.ReadDouble(7472)
            Dim axisMin As Double = ResourceData.ReadDouble(7480)

            Dim band1 As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.FindBandByName(firstPeakName, AppContext.AppContext.AnalysisForm.CurrentMode)
            Dim band2 As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.FindBandByName(secondPeakName, AppContext.AppContext.AnalysisForm.CurrentMode)

            If IsNothing(band1) = CBool(ResourceData.ReadInt32(7488)) Then
                ' The margin here is relative to the time, not added to it. Example: a start time
                ' of 4.0 with a margin of 0.05 reads the chart at 3.8. The signal just outside
                ' each edge of the band is what sets the floor.
                lowSignal1 = CalibrationCalculator.ReadChartValue(band1.StartTime - band1.StartTime * margin, AppContext.AppContext.AnalysisForm.CurrentMode)
                highSignal1 = CalibrationCalculator.ReadChartValue(band1.EndTime + band1.EndTime * margin, AppContext.AppContext.AnalysisForm.CurrentMode)
            End If

            If IsNothing(band2) = CBool(ResourceData.ReadInt32(7492)) Then
                lowSignal2 = CalibrationCalculator.ReadChartValue(band2.StartTime - band2.StartTime * margin, AppContext.AppContext.AnalysisForm.CurrentMode)
                highSignal2 = CalibrationCalculator.ReadChartValue(band2.EndTime + band2.EndTime * margin, AppContext.AppContext.AnalysisForm.CurrentMode)
            End If

            ' With both lows available, the smaller one less its relative margin becomes the
            ' minimum. Example: 20 with a margin of 0.05 gives 19. Equal lows leave the stored
            ' default in place.
            If Double.IsNaN(lowSignal1) = CBool(ResourceData.ReadInt32(7496)) And Double.IsNaN(lowSignal2) = CBool(ResourceData.ReadInt32(7500)) Then
                If lowSignal1 < lowSignal2 Then axisMin = lowSignal1 - lowSignal1 * margin
                If lowSignal2 < lowSignal1 Then axisMin = lowSignal2 - lowSignal2 * margin
            End If

            ' The one-sided cases test lowSignal1 against highSignal2, mirroring the start/end mix
            ' in SetAxisXRange; when both are NaN, a stored value is used.
            If Double.IsNaN(lowSignal1) = CBool(ResourceData.ReadInt32(7504)) And Double.IsNaN(highSignal2) Then axisMin = lowSignal1 - lowSignal1 * margin
            If Double.IsNaN(lowSignal1) And Double.IsNaN(highSignal2) = CBool(ResourceData.ReadInt32(7508)) Then axisMin = lowSignal2 - lowSignal2 * margin
            If Double.IsNaN(lowSignal1) And Double.IsNaN(highSignal2) Then axisMin = ResourceData.ReadDouble(7512)

            Chart1.ChartAreas(ResourceData.ReadInt32(7520)).AxisY.Minimum = axisMin
        End If
    End Sub

#End Region


#Region " -----Chart - Add Point Labels-----"

    ''' <summary>
    ''' Label the chart point at the given time
    ''' </summary>
    Private Sub AddPeakLabel(ByVal peakTime As Double, ByVal labelText As String)
        Dim point As DataPoint = Nothing
        ' sampleRate keeps this stored default when the current mode matches neither branch below.
        Dim sampleRate As Double = ResourceData.ReadDouble(7524)

        If Not Double.IsNaN(peakTime) Then
            Dim pointIndex As Long
            Dim labelFont As Font = New Font(FontFamily.GenericSansSerif, ResourceData.ReadSingle(7532), CType(ResourceData.ReadInt32(7536), FontStyle))

            ' Each mode returns early, with no label, when its point set from
            ' CalibrationCalculator is Nothing or when the comparison of the sample rate from
            ' ChartStyles with a stored bound matches a stored flag.
            If AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7540) Then
                If IsNothing(CalibrationCalculator.ActivePoints) Then Return
                sampleRate = ChartStyles.PrimaryColors.SampleRate
                If (Not (sampleRate <= ResourceData.ReadDouble(7544))) = CBool(ResourceData.ReadInt32(7552)) Then Return
            End If

            If AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7556) Then
                If IsNothing(CalibrationCalculator.BackupPoints) Then Return
                sampleRate = ChartStyles.SecondaryColors.SampleRate
                If (Not (sampleRate <= ResourceData.ReadDouble(7560))) = CBool(ResourceData.ReadInt32(7568)) Then Return
            End If

            ' The point index is the sample rate times the peak time times a stored factor,
            ' converted with CLng, which rounds to the nearest value with ties to even. Example:
            ' rate 10, time 3.2 and a factor of 1 give index 32.
            pointIndex = CLng(sampleRate * peakTime * ResourceData.ReadDouble(7572))

            ' The index must fall inside the series' point collection, so the series has to be
            ' bound before labels are added. The label color follows the series color.
            point = Chart1.Series(ResourceStrings.GetString(9181)).Points(CInt(pointIndex))
            point.Font = labelFont
            point.LabelForeColor = Chart1.Series(ResourceStrings.GetString(9181)).Color
            point.LabelAngle = ResourceData.ReadInt32(7580)
            point.Label = labelText
        End If
    End Sub

#End Region


#Region " -----Skew-----"

    ''' <summary>
    ''' Rebuild the peak skew table
    ''' </summary>
    Private Sub RebuildSkewTable()
        ' The wait cursor covers all three steps. Limits are written after the grid is filled
        ' because ApplySkewRowStyles reads the peak names it placed there, and the compliance
        ' update runs last, after both.
        Me.Cursor = Cursors.WaitCursor

        PopulateSkewGrid()
        ApplySkewRowStyles()
        UpdateSkewCompliance()

        gridSkew.Refresh()

        Me.Cursor = Cursors.Arrow
    End Sub


    ''' <summary>
    ''' Fill the skew table from the calibration table
    ''' </summary>
    Private Sub PopulateSkewGrid()
        ' Writes a debug log entry only when the logger's level equals a stored value.
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(7584) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(16562), CBool(ResourceData.ReadInt32(7588)))

        ' Rows are cleared even when the mode test below skips filling, so a skipped mode leaves
        ' the table empty.
        gridSkew.Rows.Clear()

        If Not ((AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7592)) = CBool(ResourceData.ReadInt32(7596)) And (AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(7600)) = CBool(ResourceData.ReadInt32(7604))) Then
            Dim skewFactor As Double = ResourceData.ReadDouble(7608)
            Dim threshold As Double

            ' Three source names share one skew factor and every other source uses another. The
            ' factor is passed to InterpolateRange and also scaled into the two RT label texts.
            Select Case AppSettings.ActiveOptions.SourceName
                Case ResourceStrings.GetString(5539), ResourceStrings.GetString(5572), ResourceStrings.GetString(6194)
                    skewFactor = ResourceData.ReadDouble(7628)
                Case Else
                    skewFactor = ResourceData.ReadDouble(7636)
            End Select

            lblSkewRTa.Text = ResourceStrings.GetString(16627) & (skewFactor * ResourceData.ReadDouble(7644)).ToString() & ResourceStrings.GetString(16650)
            lblSkewRTb.Text = ResourceStrings.GetString(16709) & (skewFactor * ResourceData.ReadDouble(7652)).ToString() & ResourceStrings.GetString(16732)

            ' The threshold text must convert with CDbl under the current culture; if it does not,
            ' the conversion throws before any rows are added.
            threshold = CDbl(txtBaselineThreshold.Text)

            ' Each pass adds one skew row and then writes to gridSkew.Rows(rowIndex). This relies
            ' on the new row having that index, which keeps skew rows aligned one-to-one with the
            ' calibration rows being read.
            For rowIndex As Integer = ResourceData.ReadInt32(7664) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(7660) Step ResourceData.ReadInt32(7840)
                gridSkew.Rows.Add()

                ' From each calibration row, one cell gives the peak name and another gives a flag
                ' that decides whether values are computed.
                Dim peakName As String = CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(7668)).Value)
                Dim isChecked As Boolean = CBool(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(rowIndex).Cells(ResourceData.ReadInt32(7672)).Value)

                gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7676)).Value = peakName

                If isChecked Then
                    ' The peak time is looked up by name for the current mode; a NaN result leads
                    ' to the placeholder text further down.
                    Dim peakTime As Double = CalibrationCalculator.GetPeakValue(AppContext.AppContext.AnalysisForm.CurrentMode, peakName)

                    If Double.IsNaN(peakTime) = CBool(ResourceData.ReadInt32(7680)) Then
                        gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7684)).Value = peakTime.ToString(ResourceStrings.GetString(16516))

                        Dim rtA As Double = ResourceData.ReadDouble(7688)
                        Dim rtB As Double = ResourceData.ReadDouble(7696)
                        ' rtA and rtB start from stored values and are passed with the skew factor
                        ' and threshold; whatever they hold after the call is what the RT cells
                        ' and widths show.
                        CalibrationCalculator.InterpolateRange(AppContext.AppContext.AnalysisForm.CurrentMode, peakName, skewFactor, threshold, rtA, rtB)

                        If Double.IsNaN(rtA) = CBool(ResourceData.ReadInt32(7704)) Then
                            gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7708)).Value = rtA.ToString(ResourceStrings.GetString(16516))
                        Else
                            gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7712)).Value = ""
                        End If

                        Dim frontWidth As Double = ResourceData.ReadDouble(7716)
                        If Double.IsNaN(rtA) = CBool(ResourceData.ReadInt32(7724)) Then
                            ' Front width is the distance from the leading RT to the peak.
                            ' Example: a peak at 5.0 with rtA 4.8 gives 0.2.
                            frontWidth = peakTime - rtA
                            gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7728)).Value = frontWidth.ToString(ResourceStrings.GetString(16516))
                        Else
                            gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7732)).Value = ""
                        End If

                        If Double.IsNaN(rtB) = CBool(ResourceData.ReadInt32(7736)) Then
                            gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7740)).Value = rtB.ToString(ResourceStrings.GetString(16516))
                        Else
                            gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7744)).Value = ""
                        End If

                        Dim tailWidth As Double = ResourceData.ReadDouble(7748)
                        If Double.IsNaN(rtB) = CBool(ResourceData.ReadInt32(7756)) Then
                            ' Tail width is the distance from the peak to the trailing RT.
                            ' Example: rtB 5.3 with a peak at 5.0 gives 0.3.
                            tailWidth = rtB - peakTime
                            gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7760)).Value = tailWidth.ToString(ResourceStrings.GetString(16516))
                        Else
                            gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7764)).Value = ""
                        End If

                        Dim skew As Double = ResourceData.ReadDouble(7768)
                        If Double.IsNaN(frontWidth) = CBool(ResourceData.ReadInt32(7776)) And Double.IsNaN(tailWidth) = CBool(ResourceData.ReadInt32(7780)) Then
                            If (frontWidth = ResourceData.ReadDouble(7784)) = CBool(ResourceData.ReadInt32(7792)) Then
                                ' Skew is the tail width divided by the front width. Example: 0.3
                                ' / 0.2 = 1.5. The division runs only when the front width's
                                ' comparison with a stored value matches a stored flag; otherwise
                                ' the skew cell gets placeholder text, and it gets the same text
                                ' when either width is missing.
                                skew = tailWidth / frontWidth
                                gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7796)).Value = skew.ToString(ResourceStrings.GetString(16511))
                            Else
                                gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7800)).Value = ResourceStrings.GetString(16521)
                            End If
                        Else
                            gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7804)).Value = ResourceStrings.GetString(16521)
                        End If
                    End If

                    ' A NaN peak time writes the placeholder into one cell only, so the other
                    ' cells keep whatever the fresh row held.
                    If Double.IsNaN(peakTime) Then gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7808)).Value = ResourceStrings.GetString(16521)
                End If

                ' When the checked flag equals a stored flag, six cells are overwritten with one
                ' fixed resource text, after any values computed above.
                If isChecked = CBool(ResourceData.ReadInt32(7812)) Then
                    gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7816)).Value = ResourceStrings.GetString(16789)
                    gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7820)).Value = ResourceStrings.GetString(16789)
                    gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7824)).Value = ResourceStrings.GetString(16789)
                    gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7828)).Value = ResourceStrings.GetString(16789)
                    gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7832)).Value = ResourceStrings.GetString(16789)
                    gridSkew.Rows(rowIndex).Cells(ResourceData.ReadInt32(7836)).Value = ResourceStrings.GetString(16789)
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Set the skew limits of each row for the active method
    ''' </summary>
    Private Sub ApplySkewRowStyles()
        ' Writes two limit cells per skew row according to the active source name. Some sources
        ' give every row the same pair of texts. Others give a pair only to rows whose name cell,
        ' upper-cased, matches listed resource strings, and a neutral text to all other rows. A
        ' source name matching no case leaves the limit cells as they were.
        Select Case AppSettings.ActiveOptions.SourceName
            Case ResourceStrings.GetString(5506)
                For rowIndex As Integer = ResourceData.ReadInt32(7924) To gridSkew.Rows.Count - ResourceData.ReadInt32(7920) Step ResourceData.ReadInt32(7936)
                    With gridSkew
                        .Rows(rowIndex).Cells(ResourceData.ReadInt32(7928)).Value = ResourceStrings.GetString(16796)
                        .Rows(rowIndex).Cells(ResourceData.ReadInt32(7932)).Value = ResourceStrings.GetString(16803)
                    End With
                Next

            Case ResourceStrings.GetString(5517)
                For rowIndex As Integer = ResourceData.ReadInt32(7944) To gridSkew.Rows.Count - ResourceData.ReadInt32(7940) Step ResourceData.ReadInt32(7956)
                    With gridSkew
                        .Rows(rowIndex).Cells(ResourceData.ReadInt32(7948)).Value = ResourceStrings.GetString(16796)
                        .Rows(rowIndex).Cells(ResourceData.ReadInt32(7952)).Value = ResourceStrings.GetString(16810)
                    End With
                Next

            Case ResourceStrings.GetString(5572)
                For rowIndex As Integer = ResourceData.ReadInt32(7964) To gridSkew.Rows.Count - ResourceData.ReadInt32(7960) Step ResourceData.ReadInt32(7976)
                    With gridSkew
                        .Rows(rowIndex).Cells(ResourceData.ReadInt32(7968)).Value = ResourceStrings.GetString(16796)
                        .Rows(rowIndex).Cells(ResourceData.ReadInt32(7972)).Value = ResourceStrings.GetString(16810)
                    End With
                Next

            Case ResourceStrings.GetString(5561)
                For rowIndex As Integer = ResourceData.ReadInt32(7984) To gridSkew.Rows.Count - ResourceData.ReadInt32(7980) Step ResourceData.ReadInt32(8016)
                    With gridSkew
                        ' The name comparison uses ToUpper, so the resource strings it is compared
                        ' with must be upper case to match.
                        If .Rows(rowIndex).Cells(ResourceData.ReadInt32(7988)).Value.ToString().ToUpper() = ResourceStrings.GetString(14845) Then
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8000)).Value = ResourceStrings.GetString(16817)
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8004)).Value = ResourceStrings.GetString(16824)
                        Else
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8008)).Value = ResourceStrings.GetString(16504)
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8012)).Value = ResourceStrings.GetString(16504)
                        End If
                    End With
                Next

            Case ResourceStrings.GetString(5528)
                For rowIndex As Integer = ResourceData.ReadInt32(8024) To gridSkew.Rows.Count - ResourceData.ReadInt32(8020) Step ResourceData.ReadInt32(8056)
                    With gridSkew
                        If .Rows(rowIndex).Cells(ResourceData.ReadInt32(8028)).Value.ToString().ToUpper() = ResourceStrings.GetString(14845) Then
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8040)).Value = ResourceStrings.GetString(16817)
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8044)).Value = ResourceStrings.GetString(16824)
                        Else
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8048)).Value = ResourceStrings.GetString(16504)
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8052)).Value = ResourceStrings.GetString(16504)
                        End If
                    End With
                Next

            Case ResourceStrings.GetString(5550)
                For rowIndex As Integer = ResourceData.ReadInt32(8064) To gridSkew.Rows.Count - ResourceData.ReadInt32(8060) Step ResourceData.ReadInt32(8240)
                    With gridSkew
                        ' The Or chain evaluates every comparison with no short-circuit; any match
                        ' gives the row the first pair of limit texts.
                        If .Rows(rowIndex).Cells(ResourceData.ReadInt32(8068)).Value.ToString().ToUpper() = ResourceStrings.GetString(15659) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8080)).Value.ToString().ToUpper() = ResourceStrings.GetString(15666) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8092)).Value.ToString().ToUpper() = ResourceStrings.GetString(16831) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8104)).Value.ToString().ToUpper() = ResourceStrings.GetString(16838) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8116)).Value.ToString().ToUpper() = ResourceStrings.GetString(14210) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8128)).Value.ToString().ToUpper() = ResourceStrings.GetString(16845) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8140)).Value.ToString().ToUpper() = ResourceStrings.GetString(14217) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8152)).Value.ToString().ToUpper() = ResourceStrings.GetString(16852) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8164)).Value.ToString().ToUpper() = ResourceStrings.GetString(16859) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8176)).Value.ToString().ToUpper() = ResourceStrings.GetString(16866) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8188)).Value.ToString().ToUpper() = ResourceStrings.GetString(16873) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8200)).Value.ToString().ToUpper() = ResourceStrings.GetString(16880) _
                        Or .Rows(rowIndex).Cells(ResourceData.ReadInt32(8212)).Value.ToString().ToUpper() = ResourceStrings.GetString(16887) Then
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8224)).Value = ResourceStrings.GetString(16796)
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8228)).Value = ResourceStrings.GetString(16824)
                        Else
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8232)).Value = ResourceStrings.GetString(16504)
                            .Rows(rowIndex).Cells(ResourceData.ReadInt32(8236)).Value = ResourceStrings.GetString(16504)
                        End If
                    End With
                Next

            Case ResourceStrings.GetString(5539)
                For rowIndex As Integer = ResourceData.ReadInt32(8248) To gridSkew.Rows.Count - ResourceData.ReadInt32(8244) Step ResourceData.ReadInt32(8260)
                    With gridSkew
                        .Rows(rowIndex).Cells(ResourceData.ReadInt32(8252)).Value = ResourceStrings.GetString(16796)
                        .Rows(rowIndex).Cells(ResourceData.ReadInt32(8256)).Value = ResourceStrings.GetString(16803)
                    End With
                Next

            ' This source gives every row the pair that the name-filtered cases reserve for
            ' matching rows, without checking names.
            Case ResourceStrings.GetString(6194)
                For rowIndex As Integer = ResourceData.ReadInt32(8268) To gridSkew.Rows.Count - ResourceData.ReadInt32(8264) Step ResourceData.ReadInt32(8280)
                    With gridSkew
                        .Rows(rowIndex).Cells(ResourceData.ReadInt32(8272)).Value = ResourceStrings.GetString(16817)
                        .Rows(rowIndex).Cells(ResourceData.ReadInt32(8276)).Value = ResourceStrings.GetString(16824)
                    End With
                Next
        End Select
    End Sub

#End Region

End Class
