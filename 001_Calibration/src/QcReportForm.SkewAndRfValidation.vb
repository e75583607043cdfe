' Fills in and colors the compliance fields of a QC report form for peak-skew and relative
' response factor checks. UpdateSkewCompliance walks gridSkew, compares each calibration point
' with its optional low and high limits, and colors cells. Three flags gathered across all rows
' then set txtSkewInCompliance and a legend label. RunPeakSkewValidation resets the C3 and
' least-squares fields, runs ApplyC3Limit and then EvaluatePercentDiffs. EvaluatePercentDiffs
' rebuilds gridRVRF from the analysis form's calibration table and chains into ComputeRowResults
' and CheckPercentDiffsCompliance through one ByRef flag, and that flag decides whether the chart
' and least-squares fit are drawn or the chart series is emptied. Both stage runners first fill
' grid2887RelativeRFValidation through LoadRelativeRfGrid; because flags, indices, loop bounds and
' thresholds are read from ResourceData and display text from ResourceStrings, the branches taken
' depend on those stored values.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class QcReportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Font used for the chart point labels, kept so that PlotRelativeRfChart can dispose of the
    ''' previous font when it sets a new one.
    ''' </summary>
    Private chartLabelFont As Font

    ''' <summary>
    ''' Builds the overall skew result from the rows of gridSkew, coloring each row's cells as it
    ''' goes. A row can raise the inconclusive, out-of-tolerance or in-tolerance summary flag, and
    ''' these flags are read only after every row has been checked.
    ''' </summary>
    Private Sub UpdateSkewCompliance()

        ' The three summary flags start from stored values and build up across all rows. No row
        ' resets them, so one matching row is enough to change the overall result.
        Dim foundCalPointInconclusive As Boolean = ResourceData.ReadInt32(8284) <> 0
        Dim foundCalPointOutOfTolerance As Boolean = ResourceData.ReadInt32(8288) <> 0
        Dim foundCalPointInTolerance As Boolean = ResourceData.ReadInt32(8292) <> 0

        ' When the row count equals a stored count, no row is checked and the result box shows the
        ' yellow text that ApplyC3Limit also shows when no C3 value is found.
        If gridSkew.Rows.Count = ResourceData.ReadInt32(8296) Then
            txtSkewInCompliance.Text = ResourceStrings.GetString(16521)
            txtSkewInCompliance.BackColor = Color.Yellow
            txtSkewInCompliance.ForeColor = Color.Black
        Else
            For r As Integer = ResourceData.ReadInt32(8304) To gridSkew.Rows.Count - ResourceData.ReadInt32(8300) Step ResourceData.ReadInt32(8492)
                ' The per-row tolerance flag is set again on every pass, so one row's result never
                ' carries into the next row.
                Dim CalPointInTolerance As Boolean = ResourceData.ReadInt32(8308) <> 0
                Dim ssgRow As DataGridViewRow = gridSkew.Rows(r)

                ' Each Found flag keeps its stored default unless the matching cell holds
                ' something numeric. A blank or text cell therefore leaves that limit or point
                ' marked as absent.
                Dim lowLimitFound As Boolean = ResourceData.ReadInt32(8312) <> 0
                Dim lowLimit As Double = ResourceData.ReadDouble(8316)

                Dim highLimitFound As Boolean = ResourceData.ReadInt32(8324) <> 0
                Dim highLimit As Double = ResourceData.ReadDouble(8328)

                Dim CalPointFound As Boolean = ResourceData.ReadInt32(8336) <> 0
                Dim CalPoint As Double = ResourceData.ReadDouble(8340)

                If IsNumeric(ssgRow.Cells(ResourceData.ReadInt32(8348)).Value) Then
                    lowLimitFound = ResourceData.ReadInt32(8352) <> 0
                    lowLimit = CType(ssgRow.Cells(ResourceData.ReadInt32(8356)).Value, Double)
                End If

                If IsNumeric(ssgRow.Cells(ResourceData.ReadInt32(8360)).Value) Then
                    highLimitFound = ResourceData.ReadInt32(8364) <> 0
                    highLimit = CType(ssgRow.Cells(ResourceData.ReadInt32(8368)).Value, Double)
                End If


                If IsNumeric(ssgRow.Cells(ResourceData.ReadInt32(8372)).Value) Then
                    CalPointFound = ResourceData.ReadInt32(8376) <> 0
                    CalPoint = CType(ssgRow.Cells(ResourceData.ReadInt32(8380)).Value, Double)
                End If

                ' A row with a limit but no matching calibration point is counted as inconclusive.
                ' CalPointFound is turned into 0 or 1 and compared with a stored value.
                If If(CalPointFound, 1, 0) = ResourceData.ReadInt32(8384) And (lowLimitFound Or highLimitFound) Then
                    foundCalPointInconclusive = ResourceData.ReadInt32(8388) <> 0
                End If

                ' With both limits present, a point below the low limit or above the high limit
                ' marks the row and the summary flag and turns the cell yellow. For example,
                ' CalPoint 7.5 with limits 4 and 6 runs only the second test.
                If CalPointFound And lowLimitFound And highLimitFound Then
                    If CalPoint < lowLimit Then
                        CalPointInTolerance = ResourceData.ReadInt32(8392) <> 0
                        foundCalPointOutOfTolerance = ResourceData.ReadInt32(8396) <> 0
                        ssgRow.Cells(ResourceData.ReadInt32(8400)).Style.BackColor = Color.Yellow
                    End If
                    If CalPoint > highLimit Then
                        CalPointInTolerance = ResourceData.ReadInt32(8404) <> 0
                        foundCalPointOutOfTolerance = ResourceData.ReadInt32(8408) <> 0
                        ssgRow.Cells(ResourceData.ReadInt32(8412)).Style.BackColor = Color.Yellow
                    End If
                End If

                ' This case applies when only the low limit is present: the value of
                ' highLimitFound as 0 or 1 must match a stored value, so only the lower bound can
                ' flag the row.
                If CalPointFound And lowLimitFound And If(highLimitFound, 1, 0) = ResourceData.ReadInt32(8416) Then
                    If CalPoint < lowLimit Then
                        CalPointInTolerance = ResourceData.ReadInt32(8420) <> 0
                        foundCalPointOutOfTolerance = ResourceData.ReadInt32(8424) <> 0
                        ssgRow.Cells(ResourceData.ReadInt32(8428)).Style.BackColor = Color.Yellow
                    End If
                End If

                ' This is the mirror case, where only the high limit is checked.
                If CalPointFound And If(lowLimitFound, 1, 0) = ResourceData.ReadInt32(8432) And highLimitFound Then
                    If CalPoint > highLimit Then
                        CalPointInTolerance = ResourceData.ReadInt32(8436) <> 0
                        foundCalPointOutOfTolerance = ResourceData.ReadInt32(8440) <> 0
                        ssgRow.Cells(ResourceData.ReadInt32(8444)).Style.BackColor = Color.Yellow
                    End If
                End If

                ' Each bound test is inverted, turned into 0 or 1 and compared with a stored
                ' value. For example, CalPoint 5 with limits 4 and 6 gives Not(True) for both
                ' tests, so both produce 0.
                If CalPointFound And lowLimitFound And highLimitFound Then
                    If If(Not (CalPoint >= lowLimit), 1, 0) = ResourceData.ReadInt32(8448) And If(Not (CalPoint <= highLimit), 1, 0) = ResourceData.ReadInt32(8452) Then
                        foundCalPointInTolerance = ResourceData.ReadInt32(8456) <> 0
                    End If
                End If

                ' The final row color comes only from CalPointInTolerance, and only when a point
                ' and at least one limit exist. A row missing any of these keeps its earlier
                ' coloring.
                If CalPointFound And (lowLimitFound Or highLimitFound) Then
                    If CalPointInTolerance Then
                        ssgRow.Cells(ResourceData.ReadInt32(8460)).Style.BackColor = Color.Green
                        ssgRow.Cells(ResourceData.ReadInt32(8464)).Style.ForeColor = Color.White
                    Else
                        ssgRow.Cells(ResourceData.ReadInt32(8468)).Style.BackColor = Color.Red
                        ssgRow.Cells(ResourceData.ReadInt32(8472)).Style.ForeColor = Color.White
                    End If
                End If

                ' A cell holding the same text as the yellow overall result is given
                ' yellow-on-black styling, but only when the row has a limit. Cell values are
                ' Object, so this comparison is done at run time.
                If ssgRow.Cells(ResourceData.ReadInt32(8476)).Value = ResourceStrings.GetString(16521) And (lowLimitFound Or highLimitFound) Then
                    ssgRow.Cells(ResourceData.ReadInt32(8484)).Style.BackColor = Color.Yellow
                    ssgRow.Cells(ResourceData.ReadInt32(8488)).Style.ForeColor = Color.Black
                End If


            Next

            ' When the active options' SourceName equals a stored string, only the in-tolerance
            ' flag decides the result. The method then exits, so the out-of-tolerance and
            ' inconclusive rules below never run on this path.
            Dim warningPerInstruction As String = AppSettings.ActiveOptions.SourceName
            If warningPerInstruction = ResourceStrings.GetString(5550) Then

                If foundCalPointInTolerance Then
                    txtSkewInCompliance.Text = ResourceStrings.GetString(16524)
                    txtSkewInCompliance.BackColor = Color.Green
                    txtSkewInCompliance.ForeColor = Color.White
                End If

                ' Both blocks here test the same flag. If both conditions hold, this later block
                ' overwrites the text and colors set just above.
                If If(foundCalPointInTolerance, 1, 0) = ResourceData.ReadInt32(8500) Then
                    txtSkewInCompliance.Text = ResourceStrings.GetString(16531)
                    txtSkewInCompliance.BackColor = Color.Red
                    txtSkewInCompliance.ForeColor = Color.White
                End If

                lblPeakSkewComplianceLegend.Visible = ResourceData.ReadInt32(8504) <> 0
                lblPeakSkewComplianceLegend.Text = ResourceStrings.GetString(16894)
                Exit Sub
            End If

            ' The next three blocks write to the same text box in order, so the last block whose
            ' condition matches sets what is shown.
            If foundCalPointOutOfTolerance Then
                txtSkewInCompliance.Text = ResourceStrings.GetString(16531)
                txtSkewInCompliance.BackColor = Color.Red
                txtSkewInCompliance.ForeColor = Color.White
            End If

            If If(foundCalPointInconclusive, 1, 0) = ResourceData.ReadInt32(8508) And If(foundCalPointOutOfTolerance, 1, 0) = ResourceData.ReadInt32(8512) Then
                txtSkewInCompliance.Text = ResourceStrings.GetString(16524)
                txtSkewInCompliance.BackColor = Color.Green
                txtSkewInCompliance.ForeColor = Color.White
            End If

            If foundCalPointInconclusive And If(foundCalPointOutOfTolerance, 1, 0) = ResourceData.ReadInt32(8516) Then
                txtSkewInCompliance.Text = ResourceStrings.GetString(16521)
                txtSkewInCompliance.BackColor = Color.Yellow
                txtSkewInCompliance.ForeColor = Color.Black
            End If

            ' The legend's visibility follows the inconclusive flag, with each state given its own
            ' stored Boolean.
            If foundCalPointInconclusive Then
                lblPeakSkewComplianceLegend.Visible = ResourceData.ReadInt32(8520) <> 0
            Else
                lblPeakSkewComplianceLegend.Visible = ResourceData.ReadInt32(8524) <> 0
            End If
            lblPeakSkewComplianceLegend.Text = ResourceStrings.GetString(10891)

        End If


    End Sub

    ''' <summary>
    ''' Runs the peak-skew validation chain. It first clears the least-squares outputs so that stale
    ''' values do not remain when EvaluatePercentDiffs decides not to plot.
    ''' </summary>
    Private Sub RunPeakSkewValidation()

        ' The debug message is written only when the log level equals a stored level.
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(8528) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(17076), ResourceData.ReadInt32(8532) <> 0)
        End If

        lblD7096Info.Visible = ResourceData.ReadInt32(8536) <> 0
        ' ApplyC3Limit gets a stored limit. If that limit is NaN, the C3 fields are only cleared.
        ApplyC3Limit(ResourceData.ReadDouble(8540))
        txtLeastSquaresFit.Text = String.Empty
        txtLeastSquaresFit.BackColor = Color.White
        txtLeastSquaresFit.ForeColor = Color.Black
        txt7096LeastSquaresFitInCompliance.Text = String.Empty
        txt7096LeastSquaresFitInCompliance.BackColor = Color.White
        txt7096LeastSquaresFitInCompliance.ForeColor = Color.Black
        ' The flag starts from a stored value, but EvaluatePercentDiffs always overwrites it
        ' through ByRef before it is tested here.
        Dim d7096CompliantLowLimit As Boolean = ResourceData.ReadInt32(8548) <> 0
        EvaluatePercentDiffs(d7096CompliantLowLimit)
        If d7096CompliantLowLimit Then
            PlotRelativeRfChart()
            ShowLeastSquaresFit()
        Else
            ClearChartSeries()
        End If

    End Sub

    ''' <summary>
    ''' Shows the C3 value next to the given limit and judges compliance. All three boxes are reset
    ''' first, so an early exit on a NaN limit leaves them blank rather than showing an old result.
    ''' </summary>
    Private Sub ApplyC3Limit(hotRtX As Double)
        txt7096C3RT.Text = Nothing
        txt7096C3RT.ForeColor = Color.Black
        txt7096C3RT.BackColor = Color.White
        C3LowLimitTextBox.Text = Nothing
        C3LowLimitTextBox.ForeColor = Color.Black
        C3LowLimitTextBox.BackColor = Color.White
        txt7096C3InCompliance.Text = Nothing
        txt7096C3InCompliance.ForeColor = Color.Black
        txt7096C3InCompliance.BackColor = Color.White

        If Double.IsNaN(hotRtX) Then Exit Sub

        C3LowLimitTextBox.Text = hotRtX.ToString

        Dim d7096C3RTFound As Boolean = ResourceData.ReadInt32(8552) <> 0
        ' LookupT finds the C3 value by a stored name and reports through the ByRef flag whether
        ' it found one. When it did not, the yellow branch below is used.
        Dim resultD7096C3RT As Double = CalibrationCalculator.LookupT(ResourceStrings.GetString(17189), d7096C3RTFound)
        If d7096C3RTFound Then
            If If(d7096C3RTFound, 1, 0) = ResourceData.ReadInt32(8556) Then
                txt7096C3RT.Text = resultD7096C3RT.ToString(ResourceStrings.GetString(17194))
                ' Not(result >= limit) is turned into 0 or 1 and compared with a stored value. A
                ' NaN result makes the comparison False, so the Not gives 1.
                If If(Not (resultD7096C3RT >= hotRtX), 1, 0) = ResourceData.ReadInt32(8560) Then
                    txt7096C3InCompliance.Text = ResourceStrings.GetString(16524)
                    txt7096C3InCompliance.BackColor = Color.Green
                    txt7096C3InCompliance.ForeColor = Color.White
                Else
                    txt7096C3InCompliance.Text = ResourceStrings.GetString(16531)
                    txt7096C3InCompliance.BackColor = Color.Red
                    txt7096C3InCompliance.ForeColor = Color.White
                End If
            End If
        Else
            txt7096C3InCompliance.Text = ResourceStrings.GetString(16521)
            txt7096C3InCompliance.BackColor = Color.Yellow
            txt7096C3InCompliance.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Clears gridRVRF and rebuilds it from the calibration table, then decides whether a plot and
    ''' fit can follow. The ByRef flag is the only result passed back to RunPeakSkewValidation.
    ''' </summary>
    Private Sub EvaluatePercentDiffs(ByRef d7096CompliantLowLimit As Boolean)

        d7096CompliantLowLimit = ResourceData.ReadInt32(8564) <> 0
        ' Rows are cleared on every run, so gridRVRF always reflects the current calibration table
        ' and never old rows.
        gridRVRF.Rows.Clear()

        ' Finds the sample row by a stored name. The row is read before the index is checked
        ' against a stored value, and on the matching branches the read value is discarded.
        Dim d7096Line As Integer = CalibrationCalculator.IndexOfName(ResourceStrings.GetString(17199))

        Dim d7096Sample As CalibrationCalculator.CalibrationPoint = CalibrationCalculator.ReadRow(d7096Line)

        If d7096Line = ResourceData.ReadInt32(8568) Then
            lblD7096Info.Text = ResourceStrings.GetString(17204)
            lblD7096Info.Visible = ResourceData.ReadInt32(8572) <> 0
            d7096Sample = Nothing
            txt7096PercentDiffsInCompliance.Text = ResourceStrings.GetString(16521)
            txt7096PercentDiffsInCompliance.BackColor = Color.Yellow
            txt7096PercentDiffsInCompliance.ForeColor = Color.Black
            d7096CompliantLowLimit = ResourceData.ReadInt32(8576) <> 0
        Else
            ' The sample's volume is compared with a stored double, and IsFixed is checked next.
            ' Either test can end the evaluation with a yellow result and the flag set from
            ' storage.
            If If(Not (d7096Sample.Volume <= ResourceData.ReadDouble(8580)), 1, 0) = ResourceData.ReadInt32(8588) Then
                lblD7096Info.Text = ResourceStrings.GetString(12386)
                lblD7096Info.Visible = ResourceData.ReadInt32(8592) <> 0
                txt7096PercentDiffsInCompliance.Text = ResourceStrings.GetString(16521)
                txt7096PercentDiffsInCompliance.BackColor = Color.Yellow
                txt7096PercentDiffsInCompliance.ForeColor = Color.Black
                d7096Sample = Nothing
                d7096CompliantLowLimit = ResourceData.ReadInt32(8596) <> 0
            ElseIf If(d7096Sample.IsFixed, 1, 0) = ResourceData.ReadInt32(8600) Then
                lblD7096Info.Text = ResourceStrings.GetString(17360)
                lblD7096Info.Visible = ResourceData.ReadInt32(8604) <> 0
                txt7096PercentDiffsInCompliance.Text = ResourceStrings.GetString(16521)
                txt7096PercentDiffsInCompliance.BackColor = Color.Yellow
                txt7096PercentDiffsInCompliance.ForeColor = Color.Black
                d7096Sample = Nothing
                d7096CompliantLowLimit = ResourceData.ReadInt32(8608) <> 0

            Else

                ' Copies serial and model text into a new gridRVRF row for each calibration table
                ' row. The rows are addressed by the source index rather than by rvNgRowAdded, so
                ' the two grids must stay aligned row for row.
                For calibrationPointRow As Integer = ResourceData.ReadInt32(8616) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(8612) Step ResourceData.ReadInt32(8636)
                    Dim rvNgSerial As String = CType(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(calibrationPointRow).Cells(ResourceData.ReadInt32(8620)).Value, String)
                    Dim rvNgModel As String = CType(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(calibrationPointRow).Cells(ResourceData.ReadInt32(8624)).Value, String)
                    Dim rvNgRowAdded As Integer = gridRVRF.Rows.Add
                    gridRVRF.Rows(calibrationPointRow).Cells(ResourceData.ReadInt32(8628)).Value = rvNgSerial
                    gridRVRF.Rows(calibrationPointRow).Cells(ResourceData.ReadInt32(8632)).Value = rvNgModel
                Next

                ' ComputeRowResults may change the flag when a table entry or correction is
                ' missing. A matching flag value then shows both percent-difference and
                ' least-squares results in yellow, without checking compliance.
                ComputeRowResults(d7096CompliantLowLimit)
                If If(d7096CompliantLowLimit, 1, 0) = ResourceData.ReadInt32(8640) Then
                    lblD7096Info.Text = ResourceStrings.GetString(17568)
                    lblD7096Info.Visible = ResourceData.ReadInt32(8644) <> 0
                    txt7096PercentDiffsInCompliance.Text = ResourceStrings.GetString(16521)
                    txt7096PercentDiffsInCompliance.BackColor = Color.Yellow
                    txt7096PercentDiffsInCompliance.ForeColor = Color.Black
                    txt7096LeastSquaresFitInCompliance.Text = ResourceStrings.GetString(16521)
                    txt7096LeastSquaresFitInCompliance.BackColor = Color.Yellow
                    txt7096LeastSquaresFitInCompliance.ForeColor = Color.Black
                    d7096Sample = Nothing
                    d7096CompliantLowLimit = ResourceData.ReadInt32(8648) <> 0
                Else
                    CheckPercentDiffsCompliance(d7096CompliantLowLimit)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Empties the plotted series so that no stale relative response factor points stay visible
    ''' when plotting is skipped.
    ''' </summary>
    Private Sub ClearChartSeries()
        Chart2.Series(ResourceStrings.GetString(17836)).Points.Clear()
    End Sub

    ''' <summary>
    ''' Plots gridRVRF rows as X/Y points and labels each point with its row name. The label array
    ''' is built in the same order the points are added, so the two can be matched by position.
    ''' </summary>
    Private Sub PlotRelativeRfChart()

        Chart2.Series(ResourceStrings.GetString(17836)).Points.Clear()
        Dim pointIndex As Integer = ResourceData.ReadInt32(8652)
        Dim labelCount As Integer = ResourceData.ReadInt32(8656)
        Dim labels As String() = Nothing
        Dim labelFont As Font

        For pointIndex = ResourceData.ReadInt32(8664) To gridRVRF.Rows.Count - ResourceData.ReadInt32(8660) Step ResourceData.ReadInt32(8700)
            Dim pointName As String = CType(gridRVRF.Rows(pointIndex).Cells(ResourceData.ReadInt32(8668)).Value, String)
            Dim xValue As Double = CType(gridRVRF.Rows(pointIndex).Cells(ResourceData.ReadInt32(8672)).Value, Double)
            Dim yValue As Double = CType(gridRVRF.Rows(pointIndex).Cells(ResourceData.ReadInt32(8676)).Value, Double)
            ' A row is plotted only if its name is a supported unit and its values pass the NaN
            ' and infinity tests. Each test result, as 0 or 1, must match its stored value.
            If CalibrationCalculator.IsSupportedUnit(pointName) _
                And If(Double.IsNaN(xValue), 1, 0) = ResourceData.ReadInt32(8680) _
                And If(Double.IsNaN(yValue), 1, 0) = ResourceData.ReadInt32(8684) _
                And If(Double.IsInfinity(yValue), 1, 0) = ResourceData.ReadInt32(8688) Then
                Dim addedPoint As Integer = Chart2.Series(ResourceStrings.GetString(17836)).Points.AddXY(xValue, yValue)
                ' labelCount moves forward once for each added point, and ReDim Preserve grows the
                ' array to fit it, so labels keeps the same order as the series points.
                labelCount += ResourceData.ReadInt32(8692)
                ReDim Preserve labels(labelCount + ResourceData.ReadInt32(8696) - 1)
                labels(labelCount) = pointName
            End If
        Next

        labelFont = New Font(FontFamily.GenericSansSerif, ResourceData.ReadSingle(8704), CType(ResourceData.ReadInt32(8708), GraphicsUnit))
        ' The second pass starts its counter from a stored value and steps it once per point. It
        ' must land on the same indices that labelCount used, or the labels shift or go out of
        ' range.
        pointIndex = ResourceData.ReadInt32(8712)
        For Each chartPoint As DataPoint In Chart2.Series(ResourceStrings.GetString(17836)).Points
            chartPoint.Font = labelFont
            pointIndex += ResourceData.ReadInt32(8716)
            chartPoint.Label = labels(pointIndex)
        Next

        ' The old font is disposed only after the new one has been built and applied to every
        ' point, and then the field keeps the new font for the next call.
        If chartLabelFont IsNot Nothing Then chartLabelFont.Dispose()
        chartLabelFont = labelFont

        Chart2.Visible = ResourceData.ReadInt32(8720) <> 0

    End Sub

    ''' <summary>
    ''' Fills the mass and correction columns of gridRVRF for each calibration table row. A failed
    ''' lookup or correction does not stop the loop; it only sets the ByRef flag from a stored
    ''' value.
    ''' </summary>
    Private Sub ComputeRowResults(ByRef d7096CompliantLowLimit As Boolean)
        Dim thisRFC3 As CalibrationCalculator.CalibrationPoint
        Dim d709600Sample As Double = ResourceData.ReadDouble(8724)
        Dim del As Double = ResourceData.ReadDouble(8732)
        Dim withLipsync As Boolean = ResourceData.ReadInt32(8740) <> 0
        Dim correspondRFC3 As CalibrationCalculator.CalibrationRow

        For X As Integer = ResourceData.ReadInt32(8748) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(8744) Step ResourceData.ReadInt32(8796)

            thisRFC3 = New CalibrationCalculator.CalibrationPoint
            thisRFC3 = CalibrationCalculator.ReadRow(X)

            withLipsync = ResourceData.ReadInt32(8752) <> 0
            correspondRFC3 = New CalibrationCalculator.CalibrationRow
            ' FindEntry looks up the table entry by the point's name and reports through
            ' withLipsync whether the lookup succeeded. Mass is written only on success.
            correspondRFC3 = TableFile.FindEntry(thisRFC3.Name, withLipsync)
            If withLipsync Then
                gridRVRF.Rows(X).Cells(ResourceData.ReadInt32(8756)).Value = correspondRFC3.Mass
            Else
                d7096CompliantLowLimit = ResourceData.ReadInt32(8760) <> 0
            End If

            ' withLipsync, del and d709600Sample are reset from stored values before the
            ' correction call. The code then reads them back as the call's outcome and writes the
            ' two numbers into the row at index X.
            withLipsync = ResourceData.ReadInt32(8764) <> 0
            d709600Sample = ResourceData.ReadDouble(8768)
            del = ResourceData.ReadDouble(8776)
            CalibrationCalculator.ComputeCalibrationCorrection(thisRFC3.Name, thisRFC3.Volume, thisRFC3.Area, del, d709600Sample, withLipsync)
            If withLipsync Then
                gridRVRF.Rows(X).Cells(ResourceData.ReadInt32(8784)).Value = del
                gridRVRF.Rows(X).Cells(ResourceData.ReadInt32(8788)).Value = d709600Sample
            Else
                d7096CompliantLowLimit = ResourceData.ReadInt32(8792) <> 0
            End If

        Next X

    End Sub

    ''' <summary>
    ''' Computes a rounded percent difference for each eligible gridRVRF row, colors it against a
    ''' stored limit, and sets one overall result. A single row over the limit or a NaN difference
    ''' turns the overall result red.
    ''' </summary>
    Private Sub CheckPercentDiffsCompliance(ByRef d7096CompliantLowLimit As Boolean)

        txt7096PercentDiffsInCompliance.Text = String.Empty
        txt7096PercentDiffsInCompliance.BackColor = Color.White
        txt7096PercentDiffsInCompliance.ForeColor = Color.Black

        Dim allPercentileLowerThanLimitD7096 As Boolean = ResourceData.ReadInt32(8800) <> 0
        For RModel As Integer = ResourceData.ReadInt32(8808) To gridRVRF.Rows.Count - ResourceData.ReadInt32(8804) Step ResourceData.ReadInt32(8912)


            ' The result cell is cleared and reset to white on every row first, so excluded rows
            ' never show values from an earlier run.
            gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8812)).Value = Nothing

            gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8816)).Style.BackColor = Color.White
            gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8820)).Style.ForeColor = Color.Black
            ' ToString is called on the serial cell's value, so this cell must not be empty.
            ' Upper-casing makes the name exclusions below ignore case.
            Dim selSerialNo As String = gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8824)).Value.ToString.ToUpper

            ' Rows named as C3 or as either of two other stored names are skipped. The two value
            ' cells must also be numeric before the difference is computed.
            If selSerialNo <> ResourceStrings.GetString(17189) _
                And selSerialNo <> ResourceStrings.GetString(17855) _
                And selSerialNo <> ResourceStrings.GetString(17860) _
                And IsNumeric(gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8852)).Value) _
                And IsNumeric(gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8856)).Value) Then

                Dim perented As Double = GeneralHelpers.PercentDifference(CType(gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8860)).Value, Double), CType(gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8864)).Value, Double))

                ' A NaN difference fails both the ByRef flag and the overall result, and writes no
                ' value to the row.
                If Double.IsNaN(perented) Then
                    d7096CompliantLowLimit = ResourceData.ReadInt32(8868) <> 0
                    allPercentileLowerThanLimitD7096 = ResourceData.ReadInt32(8872) <> 0
                Else
                    ' Only the shown value is rounded. The limit test below uses the unrounded
                    ' difference, so a displayed value equal to the limit can still be red.
                    gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8876)).Value = Math.Round(perented, ResourceData.ReadInt32(8880))

                    If perented > ResourceData.ReadDouble(8884) Then
                        gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8892)).Style.BackColor = Color.Red
                        gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8896)).Style.ForeColor = Color.White
                        allPercentileLowerThanLimitD7096 = ResourceData.ReadInt32(8900) <> 0
                    Else
                        gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8904)).Style.BackColor = Color.Green
                        gridRVRF.Rows(RModel).Cells(ResourceData.ReadInt32(8908)).Style.ForeColor = Color.White
                    End If

                End If

            End If

        Next

        ' The overall result is green only if no row cleared the flag. An empty grid leaves it at
        ' its stored starting value.
        If allPercentileLowerThanLimitD7096 Then
            txt7096PercentDiffsInCompliance.Text = ResourceStrings.GetString(16524)
            txt7096PercentDiffsInCompliance.BackColor = Color.Green
            txt7096PercentDiffsInCompliance.ForeColor = Color.White
        Else
            txt7096PercentDiffsInCompliance.Text = ResourceStrings.GetString(16531)
            txt7096PercentDiffsInCompliance.BackColor = Color.Red
            txt7096PercentDiffsInCompliance.ForeColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Shows the correlation from ComputeCorrelation with a green or red result, or yellow when the
    ''' value is NaN. The matching 7096 compliance box always gets the same color as the value box.
    ''' </summary>
    Private Sub ShowLeastSquaresFit()

        txtLeastSquaresFit.Text = String.Empty
        Dim leastSquareResult As Double = ComputeCorrelation()
        If If(Double.IsNaN(leastSquareResult), 1, 0) = ResourceData.ReadInt32(8916) Then
            txtLeastSquaresFit.Text = leastSquareResult.ToString(ResourceStrings.GetString(17194))
            ' Not(r >= threshold) is turned into 0 or 1 and compared with a stored value, which
            ' decides green or red. The threshold itself is a stored double.
            If If(Not (leastSquareResult >= ResourceData.ReadDouble(8920)), 1, 0) = ResourceData.ReadInt32(8928) Then
                txtLeastSquaresFit.BackColor = Color.Green
                txtLeastSquaresFit.ForeColor = Color.White

                txt7096LeastSquaresFitInCompliance.Text = ResourceStrings.GetString(16524)
                txt7096LeastSquaresFitInCompliance.BackColor = Color.Green
                txt7096LeastSquaresFitInCompliance.ForeColor = Color.White
            Else
                txtLeastSquaresFit.BackColor = Color.Red
                txtLeastSquaresFit.ForeColor = Color.White

                txt7096LeastSquaresFitInCompliance.Text = ResourceStrings.GetString(16531)
                txt7096LeastSquaresFitInCompliance.BackColor = Color.Red
                txt7096LeastSquaresFitInCompliance.ForeColor = Color.White
            End If
        Else
            txtLeastSquaresFit.Text = ResourceStrings.GetString(16521)
            txtLeastSquaresFit.BackColor = Color.Yellow
            txtLeastSquaresFit.ForeColor = Color.Black

            txt7096LeastSquaresFitInCompliance.Text = ResourceStrings.GetString(16521)
            txt7096LeastSquaresFitInCompliance.BackColor = Color.Yellow
            txt7096LeastSquaresFitInCompliance.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Runs four steps in order. LoadRelativeRfGrid must run first because the later steps read the
    ''' cells it fills.
    ''' </summary>
    Private Sub RunSkewValidationStage()

        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(8932) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(17867), ResourceData.ReadInt32(8936) <> 0)
        End If

        LoadRelativeRfGrid()
        ComputeRelativeRfResults()
        ApplyCalibrationValues()
        ColorRowsByCompliance()

    End Sub

    ''' <summary>
    ''' Runs a second chain of steps that shares the same grid-loading step but then uses its own
    ''' ratio, reference and coloring steps.
    ''' </summary>
    Private Sub RunRelativeRfValidationStage()

        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(8940) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(17980), ResourceData.ReadInt32(8944) <> 0)
        End If

        LoadRelativeRfGrid()
        RecalculateRatios()
        ApplyReferenceValues()
        ColorRowsByComplianceAlt()

    End Sub

    ''' <summary>
    ''' Adds one row to grid2887RelativeRFValidation for each calibration table row and copies the
    ''' name and, for usable instruments, five numbers. The rows are addressed by the source index
    ''' RModel, so the grid must line up with the table from its first row.
    ''' </summary>
    Private Sub LoadRelativeRfGrid()

        For RModel As Integer = ResourceData.ReadInt32(8952) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(8948) Step ResourceData.ReadInt32(9072)

            grid2887RelativeRFValidation.Rows.Add()

            Dim nameSN As String = CType(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(RModel).Cells(ResourceData.ReadInt32(8956)).Value, String)
            ' The second cell is converted to Boolean and decides whether the number columns are
            ' filled with formatted values.
            Dim okInstrument As Boolean = CType(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(RModel).Cells(ResourceData.ReadInt32(8960)).Value, Boolean)
            Dim mAbsoluteNG As Double
            Dim mAbsoluteDB As Double
            Dim qAbsoluteNG As Double
            Dim qAbsoluteDB As Double
            Dim expectedReflectedResistance As Double

            grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(8964)).Value = nameSN

            If okInstrument Then

                mAbsoluteNG = CType(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(RModel).Cells(ResourceData.ReadInt32(8968)).Value, Double)
                mAbsoluteDB = CType(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(RModel).Cells(ResourceData.ReadInt32(8972)).Value, Double)
                qAbsoluteNG = CType(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(RModel).Cells(ResourceData.ReadInt32(8976)).Value, Double)
                qAbsoluteDB = CType(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(RModel).Cells(ResourceData.ReadInt32(8980)).Value, Double)
                expectedReflectedResistance = CType(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(RModel).Cells(ResourceData.ReadInt32(8984)).Value, Double)

                ' Each value is formatted only when it is not NaN, and otherwise gets the yellow
                ' placeholder text. Columns use one of two stored format strings, so the numbers
                ' shown can differ in how they are formatted.
                If If(Double.IsNaN(mAbsoluteNG), 1, 0) = ResourceData.ReadInt32(8988) Then grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(8992)).Value = mAbsoluteNG.ToString(ResourceStrings.GetString(17194)) Else grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(8996)).Value = ResourceStrings.GetString(16521)
                If If(Double.IsNaN(mAbsoluteDB), 1, 0) = ResourceData.ReadInt32(9000) Then grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9004)).Value = mAbsoluteDB.ToString(ResourceStrings.GetString(16511)) Else grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9008)).Value = ResourceStrings.GetString(16521)
                If If(Double.IsNaN(qAbsoluteNG), 1, 0) = ResourceData.ReadInt32(9012) Then grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9016)).Value = qAbsoluteNG.ToString(ResourceStrings.GetString(16511)) Else grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9020)).Value = ResourceStrings.GetString(16521)
                If If(Double.IsNaN(qAbsoluteDB), 1, 0) = ResourceData.ReadInt32(9024) Then grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9028)).Value = qAbsoluteDB.ToString(ResourceStrings.GetString(17194)) Else grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9032)).Value = ResourceStrings.GetString(16521)
                If If(Double.IsNaN(expectedReflectedResistance), 1, 0) = ResourceData.ReadInt32(9036) Then grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9040)).Value = expectedReflectedResistance.ToString(ResourceStrings.GetString(16511)) Else grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9044)).Value = ResourceStrings.GetString(16521)

            End If

            ' When okInstrument matches a stored value, all five number columns get the same
            ' stored text instead.
            If If(okInstrument, 1, 0) = ResourceData.ReadInt32(9048) Then
                grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9052)).Value = ResourceStrings.GetString(16789)
                grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9056)).Value = ResourceStrings.GetString(16789)
                grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9060)).Value = ResourceStrings.GetString(16789)
                grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9064)).Value = ResourceStrings.GetString(16789)
                grid2887RelativeRFValidation.Rows(RModel).Cells(ResourceData.ReadInt32(9068)).Value = ResourceStrings.GetString(16789)
            End If

        Next RModel

    End Sub

    ''' <summary>
    ''' Computes a ratio for each grid row from two of its numeric cells and one coefficient. The
    ''' coefficient is read once before the loop and is shared by every row.
    ''' </summary>
    Private Sub ComputeRelativeRfResults()

        Dim squareRootCoefficient As Double = GetCalibrationValue()

        For relativeModel As Integer = ResourceData.ReadInt32(9080) To grid2887RelativeRFValidation.Rows.Count - ResourceData.ReadInt32(9076) Step ResourceData.ReadInt32(9144)
            ' Both inputs start from stored doubles and are replaced only when their cells are
            ' numeric, so placeholder text keeps the default.
            Dim mAbsoluteNG As Double = ResourceData.ReadDouble(9084)
            Dim qAbsoluteNG As Double = ResourceData.ReadDouble(9092)

            If IsNumeric(grid2887RelativeRFValidation.Rows(relativeModel).Cells(ResourceData.ReadInt32(9100)).Value) Then

                mAbsoluteNG = CType(grid2887RelativeRFValidation.Rows(relativeModel).Cells(ResourceData.ReadInt32(9104)).Value, Double)

            End If
            If IsNumeric(grid2887RelativeRFValidation.Rows(relativeModel).Cells(ResourceData.ReadInt32(9108)).Value) Then

                qAbsoluteNG = CType(grid2887RelativeRFValidation.Rows(relativeModel).Cells(ResourceData.ReadInt32(9112)).Value, Double)

            End If

            ' The ratio is computed only when the coefficient and both inputs pass their NaN
            ' tests. A NaN ratio writes the placeholder text instead of a number.
            If If(Double.IsNaN(squareRootCoefficient), 1, 0) = ResourceData.ReadInt32(9116) And If(Double.IsNaN(mAbsoluteNG), 1, 0) = ResourceData.ReadInt32(9120) And If(Double.IsNaN(qAbsoluteNG), 1, 0) = ResourceData.ReadInt32(9124) Then
                Dim RBzTcmComputed As Double = CType(ComputeRatio(mAbsoluteNG, qAbsoluteNG, squareRootCoefficient), Double)
                If If(Double.IsNaN(RBzTcmComputed), 1, 0) = ResourceData.ReadInt32(9128) Then
                    grid2887RelativeRFValidation.Rows(relativeModel).Cells(ResourceData.ReadInt32(9132)).Value = RBzTcmComputed.ToString(ResourceStrings.GetString(18093))
                Else
                    grid2887RelativeRFValidation.Rows(relativeModel).Cells(ResourceData.ReadInt32(9136)).Value = ResourceStrings.GetString(16521)
                End If
            End If


            ' If the coefficient or either input is NaN, the stored text is written to the result
            ' cell. This check is separate from the one above, so it can overwrite what that block
            ' wrote.
            If Double.IsNaN(squareRootCoefficient) Or Double.IsNaN(mAbsoluteNG) Or Double.IsNaN(qAbsoluteNG) Then
                grid2887RelativeRFValidation.Rows(relativeModel).Cells(ResourceData.ReadInt32(9140)).Value = ResourceStrings.GetString(16789)
            End If
        Next

    End Sub

End Class
