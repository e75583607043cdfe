' Handles the exclusion ranges and the external-standard settings on the analysis form. Each
' exclusion list row holds a start value in sub-item 1 and an end value in sub-item 2. Those
' values are turned either into an exclusion item array or into translucent rectangle annotations
' on Chart1, and annotations are redrawn only while the exclusions tab is selected.
' RefreshAnalysis runs the curve calculation and, only when it reports success, refreshes markers,
' series, comparison, cut points and results. The text-box handlers share the _suppressEvents
' guard, and every branch that validates or formats calls MarkSettingChanged.
Option Compare Text

Imports System.Windows.Forms.DataVisualization.Charting

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region "File Objects - holds external file pointers"

#End Region

#Region "Globals and Declarations"

#End Region

    ''' <summary>
    ''' Gets the exclusion list.
    ''' </summary>
    ''' <returns>SDProcLib.ExclusionItem[].</returns>
    Private Function BuildExclusionItems() As SDProcLib.ExclusionItem()
        Dim NArr As Integer
        Dim itmArr() As SDProcLib.ExclusionItem
        If lstExclusionsList.Items.Count = 0 Then Return Nothing
        NArr = lstExclusionsList.Items.Count
        itmArr = Nothing
        ReDim itmArr(NArr)

        Dim I As Integer = 0
        For Each lvi As ListViewItem In lstExclusionsList.Items
            Dim ei As SDProcLib.ExclusionItem
            ei = New SDProcLib.ExclusionItem
            I += 1
            ei.ID = Nothing
            ' CDbl throws InvalidCastException if a row's text is not numeric.
            ei.ExStart = CDbl(lvi.SubItems.Item(1).Text)
            ei.ExEnd = CDbl(lvi.SubItems.Item(2).Text)
            itmArr(I) = ei : ei = Nothing
        Next

        Return itmArr
    End Function

    ''' <summary>
    ''' Refreshes the analysis.
    ''' </summary>
    ''' <param name="e">The message text.</param>
    ''' <param name="o">if set to <c>true</c> [object].</param>
    Private Sub RefreshAnalysis(ByRef e As String, ByRef o As Boolean)

        ' o doubles as the success flag, so it is cleared first and every early return reports
        ' failure.
        o = False

        If IsNothing(Me.Host.CurrProc) Then
            o = False
            Return
        End If
        If IsNothing(Me.ProcedureFile) Then
            o = False
            Return
        End If

        If IsNothing(ReferenceFile) And IsNothing(TargetFile) And IsNothing(Me.ProcedureFile) = False Then CurveCalculations.RunCommand(CurveCalculations.Command.Input, e, o)
        If (IsNothing(ReferenceFile) = False Or IsNothing(TargetFile) = False) And IsNothing(Me.ProcedureFile) = False Then CurveCalculations.RunCommand(CurveCalculations.Command.Output, e, o)
        ' The view refreshes below run only after a successful calculation.
        If o = False Then Return

        RefreshMarkers()
        BindSecondarySeries()
        PlotFilteredSeries()
        RunRgoComparison()
        RefreshCutPoints()
        ReportWriter.RefreshResultsView()

    End Sub

    Private Sub OnDashboardTabChanged2()
        ' A negative index means no tab is selected, in which case SelectedTab would be Nothing.
        If tabDashboard.SelectedIndex < 0 Then Return
        If tabDashboard.SelectedTab.Name = "pgeExclusions" Then RefreshDashboard()
    End Sub


    ''' <summary>
    ''' Draws the boundary.
    ''' </summary>
    ''' <param name="StartX">The start x.</param>
    ''' <param name="EndX">The end x.</param>
    Private Sub AddExclusionAnnotation(ByVal StartX As Double, ByVal EndX As Double)

        ' While _isMouseWithinChart is set, no annotation is added.
        If _isMouseWithinChart Then Return

        Dim vRectAnno As RectangleAnnotation
        vRectAnno = New RectangleAnnotation()

        With vRectAnno
            .IsSizeAlwaysRelative = False
            .LineWidth = 1
            ' Applies alpha 45 to the configured exclusion fill color, which is converted from a
            ' Win32 color value.
            .BackColor = Color.FromArgb(45, System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.ExcludeFillColor)))
            .LineColor = System.Drawing.Color.Red

            .X = 0
            ' Binding to the axes with IsSizeAlwaysRelative False puts X, width, anchor and height
            ' in axis data units rather than chart percentages.
            .AxisX = Chart1.ChartAreas(0).AxisX

            ' Unzoomed, the anchor sits at the range midpoint. For example, start 2 and end 6 give
            ' width 4 and AnchorX 4.
            If Chart1.ChartAreas(0).AxisX.ScaleView.IsZoomed = False Then
                .Width = EndX - StartX
                .AnchorX = StartX + (EndX - StartX) / 2
            End If

            ' Zoomed, the ends are pulled one unit inside the visible view. For example, view
            ' 10..50 with range 5..60 becomes 11..49, giving width 38 and AnchorX 30.
            If Chart1.ChartAreas(0).AxisX.ScaleView.IsZoomed Then
                If StartX < Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum Then
                    StartX = Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum + 1
                End If

                If EndX > Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum Then
                    EndX = Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum - 1
                End If

                .Width = EndX - StartX
                .AnchorX = StartX + (EndX - StartX) / 2
            End If

            .Y = 0
            .AxisY = Chart1.ChartAreas(0).AxisY

            If Chart1.ChartAreas(0).AxisY.ScaleView.IsZoomed = False Then
                ' Multiplying by 0 removes the second term, so AnchorY and Height both equal the
                ' axis Maximum.
                .AnchorY = Chart1.ChartAreas(0).AxisY.Maximum - Chart1.ChartAreas(0).AxisY.Maximum * 0
                .Height = .AnchorY
            End If

            If Chart1.ChartAreas(0).AxisY.ScaleView.IsZoomed Then
                ' Zoomed vertically, the rectangle spans the visible Y range from its top.
                .AnchorY = Chart1.ChartAreas(0).AxisY.ScaleView.ViewMaximum
                .Height = Chart1.ChartAreas(0).AxisY.ScaleView.ViewMaximum - Chart1.ChartAreas(0).AxisY.ScaleView.ViewMinimum
            End If

            Chart1.Annotations.Add(vRectAnno)
        End With
        vRectAnno = Nothing
    End Sub

    ''' <summary>
    ''' Draws the exclusions.
    ''' </summary>
    Private Sub DrawExclusionAnnotations()

        Dim StartX As Double = 0
        Dim EndX As Double = 0

        ' Adds one annotation per list row without removing earlier ones. RefreshDashboard clears
        ' the chart first so ranges are not stacked.
        For Each lvi As ListViewItem In lstExclusionsList.Items
            StartX = CDbl(lvi.SubItems.Item(1).Text)
            EndX = CDbl(lvi.SubItems.Item(2).Text)
            AddExclusionAnnotation(StartX, EndX)
        Next
    End Sub

    ''' <summary>
    ''' Updates the chart when tab is selected.
    ''' </summary>
    Public Sub RefreshDashboard()

        ' Does nothing unless the exclusions tab is selected.
        If (Me.tabDashboard.SelectedTab.Name = "pgeExclusions") = False Then
        Else
            ClearAnnotations()
            DrawExclusionAnnotations()
        End If
    End Sub

    ''' <summary>
    ''' Validates the sample weight on every keystroke: non-numeric text and values of zero or below
    ''' are flagged. sender is late-bound, so any control with Text, BackColor and ForeColor works.
    ''' </summary>
    Private Sub ValidateSomRestrictValue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtESTDSampleWeight.TextChanged

        ' While _suppressEvents is set, no validation runs and no change is recorded.
        If _suppressEvents Then Return

        If IsNumeric(sender.Text) = False Then
            Me.ErrorProvider1.SetError(sender, "Must be a number.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = Me.ErrorForeColor
            ' The change is recorded even for invalid input.
            MarkSettingChanged(sender)

        ElseIf IsNumeric(sender.Text) = True And CDbl(sender.Text) <= 0 Then
            Me.ErrorProvider1.SetError(sender, "Must be greater than zero.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = Me.ErrorForeColor
            MarkSettingChanged(sender)
        Else
            Me.ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
            MarkSettingChanged(sender)
        End If
    End Sub

    Private Sub FormatRestrictValueOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtESTDSampleWeight.Leave

        If IsNumeric(sender.Text) = False Then Return
        ' Reformats to four decimals, for example 2.5 becomes 2.5000. Grouping and sign follow
        ' regional defaults. Assigning Text raises TextChanged, so validation runs again on the
        ' formatted value.
        sender.Text = FormatNumber(CDbl(sender.Text), 4, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        MarkSettingChanged(sender)
    End Sub

    ''' <summary>
    ''' Handles the TextChanged event of the txtESTDSolventWeight control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub ValidateSomRestrictMinimum(ByVal sender As Object, ByVal e As EventArgs) Handles txtESTDSolventWeight.TextChanged

        If _suppressEvents Then Return

        If IsNumeric(sender.Text) = False Then
            Me.ErrorProvider1.SetError(sender, "Must be a number.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = Me.ErrorForeColor
            MarkSettingChanged(sender)
        ElseIf IsNumeric(sender.Text) = True And CDbl(sender.Text) <= 0 Then
            Me.ErrorProvider1.SetError(sender, "Must be greater than zero.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = Me.ErrorForeColor
            MarkSettingChanged(sender)
        Else
            Me.ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
            MarkSettingChanged(sender)

        End If
    End Sub

    Private Sub FormatSomRestrictValue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtESTDSolventWeight.Leave

        ' Non-numeric text is left as typed so the error shown by validation remains visible.
        If IsNumeric(sender.Text) = False Then Return
        sender.Text = FormatNumber(CDbl(sender.Text), 4, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        MarkSettingChanged(sender)
    End Sub

    ''' <summary>
    ''' Accepts values from -1.58 up to the last row value. Because the check is a strict less-than,
    ''' -1.58 itself passes.
    ''' </summary>
    Private Sub ValidateSomLockLimit(ByVal sender As Object, ByVal e As EventArgs) Handles txtESTDStartSearchTime.TextChanged

        If _suppressEvents Then Return

        If IsNumeric(sender.Text) = False Then
            Me.ErrorProvider1.SetError(sender, "Must be a number.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = Me.ErrorForeColor
            MarkSettingChanged(sender)

        ElseIf IsNumeric(sender.Text) = True And CDbl(sender.Text) < -1.58 Then
            Me.ErrorProvider1.SetError(sender, "Must be greater than -1.58.")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = Me.ErrorForeColor
            MarkSettingChanged(sender)
        Else
            ' The upper bound is rounded to two decimals. If the last row value is 12.3456, the
            ' limit is 12.35, so 12.36 is rejected while 12.35 passes.
            Dim maxTime As Double = Math.Round(CalibrationCalculator.GetLastRowValue(), 2)
            If IsNumeric(sender.Text) = True And CDbl(sender.Text) > maxTime Then
                Me.ErrorProvider1.SetError(sender, "Must not be greater than " & CStr(maxTime) & ".")
                sender.BackColor = ErrorBackColor
                sender.ForeColor = Me.ErrorForeColor
                MarkSettingChanged(sender)
            Else
                Me.ErrorProvider1.SetError(sender, "")
                sender.BackColor = ValidBackColor
                sender.ForeColor = ValidForeColor
                MarkSettingChanged(sender)
                ' A valid start time unchecks the lock option.
                chkESTDLockSOM.Checked = False
            End If
        End If
    End Sub

    Private Sub FormatMatBalanceValue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtESTDStartSearchTime.Leave

        If IsNumeric(sender.Text) = False Then Return
        ' Formats to four decimals, which triggers the range validation again.
        sender.Text = FormatNumber(CDbl(sender.Text), 4, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        MarkSettingChanged(sender)

    End Sub

    Private Sub OnForceTo100Checked(ByVal sender As Object, ByVal e As EventArgs) Handles chkESTDForceTo100IfMatBalGreaterThan.CheckedChanged

        If _suppressEvents Then Return
        If chkESTDForceTo100IfMatBalGreaterThan.Checked = True Then
        End If

        ' The change is recorded whether the box is checked or cleared.
        MarkSettingChanged(sender)
    End Sub


End Class
