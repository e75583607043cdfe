' Recolors the analysis chart's series and toggle buttons from ColorSettings.DisplayInfo, and
' picks the mouse cursor, or moves chart markers, as the pointer travels over Chart1.
' RefreshSeriesColors visits each named series in turn and touches it only when its point count
' exceeds a threshold read from ResourceData. It then either applies the configured color or hides
' the series by painting it in the chart's BackColor, and a few series also get label colors
' chosen from the label-highlight option and a CurveCalculations limit check. UpdateCursorForMouse
' takes a mouse event and tries a fixed sequence of checks: panning, chart-element hit testing,
' then branches keyed on CurrentMode that either hover-select a calibration band or move start/end
' markers held in ChartStyles. Both methods lean on shared form state: the flags
' IsAutoCalculating, IsAutoReplacing, MaterialDragEnabled and RangeSelectionEnabled, the
' CurveCalculations limits and coefficients, and HitTolerance.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each block has the same shape: look up a series by a name from ResourceStrings, skip it
    ''' unless Points.Count exceeds a threshold from ResourceData, then set its colors. A hidden
    ''' series is never removed; it is painted in Chart1.BackColor so it blends into the background.
    ''' </summary>
    Public Sub RefreshSeriesColors()

        ' A series whose point count is at or below the threshold keeps whatever color it already
        ' had, so calling this early leaves such series untouched.
        If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(81912) Then
            With Chart1.Series(ResourceStrings.GetString(82190))
                ' ShowBlank is compared with a value from ResourceData rather than tested as a
                ' Boolean, so only an exact match shows the blank color; any other value paints
                ' the series in the background color.
                If ColorSettings.DisplayInfo.ShowBlank = ResourceData.ReadInt32(81916) Then
                    ' DisplayInfo colors are Win32 COLORREF integers, which is why every color
                    ' here goes through ColorTranslator.FromWin32; reading them with
                    ' Color.FromArgb instead would swap the red and blue channels.
                    .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.BlankColor)
                Else
                    .Color = Chart1.BackColor
                End If
            End With
        End If

        If Chart1.Series(ResourceStrings.GetString(129222)).Points.Count > ResourceData.ReadInt32(81920) Then
            With Chart1.Series(ResourceStrings.GetString(129222))
                ' Same show-or-blend rule as the blank series, driven by ShowSample and
                ' SampleColor.
                If ColorSettings.DisplayInfo.ShowSample = ResourceData.ReadInt32(81924) Then
                    .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.SampleColor)
                Else
                    .Color = Chart1.BackColor
                End If
            End With
        End If
        If Chart1.Series(ResourceStrings.GetString(129286)).Points.Count > ResourceData.ReadInt32(81928) Then
            With Chart1.Series(ResourceStrings.GetString(129286))
                ' ShowMaterials and MaterialColor also drive the second materials series further
                ' down, so both series show or hide together.
                If ColorSettings.DisplayInfo.ShowMaterials = ResourceData.ReadInt32(81932) Then
                    .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.MaterialColor)
                Else
                    .Color = Chart1.BackColor
                End If
            End With

        End If

        ' This series has no show flag: whenever it holds enough points it always takes
        ' BaselineColor.
        If Chart1.Series(ResourceStrings.GetString(126323)).Points.Count > ResourceData.ReadInt32(81936) Then

            With Chart1.Series(ResourceStrings.GetString(126323))
                .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.BaselineColor)
            End With

        End If
        'extended mixture
        If Chart1.Series(ResourceStrings.GetString(81877)).Points.Count > ResourceData.ReadInt32(81940) Then

            With Chart1.Series(ResourceStrings.GetString(81877))
                ' Same show-or-blend rule, driven by ShowMixture and MixtureColor.
                If ColorSettings.DisplayInfo.ShowMixture = ResourceData.ReadInt32(81944) Then
                    .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.MixtureColor)
                Else
                    .Color = Chart1.BackColor
                End If
            End With

        End If
        'rt mix
        If Chart1.Series(ResourceStrings.GetString(126281)).Points.Count > ResourceData.ReadInt32(81948) Then

            With Chart1.Series(ResourceStrings.GetString(126281))

                ' Four tests combine UseLabelHighlight with IsWithinUpperLimit on Limits.Upper;
                ' two set a point label to White and two to Yellow, each on a point index read
                ' from ResourceData. If more than one test passes and they address the same point,
                ' the later assignment decides its color.
                If AppSettings.ActiveOptions.UseLabelHighlight And CurveCalculations.IsWithinUpperLimit(CurveCalculations.Limits.Upper, CBool(ResourceData.ReadInt32(81952))) Then
                    .Points(ResourceData.ReadInt32(81956)).LabelForeColor = Color.White
                End If
                If AppSettings.ActiveOptions.UseLabelHighlight = CBool(ResourceData.ReadInt32(81960)) And CurveCalculations.IsWithinUpperLimit(CurveCalculations.Limits.Upper, CBool(ResourceData.ReadInt32(81964))) Then
                    .Points(ResourceData.ReadInt32(81968)).LabelForeColor = Color.White
                End If
                If AppSettings.ActiveOptions.UseLabelHighlight And CurveCalculations.IsWithinUpperLimit(CurveCalculations.Limits.Upper, CBool(ResourceData.ReadInt32(81972))) = CBool(ResourceData.ReadInt32(81976)) Then
                    .Points(ResourceData.ReadInt32(81980)).LabelForeColor = Color.Yellow
                End If
                If AppSettings.ActiveOptions.UseLabelHighlight = CBool(ResourceData.ReadInt32(81984)) And CurveCalculations.IsWithinUpperLimit(CurveCalculations.Limits.Upper, CBool(ResourceData.ReadInt32(81988))) = CBool(ResourceData.ReadInt32(81992)) Then
                    .Points(ResourceData.ReadInt32(81996)).LabelForeColor = Color.Yellow
                End If
                ' The series line and the label backgrounds of two points share RtMixColor, so
                ' those labels sit on a patch matching the line. .Points(index) needs the series
                ' to hold at least that many points, and the count guard above is the only check
                ' made before indexing.
                .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)

                .Points(ResourceData.ReadInt32(82000)).LabelBackColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)
                .Points(ResourceData.ReadInt32(82004)).LabelBackColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)
            End With

        End If
        If Chart1.Series(ResourceStrings.GetString(126302)).Points.Count > ResourceData.ReadInt32(82008) Then
            With Chart1.Series(ResourceStrings.GetString(126302))

                ' Mirrors the block above, but tests Limits.Lower through IsWithinLowerLimit.
                If AppSettings.ActiveOptions.UseLabelHighlight And CurveCalculations.IsWithinLowerLimit(CurveCalculations.Limits.Lower, CBool(ResourceData.ReadInt32(82012))) Then
                    .Points(ResourceData.ReadInt32(82016)).LabelForeColor = Color.White
                End If
                If AppSettings.ActiveOptions.UseLabelHighlight = CBool(ResourceData.ReadInt32(82020)) And CurveCalculations.IsWithinLowerLimit(CurveCalculations.Limits.Lower, CBool(ResourceData.ReadInt32(82024))) Then
                    .Points(ResourceData.ReadInt32(82028)).LabelForeColor = Color.White
                End If
                If AppSettings.ActiveOptions.UseLabelHighlight And CurveCalculations.IsWithinLowerLimit(CurveCalculations.Limits.Lower, CBool(ResourceData.ReadInt32(82032))) = CBool(ResourceData.ReadInt32(82036)) Then
                    .Points(ResourceData.ReadInt32(82040)).LabelForeColor = Color.Yellow
                End If
                If AppSettings.ActiveOptions.UseLabelHighlight = CBool(ResourceData.ReadInt32(82044)) And CurveCalculations.IsWithinLowerLimit(CurveCalculations.Limits.Lower, CBool(ResourceData.ReadInt32(82048))) = CBool(ResourceData.ReadInt32(82052)) Then
                    .Points(ResourceData.ReadInt32(82056)).LabelForeColor = Color.Yellow
                End If
                .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)

                .Points(ResourceData.ReadInt32(82060)).LabelBackColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)
                .Points(ResourceData.ReadInt32(82064)).LabelBackColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)

            End With

        End If
        'extended rt mix
        If Chart1.Series(ResourceStrings.GetString(131003)).Points.Count > ResourceData.ReadInt32(82068) Then
            With Chart1.Series(ResourceStrings.GetString(131003))

                ' Same four-way label rule as the rt mix series, but tested against
                ' Coefficients.Upper instead of Limits.Upper.
                If AppSettings.ActiveOptions.UseLabelHighlight And CurveCalculations.IsWithinUpperLimit(CurveCalculations.Coefficients.Upper, CBool(ResourceData.ReadInt32(82072))) Then
                    .Points(ResourceData.ReadInt32(82076)).LabelForeColor = Color.White
                End If
                If AppSettings.ActiveOptions.UseLabelHighlight = CBool(ResourceData.ReadInt32(82080)) And CurveCalculations.IsWithinUpperLimit(CurveCalculations.Coefficients.Upper, CBool(ResourceData.ReadInt32(82084))) Then
                    .Points(ResourceData.ReadInt32(82088)).LabelForeColor = Color.White
                End If
                If AppSettings.ActiveOptions.UseLabelHighlight And CurveCalculations.IsWithinUpperLimit(CurveCalculations.Coefficients.Upper, CBool(ResourceData.ReadInt32(82092))) = CBool(ResourceData.ReadInt32(82096)) Then
                    .Points(ResourceData.ReadInt32(82100)).LabelForeColor = Color.Yellow
                End If
                If AppSettings.ActiveOptions.UseLabelHighlight = CBool(ResourceData.ReadInt32(82104)) And CurveCalculations.IsWithinUpperLimit(CurveCalculations.Coefficients.Upper, CBool(ResourceData.ReadInt32(82108))) = CBool(ResourceData.ReadInt32(82112)) Then
                    .Points(ResourceData.ReadInt32(82116)).LabelForeColor = Color.Yellow
                End If
                .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)

                .Points(ResourceData.ReadInt32(82120)).LabelBackColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)
                .Points(ResourceData.ReadInt32(82124)).LabelBackColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)

            End With

        End If
        'extended rt mix
        If Chart1.Series(ResourceStrings.GetString(131020)).Points.Count > ResourceData.ReadInt32(82128) Then
            With Chart1.Series(ResourceStrings.GetString(131020))

                ' Same four-way label rule, tested against Coefficients.Lower with
                ' IsWithinLowerLimit.
                If AppSettings.ActiveOptions.UseLabelHighlight And CurveCalculations.IsWithinLowerLimit(CurveCalculations.Coefficients.Lower, CBool(ResourceData.ReadInt32(82132))) Then
                    .Points(ResourceData.ReadInt32(82136)).LabelForeColor = Color.White

                End If
                If AppSettings.ActiveOptions.UseLabelHighlight = CBool(ResourceData.ReadInt32(82140)) And CurveCalculations.IsWithinLowerLimit(CurveCalculations.Coefficients.Lower, CBool(ResourceData.ReadInt32(82144))) Then

                    .Points(ResourceData.ReadInt32(82148)).LabelForeColor = Color.White

                End If
                If AppSettings.ActiveOptions.UseLabelHighlight And CurveCalculations.IsWithinLowerLimit(CurveCalculations.Coefficients.Lower, CBool(ResourceData.ReadInt32(82152))) = CBool(ResourceData.ReadInt32(82156)) Then
                    .Points(ResourceData.ReadInt32(82160)).LabelForeColor = Color.Yellow
                End If
                If AppSettings.ActiveOptions.UseLabelHighlight = CBool(ResourceData.ReadInt32(82164)) And CurveCalculations.IsWithinLowerLimit(CurveCalculations.Coefficients.Lower, CBool(ResourceData.ReadInt32(82168))) = CBool(ResourceData.ReadInt32(82172)) Then

                    .Points(ResourceData.ReadInt32(82176)).LabelForeColor = Color.Yellow
                End If
                ' All four rt-mix series take RtMixColor, so changing that setting recolors all of
                ' them at once.
                .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)
                .Points(ResourceData.ReadInt32(82180)).LabelBackColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)
                .Points(ResourceData.ReadInt32(82184)).LabelBackColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)

            End With

        End If
        'materials
        If Chart1.Series(ResourceStrings.GetString(131037)).Points.Count > ResourceData.ReadInt32(82188) Then
            ' Shares ShowMaterials and MaterialColor with the earlier materials series.
            With Chart1.Series(ResourceStrings.GetString(131037))

                If ColorSettings.DisplayInfo.ShowMaterials = ResourceData.ReadInt32(82192) Then
                    .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.MaterialColor)
                Else
                    .Color = Chart1.BackColor

                End If
            End With
        End If
        'run order label series
        If Chart1.Series(ResourceStrings.GetString(71445)).Points.Count > ResourceData.ReadInt32(82196) Then
            ' Label backgrounds take the chart's BackColor while foregrounds take
            ' RunOrderLabelColor, so these labels show as bare colored text matching the series.
            With Chart1.Series(ResourceStrings.GetString(71445))

                .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RunOrderLabelColor)

                .Points(ResourceData.ReadInt32(82200)).LabelBackColor = Chart1.BackColor
                .Points(ResourceData.ReadInt32(82204)).LabelBackColor = Chart1.BackColor

                .Points(ResourceData.ReadInt32(82208)).LabelForeColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RunOrderLabelColor)
                .Points(ResourceData.ReadInt32(82212)).LabelForeColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RunOrderLabelColor)

            End With
        End If

        If Chart1.Series(ResourceStrings.GetString(71452)).Points.Count > ResourceData.ReadInt32(82216) Then
            ' Same bare-text label styling as the run order series, using SequenceLabelColor.
            With Chart1.Series(ResourceStrings.GetString(71452))

                .Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.SequenceLabelColor)
                .Points(ResourceData.ReadInt32(82220)).LabelBackColor = Chart1.BackColor
                .Points(ResourceData.ReadInt32(82224)).LabelBackColor = Chart1.BackColor

                .Points(ResourceData.ReadInt32(82228)).LabelForeColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.SequenceLabelColor)
                .Points(ResourceData.ReadInt32(82232)).LabelForeColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.SequenceLabelColor)

            End With
        End If

        ' After recoloring, UpdatePointLabels is called with a PlotMode read from ResourceData.
        ' Each of these three series that qualifies triggers its own call, so labels may be
        ' rebuilt up to three times in one refresh.
        If Chart1.Series(ResourceStrings.GetString(18098)).Points.Count > ResourceData.ReadInt32(82236) Then

            Chart1.Series(ResourceStrings.GetString(18098)).Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.OverlayColor)
            Call UpdatePointLabels(CType(ResourceData.ReadInt32(82240), PlotMode))
        End If

        If Chart1.Series(ResourceStrings.GetString(18125)).Points.Count > ResourceData.ReadInt32(82244) Then

            Chart1.Series(ResourceStrings.GetString(18125)).Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.CalibrantColor)
            Call UpdatePointLabels(CType(ResourceData.ReadInt32(82248), PlotMode))
        End If

        If Chart1.Series(ResourceStrings.GetString(129259)).Points.Count > ResourceData.ReadInt32(82252) Then

            Chart1.Series(ResourceStrings.GetString(129259)).Color = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.ReferenceColor)
            Call UpdatePointLabels(CType(ResourceData.ReadInt32(82256), PlotMode))
        End If

        ' The toggle buttons' text colors follow the series colors so each button reads as a
        ' legend entry. These four lines run every time, even when no series passed its count
        ' guard; btnShowMaterialLinesToggle takes RtMixColor.
        btnShowBlankToggle.ForeColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.BlankColor)
        btnShowUncorrectedSampleToggle.ForeColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.SampleColor)
        btnOverlayRTMixToggle.ForeColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.OverlayColor)
        btnShowMaterialLinesToggle.ForeColor = ColorTranslator.FromWin32(ColorSettings.DisplayInfo.RtMixColor)

    End Sub
    ''' <summary>
    ''' Public entry point that delegates entirely to UpdateChartForTab, giving code outside the
    ''' form one call that redraws the chart for the current tab.
    ''' </summary>
    Public Sub RefreshChart2()

        Call UpdateChartForTab()

    End Sub

    ''' <summary>
    ''' The checks run in a fixed order, and each branch that matches sets Cursor and returns, so
    ''' the first match wins. If nothing matches, the cursor ends as Cross. Any exception is caught
    ''' and turns the cursor into an Arrow.
    ''' </summary>
    Private Sub UpdateCursorForMouse(e As System.Windows.Forms.MouseEventArgs)

        ' While IsSuppressed is set, nothing runs and the cursor keeps its current shape.
        If IsSuppressed Then Exit Sub

        Try

            ' When the pressed button matches the pan value, HandleChartPan takes over and the
            ' method returns, so a pan never also moves a marker or changes the hover selection.
            If e.Button = ResourceData.ReadInt32(82260) Then
                Call HandleChartPan(e)
                Exit Sub
            End If

            ' The element hit test runs only when all four mode flags equal the values read from
            ' ResourceData; otherwise the cursor is decided only by the mode branches below.
            If IsAutoReplacing = CBool(ResourceData.ReadInt32(82264)) And IsAutoCalculating = CBool(ResourceData.ReadInt32(82268)) And MaterialDragEnabled = CBool(ResourceData.ReadInt32(82272)) And RangeSelectionEnabled = CBool(ResourceData.ReadInt32(82276)) Then

                Select Case True
                    Case Else
                        Dim hitResult As HitTestResult = Nothing
                        ' HitTest maps the pixel to a chart element. Any element type in the
                        ' listed set forces an Arrow and ends the method, while every other type
                        ' falls through to the mode checks.
                        hitResult = Chart1.HitTest(e.X, e.Y)
                        Select Case hitResult.ChartElementType
                            'these will change the cursor.
                            Case ResourceData.ReadInt32(82280), ResourceData.ReadInt32(82284), ResourceData.ReadInt32(82288), ResourceData.ReadInt32(82292), ResourceData.ReadInt32(82296), ResourceData.ReadInt32(82300), ResourceData.ReadInt32(82304), ResourceData.ReadInt32(82308), ResourceData.ReadInt32(82312), ResourceData.ReadInt32(82316), ResourceData.ReadInt32(82320)
                                Me.Cursor = Cursors.Arrow
                                Exit Sub
                            Case Else
                        End Select
                End Select

            End If


            ' Three CurrentMode values select hover selection of calibration bands. This branch
            ' always ends with Exit Sub, so none of the marker logic below runs in those modes.
            If CurrentMode = ResourceData.ReadInt32(82324) Or CurrentMode = ResourceData.ReadInt32(82328) Or CurrentMode = ResourceData.ReadInt32(82332) Then

                ' PixelPositionToValue converts the mouse pixel to an X-axis value. For example,
                ' if the plot spans pixels 50 to 550 for axis values 0 to 100, e.X = 300 gives 50.
                Dim cursorX As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82336)).AxisX.PixelPositionToValue(e.X)
                Dim hoverPoint As CalibrationCalculator.CalibrationPoint
                hoverPoint = Nothing
                Dim found As Boolean = CBool(ResourceData.ReadInt32(82340))
                ' found is read right after this call, so its value after FindBandAt decides which
                ' of the two blocks below runs.
                hoverPoint = CalibrationCalculator.FindBandAt(cursorX, found)
                ' On no match, the note, the selected peak and the annotations are cleared so a
                ' highlight does not linger after the pointer leaves a band.
                If found = CBool(ResourceData.ReadInt32(82344)) Then
                    ChartStyles.ChartNote = Nothing
                    CalibrationCalculator.SelectedPeak = Nothing
                    Call ClearAnnotations()

                    Me.Cursor = Cursors.Cross
                End If
                If found Then
                    ' The hovered band becomes SelectedPeak whether or not highlighting is
                    ' enabled, so later code sees the selection either way.
                    CalibrationCalculator.SelectedPeak = hoverPoint
                    ' Only with auto highlight checked is the annotation drawn and shown; the
                    ' cursor becomes an Arrow in both cases.
                    If chkCalibrationAutoHighlightCalPeakOnMouseHover.Checked Then
                        Call DrawSelectionAnnotation(Chart1.ChartAreas(ResourceData.ReadInt32(82348)))
                        Call ShowSelectionAnnotation()
                        Me.Cursor = Cursors.Arrow
                    End If
                    If chkCalibrationAutoHighlightCalPeakOnMouseHover.Checked = CBool(ResourceData.ReadInt32(82352)) Then
                        Me.Cursor = Cursors.Arrow
                    End If
                End If


                ' hoverPoint is cleared before leaving; the selection stays reachable only through
                ' CalibrationCalculator.SelectedPeak.
                hoverPoint = Nothing
                Exit Sub
            Else

                ' The remaining modes are handled as a chain of guarded tests. Each test that acts
                ' returns at once, and the Cross at the end applies only when none of them acted.
                If e.Button = ResourceData.ReadInt32(82356) And RangeSelectionEnabled = CBool(ResourceData.ReadInt32(82360)) And MaterialDragEnabled = CBool(ResourceData.ReadInt32(82364)) Then

                    ' Proximity to the Limits markers is tested only when the sample series has
                    ' enough points, CurrentMode matches, and both limits pass their comparisons
                    ' with the doubles read from ResourceData.
                    If Chart1.Series(ResourceStrings.GetString(129222)).Points.Count > ResourceData.ReadInt32(82368) And CurrentMode = ResourceData.ReadInt32(82372) And (Not CurveCalculations.Limits.Upper >= ResourceData.ReadDouble(82376)) = CBool(ResourceData.ReadInt32(82384)) And (Not CurveCalculations.Limits.Lower >= ResourceData.ReadDouble(82388)) = CBool(ResourceData.ReadInt32(82396)) Then

                        Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82400)).AxisX.PixelPositionToValue(e.X)
                        ' A marker counts as under the pointer when it lies strictly within
                        ' HitTolerance of the cursor value. For example, with Upper = 5.0 and
                        ' HitTolerance = 0.2, any xValue between 4.8 and 5.2 (exclusive) matches.
                        If CurveCalculations.Limits.Upper > xValue - HitTolerance And CurveCalculations.Limits.Upper < xValue + HitTolerance Then

                            ' Hand appears only when the start marker's lock and fixed states and
                            ' the user's access level all match; otherwise the pointer shows Cross
                            ' even while it is over the marker.
                            If AppSettings.StartMarkerLocked() = CBool(ResourceData.ReadInt32(82404)) And AppSettings.StartMarkerFixed() = CBool(ResourceData.ReadInt32(82408)) And AppSettings.UserAccess.Level = ResourceData.ReadInt32(82412) Then
                                Me.Cursor = Cursors.Hand

                            Else
                                Me.Cursor = Cursors.Cross

                            End If

                            ' Returning here means the upper marker takes precedence when both
                            ' markers are within tolerance of the pointer.
                            Exit Sub

                        End If

                        ' Same proximity test for Limits.Lower, gated by the end marker's lock and
                        ' fixed states.
                        If CurveCalculations.Limits.Lower > xValue - HitTolerance And CurveCalculations.Limits.Lower < xValue + HitTolerance Then

                            If AppSettings.EndMarkerLocked() = CBool(ResourceData.ReadInt32(82416)) And AppSettings.EndMarkerFixed() = CBool(ResourceData.ReadInt32(82420)) And AppSettings.UserAccess.Level = ResourceData.ReadInt32(82424) Then
                                Me.Cursor = Cursors.Hand

                            Else
                                Me.Cursor = Cursors.Cross

                            End If

                            Exit Sub

                        End If
                    End If
                End If

                ' With range selection on and the matching button pressed, mouse movement
                ' repositions PrimaryMarker.Start.
                If e.Button = ResourceData.ReadInt32(82428) And RangeSelectionEnabled Then

                    ' diff_x_max_chart is the pixel position of the axis maximum, so e.X must lie
                    ' between a minimum read from ResourceData and the right edge of the plotted
                    ' range. Positions outside that band are ignored.
                    Dim diff_x_max_chart As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82432)).AxisX.ValueToPixelPosition(Chart1.ChartAreas(ResourceData.ReadInt32(82436)).AxisX.Maximum)

                    If e.X > ResourceData.ReadInt32(82440) And e.X < diff_x_max_chart Then

                        Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82444)).AxisX.PixelPositionToValue(e.X)

                        ' The new value is taken only above a floor read from ResourceData and
                        ' when its comparison with Limits.Lower minus HitTolerance matches the
                        ' flag. This branch stores and draws the marker but leaves the cursor
                        ' shape unchanged.
                        If xValue > ResourceData.ReadDouble(82448) And (Not xValue <= CurveCalculations.Limits.Lower - HitTolerance) = CBool(ResourceData.ReadInt32(82456)) Then

                            ChartStyles.PrimaryMarker.Start = xValue
                            Call DrawVerticalMarker(ChartStyles.PrimaryMarker.Start)
                            Exit Sub

                        End If
                    End If
                End If

                ' With material dragging on, the same pixel bounds apply, but the value moves
                ' PrimaryMarker.End and is drawn by DrawHorizontalMarker.
                If e.Button = ResourceData.ReadInt32(82460) And MaterialDragEnabled Then

                    Dim diff_x_max_chart As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82464)).AxisX.ValueToPixelPosition(Chart1.ChartAreas(ResourceData.ReadInt32(82468)).AxisX.Maximum)

                    If e.X > ResourceData.ReadInt32(82472) And e.X < diff_x_max_chart Then

                        Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82476)).AxisX.PixelPositionToValue(e.X)

                        If (Not xValue >= CurveCalculations.Limits.Upper + HitTolerance) = CBool(ResourceData.ReadInt32(82480)) Then

                            ChartStyles.PrimaryMarker.End = xValue
                            Call DrawHorizontalMarker(ChartStyles.PrimaryMarker.End)
                            Exit Sub

                        End If
                    End If
                End If

                ' Once this outer condition holds, the method returns at the end of the block
                ' whether or not a coefficient marker was hit. When a marker is hit but the access
                ' level does not match, the cursor keeps its previous shape.
                If e.Button = ResourceData.ReadInt32(82484) And IsAutoCalculating = CBool(ResourceData.ReadInt32(82488)) And IsAutoReplacing = CBool(ResourceData.ReadInt32(82492)) And CurrentMode = ResourceData.ReadInt32(82496) Then

                    If Chart1.Series(ResourceStrings.GetString(81877)).Points.Count > ResourceData.ReadInt32(82500) And (Not CurveCalculations.Coefficients.Lower >= ResourceData.ReadDouble(82504)) = CBool(ResourceData.ReadInt32(82512)) And (Not CurveCalculations.Coefficients.Upper >= ResourceData.ReadDouble(82516)) = CBool(ResourceData.ReadInt32(82524)) Then

                        Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82528)).AxisX.PixelPositionToValue(e.X)
                        ' And binds tighter than Or, so this reads as (near Lower) Or (near
                        ' Upper), each using the same exclusive HitTolerance window. VB And/Or
                        ' evaluate all four comparisons without short-circuiting.
                        If CurveCalculations.Coefficients.Lower > xValue - HitTolerance And CurveCalculations.Coefficients.Lower < xValue + HitTolerance Or CurveCalculations.Coefficients.Upper > xValue - HitTolerance And CurveCalculations.Coefficients.Upper < xValue + HitTolerance Then

                            If AppSettings.UserAccess.Level = ResourceData.ReadInt32(82532) Then
                                Me.Cursor = Cursors.Hand

                            End If
                        Else
                            Me.Cursor = Cursors.Cross


                        End If

                    End If

                    Exit Sub

                End If


                ' With auto calculating on, mouse movement in this mode moves RangeMarker.Start,
                ' redraws it with PlotLowerCalibrationLine and shows Hand.
                If e.Button = ResourceData.ReadInt32(82536) And IsAutoCalculating And CurrentMode = ResourceData.ReadInt32(82540) Then
                    Dim diff_x_max_chart As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82544)).AxisX.ValueToPixelPosition(Chart1.ChartAreas(ResourceData.ReadInt32(82548)).AxisX.Maximum)

                    If e.X > ResourceData.ReadInt32(82552) And e.X < diff_x_max_chart Then

                        Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82556)).AxisX.PixelPositionToValue(e.X)
                        ' The start value is bounded below by a floor read from ResourceData and
                        ' compared against Coefficients.Upper minus HitTolerance.
                        If xValue > ResourceData.ReadDouble(82560) And (Not xValue <= CurveCalculations.Coefficients.Upper - HitTolerance) = CBool(ResourceData.ReadInt32(82568)) Then

                            ChartStyles.RangeMarker.Start = xValue
                            Call PlotLowerCalibrationLine(ChartStyles.RangeMarker.Start)

                            Me.Cursor = Cursors.Hand

                            Exit Sub

                        End If
                    End If
                End If


                ' The counterpart for RangeMarker.End, redrawn with PlotUpperCalibrationLine and
                ' bounded by Coefficients.Lower plus HitTolerance.
                If e.Button = ResourceData.ReadInt32(82572) And IsAutoReplacing And CurrentMode = ResourceData.ReadInt32(82576) Then

                    Dim diff_x_max_chart As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82580)).AxisX.ValueToPixelPosition(Chart1.ChartAreas(ResourceData.ReadInt32(82584)).AxisX.Maximum)

                    If e.X > ResourceData.ReadInt32(82588) And e.X < diff_x_max_chart Then

                        Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82592)).AxisX.PixelPositionToValue(e.X)

                        If (Not xValue >= CurveCalculations.Coefficients.Lower + HitTolerance) = CBool(ResourceData.ReadInt32(82596)) Then

                            ChartStyles.RangeMarker.End = xValue
                            Call PlotUpperCalibrationLine(ChartStyles.RangeMarker.End)

                            Me.Cursor = Cursors.Hand

                            Exit Sub

                        End If
                    End If
                End If

                ' Same coefficient hover test for another CurrentMode value, but here Exit Sub
                ' sits inside the inner If. When the point-count or coefficient check fails,
                ' control falls through to the LoadMarker branches below.
                If e.Button = ResourceData.ReadInt32(82600) And IsAutoCalculating = CBool(ResourceData.ReadInt32(82604)) And IsAutoReplacing = CBool(ResourceData.ReadInt32(82608)) And CurrentMode = ResourceData.ReadInt32(82612) Then

                    If Chart1.Series(ResourceStrings.GetString(81877)).Points.Count > ResourceData.ReadInt32(82616) And (Not CurveCalculations.Coefficients.Lower >= ResourceData.ReadDouble(82620)) = CBool(ResourceData.ReadInt32(82628)) And (Not CurveCalculations.Coefficients.Upper >= ResourceData.ReadDouble(82632)) = CBool(ResourceData.ReadInt32(82640)) Then

                        Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82644)).AxisX.PixelPositionToValue(e.X)
                        If CurveCalculations.Coefficients.Lower > xValue - HitTolerance And CurveCalculations.Coefficients.Lower < xValue + HitTolerance Or CurveCalculations.Coefficients.Upper > xValue - HitTolerance And CurveCalculations.Coefficients.Upper < xValue + HitTolerance Then

                            If AppSettings.UserAccess.Level = ResourceData.ReadInt32(82648) Then
                                Me.Cursor = Cursors.Hand

                            End If

                        Else
                            Me.Cursor = Cursors.Cross


                        End If

                        Exit Sub

                    End If

                End If


                ' In this mode the lower calibration line follows LoadMarker.Start instead of
                ' RangeMarker.Start, and the cursor shape is left as it was.
                If e.Button = ResourceData.ReadInt32(82652) And IsAutoCalculating And CurrentMode = ResourceData.ReadInt32(82656) Then
                    Dim diff_x_max_chart As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82660)).AxisX.ValueToPixelPosition(Chart1.ChartAreas(ResourceData.ReadInt32(82664)).AxisX.Maximum)

                    If e.X > ResourceData.ReadInt32(82668) And e.X < diff_x_max_chart Then

                        Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82672)).AxisX.PixelPositionToValue(e.X)
                        If xValue > ResourceData.ReadDouble(82676) And (Not xValue <= CurveCalculations.Coefficients.Upper - HitTolerance) = CBool(ResourceData.ReadInt32(82684)) Then

                            ChartStyles.LoadMarker.Start = xValue
                            Call PlotLowerCalibrationLine(ChartStyles.LoadMarker.Start)

                            Exit Sub

                        End If
                    End If
                End If


                ' Counterpart for LoadMarker.End, bounded by Coefficients.Lower plus HitTolerance
                ' and redrawn with PlotUpperCalibrationLine.
                If e.Button = ResourceData.ReadInt32(82688) And IsAutoReplacing And CurrentMode = ResourceData.ReadInt32(82692) Then

                    Dim diff_x_max_chart As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82696)).AxisX.ValueToPixelPosition(Chart1.ChartAreas(ResourceData.ReadInt32(82700)).AxisX.Maximum)

                    If e.X > ResourceData.ReadInt32(82704) And e.X < diff_x_max_chart Then

                        Dim xValue As Double = Chart1.ChartAreas(ResourceData.ReadInt32(82708)).AxisX.PixelPositionToValue(e.X)

                        If (Not xValue >= CurveCalculations.Coefficients.Lower + HitTolerance) = CBool(ResourceData.ReadInt32(82712)) Then

                            ChartStyles.LoadMarker.End = xValue
                            Call PlotUpperCalibrationLine(ChartStyles.LoadMarker.End)

                            Exit Sub

                        End If
                    End If
                End If
                ' Reached only when no branch above returned, giving the default crosshair over
                ' the plot.
                Me.Cursor = Cursors.Cross

            End If

        Catch
            ' The bare Catch absorbs any failure from hit testing, axis conversion or drawing; the
            ' pointer reverts to an Arrow and the mouse event is not interrupted.
            Me.Cursor = Cursors.Arrow

        End Try

    End Sub


End Class
