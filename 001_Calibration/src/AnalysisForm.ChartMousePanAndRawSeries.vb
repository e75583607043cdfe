' Handles press, release and drag on Chart1 for panning, grabbing marker lines and picking time
' ranges, and loads raw time and point arrays into named chart series. Mouse-down records the X
' view window, the pressed axis values and the press pixel in fields that PanXAxis, PanYAxis and
' OnChartMouseUp read later, and may set drag flags when the press lands near a marker line.
' Mouse-up reads those flags and pixels to choose between a zoom reset, a click action, a context
' menu, filling exclusion or quench time boxes, or a recalculation, then sets the flags again from
' stored values. After view changes the same four calls run in order: UpdateMarkers,
' OnDashboardTabChanged3, OnDashboardTabChanged2 and HandleDashboardTabSelected. Each series
' loader binds its arrays with updates suspended, then captures bounds and applies titles and axis
' ranges for a PlotMode.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Press handler. Its recorded state is consumed by the pan methods and by OnChartMouseUp. That
    ''' makes this the required first step of every drag or click cycle on the chart.
    ''' </summary>
    Private Sub OnChartMouseDown2(e As MouseEventArgs)
        ' The pan anchors are captured before the IsSuppressed check, so panning still has a start
        ' point while the rest of the handler is skipped. _lastMouseY and _scaleX hold the X view
        ' minimum and maximum at press. _scaleY and _cursorValue hold the X and Y axis values
        ' under the pointer.
        If e.Button = ResourceData.ReadInt32(82716) Then
            _lastMouseY = Chart1.ChartAreas(ResourceData.ReadInt32(82720)).AxisX.ScaleView.ViewMinimum
            _scaleX = Chart1.ChartAreas(ResourceData.ReadInt32(82724)).AxisX.ScaleView.ViewMaximum
            _scaleY = Chart1.ChartAreas(ResourceData.ReadInt32(82728)).AxisX.PixelPositionToValue(e.X)
            _cursorValue = Chart1.ChartAreas(ResourceData.ReadInt32(82732)).AxisY.PixelPositionToValue(e.Y)
        End If

        If IsSuppressed Then
            Exit Sub
        End If

        ' The zoom mode is set from a stored value on every unsuppressed press. The marker
        ' branches below set it again only when a marker line is grabbed.
        SetChartZoomMode(ResourceData.ReadInt32(82736) <> 0)

        If If(e.Button = ResourceData.ReadInt32(82740), 1, 0) = ResourceData.ReadInt32(82744) Then
            Exit Sub
        End If

        ' These press pixels are compared with the release pixels in OnChartMouseUp to detect a
        ' drag up and to the left.
        _chartMaxX = e.X
        _chartMinY = e.Y

        ' In these three modes the four drag flags are set from stored values. _endValue and
        ' ScaleFactor keep the press pixel, so mouse-up can tell a click, released on exactly the
        ' same pixel, from a drag.
        If CurrentMode = ResourceData.ReadInt32(82748) Or CurrentMode = ResourceData.ReadInt32(82752) Or CurrentMode = ResourceData.ReadInt32(82756) Then
            RangeSelectionEnabled = ResourceData.ReadInt32(82760) <> 0
            MaterialDragEnabled = ResourceData.ReadInt32(82764) <> 0
            IsAutoCalculating = ResourceData.ReadInt32(82768) <> 0
            IsAutoReplacing = ResourceData.ReadInt32(82772) <> 0
            _endValue = e.X
            ScaleFactor = e.Y
        End If

        ' Three marker-grab checks follow. Each needs a matching mode, enough points in its series
        ' and usable marker values. It then hit-tests the press and accepts it only on one of
        ' three element types.
        If AppSettings.Instrument.Kind = ResourceData.ReadInt32(82776) Then
            'Lower and upper limit lines of the primary marker
            If Chart1.Series(ResourceStrings.GetString(129222)).Points.Count > ResourceData.ReadInt32(82780) And CurrentMode = ResourceData.ReadInt32(82784) And If(Not (CurveCalculations.Limits.Upper >= ResourceData.ReadDouble(82788)), 1, 0) = ResourceData.ReadInt32(82796) And If(Not (CurveCalculations.Limits.Lower >= ResourceData.ReadDouble(82800)), 1, 0) = ResourceData.ReadInt32(82808) Then
                RangeSelectionEnabled = ResourceData.ReadInt32(82812) <> 0
                MaterialDragEnabled = ResourceData.ReadInt32(82816) <> 0
                Dim hit As HitTestResult = Nothing
                hit = Chart1.HitTest(e.X, e.Y)
                If hit.ChartElementType = ResourceData.ReadInt32(82820) Or hit.ChartElementType = ResourceData.ReadInt32(82824) Or hit.ChartElementType = ResourceData.ReadInt32(82828) Then
                    Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82832)).AxisX.PixelPositionToValue(e.X)
                    ' Each window around a marker value is open at both ends. With Limits.Upper =
                    ' 5 and HitTolerance = 0.2, only X values strictly between 4.8 and 5.2 count.
                    ' The two windows are tested independently, so overlapping windows can set
                    ' both flags on one press.
                    Dim lowerStart As Double = CurveCalculations.Limits.Upper - HitTolerance
                    Dim lowerEnd As Double = CurveCalculations.Limits.Upper + HitTolerance
                    Dim upperStart As Double = CurveCalculations.Limits.Lower - HitTolerance
                    Dim upperEnd As Double = CurveCalculations.Limits.Lower + HitTolerance
                    If xValue > lowerStart And xValue < lowerEnd Then
                        ' The grab is also gated on the AppSettings movable and in-range checks
                        ' for this marker. The flag set here later makes mouse-up call
                        ' RecalculateSampleResults.
                        If If(AppSettings.IsLowerMarkerMovable(), 1, 0) = ResourceData.ReadInt32(82836) And If(AppSettings.IsLowerMarkerInRange(), 1, 0) = ResourceData.ReadInt32(82840) Then
                            RangeSelectionEnabled = ResourceData.ReadInt32(82844) <> 0
                            Me.Cursor = System.Windows.Forms.Cursors.Hand
                            SetChartZoomMode(ResourceData.ReadInt32(82848) <> 0)
                            Chart1.Capture = ResourceData.ReadInt32(82852) <> 0
                        End If
                    End If
                    ' The second window is centred on Limits.Lower and sets MaterialDragEnabled.
                    ' Otherwise it behaves like the first.
                    If xValue > upperStart And xValue < upperEnd Then
                        If If(AppSettings.IsUpperMarkerMovable(), 1, 0) = ResourceData.ReadInt32(82856) And If(AppSettings.IsUpperMarkerInRange(), 1, 0) = ResourceData.ReadInt32(82860) Then
                            MaterialDragEnabled = ResourceData.ReadInt32(82864) <> 0
                            Me.Cursor = System.Windows.Forms.Cursors.Hand
                            SetChartZoomMode(ResourceData.ReadInt32(82868) <> 0)
                            Chart1.Capture = ResourceData.ReadInt32(82872) <> 0
                        End If
                    End If
                End If
            End If

            'Lower and upper lines of the range marker
            If Chart1.Series(ResourceStrings.GetString(81877)).Points.Count > ResourceData.ReadInt32(82876) And CurrentMode = ResourceData.ReadInt32(82880) And CurveCalculations.Coefficients.Lower > ResourceData.ReadDouble(82884) And CurveCalculations.Coefficients.Upper > ResourceData.ReadDouble(82892) Then
                IsAutoCalculating = ResourceData.ReadInt32(82900) <> 0
                IsAutoReplacing = ResourceData.ReadInt32(82904) <> 0
                Dim hit As HitTestResult = Nothing
                hit = Chart1.HitTest(e.X, e.Y)
                If hit.ChartElementType = ResourceData.ReadInt32(82908) Or hit.ChartElementType = ResourceData.ReadInt32(82912) Or hit.ChartElementType = ResourceData.ReadInt32(82916) Then
                    Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82920)).AxisX.PixelPositionToValue(e.X)
                    Dim lowerStart As Double = CurveCalculations.Coefficients.Lower - HitTolerance
                    Dim lowerEnd As Double = CurveCalculations.Coefficients.Lower + HitTolerance
                    Dim upperStart As Double = CurveCalculations.Coefficients.Upper - HitTolerance
                    Dim upperEnd As Double = CurveCalculations.Coefficients.Upper + HitTolerance
                    If xValue > lowerStart And xValue < lowerEnd Then
                        IsAutoCalculating = ResourceData.ReadInt32(82924) <> 0
                        Me.Cursor = System.Windows.Forms.Cursors.Hand
                        SetChartZoomMode(ResourceData.ReadInt32(82928) <> 0)
                        Chart1.Capture = ResourceData.ReadInt32(82932) <> 0
                    End If
                    If xValue > upperStart And xValue < upperEnd Then
                        IsAutoReplacing = ResourceData.ReadInt32(82936) <> 0
                        Me.Cursor = System.Windows.Forms.Cursors.Hand
                        SetChartZoomMode(ResourceData.ReadInt32(82940) <> 0)
                        Chart1.Capture = ResourceData.ReadInt32(82944) <> 0
                    End If
                End If
            End If

            'Lower and upper lines of the cursor marker
            If Chart1.Series(ResourceStrings.GetString(81877)).Points.Count > ResourceData.ReadInt32(82948) And CurrentMode = ResourceData.ReadInt32(82952) And CurveCalculations.Coefficients.Lower > ResourceData.ReadDouble(82956) And CurveCalculations.Coefficients.Upper > ResourceData.ReadDouble(82964) Then
                IsAutoCalculating = ResourceData.ReadInt32(82972) <> 0
                IsAutoReplacing = ResourceData.ReadInt32(82976) <> 0
                Dim hit As HitTestResult = Nothing
                hit = Chart1.HitTest(e.X, e.Y)
                If hit.ChartElementType = ResourceData.ReadInt32(82980) Or hit.ChartElementType = ResourceData.ReadInt32(82984) Or hit.ChartElementType = ResourceData.ReadInt32(82988) Then
                    Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82992)).AxisX.PixelPositionToValue(e.X)
                    Dim lowerStart As Double = CurveCalculations.Coefficients.Lower - HitTolerance
                    Dim lowerEnd As Double = CurveCalculations.Coefficients.Lower + HitTolerance
                    Dim upperStart As Double = CurveCalculations.Coefficients.Upper - HitTolerance
                    Dim upperEnd As Double = CurveCalculations.Coefficients.Upper + HitTolerance
                    If xValue > lowerStart And xValue < lowerEnd Then
                        IsAutoCalculating = ResourceData.ReadInt32(82996) <> 0
                        Me.Cursor = System.Windows.Forms.Cursors.Hand
                        SetChartZoomMode(ResourceData.ReadInt32(83000) <> 0)
                        Chart1.Capture = ResourceData.ReadInt32(83004) <> 0
                    End If
                    If xValue > upperStart And xValue < upperEnd Then
                        IsAutoReplacing = ResourceData.ReadInt32(83008) <> 0
                        Me.Cursor = System.Windows.Forms.Cursors.Hand
                        SetChartZoomMode(ResourceData.ReadInt32(83012) <> 0)
                        Chart1.Capture = ResourceData.ReadInt32(83016) <> 0
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Release handler. It finishes the cycle started in OnChartMouseDown2 and decides which action
    ''' the gesture meant. Later steps are not exclusive: one release can both fill time boxes and
    ''' trigger a recalculation.
    ''' </summary>
    Private Sub OnChartMouseUp(sender As Object, e As MouseEventArgs)
        If IsSuppressed Then
            Exit Sub
        End If

        ' For a matching button, markers and dashboard views are refreshed first. This runs before
        ' any other branch, even before the hit test.
        If e.Button = ResourceData.ReadInt32(83020) Then
            UpdateMarkers()
            OnDashboardTabChanged3()
            OnDashboardTabChanged2()
            HandleDashboardTabSelected()
        End If

        ' _lastMouseArgs keeps the release event for code outside this method.
        _lastMouseArgs = e
        Chart1.Capture = ResourceData.ReadInt32(83024) <> 0

        Dim hitResult As HitTestResult = Nothing
        Try
            hitResult = Chart1.HitTest(e.X, e.Y)
        Catch ex As Exception
            hitResult.ChartElementType = CType(ResourceData.ReadInt32(83028), ChartElementType)
        End Try

        Chart1.Capture = ResourceData.ReadInt32(83032) <> 0
        ' Exceptions raised below are swallowed. The handler then returns without running the
        ' remaining steps, including the flag assignments at the end.
        Try
            _chartMaxY = e.X
            _lowerLimit = e.Y

            ' Pixel Y grows downward, so both comparisons together mean the release is above and
            ' left of the press. With a press at (200,150) and a release at (120,90), this holds.
            ' If no drag flag matches and the button matches, the zoom is reset and the four
            ' stored pixel fields are reloaded before returning.
            If _lowerLimit < _chartMinY And _chartMaxY < _chartMaxX And If(RangeSelectionEnabled, 1, 0) = ResourceData.ReadInt32(83036) And If(MaterialDragEnabled, 1, 0) = ResourceData.ReadInt32(83040) And If(IsAutoCalculating, 1, 0) = ResourceData.ReadInt32(83044) And If(IsAutoReplacing, 1, 0) = ResourceData.ReadInt32(83048) And e.Button = ResourceData.ReadInt32(83052) Then
                ResetChartZoom(ResourceData.ReadInt32(83056) <> 0)
                UpdateMarkers()
                OnDashboardTabChanged3()
                OnDashboardTabChanged2()
                HandleDashboardTabSelected()
                _chartMaxX = ResourceData.ReadDouble(83060)
                _chartMinY = ResourceData.ReadDouble(83068)
                _chartMaxY = ResourceData.ReadDouble(83076)
                _lowerLimit = ResourceData.ReadDouble(83084)
                Exit Sub
            End If

            ' A release on the exact press pixel over one of three element types is treated as a
            ' click and forwarded to OnChartMouseDown. _endValue and ScaleFactor were set only in
            ' the three modes checked here.
            If (CurrentMode = ResourceData.ReadInt32(83092) Or CurrentMode = ResourceData.ReadInt32(83096) Or CurrentMode = ResourceData.ReadInt32(83100)) And e.Button = ResourceData.ReadInt32(83104) Then
                If hitResult.ChartElementType = ResourceData.ReadInt32(83108) Or hitResult.ChartElementType = ResourceData.ReadInt32(83112) Or hitResult.ChartElementType = ResourceData.ReadInt32(83116) Then
                    If e.X = _endValue And e.Y = ScaleFactor Then
                        OnChartMouseDown(e)
                    End If
                End If
            End If

            'Select the calibration peak that was clicked
            If (CurrentMode = ResourceData.ReadInt32(83120) Or CurrentMode = ResourceData.ReadInt32(83124) Or CurrentMode = ResourceData.ReadInt32(83128)) And e.Button = ResourceData.ReadInt32(83132) Then
                ' The selected peak's row is chosen only when the peak is fixed and its name
                ' differs from the stored string.
                If hitResult.ChartElementType = ResourceData.ReadInt32(83136) Then
                    If e.X = _endValue And e.Y = ScaleFactor Then
                        If CalibrationCalculator.SelectedPeak.IsFixed And CalibrationCalculator.SelectedPeak.Name <> ResourceStrings.GetString(130531) Then
                            CalibrationCalculator.SelectRowByName(CalibrationCalculator.SelectedPeak.Name)
                        End If
                    End If
                End If
            End If

            'Display the calibration context menu if the user clicks on a calibration chart.
            If (CurrentMode = ResourceData.ReadInt32(83148) Or CurrentMode = ResourceData.ReadInt32(83152) Or CurrentMode = ResourceData.ReadInt32(83156)) And hitResult.ChartElementType = ResourceData.ReadInt32(83160) And e.Button = ResourceData.ReadInt32(83164) Then
                ' The menu needs screen coordinates, so the release point is converted through the
                ' control that raised the event.
                Dim downPos As Point = CType(sender, Control).PointToScreen(e.Location)
                With ContextMenuCalibrationChart
                    .AllowTransparency = ResourceData.ReadInt32(83168) <> 0
                    .BringToFront()
                    .Show(downPos)
                End With
            End If

            ' Only with the exclusion tab selected and its mouse option checked: the cursor
            ' selection becomes the exclusion start and end boxes. The checkbox is then
            ' reassigned, so one drag fills the boxes once.
            If tabDashboard.SelectedTab.Name = ResourceStrings.GetString(128991) And chkExclusionAddRangeWithMouse.Checked Then
                Dim tempExclusionStartTime As Double = ResourceData.ReadDouble(83180)
                Dim tempExclusionEndTime As Double = ResourceData.ReadDouble(83188)
                ' The two ends are ordered so the start box gets the smaller time. A selection
                ' dragged from 12.3 back to 3.2 becomes start 3.2 and end 12.3. Each value is
                ' rounded by FormatNumber to a stored digit count and parsed back with CDbl.
                If _cursorSelectionEnd < _cursorSelectionStart Then
                    tempExclusionStartTime = CDbl(FormatNumber(_cursorSelectionEnd, ResourceData.ReadInt32(83196), CType(ResourceData.ReadInt32(83200), TriState), CType(ResourceData.ReadInt32(83204), TriState), CType(ResourceData.ReadInt32(83208), TriState)))
                    tempExclusionEndTime = CDbl(FormatNumber(_cursorSelectionStart, ResourceData.ReadInt32(83212), CType(ResourceData.ReadInt32(83216), TriState), CType(ResourceData.ReadInt32(83220), TriState), CType(ResourceData.ReadInt32(83224), TriState)))
                Else
                    tempExclusionStartTime = CDbl(FormatNumber(_cursorSelectionStart, ResourceData.ReadInt32(83228), CType(ResourceData.ReadInt32(83232), TriState), CType(ResourceData.ReadInt32(83236), TriState), CType(ResourceData.ReadInt32(83240), TriState)))
                    tempExclusionEndTime = CDbl(FormatNumber(_cursorSelectionEnd, ResourceData.ReadInt32(83244), CType(ResourceData.ReadInt32(83248), TriState), CType(ResourceData.ReadInt32(83252), TriState), CType(ResourceData.ReadInt32(83256), TriState)))
                End If

                txtExclusionsStartTime.Text = tempExclusionStartTime.ToString()
                txtExclusionsEndTime.Text = tempExclusionEndTime.ToString()
                chkExclusionAddRangeWithMouse.Checked = ResourceData.ReadInt32(83260) <> 0

                ' Chart visibility is set from stored values around the zoom reset and marker
                ' redraw, so those steps run between the two assignments.
                Chart1.Visible = ResourceData.ReadInt32(83264) <> 0
                ResetChartZoom(ResourceData.ReadInt32(83268) <> 0)
                UpdateMarkers()
                OnDashboardTabChanged3()
                OnDashboardTabChanged2()
                HandleDashboardTabSelected()
                Chart1.Visible = ResourceData.ReadInt32(83272) <> 0
            End If

            ' This mirrors the exclusion branch for the quench tab. It also writes the stored
            ' default text into the quench factor box.
            If tabDashboard.SelectedTab.Name = ResourceStrings.GetString(129018) And chkQuenchAddRangeWithMouse.Checked Then
                Dim tempQuenchStartTime As Double = ResourceData.ReadDouble(83284)
                Dim tempQuenchEndTime As Double = ResourceData.ReadDouble(83292)
                If _cursorSelectionEnd < _cursorSelectionStart Then
                    tempQuenchStartTime = CDbl(FormatNumber(_cursorSelectionEnd, ResourceData.ReadInt32(83300), CType(ResourceData.ReadInt32(83304), TriState), CType(ResourceData.ReadInt32(83308), TriState), CType(ResourceData.ReadInt32(83312), TriState)))
                    tempQuenchEndTime = CDbl(FormatNumber(_cursorSelectionStart, ResourceData.ReadInt32(83316), CType(ResourceData.ReadInt32(83320), TriState), CType(ResourceData.ReadInt32(83324), TriState), CType(ResourceData.ReadInt32(83328), TriState)))
                Else
                    tempQuenchStartTime = CDbl(FormatNumber(_cursorSelectionStart, ResourceData.ReadInt32(83332), CType(ResourceData.ReadInt32(83336), TriState), CType(ResourceData.ReadInt32(83340), TriState), CType(ResourceData.ReadInt32(83344), TriState)))
                    tempQuenchEndTime = CDbl(FormatNumber(_cursorSelectionEnd, ResourceData.ReadInt32(83348), CType(ResourceData.ReadInt32(83352), TriState), CType(ResourceData.ReadInt32(83356), TriState), CType(ResourceData.ReadInt32(83360), TriState)))
                End If

                txtQuenchStartTime.Text = tempQuenchStartTime.ToString()
                txtQuenchEndTime.Text = tempQuenchEndTime.ToString()
                txtQuenchFactor.Text = ResourceStrings.GetString(131066)
                chkQuenchAddRangeWithMouse.Checked = ResourceData.ReadInt32(83364) <> 0

                Chart1.Visible = ResourceData.ReadInt32(83368) <> 0
                ResetChartZoom(ResourceData.ReadInt32(83372) <> 0)
                UpdateMarkers()
                OnDashboardTabChanged3()
                OnDashboardTabChanged2()
                HandleDashboardTabSelected()
                Chart1.Visible = ResourceData.ReadInt32(83376) <> 0
            End If

            ' A drag that grabbed a Limits marker in OnChartMouseDown2 ends by recalculating
            ' sample results.
            If e.Button = ResourceData.ReadInt32(83380) And (RangeSelectionEnabled Or MaterialDragEnabled) Then
                RecalculateSampleResults()
            End If

            ' A drag that grabbed a coefficient marker ends with ValidateLockedBoundaries, but
            ' only in the two listed modes.
            If e.Button = ResourceData.ReadInt32(83384) And (IsAutoCalculating Or IsAutoReplacing) And (CurrentMode = ResourceData.ReadInt32(83388) Or CurrentMode = ResourceData.ReadInt32(83392)) Then
                ValidateLockedBoundaries()
            End If

            ' The four drag flags are reassigned on each completed release, so the grab state from
            ' one press does not carry into the next gesture.
            RangeSelectionEnabled = ResourceData.ReadInt32(83396) <> 0
            MaterialDragEnabled = ResourceData.ReadInt32(83400) <> 0
            IsAutoCalculating = ResourceData.ReadInt32(83404) <> 0
            IsAutoReplacing = ResourceData.ReadInt32(83408) <> 0

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ClearAnnotations()
        Chart1.Annotations.Clear()
    End Sub

    ''' <summary>
    ''' ZoomReset without arguments undoes one zoom step, so the loop repeats until no zoom remains.
    ''' The layout is suspended and UpdateChartAxes runs on each step.
    ''' </summary>
    Private Sub ResetXZoom()
        Do While Chart1.ChartAreas(ResourceStrings.GetString(9778)).AxisX.ScaleView.IsZoomed
            Chart1.SuspendLayout()
            Chart1.Capture = ResourceData.ReadInt32(83412) <> 0
            Chart1.ChartAreas(ResourceStrings.GetString(9778)).AxisX.ScaleView.ZoomReset()
            Chart1.Capture = ResourceData.ReadInt32(83416) <> 0
            UpdateChartAxes()
            Chart1.ResumeLayout()
        Loop
    End Sub

    ''' <summary>
    ''' This is the Y-axis counterpart of ResetXZoom. It does not call UpdateChartAxes.
    ''' </summary>
    Private Sub ResetYZoom()
        Do While Chart1.ChartAreas(ResourceStrings.GetString(9778)).AxisY.ScaleView.IsZoomed
            Chart1.SuspendLayout()
            Chart1.Capture = ResourceData.ReadInt32(83420) <> 0
            Chart1.ChartAreas(ResourceStrings.GetString(9778)).AxisY.ScaleView.ZoomReset()
            Chart1.Capture = ResourceData.ReadInt32(83424) <> 0
            Chart1.ResumeLayout()
        Loop
    End Sub

    ''' <summary>
    ''' Each marker is drawn only when its value exceeds its stored threshold. The threshold keeps
    ''' unset values off the chart.
    ''' </summary>
    Private Sub UpdateMarkers()
        Dim wasVisible As Boolean = Chart1.Visible

        If CurrentMode = ResourceData.ReadInt32(83428) Then
            If CurveCalculations.Limits.Upper > ResourceData.ReadDouble(83432) Then
                DrawVerticalMarker(CurveCalculations.Limits.Upper)
            End If
            If CurveCalculations.Limits.Lower > ResourceData.ReadDouble(83440) Then
                DrawHorizontalMarker(CurveCalculations.Limits.Lower)
            End If
            If CurveCalculations.CurrentSample.IbpTime > ResourceData.ReadDouble(83448) Then
                PlotMarkerLine(CurveCalculations.CurrentSample.IbpTime)
            End If
            ' The distance labels use AltFbpTime or Offset, depending on whether the active source
            ' name equals the stored string. The two conditions are complementary, so at most one
            ' call runs.
            If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) And CurveCalculations.CurrentSample.AltFbpTime > ResourceData.ReadDouble(83464) Then
                PlotDistanceLabels(CurveCalculations.CurrentSample.AltFbpTime)
            End If
            If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) And CurveCalculations.CurrentSample.Offset > ResourceData.ReadDouble(83480) Then
                PlotDistanceLabels(CurveCalculations.CurrentSample.Offset)
            End If
        End If

        If CurrentMode = ResourceData.ReadInt32(83488) Or CurrentMode = ResourceData.ReadInt32(83492) Then
            If CurveCalculations.Coefficients.Lower > ResourceData.ReadDouble(83496) Then
                PlotLowerCalibrationLine(CurveCalculations.Coefficients.Lower)
            End If
            If CurveCalculations.Coefficients.Upper > ResourceData.ReadDouble(83504) Then
                PlotUpperCalibrationLine(CurveCalculations.Coefficients.Upper)
            End If
        End If

        ' Visible is touched at the end only when the chart was visible on entry.
        If wasVisible Then
            Chart1.Visible = ResourceData.ReadInt32(83512) <> 0
        End If
    End Sub

    ''' <summary>
    ''' Resets both axes fully, then redraws markers and dashboard views with visibility set from a
    ''' stored value meanwhile. Visibility is touched afterwards only when the chart was visible on
    ''' entry.
    ''' </summary>
    Private Sub RedrawChart()
        Dim wasVisible As Boolean = Chart1.Visible
        Chart1.Visible = ResourceData.ReadInt32(83516) <> 0
        ResetXZoom()
        ResetYZoom()
        UpdateMarkers()
        OnDashboardTabChanged3()
        OnDashboardTabChanged2()
        HandleDashboardTabSelected()
        If wasVisible Then
            Chart1.Visible = ResourceData.ReadInt32(83520) <> 0
        End If
    End Sub

    ''' <summary>
    ''' Drag step: pans X then Y using the anchors recorded at press, and refreshes markers.
    ''' _isMouseWithinChart is set from one stored value during the work and from another
    ''' afterwards.
    ''' </summary>
    Private Sub HandleChartPan(e As MouseEventArgs)
        _isMouseWithinChart = ResourceData.ReadInt32(83524) <> 0
        PanXAxis(e)
        PanYAxis(e)
        UpdateMarkers()
        OnDashboardTabChanged3()
        OnDashboardTabChanged2()
        HandleDashboardTabSelected()
        _isMouseWithinChart = ResourceData.ReadInt32(83528) <> 0
    End Sub

    Private Sub PanXAxis(e As MouseEventArgs)
        ' There are three early exits. Each compares a 0/1 test with a stored value: the X view
        ' zoom state, the pointer X against a stored pixel bound, and the pointer X against the
        ' pixel of the axis Maximum.
        If If(Chart1.ChartAreas(ResourceData.ReadInt32(83532)).AxisX.ScaleView.IsZoomed, 1, 0) = ResourceData.ReadInt32(83536) Then
            Exit Sub
        End If

        If If(e.X > ResourceData.ReadInt32(83540), 1, 0) = ResourceData.ReadInt32(83544) Then
            Exit Sub
        End If

        Dim maxPixel As Double = Chart1.ChartAreas(ResourceData.ReadInt32(83548)).AxisX.ValueToPixelPosition(Chart1.ChartAreas(ResourceData.ReadInt32(83552)).AxisX.Maximum)
        If If(Not (e.X >= maxPixel), 1, 0) = ResourceData.ReadInt32(83556) Then
            Exit Sub
        End If

        Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(83560)).AxisX.PixelPositionToValue(e.X)
        Dim movingLeft As Boolean = ResourceData.ReadInt32(83564) <> 0
        Dim movingRight As Boolean = ResourceData.ReadInt32(83568) <> 0
        ' The direction is decided by comparing the value now under the pointer with the X value
        ' recorded at press in _scaleY.
        If xValue < _scaleY Then
            movingLeft = ResourceData.ReadInt32(83572) <> 0
        Else
            movingRight = ResourceData.ReadInt32(83576) <> 0
        End If

        ' The shift is applied to the view saved at press, not the current one. With a press view
        ' of 10..30 pressed at 20 and the pointer now at 15, delta is 5 and the new view is
        ' 15..35. Both ends are rounded to a stored digit count.
        Dim delta As Double = _scaleY - xValue
        Dim newMinimum As Double = Math.Round(_lastMouseY + delta, ResourceData.ReadInt32(83580))
        Dim newMaximum As Double = Math.Round(_scaleX + delta, ResourceData.ReadInt32(83584))
        Dim viewMinimum As Double = Chart1.ChartAreas(ResourceData.ReadInt32(83588)).AxisX.ScaleView.ViewMinimum

        ' A shift whose new minimum lies beyond the current ViewMinimum in the flagged direction
        ' is dropped, leaving the view unchanged for this move.
        If movingRight Then
            If newMinimum > viewMinimum Then
                Exit Sub
            End If
        End If
        If movingLeft Then
            If newMinimum < viewMinimum Then
                Exit Sub
            End If
        End If

        Chart1.ChartAreas(ResourceData.ReadInt32(83592)).AxisX.ScaleView.Zoom(newMinimum, newMaximum)
    End Sub

    ''' <summary>
    ''' The gate checks the X axis zoom state, the same test PanXAxis uses, and then a stored pixel
    ''' bound on e.Y.
    ''' </summary>
    Private Sub PanYAxis(e As MouseEventArgs)
        If If(Chart1.ChartAreas(ResourceData.ReadInt32(83596)).AxisX.ScaleView.IsZoomed, 1, 0) = ResourceData.ReadInt32(83600) Then
            Exit Sub
        End If

        If If(e.Y > ResourceData.ReadInt32(83604), 1, 0) = ResourceData.ReadInt32(83608) Then
            Exit Sub
        End If

        Dim yValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(83612)).AxisY.PixelPositionToValue(e.Y)
        Dim movingDown As Boolean = ResourceData.ReadInt32(83616) <> 0
        Dim movingUp As Boolean = ResourceData.ReadInt32(83620) <> 0
        If yValue < _cursorValue Then
            movingUp = ResourceData.ReadInt32(83624) <> 0
        Else
            movingDown = ResourceData.ReadInt32(83628) <> 0
        End If

        ' Both Y ends move by the drag distance from the current view, so the value pressed
        ' stays under the pointer and the width is kept. With a view of 0..100, a press at 50
        ' and the pointer held at 40, the first move gives 10..110 and the next leaves it.
        Dim delta As Double = _cursorValue - yValue
        Dim newMinimum As Double = Chart1.ChartAreas(ResourceData.ReadInt32(83632)).AxisY.ScaleView.ViewMinimum + delta
        Dim newMaximum As Double = Chart1.ChartAreas(ResourceData.ReadInt32(83636)).AxisY.ScaleView.ViewMaximum + delta

        Chart1.ChartAreas(ResourceData.ReadInt32(83644)).AxisY.ScaleView.Zoom(newMinimum, newMaximum)
    End Sub

    ''' <summary>
    ''' The checks run in order, so ChartNote is confirmed non-null before its AnchorX is read. Any
    ''' failed check returns a stored default instead of the note's anchor.
    ''' </summary>
    Public Function GetAnchorX() As Double
        If Chart1.Annotations.Count = ResourceData.ReadInt32(83648) Then
            Return ResourceData.ReadDouble(83652)
        ElseIf IsNothing(ChartStyles.ChartNote) Then
            Return ResourceData.ReadDouble(83660)
        ElseIf Chart1.Annotations(ResourceData.ReadInt32(83668)).Name = ResourceStrings.GetString(131075) Then
            Return ChartStyles.ChartNote.AnchorX
        Else
            Return ResourceData.ReadDouble(83680)
        End If
    End Function

    Private Sub EnableSeriesA()
        Chart1.Series(ResourceStrings.GetString(82190)).Enabled = ResourceData.ReadInt32(83688) <> 0
    End Sub

    Private Sub DisableSeriesA()
        Chart1.Series(ResourceStrings.GetString(82190)).Enabled = ResourceData.ReadInt32(83692) <> 0
    End Sub

    ''' <summary>
    ''' Both LoadRawSeriesA and LoadRawSeriesB bind into the same series, so whichever runs last
    ''' sets its points. Updates stay suspended while the points are cleared and bound, which avoids
    ''' redrawing for each point.
    ''' </summary>
    Private Sub LoadRawSeriesA()
        ChartStyles.AccentColors = Nothing
        ChartStyles.SetChartBackground(Color.White)
        With Chart1.Series(ResourceStrings.GetString(82190))
            .Points.SuspendUpdates()
            .Points.Clear()
            .Points.DataBindXY(ReferenceFile.RawTimes, ReferenceFile.RawPoints)
            .Points.ResumeUpdates()
        End With
        ' RemoveAt takes a zero-based index, so this removes the point at position PointCount. The
        ' bound data must therefore hold more than PointCount points.
        If _isBusy Then
            Chart1.Series(ResourceStrings.GetString(82190)).Points.RemoveAt(ReferenceFile.PointCount)
        End If
        ' Bounds are captured from the freshly bound points before titles, label limits and axis
        ' ranges are applied for the chosen PlotMode.
        CaptureSeriesBounds(CType(ResourceData.ReadInt32(83704), PlotMode))
        ApplyChartTitles(CType(ResourceData.ReadInt32(83708), PlotMode))
        ChartStyles.LabelStyles.PrimaryMinimum = ResourceData.ReadDouble(83712)
        ChartStyles.LabelStyles.PrimaryMaximum = ResourceData.ReadDouble(83720)
        ApplyXAxisMaximum(CType(ResourceData.ReadInt32(83728), PlotMode))
        ApplyYAxisRange(CType(ResourceData.ReadInt32(83732), PlotMode))
    End Sub

    ''' <summary>
    ''' This loads TargetFile with the same steps as LoadRawSeriesA. It clears QuaternaryColors
    ''' instead of AccentColors.
    ''' </summary>
    Private Sub LoadRawSeriesB()
        ChartStyles.QuaternaryColors = Nothing
        ChartStyles.SetChartBackground(Color.White)
        With Chart1.Series(ResourceStrings.GetString(82190))
            .Points.SuspendUpdates()
            .Points.Clear()
            .Points.DataBindXY(TargetFile.RawTimes, TargetFile.RawPoints)
            .Points.ResumeUpdates()
        End With
        If _isBusy Then
            Chart1.Series(ResourceStrings.GetString(82190)).Points.RemoveAt(TargetFile.PointCount)
        End If
        CaptureSeriesBounds(CType(ResourceData.ReadInt32(83744), PlotMode))
        ApplyChartTitles(CType(ResourceData.ReadInt32(83748), PlotMode))
        ChartStyles.LabelStyles.PrimaryMinimum = ResourceData.ReadDouble(83752)
        ChartStyles.LabelStyles.PrimaryMaximum = ResourceData.ReadDouble(83760)
        ApplyXAxisMaximum(CType(ResourceData.ReadInt32(83768), PlotMode))
        ApplyYAxisRange(CType(ResourceData.ReadInt32(83772), PlotMode))
    End Sub

    ''' <summary>
    ''' Clears annotations and ChartNote, after which GetAnchorX can no longer reach its
    ''' ChartNote.AnchorX branch. The selected peak is also dropped.
    ''' </summary>
    Private Sub ClearSeriesState()
        Chart1.Series(ResourceStrings.GetString(18098)).Enabled = ResourceData.ReadInt32(83776) <> 0
        ClearAnnotations()
        ChartStyles.ChartNote = Nothing
        CalibrationCalculator.SelectedPeak = Nothing
    End Sub

    ''' <summary>
    ''' Loads ActiveRTMixFile into its own series and sets the secondary label limits rather than
    ''' the primary ones.
    ''' </summary>
    Private Sub LoadRawSeriesC()
        ChartStyles.PrimaryColors = Nothing
        ChartStyles.SetChartBackground(Color.White)
        With Chart1.Series(ResourceStrings.GetString(18098))
            .Points.SuspendUpdates()
            .Points.Clear()
            .Points.DataBindXY(ActiveRTMixFile.RawTimes, ActiveRTMixFile.RawPoints)
            .Points.ResumeUpdates()
        End With
        If _isBusy Then
            Chart1.Series(ResourceStrings.GetString(18098)).Points.RemoveAt(ActiveRTMixFile.PointCount)
        End If
        CaptureSeriesBounds(CType(ResourceData.ReadInt32(83788), PlotMode))
        ApplyChartTitles(CType(ResourceData.ReadInt32(83792), PlotMode))
        ChartStyles.LabelStyles.SecondaryMinimum = ResourceData.ReadDouble(83796)
        ChartStyles.LabelStyles.SecondaryMaximum = ResourceData.ReadDouble(83804)
        ApplyXAxisMaximum(CType(ResourceData.ReadInt32(83812), PlotMode))
        ApplyYAxisRange(CType(ResourceData.ReadInt32(83816), PlotMode))
    End Sub

    Private Sub EnableSeriesC()
        Chart1.Series(ResourceStrings.GetString(18125)).Enabled = ResourceData.ReadInt32(83820) <> 0
    End Sub

    ''' <summary>
    ''' Loads NewRTMixFile with the same steps as LoadRawSeriesC, into a separate series. The
    ''' fileName argument plays no part in the steps shown.
    ''' </summary>
    Private Sub LoadSeriesD(fileName As String)
        ChartStyles.SecondaryColors = Nothing
        ChartStyles.SetChartBackground(Color.White)
        With Chart1.Series(ResourceStrings.GetString(18125))
            .Points.SuspendUpdates()
            .Points.Clear()
            .Points.DataBindXY(NewRTMixFile.RawTimes, NewRTMixFile.RawPoints)
            .Points.ResumeUpdates()
        End With
        If _isBusy Then
            Chart1.Series(ResourceStrings.GetString(18125)).Points.RemoveAt(NewRTMixFile.PointCount)
        End If
        CaptureSeriesBounds(CType(ResourceData.ReadInt32(83832), PlotMode))
        ApplyChartTitles(CType(ResourceData.ReadInt32(83836), PlotMode))
        ChartStyles.LabelStyles.SecondaryMinimum = ResourceData.ReadDouble(83840)
        ChartStyles.LabelStyles.SecondaryMaximum = ResourceData.ReadDouble(83848)
        ApplyXAxisMaximum(CType(ResourceData.ReadInt32(83856), PlotMode))
        ApplyYAxisRange(CType(ResourceData.ReadInt32(83860), PlotMode))
    End Sub

    Private Sub EnableSeriesE()
        Chart1.Series(ResourceStrings.GetString(129259)).Enabled = ResourceData.ReadInt32(83864) <> 0
    End Sub

    ''' <summary>
    ''' This loader resets no color set, unlike the other four. It otherwise follows the same bind,
    ''' trim and axis steps for ResultFile.
    ''' </summary>
    Private Sub LoadSeriesE(fileName As String)
        ChartStyles.SetChartBackground(Color.White)
        With Chart1.Series(ResourceStrings.GetString(129259))
            .Points.SuspendUpdates()
            .Points.Clear()
            .Points.DataBindXY(ResultFile.RawTimes, ResultFile.RawPoints)
            .Points.ResumeUpdates()
        End With
        If _isBusy Then
            Chart1.Series(ResourceStrings.GetString(129259)).Points.RemoveAt(ResultFile.PointCount)
        End If
        CaptureSeriesBounds(CType(ResourceData.ReadInt32(83876), PlotMode))
        ApplyChartTitles(CType(ResourceData.ReadInt32(83880), PlotMode))
        ChartStyles.LabelStyles.SecondaryMinimum = ResourceData.ReadDouble(83884)
        ChartStyles.LabelStyles.SecondaryMaximum = ResourceData.ReadDouble(83892)
        ApplyXAxisMaximum(CType(ResourceData.ReadInt32(83900), PlotMode))
        ApplyYAxisRange(CType(ResourceData.ReadInt32(83904), PlotMode))
    End Sub

    ''' <summary>
    ''' Sets Enabled on seven named series from stored values in one call.
    ''' </summary>
    Private Sub EnableAllSeries()
        Chart1.Series(ResourceStrings.GetString(129222)).Enabled = ResourceData.ReadInt32(83908) <> 0
        Chart1.Series(ResourceStrings.GetString(129286)).Enabled = ResourceData.ReadInt32(83912) <> 0
        Chart1.Series(ResourceStrings.GetString(126323)).Enabled = ResourceData.ReadInt32(83916) <> 0
        Chart1.Series(ResourceStrings.GetString(126281)).Enabled = ResourceData.ReadInt32(83920) <> 0
        Chart1.Series(ResourceStrings.GetString(126302)).Enabled = ResourceData.ReadInt32(83924) <> 0
        Chart1.Series(ResourceStrings.GetString(71445)).Enabled = ResourceData.ReadInt32(83928) <> 0
        Chart1.Series(ResourceStrings.GetString(71452)).Enabled = ResourceData.ReadInt32(83932) <> 0
    End Sub
End Class
