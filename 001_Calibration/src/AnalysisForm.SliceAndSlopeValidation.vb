' Validates and formats the numeric text boxes on the analysis tab: the minimum valid sample area,
' the number of recent slices to compare, the maximum percent difference from blank, and the slope
' start and end percentages. Each TextChanged handler checks the text as it is typed. An emptied
' box gets its stored AppSettings value back, a non-number or out-of-range value is flagged
' through ErrorProvider1 and the error colours, and a passing value clears both. The Leave
' handlers reformat a numeric entry with FormatNumber once focus moves away. Each handler reaches
' the sender control, passed as e, through late binding, and the TextChanged handlers do nothing
' while _suppressEvents2 is set.
Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------------------------------
    '   Handle Validation
    '
    '   As of 11/01/17, most validation not handled elsewhere is being done here, to simplify verification of
    '   Analysis tab.  This region holds the controls and their methods
    '---------------------------------------------------------------------------------------------------

    '*************************************************************************************
    'TextBox validation routines
    Private Sub FormatRestrictValue2(ByVal e As Object, ByVal o As System.EventArgs) Handles TxtAnalysisMinValidSampleArea.Leave
        ' Non-numeric text is left untouched and not marked as modified; only numbers are
        ' rewritten.
        If IsNumeric(e.Text) = 0 Then Return
        ' Zero decimal places, so an entry such as 3.6 is rounded and shown as 4.
        e.Text = FormatNumber(CDbl(e.Text), 0)
        Call MarkControlModified(e)
    End Sub

    ''' <summary>
    ''' Accepts any number of at least 2: 1 is flagged and 2 passes, so the accepted range starts at
    ''' 2.
    ''' </summary>
    Private Sub ValidateUpperLimit(ByVal e As Object, ByVal o As System.EventArgs) Handles txtAnalysisCompareLastNumberOfSlices.TextChanged
        ' While the flag is set, text written by code passes through without validation, colouring
        ' or marking.
        If _suppressEvents2 Then Exit Sub

        If (e.Text.Length = 0) Then
            ' Writing Text here raises TextChanged again before this call returns. The nested call
            ' validates the restored setting and sets the error state and colours before the
            ' message box appears.
            e.Text = FormatNumber(AppSettings.CompareLastNumberOfSlices)
            ShowMessage("Number of slices must be greater than two", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            e.BackColor = ValidBackColor
            e.ForeColor = ValidForeColor
            Call MarkControlModified(e)
        Else
            ' IsNumeric returns a Boolean, so comparing it with 0 tests for False.
            If (IsNumeric(e.Text) = 0) Then
                ErrorProvider1.SetError(e, "Must enter a number")
                e.BackColor = ErrorBackColor
                e.ForeColor = ErrorForeColor
                Call MarkControlModified(e)
            Else
                ' Reaching this branch means the text is numeric, so CDbl cannot fail here.
                If (IsNumeric(e.Text) And CDbl(e.Text) < 2) Then
                    ErrorProvider1.SetError(e, "Value must be greater than 1")
                    e.BackColor = ErrorBackColor
                    e.ForeColor = ErrorForeColor
                    Call MarkControlModified(e)
                Else
                    'number is okey dokey
                    ErrorProvider1.SetError(e, "")
                    ' Every branch, valid or not, ends by passing the control to
                    ' MarkControlModified.
                    e.BackColor = ValidBackColor
                    e.ForeColor = ValidForeColor
                    Call MarkControlModified(e)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on losing focus, after the TextChanged validation has already coloured the box.
    ''' </summary>
    Private Sub FormatNumericValue(ByVal e As Object, ByVal o As System.EventArgs) Handles txtAnalysisCompareLastNumberOfSlices.Leave
        If IsNumeric(e.Text) = 0 Then
            'not a number, nothing to format
        Else
            ' The slice count is shown as a whole number. If this changes the text, TextChanged
            ' fires and revalidates the rounded value, so 1.6 becomes 2 and passes.
            e.Text = FormatNumber(CDbl(e.Text), 0)
            Call MarkControlModified(e)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the slice-count check, but an empty box restores MaxPercentDiffFromBlank and
    ''' the accepted range is 0 to 99.99 inclusive.
    ''' </summary>
    Private Sub ValidateLowerUpperRange(ByVal e As Object, ByVal o As System.EventArgs) Handles txtAnalysisMaxPercentDiffFromBlank.TextChanged
        If _suppressEvents2 Then Exit Sub

        If (e.Text.Length = 0) Then
            e.Text = FormatNumber(AppSettings.MaxPercentDiffFromBlank)
            ShowMessage("Value cannot be set to empty string", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            e.BackColor = ValidBackColor
            e.ForeColor = ValidForeColor
            Call MarkControlModified(e)
        Else
            If (IsNumeric(e.Text) = 0) Then
                ErrorProvider1.SetError(e, "Must enter a number")
                e.BackColor = ErrorBackColor
                e.ForeColor = ErrorForeColor
                Call MarkControlModified(e)
            Else
                ' Both ends are inclusive: 0 and 99.99 pass, while -0.01 and 100 are flagged.
                If (IsNumeric(e.Text) And (CDbl(e.Text) < 0 Or CDbl(e.Text) > 99.99)) Then
                    ErrorProvider1.SetError(e, "Must enter a number between 0 and 99.99")
                    e.BackColor = ErrorBackColor
                    e.ForeColor = ErrorForeColor
                    Call MarkControlModified(e)
                Else
                    'number is okey dokey
                    ErrorProvider1.SetError(e, "")
                    e.BackColor = ValidBackColor
                    e.ForeColor = ValidForeColor
                    Call MarkControlModified(e)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles Leave, not a key press.
    ''' </summary>
    Private Sub FormatValueOnEnter(ByVal e As Object, ByVal o As System.EventArgs) Handles txtAnalysisMaxPercentDiffFromBlank.Leave
        If IsNumeric(e.Text) = 0 Then Return
        ' With no digit count given, FormatNumber uses the regional default number of decimals,
        ' unlike the whole-number slice count.
        e.Text = FormatNumber(CDbl(e.Text))
        Call MarkControlModified(e)
    End Sub

    ''' <summary>
    ''' Holds the slope start percentage to 0 to 99.99. An empty box restores SlopeStartPercent.
    ''' </summary>
    Private Sub ValidateLowerLimit(ByVal e As Object, ByVal o As System.EventArgs) Handles txtAnalysisSlopeStartPercent.TextChanged
        If _suppressEvents2 Then Exit Sub

        If (e.Text.Length = 0) Then
            e.Text = FormatNumber(AppSettings.SlopeStartPercent)
            ShowMessage("Value cannot be set to empty string", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            e.BackColor = ValidBackColor
            e.ForeColor = ValidForeColor
            Call MarkControlModified(e)
        Else
            If (IsNumeric(e.Text) = 0) Then
                ErrorProvider1.SetError(e, "Must enter a number")
                e.BackColor = ErrorBackColor
                e.ForeColor = ErrorForeColor
                Call MarkControlModified(e)
            Else
                ' Nothing here compares the start against the end percentage; each box is checked
                ' only against its own fixed range.
                If (IsNumeric(e.Text) And (CDbl(e.Text) < 0 Or CDbl(e.Text) > 99.99)) Then
                    ErrorProvider1.SetError(e, "Must enter a number between 0 and 99.99")
                    e.BackColor = ErrorBackColor
                    e.ForeColor = ErrorForeColor
                    Call MarkControlModified(e)
                Else
                    'number is okey dokey
                    ErrorProvider1.SetError(e, "")
                    e.BackColor = ValidBackColor
                    e.ForeColor = ValidForeColor
                    Call MarkControlModified(e)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles Leave, not Validated.
    ''' </summary>
    Private Sub FormatValueOnValidated(ByVal e As Object, ByVal o As System.EventArgs) Handles txtAnalysisSlopeStartPercent.Leave
        If IsNumeric(e.Text) = 0 Then
            'not a number, nothing to format
        Else
            ' Reformatting can change the text and so re-run ValidateLowerLimit on the formatted
            ' value.
            e.Text = FormatNumber(CDbl(e.Text))
            Call MarkControlModified(e)
        End If
    End Sub

    ''' <summary>
    ''' Holds the slope end percentage to 0 to 99.99, with the same flow as the start box. An empty
    ''' box restores SlopeEndPercent.
    ''' </summary>
    Private Sub ValidateMaxLimit(ByVal e As Object, ByVal o As System.EventArgs) Handles txtAnalysisSlopeEndPercent.TextChanged
        If _suppressEvents2 Then Exit Sub

        If (e.Text.Length = 0) Then
            e.Text = FormatNumber(AppSettings.SlopeEndPercent)
            ShowMessage("Value cannot be set to empty string", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            e.BackColor = ValidBackColor
            e.ForeColor = ValidForeColor
            Call MarkControlModified(e)
        Else
            If (IsNumeric(e.Text) = 0) Then
                ErrorProvider1.SetError(e, "Must enter a number")
                e.BackColor = ErrorBackColor
                e.ForeColor = ErrorForeColor
                Call MarkControlModified(e)
            Else
                ' As with the other percentage boxes, 99.99 passes and 100 is flagged.
                If (IsNumeric(e.Text) And (CDbl(e.Text) < 0 Or CDbl(e.Text) > 99.99)) Then
                    ErrorProvider1.SetError(e, "Must enter a number between 0 and 99.99")
                    e.BackColor = ErrorBackColor
                    e.ForeColor = ErrorForeColor
                    Call MarkControlModified(e)
                Else
                    'number is okey dokey
                    ErrorProvider1.SetError(e, "")
                    ' Clearing the ErrorProvider message above removes the error icon that an
                    ' earlier invalid entry set.
                    e.BackColor = ValidBackColor
                    e.ForeColor = ValidForeColor
                    Call MarkControlModified(e)
                End If
            End If
        End If
    End Sub

End Class
