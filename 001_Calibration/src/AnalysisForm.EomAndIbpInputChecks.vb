' Checks and tidies the three numeric text boxes of the EOM and IBP analysis settings when focus
' leaves them. It also puts the two EOM value boxes back to their configured defaults when their
' unit boxes change. Each Leave handler runs a fixed chain of tests: a first test on the box's
' value that restores a default, then a numeric test, then unit-dependent or range limits, and
' finally a FormatNumber rewrite of the accepted number. Properties are read and written
' late-bound through CallByName, using names taken from ResourceStrings, so the handlers work on
' the sender object rather than on a typed control. Errors show through ErrorProvider1 and the
' shared error or valid color pairs, and every Leave branch past the guard passes the box to
' MarkControlModified. All five handlers do nothing while _suppressEvents2 is True.
Option Explicit On
Option Infer Off

Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region "Dll Variable Declaration"

#End Region

#Region "Form Control Event Procedures"

    ''' <summary>
    ''' Leave handler for the EOM restrict value box. Only the first matching branch runs, so
    ''' reordering the branches changes which message wins when several conditions hold at once.
    ''' </summary>
    Private Sub ValidateRestrictInput2(ByVal o_sender As Object, ByVal o_e As System.EventArgs) Handles txtAnalysisEOMRestrictValue.Leave
        ' While suppression is on, the text, colors and error of the box stay exactly as they
        ' were.
        If _suppressEvents2 = True Then Exit Sub
        ' Reads the value property through CallByName, then reads a second property of that value
        ' and compares it with a stored integer. On a match, the box gets the formatted restrict
        ' default, a message is shown, the box is marked valid and the handler returns before any
        ' numeric test.
        If CallByName(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get), ResourceStrings.GetString(105594), CallType.Get) = ResourceData.ReadInt32(94484) Then
            ' The four stored integers feed FormatNumber's digit count and its TriState options
            ' for leading digit, parentheses and digit grouping.
            CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Let, FormatNumber(AppSettings.DefaultAnalysisMethodFBPRestrictVal, ResourceData.ReadInt32(94500), CType(ResourceData.ReadInt32(94504), TriState), CType(ResourceData.ReadInt32(94508), TriState), CType(ResourceData.ReadInt32(94512), TriState)))
            ShowMessage(ResourceStrings.GetString(143729), CType(ResourceData.ReadInt32(94516), MessageBoxButtons), CType(ResourceData.ReadInt32(94520), MessageBoxIcon))
            ErrorProvider1.SetError(CType(o_sender, Control), "")

            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            Call MarkControlModified(o_sender)
            Exit Sub
        End If
        ' The CDbl calls in the later branches throw InvalidCastException on text they cannot
        ' convert, so this IsNumeric comparison must stay ahead of them.
        If IsNumeric(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)) = CBool(ResourceData.ReadInt32(94544)) Then
            ErrorProvider1.SetError(CType(o_sender, Control), ResourceStrings.GetString(143927))
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
            Call MarkControlModified(o_sender)
        ElseIf StrComp(cboAnalysisEOMRestrictUnits.Text, ResourceStrings.GetString(143976), If(ResourceData.ReadInt32(94564) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(94568) And CDbl(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)) < ResourceData.ReadDouble(94576) Then
            ErrorProvider1.SetError(CType(o_sender, Control), ResourceStrings.GetString(143991))
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
            Call MarkControlModified(o_sender)
        ElseIf StrComp(cboAnalysisEOMRestrictUnits.Text, ResourceStrings.GetString(144118), If(ResourceData.ReadInt32(94600) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(94604) And CDbl(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)) < AppSettings.LowestLimitTemperature Then
            ErrorProvider1.SetError(CType(o_sender, Control), ResourceStrings.GetString(143500) & CStr(AppSettings.LowestLimitTemperature) & ResourceStrings.GetString(143586))
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
            Call MarkControlModified(o_sender)
        ElseIf StrComp(cboAnalysisEOMRestrictUnits.Text, ResourceStrings.GetString(144118), If(ResourceData.ReadInt32(94628) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(94632) And CDbl(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)) > AppSettings.HighestLimitTemperature Then
            ErrorProvider1.SetError(CType(o_sender, Control), ResourceStrings.GetString(144133) & CStr(AppSettings.HighestLimitTemperature) & ResourceStrings.GetString(143586))
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
            Call MarkControlModified(o_sender)
        Else
            ErrorProvider1.SetError(CType(o_sender, Control), "")
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            ' The accepted number is written back through FormatNumber so the box shows one
            ' consistent layout. The value is read and converted again here rather than reused
            ' from the tests above.
            CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Let, FormatNumber(CDbl(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)), ResourceData.ReadInt32(94684), CType(ResourceData.ReadInt32(94688), TriState), CType(ResourceData.ReadInt32(94692), TriState), CType(ResourceData.ReadInt32(94696), TriState)))
            Call MarkControlModified(o_sender)
        End If
    End Sub

    ''' <summary>
    ''' A unit change always discards the typed value and puts back AppSettings.DefaultAnalysisMethodFBPRestrictVal, because a number
    ''' valid for one unit may not be valid for the next.
    ''' </summary>
    Private Sub ShowRestrictValue2(ByVal o_sender As Object, ByVal o_e As System.EventArgs) Handles cboAnalysisEOMRestrictUnits.TextChanged
        ' Returning here keeps the current value when the unit box is changed while suppression is
        ' on.
        If _suppressEvents2 = True Then Exit Sub
        txtAnalysisEOMRestrictValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodFBPRestrictVal, ResourceData.ReadInt32(94700), CType(ResourceData.ReadInt32(94704), TriState), CType(ResourceData.ReadInt32(94708), TriState), CType(ResourceData.ReadInt32(94712), TriState))
        ' Select moves focus into the value box, so the user's next exit from it raises Leave and
        ' runs ValidateRestrictInput2 on the restored default.
        txtAnalysisEOMRestrictValue.Select()
    End Sub

    ''' <summary>
    ''' Same checks and order as ValidateRestrictInput2, but with its own unit box, messages and
    ''' bound resources, and AppSettings.DefaultAnalysisMethodFBPOverMaterialValue as the restored value.
    ''' </summary>
    Private Sub ValidateForceInput(ByVal o_sender As Object, ByVal o_e As System.EventArgs) Handles txtAnalysisEOMForceValue.Leave
        If _suppressEvents2 = True Then Exit Sub
        If CallByName(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get), ResourceStrings.GetString(105594), CallType.Get) = ResourceData.ReadInt32(94724) Then
            CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Let, FormatNumber(AppSettings.DefaultAnalysisMethodFBPOverMaterialValue, ResourceData.ReadInt32(94740), CType(ResourceData.ReadInt32(94744), TriState), CType(ResourceData.ReadInt32(94748), TriState), CType(ResourceData.ReadInt32(94752), TriState)))
            ShowMessage(ResourceStrings.GetString(143729), CType(ResourceData.ReadInt32(94756), MessageBoxButtons), CType(ResourceData.ReadInt32(94760), MessageBoxIcon))
            ErrorProvider1.SetError(CType(o_sender, Control), "")

            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            Call MarkControlModified(o_sender)
            Exit Sub
        End If
        ' Same guard role as in ValidateRestrictInput2: every later CDbl in this method depends on
        ' this test coming first.
        If IsNumeric(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)) = CBool(ResourceData.ReadInt32(94784)) Then
            ErrorProvider1.SetError(CType(o_sender, Control), ResourceStrings.GetString(143927))
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
            Call MarkControlModified(o_sender)
        ElseIf StrComp(cboAnalysisEOMForceUnits.Text, ResourceStrings.GetString(143976), If(ResourceData.ReadInt32(94804) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(94808) And CDbl(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)) < ResourceData.ReadDouble(94816) Then
            ErrorProvider1.SetError(CType(o_sender, Control), ResourceStrings.GetString(144182))
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
            Call MarkControlModified(o_sender)
        ElseIf StrComp(cboAnalysisEOMForceUnits.Text, ResourceStrings.GetString(144118), If(ResourceData.ReadInt32(94840) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(94844) And CDbl(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)) < AppSettings.LowestLimitTemperature Then
            ErrorProvider1.SetError(CType(o_sender, Control), ResourceStrings.GetString(143500) & CStr(AppSettings.LowestLimitTemperature) & ResourceStrings.GetString(143586))
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
            Call MarkControlModified(o_sender)
        ElseIf StrComp(cboAnalysisEOMForceUnits.Text, ResourceStrings.GetString(144118), If(ResourceData.ReadInt32(94868) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(94872) And CDbl(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)) > AppSettings.HighestLimitTemperature Then
            ErrorProvider1.SetError(CType(o_sender, Control), ResourceStrings.GetString(144133) & CStr(AppSettings.HighestLimitTemperature) & ResourceStrings.GetString(143586))
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
            Call MarkControlModified(o_sender)
        Else
            ErrorProvider1.SetError(CType(o_sender, Control), "")
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            ' Like the restrict validator, the text is rewritten only on this success path. Error
            ' paths leave the typed text as entered so the user can correct it.
            CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Let, FormatNumber(CDbl(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)), ResourceData.ReadInt32(94924), CType(ResourceData.ReadInt32(94928), TriState), CType(ResourceData.ReadInt32(94932), TriState), CType(ResourceData.ReadInt32(94936), TriState)))
            Call MarkControlModified(o_sender)
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of ShowRestrictValue2 for the force box. The empty If branch is the suppression
    ''' case. Otherwise the typed force value is replaced with the over-material default and focus
    ''' moves into the box.
    ''' </summary>
    Private Sub ShowForceValue(ByVal o_sender As Object, ByVal o_e As System.EventArgs) Handles cboAnalysisEOMForceUnits.TextChanged
        If _suppressEvents2 = True Then
        Else
            ' Discards whatever was typed, because the new unit may make the old number invalid.
            txtAnalysisEOMForceValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodFBPOverMaterialValue, ResourceData.ReadInt32(94940), CType(ResourceData.ReadInt32(94944), TriState), CType(ResourceData.ReadInt32(94948), TriState), CType(ResourceData.ReadInt32(94952), TriState))
            txtAnalysisEOMForceValue.Select()
        End If
    End Sub

    ''' <summary>
    ''' Leave handler for the IBP definition box. It has no unit-dependent limits and shows no
    ''' message box. Its restore case writes a fixed resource string rather than an AppSettings
    ''' default.
    ''' </summary>
    Private Sub ValidateRoundedValue(ByVal o_sender As Object, ByVal o_e As System.EventArgs) Handles txtAnalysisIBPDefinition.Leave
        If _suppressEvents2 = True Then
        ElseIf CallByName(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get), ResourceStrings.GetString(105594), CallType.Get) = ResourceData.ReadInt32(94964) Then
            ' The restored text is set without any numeric check and the box is marked valid.
            CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Let, ResourceStrings.GetString(16817))
            ErrorProvider1.SetError(CType(o_sender, Control), "")
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            Call MarkControlModified(o_sender)
        ElseIf IsNumeric(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)) = CBool(ResourceData.ReadInt32(95000)) Then
            ' Unlike the EOM validators, this marks the control modified before recoloring and
            ' uses its own not-a-number message.
            ErrorProvider1.SetError(CType(o_sender, Control), ResourceStrings.GetString(18844))
            Call MarkControlModified(o_sender)
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
        Else
            ' Math.Round defaults to to-even rounding on midpoints. With a digit count of 1, for
            ' example, 2.25 becomes 2.2, and that rounded value is what the range test sees.
            Dim Y As Double = CDbl(Math.Round(CDbl(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)), ResourceData.ReadInt32(95024)))
            ' Each bound test is negated and compared with a stored flag, and Or evaluates both
            ' sides. On failure the handler exits at once, leaving the typed text unformatted.
            If (Not (Y <= ResourceData.ReadDouble(95028))) = CBool(ResourceData.ReadInt32(95036)) Or (Not (Y >= ResourceData.ReadDouble(95040))) = CBool(ResourceData.ReadInt32(95048)) Then
                ErrorProvider1.SetError(CType(o_sender, Control), ResourceStrings.GetString(144309))
                Call MarkControlModified(o_sender)
                CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
                CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
                Exit Sub
            End If
            ErrorProvider1.SetError(CType(o_sender, Control), "")
            ' Formatting starts again from the unrounded text with FormatNumber's own digit count,
            ' which need not match the rounding used for the range test.
            CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Let, FormatNumber(CDbl(CallByName(o_sender, ResourceStrings.GetString(18835), CallType.Get)), ResourceData.ReadInt32(95080), CType(ResourceData.ReadInt32(95084), TriState), CType(ResourceData.ReadInt32(95088), TriState), CType(ResourceData.ReadInt32(95092), TriState)))
            CallByName(o_sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(o_sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            ' Called last on the success path, after the text and colors are final.
            Call MarkControlModified(o_sender)
        End If
    End Sub

#End Region

End Class
