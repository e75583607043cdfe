' Validates the external-standard calibration inputs on the form as their text changes, and
' reformats them when focus leaves. Each TextChanged handler sets or clears an ErrorProvider1
' message, recolours the box and calls MarkSettingChanged. Most of them do nothing while
' _suppressEvents is set, so the form can fill its boxes in code without marking errors. The two
' temperature boxes feed each other. Leaving the room-temperature box interpolates a value into
' the boiling-point-distribution box, whose TextChanged handler then re-checks it. Leaving that
' box clears the room-temperature box and the calibrant selection.
Option Compare Text

Imports SDFileLib

Partial Public Class AnalysisForm
    Inherits System.Windows.Forms.Form

    ' *** Objects ***
    ' ****************

    ''' <summary>
    ''' Empty text only records the change and leaves any earlier error hint and colours in place.
    ''' With ReportTarget.LoadedFileName unset, an existing file clears the error, but a missing one leaves the
    ''' previous marking unchanged.
    ''' </summary>
    Private Sub ValidateCalibrantFile(sender As Object, e As System.EventArgs) Handles txtESTDFile.TextChanged
        If Not _suppressEvents Then
            ' Sender is declared as Object, so .Text, Forecolor and Backcolor are late-bound and
            ' resolve against the TextBox at run time.
            If sender.Text = "" Then
                Call MarkSettingChanged(sender)
            Else
                If IsNothing(AppSettings.ReportTarget.LoadedFileName) Then
                    If System.IO.File.Exists(sender.Text) Then '--->File looks like its there
                        Call ErrorProvider1.SetError(sender, "")
                        sender.Forecolor = ValidBackColor
                        sender.Backcolor = ValidForeColor
                    End If
                End If

                ' This runs after the unset case above, so exactly one of the two branches applies
                ' for non-empty text.
                If IsNothing(AppSettings.ReportTarget.LoadedFileName) = False Then
                    ' Option Compare Text makes this comparison case-insensitive, so a path
                    ' matching LoadedFileName in any letter case is accepted without checking the disk.
                    If sender.Text <> "" And sender.Text = AppSettings.ReportTarget.LoadedFileName Then
                        Call ErrorProvider1.SetError(sender, "")
                        sender.Forecolor = ValidBackColor
                        sender.Backcolor = ValidForeColor
                    End If
                    If sender.Text <> "" And sender.Text <> AppSettings.ReportTarget.LoadedFileName Then
                        ' Any path other than LoadedFileName must exist on disk to be accepted.
                        If System.IO.File.Exists(sender.Text) = False Then
                            Call ErrorProvider1.SetError(sender, My.Resources.File_not_found_trying_to_lock_SD)
                            sender.Forecolor = ErrorBackColor
                            sender.Backcolor = ErrorForeColor
                        Else
                            Call ErrorProvider1.SetError(sender, "")
                            sender.Forecolor = ValidBackColor
                            sender.Backcolor = ValidForeColor
                        End If
                    End If
                End If

                ' Every non-empty entry is recorded as a change, whether it was accepted or not.
                Call MarkSettingChanged(sender)
            End If
        End If

    End Sub

    Private Sub ValidateNumericInput(sender As System.Object, e As System.EventArgs) Handles txtESTDForceMatBalGreaterThanPercent.TextChanged
        Dim tmpD As Double

        If _suppressEvents = True Then Exit Sub

        ' Empty text also fails IsNumeric, so clearing the box shows the numeric-value error.
        If (IsNumeric(sender.Text) = False) Then
            Call ErrorProvider1.SetError(sender, My.Resources.Please_enter_a_numeric_value)
            sender.Forecolor = ErrorBackColor
            sender.Backcolor = ErrorForeColor
            Call MarkSettingChanged(sender)
        Else
            tmpD = CalibrationCalculator.GetFirstCellValue(True)

            'CHECK MAX AND MIN VALUES
            If IsNumeric(sender.Text) And CDbl(sender.Text) < 0 Or CDbl(sender.Text) > 100 Then
                Call ErrorProvider1.SetError(sender, My.Resources.Value_needs_to_be_equal_between_0_and_100)
                sender.Forecolor = ErrorBackColor
                sender.Backcolor = ErrorForeColor
                Call MarkSettingChanged(sender)
            Else
                Call ErrorProvider1.SetError(sender, "")
                sender.Forecolor = ValidBackColor
                sender.Backcolor = ValidForeColor
                Call MarkSettingChanged(sender)
            End If
        End If

    End Sub

    Private Sub FormatNumericText(sender As Object, e As System.EventArgs) Handles txtESTDForceMatBalGreaterThanPercent.Leave
        If IsNumeric(sender.Text) = True Then
            ' Setting Text fires the TextChanged validator again. An entry of "1234.5" becomes
            ' "1,234.50" in a culture that groups with commas, since digit grouping is on and a
            ' leading zero is kept.
            sender.Text = FormatNumber(CDbl(sender.Text), 2, TriState.True, TriState.False, TriState.True)
            Call MarkSettingChanged(sender)
        End If

    End Sub

    Private Sub ValidateTemperatureAgainstBounds(sender As System.Object, e As System.EventArgs) Handles txtESTDCalculateBPDistributionToTemperature.TextChanged
        Dim tmpD As Double
        Dim tDegF As Double
        Dim tDegC As Double
        If _suppressEvents Then Exit Sub

        If (IsNumeric(sender.Text) = False) Then
            Call ErrorProvider1.SetError(sender, My.Resources.Please_enter_a_numeric_value)
            sender.Forecolor = ErrorBackColor
            sender.Backcolor = ErrorForeColor
            Call MarkSettingChanged(sender)
        Else
            ' The value returned by GetFirstCellValue is the lower bound for this box. If it
            ' returns 36, entering 30 gives "Please specify a value not lower than 36.".
            tmpD = CalibrationCalculator.GetFirstCellValue(True)

            If IsNumeric(sender.Text) And CDbl(sender.Text) < tmpD Then
                Call ErrorProvider1.SetError(sender, String.Concat("Please specify a value not lower than ", CStr(tmpD), "."))
                sender.Forecolor = ErrorBackColor
                sender.Backcolor = ErrorForeColor
                Call MarkSettingChanged(sender)
            Else
                ' InterpolateAt fills tDegF with the upper bound for the current mode. In any mode
                ' other than Generic or Standard neither call runs, so tDegF stays 0 and every
                ' positive entry fails the check below.
                If CurrentMode = PlotMode.Generic Then CurveCalculations.InterpolateAt(ChartStyles.ScrollStyles.Size, tDegF, tDegC)
                If CurrentMode = PlotMode.Standard Then CurveCalculations.InterpolateAt(ChartStyles.CursorStyles.Size, tDegF, tDegC)

                ' This reads the box by name instead of through sender, but this handler is
                ' attached only to that box, so both are the same control.
                If CDbl(txtESTDCalculateBPDistributionToTemperature.Text) > tDegF Then
                    Call ErrorProvider1.SetError(sender, String.Concat(My.Resources.ResourceManager.GetString("A.AV.Pleasespecifyavalue"), CStr(tDegF), My.Resources.ResourceManager.GetString("A.AV.DegreesF")))
                    sender.Forecolor = ErrorBackColor
                    sender.Backcolor = ErrorForeColor
                    Call MarkSettingChanged(sender)
                Else
                    Call ErrorProvider1.SetError(sender, "")
                    sender.Forecolor = ValidBackColor
                    sender.Backcolor = ValidForeColor
                    Call MarkSettingChanged(sender)
                End If
            End If
        End If
    End Sub

    Private Sub ClearTemperatureSelection(sender As Object, e As System.EventArgs) Handles txtESTDCalculateBPDistributionToTemperature.Leave
        If IsNumeric(sender.Text) = True Then
            ' After reformatting, the room-temperature entry and the chosen calibrant are cleared.
            ' This value was typed directly, so they no longer describe it. Clearing the
            ' room-temperature text runs ValidateRangeEntry, which returns at once on empty text.
            sender.Text = FormatNumber(CDbl(sender.Text), 2, TriState.True, TriState.False, TriState.True)
            Call MarkSettingChanged(sender)
            txtESTDSetTempAtRT.Text = ""
            cboESTDCalibrants.SelectedIndex = -1
        End If

    End Sub

    Private Sub ValidateNonPositiveValue(sender As System.Object, e As System.EventArgs) Handles txtESTDResponseFactor.TextChanged
        If _suppressEvents Then Exit Sub

        ' AndAlso keeps CDbl from running on non-numeric text. Text such as "abc" therefore falls
        ' to the Else branch and is shown as valid. "0" and "-2" show the greater-than-zero error.
        If (IsNumeric(sender.Text) = True) AndAlso (((CDbl(sender.Text) <= 0))) Then
            Call ErrorProvider1.SetError(sender, My.Resources.Value_needs_to_be_greater_than_0)
            sender.Forecolor = ErrorBackColor
            sender.Backcolor = ErrorForeColor
            Call MarkSettingChanged(sender)
        Else
            Call ErrorProvider1.SetError(sender, "")
            sender.Forecolor = ValidBackColor
            sender.Backcolor = ValidForeColor
            Call MarkSettingChanged(sender)
        End If

    End Sub

    Private Sub ValidateRangeEntry(sender As Object, e As System.EventArgs) Handles txtESTDSetTempAtRT.TextChanged
        ' Empty text returns before any check, so an earlier error hint stays. Unlike the other
        ' handlers, this one ignores _suppressEvents, changes no colours and never calls
        ' MarkSettingChanged.
        If sender.Text.Length = 0 Then
            Exit Sub
        End If

        If (IsNumeric(sender.Text) = False) Then
            Call ErrorProvider1.SetError(sender, My.Resources.Please_enter_a_numeric_value)
        Else
            ' Zero passes here; only negative values are rejected.
            If CDbl(sender.Text) < 0 Then
                Call ErrorProvider1.SetError(sender, My.Resources.Value_needs_to_be_greater_than_0)
            Else
                Call ErrorProvider1.SetError(sender, "")
            End If
        End If

    End Sub

    Private Sub CalculateBpDistribution(sender As Object, e As System.EventArgs) Handles txtESTDSetTempAtRT.Leave
        Dim TempFr, TempC As Double
        If IsNumeric(sender.Text) = True Then
            ' Non-numeric text is left as typed, and nothing is calculated.
            sender.Text = FormatNumber(CDbl(sender.Text), 2, TriState.True, TriState.False, TriState.True)
        Else
            Exit Sub
        End If


        Dim tSetTempAtRT As String = txtESTDSetTempAtRT.Text

        ' A value of 0 skips interpolation and leaves the boiling-point-distribution box
        ' unchanged.
        If CDbl(tSetTempAtRT) > 0 Then
            ' Every mode other than Generic is checked against CursorStyles.Size. Option Compare Text
            ' makes the "Generic" match case-insensitive.
            Select Case CurrentMode.ToString
                ' Each mode is checked against the same maximums the boiling-point box uses. In
                ' Generic mode an entry above ScrollStyles.Size is rejected before interpolation.
                Case "Generic"
                    If CDbl(tSetTempAtRT) > ChartStyles.ScrollStyles.Size Then
                        Call ErrorProvider1.SetError(sender, My.Resources.Please_enter_a_value_less_than_max_temp)
                        Exit Sub
                    End If
                Case Else
                    If CDbl(tSetTempAtRT) > ChartStyles.CursorStyles.Size Then
                        Call ErrorProvider1.SetError(sender, My.Resources.Please_enter_a_value_less_than_max_temp)
                        Exit Sub
                    End If
            End Select

            ' InterpolateAt fills TempFr and TempC for the entered temperature. Only TempFr is
            ' used below.
            CurveCalculations.InterpolateAt(CDbl(tSetTempAtRT), TempFr, TempC)

            ' A NaN result means no interpolated value exists. A message is shown, and the target
            ' box is left unchanged.
            If Double.IsNaN(TempFr) Then
                ShowMessage(My.Resources.Please_set_to_a_value_greater_than_zero_F, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Writing the text fires ValidateTemperatureAgainstBounds, so the interpolated
                ' value is checked against its bounds straight away. Clearing the calibrant combo
                ' keeps a stale selection from standing beside a computed temperature.
                txtESTDCalculateBPDistributionToTemperature.Text = TempFr.ToString("0.00")

                cboESTDCalibrants.SelectedIndex = -1
            End If
        End If

    End Sub

    Private Sub ToggleStartSearchTime(sender As System.Object, e As System.EventArgs) Handles chkESTDLockSOM.CheckedChanged

        ' The start-search-time box can only be edited while this lock is checked. Its text is
        ' kept when it is disabled.
        If chkESTDLockSOM.Checked = True Then
            txtESTDStartSearchTime.Enabled = True
        Else
            txtESTDStartSearchTime.Enabled = False
        End If

        Call MarkSettingChanged(sender)


    End Sub

    Private Sub RevalidateControl(sender As System.Object, e As System.EventArgs) Handles chkESTDLockEOM.CheckedChanged
        ' Only records the change; no value depends on this checkbox here.
        Call MarkSettingChanged(sender)

    End Sub

    Private Sub ValidateAgainstMaximum(sender As System.Object, e As System.EventArgs) Handles txtESTDTotalArea.TextChanged
        If _suppressEvents Then Exit Sub

        ' Same rule as the response-factor box: numeric values of zero or below fail, and anything
        ' else, including non-numeric text, clears the error.
        If (IsNumeric(sender.Text) = True) AndAlso (((CDbl(sender.Text) <= 0))) Then
            Call ErrorProvider1.SetError(sender, My.Resources.Value_needs_to_be_greater_than_0)
            sender.Forecolor = ErrorBackColor
            sender.Backcolor = ErrorForeColor
            Call MarkSettingChanged(sender)
        Else
            Call ErrorProvider1.SetError(sender, "")
            sender.Forecolor = ValidBackColor
            sender.Backcolor = ValidForeColor
            Call MarkSettingChanged(sender)

        End If

    End Sub

End Class
