' Validates and normalizes numeric text boxes on the analysis form when they are edited or left,
' recolouring each box and setting an ErrorProvider message for bad input. The expected IBP and
' FBP handlers accept resource string 16504, put it into an emptied box, and reject non-numeric
' text and values outside the AppSettings baseline load-time range. Otherwise they reformat the
' value to three decimals and scale it by a ResourceData factor into the matching window box.
' Writing the IBP window raises TextChanged, which runs ValidateRestrictValue. The three
' validating handlers return at once while _suppressEvents2 is True.
Imports SDFileLib
Partial Public Class AnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reformats a numeric entry to three decimals with no digit grouping, so "1234.5" becomes
    ''' "1234.500". Non-numeric text stays as typed and is not marked modified.
    ''' </summary>
    Private Sub FormatEntryValue(e As Object, o As System.EventArgs) Handles txtAnalysisSlopeEndPercent.Leave
        If IsNumeric(e.Text) = False Then Return

        e.Text = FormatNumber(CDbl(e.Text), 3, TriState.UseDefault, TriState.False, TriState.UseDefault)

        MarkControlModified(e)

    End Sub

    Private Sub ValidateIbpWindow2(e As Object, o As System.EventArgs) Handles txtAnalysisBaselineExpectedIBP.Leave
        If _suppressEvents2 = True Then Return
        ' Text already equal to resource string 16504 counts as valid. It skips the range check
        ' and the window update.
        If e.Text = ResourceStrings.GetString(16504) Then
            e.ForeColor = ValidBackColor
            e.BackColor = ValidForeColor

            ErrorProvider1.SetError(e, "")
            MarkControlModified(e)
            Return
        End If

        ' An emptied box gets resource string 16504 and is treated as valid, as in the case above.
        If e.Text.Length = 0 Then
            e.Text = ResourceStrings.GetString(16504)
            e.ForeColor = ValidBackColor
            e.BackColor = ValidForeColor
            ErrorProvider1.SetError(e, "")

            MarkControlModified(e)

            Return
        End If

        If IsNumeric(e.Text) = False And e.Text <> ResourceStrings.GetString(16504) Then
            ErrorProvider1.SetError(e, ResourceStrings.GetString(143411))
            e.ForeColor = ErrorBackColor
            e.BackColor = ErrorForeColor
            MarkControlModified(e)
            Return
        End If

        If IsNumeric(e.Text) Then
            ' Both bounds are inclusive. With settings of 1 and 60, the value 60 passes and 60.001
            ' is flagged.
            If CDbl(e.Text) < AppSettings.BaselineLoadTimeMin Or CDbl(e.Text) > AppSettings.BaselineLoadTimeMax Then
                ErrorProvider1.SetError(e, "Valid range is " & AppSettings.BaselineLoadTimeMin & " to " & AppSettings.BaselineLoadTimeMax & ".")
                e.ForeColor = ErrorBackColor
                e.BackColor = ErrorForeColor
                MarkControlModified(e)
                Return
            End If
        End If

        ErrorProvider1.SetError(e, "")
        e.ForeColor = ValidBackColor
        e.BackColor = ValidForeColor
        ' Formatting happens only after every check has passed. An invalid or out-of-range entry
        ' keeps the text the user typed.
        e.Text = FormatNumber(CDbl(e.Text), 3, TriState.UseDefault, TriState.False, TriState.UseDefault)
        MarkControlModified(e)

        ' Assigning the window box raises its TextChanged event. ValidateRestrictValue then checks
        ' the derived value against its own limit.
        If e.Text <> ResourceStrings.GetString(16504) Then txtAnalysisBaselineIBPWindow.Text = CDbl(e.Text) * ResourceData.ReadDouble(93456)

    End Sub

    ''' <summary>
    ''' Follows the same sequence as ValidateIbpWindow2. Here the range message takes its middle
    ''' text from resource string 143619, and the result is scaled by ResourceData.ReadDouble(93668)
    ''' into the FBP window box.
    ''' </summary>
    Private Sub ValidateFbpWindow2(e As Object, o As System.EventArgs) Handles txtAnalysisBaselineExpectedFBP.Leave
        If _suppressEvents2 = True Then Return
        If e.Text = ResourceStrings.GetString(16504) Then
            e.ForeColor = ValidBackColor
            e.BackColor = ValidForeColor
            ErrorProvider1.SetError(e, "")
            MarkControlModified(e)
            Return
        End If

        If e.Text.Length = 0 Then
            e.Text = ResourceStrings.GetString(16504)
            e.ForeColor = ValidBackColor
            e.BackColor = ValidForeColor
            ErrorProvider1.SetError(e, "")
            MarkControlModified(e)
            Return
        End If

        If IsNumeric(e.Text) = False And e.Text <> ResourceStrings.GetString(16504) Then
            ErrorProvider1.SetError(e, ResourceStrings.GetString(143411))
            e.ForeColor = ErrorBackColor
            e.BackColor = ErrorForeColor
            MarkControlModified(e)
            Return
        End If

        If IsNumeric(e.Text) Then
            If CDbl(e.Text) < AppSettings.BaselineLoadTimeMin Or CDbl(e.Text) > AppSettings.BaselineLoadTimeMax Then
                ErrorProvider1.SetError(e, "Valid range is " & AppSettings.BaselineLoadTimeMin & ResourceStrings.GetString(143619) & AppSettings.BaselineLoadTimeMax & ".")
                e.ForeColor = ErrorBackColor
                e.BackColor = ErrorForeColor
                MarkControlModified(e)
                Return
            End If
        End If

        ErrorProvider1.SetError(e, "")
        e.ForeColor = ValidBackColor
        e.BackColor = ValidForeColor
        e.Text = FormatNumber(CDbl(e.Text), 3, TriState.UseDefault, TriState.False, TriState.UseDefault)
        MarkControlModified(e)

        If e.Text <> ResourceStrings.GetString(16504) Then txtAnalysisBaselineFBPWindow.Text = CDbl(e.Text) * ResourceData.ReadDouble(93668)

    End Sub

    ''' <summary>
    ''' Runs on every keystroke in the IBP window box and whenever ValidateIbpWindow2 writes to it.
    ''' </summary>
    Private Sub ValidateRestrictValue(e As Object, o As System.EventArgs) Handles txtAnalysisBaselineIBPWindow.TextChanged
        If _suppressEvents2 = True Then Return
        If e.Text.Length = 0 Then
            ' Setting Text here raises TextChanged again, so this handler runs once more on the
            ' resource text.
            e.Text = ResourceStrings.GetString(16504)
            e.ForeColor = ValidBackColor
            e.BackColor = ValidForeColor
            MarkControlModified(e)
            Return
        End If

        If IsNumeric(e.Text) = False And e.Text <> ResourceStrings.GetString(16504) Then
            ErrorProvider1.SetError(e, ResourceStrings.GetString(143411))
            e.ForeColor = ErrorBackColor
            e.BackColor = ErrorForeColor
            MarkControlModified(e)
            Return
        End If

        If IsNumeric(e.Text) Then
            ' The check is a negated greater-than. A value equal to the
            ' ResourceData.ReadDouble(93756) limit is rejected, as is anything below it.
            If (CDbl(e.Text) > ResourceData.ReadDouble(93756)) = False Then
                ErrorProvider1.SetError(e, ResourceStrings.GetString(143650))
                e.ForeColor = ErrorBackColor
                e.BackColor = ErrorForeColor
                MarkControlModified(e)
                Return
            End If
        End If

        ErrorProvider1.SetError(e, "")
        e.ForeColor = ValidBackColor
        e.BackColor = ValidForeColor
        MarkControlModified(e)
    End Sub

    ''' <summary>
    ''' Runs on leaving the window box. The reformatted text raises TextChanged, so
    ''' ValidateRestrictValue checks the formatted value again.
    ''' </summary>
    Private Sub FormatWindowValue(e As Object, o As System.EventArgs) Handles txtAnalysisBaselineIBPWindow.Leave
        If IsNumeric(e.Text) = False Then Return

        e.Text = FormatNumber(CDbl(e.Text), 3, TriState.UseDefault, TriState.False, TriState.UseDefault)

        MarkControlModified(e)
    End Sub

End Class
