' Validates the quench time inputs and redraws the experiment analysis. ValidateQuenchSetup needs
' Host.CurrProc and ProcedureFile to be set. It runs CurveCalculations in UserInput mode when
' neither ReferenceFile nor TargetFile is loaded, and in Raw mode when either one is. Only when
' that run succeeds does it refresh the markers, series, comparison, cut points and results view.
' The TextChanged handlers for the manual start, end and factor boxes mark each box as valid or in
' error and switch btnQuenchRangeAddToList on or off. The auto boxes apply the same checks but
' call ResetTrackedControl instead of touching that button, and every handler does nothing while
' BlankSeriesColorOn is set.
Imports SDFileLib

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region "draw experiment plots"
    '*************************************************************************************************************************
    Private Sub ValidateQuenchSetup(ByRef errorMessage As String, ByRef isValid As Boolean)
        ' Starting at False means the early exits report failure to the caller, with errorMessage
        ' left as it came in; only RunCommand can set isValid to True.
        isValid = False

        If IsNothing(Host.CurrProc) Then isValid = False : Exit Sub

        If IsNothing(Me.ProcedureFile) Then
            isValid = False
            Exit Sub
        End If

        ' ProcedureFile is known to be set by this point, so exactly one of the two RunCommand
        ' branches runs: this one only when ReferenceFile and TargetFile are both absent.
        If IsNothing(ReferenceFile) And IsNothing(Me.TargetFile) And Not IsNothing(Me.ProcedureFile) Then
            CurveCalculations.RunCommand(CurveCalculations.Command.UserInput, errorMessage, isValid)
        End If

        ' Raw mode is chosen when at least one of ReferenceFile or TargetFile is loaded; for
        ' example, a target with no reference still goes this way.
        If (Not IsNothing(ReferenceFile) Or Not IsNothing(Me.TargetFile)) And Not IsNothing(Me.ProcedureFile) Then
            CurveCalculations.RunCommand(CurveCalculations.Command.Raw, errorMessage, isValid)
        End If

        ' The redraw steps depend on a successful calculation. On a failed run the plots stay as
        ' they were and only errorMessage and isValid carry the result back.
        If isValid = True Then
            RefreshMarkers()
            BindSecondarySeries()
            PlotFilteredSeries()
            RunRgoComparison()
            RefreshCutPoints()
            ReportWriter.RefreshResultsView()
        End If
    End Sub
    '*************************************************************************************************************************
    Private Sub HandleDashboardTabSelected()
        ' SelectedIndex is -1 when no tab is selected, and in that case SelectedTab would be
        ' Nothing, so this guard comes before the Name read.
        If tabDashboard.SelectedIndex < 0 Then Exit Sub

        ' Only the experiment analysis tab triggers the dashboard refresh; selecting any other tab
        ' is ignored.
        If tabDashboard.SelectedTab.Name <> strNameTabAnalysisExp Then Exit Sub

        OnDashboardTabSelected()

    End Sub
    '*************************************************************************************************************************
#End Region

#Region "assign input"
    Private Sub OnQuenchStartTimeChanged(sender As Object, e As EventArgs) Handles txtQuenchStartTime.TextChanged
        ' While BlankSeriesColorOn is set, no error text, color or button state is changed by this
        ' handler.
        If BlankSeriesColorOn Then Exit Sub
        ' Empty text counts as neutral: the error is cleared and the colors reset, but the
        ' button's Enabled state is left as the last non-empty check set it.
        If txtQuenchStartTime.Text.Length = 0 Then
            Me.ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
            Exit Sub
        End If

        ' sender is typed Object, so the Text, BackColor and ForeColor accesses are late bound.
        ' IsNumeric also accepts forms such as "1e3" or " 5", which CDbl then converts.
        If Not IsNumeric(sender.Text) Then
            Me.ErrorProvider1.SetError(sender, "Invalid Number")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
            btnQuenchRangeAddToList.Enabled = False
        Else
            ' Zero is accepted and only negatives are rejected; for example "-0.5" shows the error
            ' and disables the button, while "0" is valid.
            If IsNumeric(sender.Text) And CDbl(sender.Text) < 0 Then
                Me.ErrorProvider1.SetError(sender, "Start time must be >= 0")
                sender.BackColor = ErrorBackColor
                sender.ForeColor = ErrorForeColor
                btnQuenchRangeAddToList.Enabled = False
            Else
                ' The button is enabled whenever this box is valid, even if other boxes hold
                ' errors. HasInputErrors only changes its back color to SeriesColorBlank as a
                ' warning.
                btnQuenchRangeAddToList.Enabled = True
                Me.ErrorProvider1.SetError(sender, "")
                sender.BackColor = ValidBackColor
                sender.ForeColor = ValidForeColor

                If HasInputErrors() = True Then
                    btnQuenchRangeAddToList.BackColor = SeriesColorBlank
                Else
                    btnQuenchRangeAddToList.BackColor = ButtonBackColor
                End If
            End If
        End If

    End Sub
    '*************************************************************************************************************************
    Private Sub OnQuenchEndTimeChanged(sender As Object, e As EventArgs) Handles txtQuenchEndTime.TextChanged
        If BlankSeriesColorOn Then Exit Sub
        ' Empty end time is treated the same way as an empty start time: the error is cleared and
        ' the button state is left untouched.
        If txtQuenchEndTime.Text.Length = 0 Then
            Me.ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
            Exit Sub
        End If

        If Not IsNumeric(sender.Text) Then
            Me.ErrorProvider1.SetError(sender, "Invalid Number")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
            btnQuenchRangeAddToList.Enabled = False
        Else
            ' Only negative values fail here; an end time earlier than the start time is not
            ' checked in this handler.
            If IsNumeric(sender.Text) And CDbl(sender.Text) < 0 Then
                Me.ErrorProvider1.SetError(sender, "End time must be >= 0")
                sender.BackColor = ErrorBackColor
                sender.ForeColor = ErrorForeColor
                btnQuenchRangeAddToList.Enabled = False
            Else
                Me.ErrorProvider1.SetError(sender, "")

                btnQuenchRangeAddToList.Enabled = True

                sender.BackColor = ValidBackColor
                sender.ForeColor = ValidForeColor

                ' The button's back color reflects every input on the form through HasInputErrors,
                ' not just this box, so it can show the warning color while this box is valid.
                If HasInputErrors() = True Then
                    btnQuenchRangeAddToList.BackColor = SeriesColorBlank
                Else
                    btnQuenchRangeAddToList.BackColor = ButtonBackColor
                End If
            End If
        End If
    End Sub
    '*************************************************************************************************************************
    Private Sub OnQuenchFactorChanged(sender As Object, e As EventArgs) Handles txtQuenchFactor.TextChanged
        If BlankSeriesColorOn Then Exit Sub
        If txtQuenchFactor.Text.Length = 0 Then
            Me.ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
            Exit Sub
        End If

        If Not IsNumeric(sender.Text) Then
            Me.ErrorProvider1.SetError(sender, "Invalid Number")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
            btnQuenchRangeAddToList.Enabled = False
        Else
            ' A factor of 0 passes; for example "0" clears the error and enables the button, while
            ' "-1" disables it.
            If IsNumeric(sender.Text) And CDbl(sender.Text) < 0 Then
                Me.ErrorProvider1.SetError(sender, "Factor must be >= 0")
                sender.BackColor = ErrorBackColor
                sender.ForeColor = ErrorForeColor
                btnQuenchRangeAddToList.Enabled = False
            Else
                ErrorProvider1.SetError(sender, "")
                btnQuenchRangeAddToList.Enabled = True
                sender.BackColor = ValidBackColor
                sender.ForeColor = ValidForeColor

                ' The same back-color rule as for the time boxes applies, so a valid factor
                ' alongside a bad start time still leaves the button in SeriesColorBlank.
                If HasInputErrors() = True Then
                    btnQuenchRangeAddToList.BackColor = SeriesColorBlank
                Else
                    btnQuenchRangeAddToList.BackColor = ButtonBackColor
                End If
            End If
        End If
    End Sub
    '*************************************************************************************************************************
    Private Sub OnQuenchAutoStartTimeChanged(sender As Object, e As EventArgs) Handles txtQuenchAutoStartTime.TextChanged
        If BlankSeriesColorOn Then Exit Sub
        If txtQuenchAutoStartTime.Text.Length = 0 Then
            Me.ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
            Exit Sub
        End If

        ' Unlike the manual boxes, the auto boxes never change btnQuenchRangeAddToList; an invalid
        ' entry only shows the error and the error colors.
        If Not IsNumeric(sender.Text) Then
            Me.ErrorProvider1.SetError(sender, "Invalid Number")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
        Else
            If IsNumeric(sender.Text) And CDbl(sender.Text) < 0 Then
                Me.ErrorProvider1.SetError(sender, "Start time must be >= 0")
                sender.BackColor = ErrorBackColor
                sender.ForeColor = ErrorForeColor
            Else
                Me.ErrorProvider1.SetError(sender, "")
                sender.BackColor = ValidBackColor
                sender.ForeColor = ValidForeColor

                ' ResetTrackedControl is reached only for non-empty, numeric, non-negative text;
                ' empty, invalid or negative entries skip it.
                ResetTrackedControl(sender)

            End If
        End If

    End Sub
    '*************************************************************************************************************************
    Private Sub OnQuenchAutoEndTimeChanged(sender As Object, e As EventArgs) Handles txtQuenchAutoEndTime.TextChanged
        If BlankSeriesColorOn Then Exit Sub
        If txtQuenchAutoEndTime.Text.Length = 0 Then
            Me.ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
            Exit Sub
        End If

        If Not IsNumeric(sender.Text) Then
            Me.ErrorProvider1.SetError(sender, "Invalid Number")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
        Else
            ' The same non-negative rule as for the manual end time applies; "-2" shows the error
            ' and skips ResetTrackedControl.
            If IsNumeric(sender.Text) And CDbl(sender.Text) < 0 Then
                Me.ErrorProvider1.SetError(sender, "End time must be >= 0")
                sender.BackColor = ErrorBackColor
                sender.ForeColor = ErrorForeColor
            Else
                Me.ErrorProvider1.SetError(sender, "")
                sender.BackColor = ValidBackColor
                sender.ForeColor = ValidForeColor

                ' As with the auto start time, the tracked-control reset happens only after the
                ' error has been cleared and the valid colors applied.
                ResetTrackedControl(sender)

            End If
        End If

    End Sub
    '*************************************************************************************************************************
    Private Sub OnQuenchAutoFactorChanged(sender As Object, e As EventArgs) Handles txtQuenchAutoFactor.TextChanged
        If BlankSeriesColorOn Then Exit Sub
        If txtQuenchAutoFactor.Text.Length = 0 Then
            Me.ErrorProvider1.SetError(sender, "")
            sender.BackColor = ValidBackColor
            sender.ForeColor = ValidForeColor
            Exit Sub
        End If

        If Not IsNumeric(sender.Text) Then
            Me.ErrorProvider1.SetError(sender, "Invalid Number")
            sender.BackColor = ErrorBackColor
            sender.ForeColor = ErrorForeColor
        Else
            ' A factor of 0 is valid here as well, so "0" reaches ResetTrackedControl.
            If IsNumeric(sender.Text) And CDbl(sender.Text) < 0 Then
                Me.ErrorProvider1.SetError(sender, "Factor must be >= 0")
                sender.BackColor = ErrorBackColor
                sender.ForeColor = ErrorForeColor
            Else
                Me.ErrorProvider1.SetError(sender, "")
                sender.BackColor = ValidBackColor
                sender.ForeColor = ValidForeColor

                ResetTrackedControl(sender)

            End If
        End If

    End Sub

#End Region

End Class
