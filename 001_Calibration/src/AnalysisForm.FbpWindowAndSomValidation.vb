Imports System.Math
Imports System.Text

Partial Public Class AnalysisForm
    Inherits Form

#Region " Windows Form Controls "
#End Region

    ''' <summary>
    ''' Runs on every keystroke, so it only flags the entry. Formatting is left to the Leave
    ''' handler.
    ''' </summary>
    Private Sub ValidateRestrictInput(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnalysisBaselineFBPWindow.TextChanged
        ' While _suppressEvents2 is True the handler returns before touching colours, the error
        ' hint or the modified mark, so code that fills the form can set this box without flagging
        ' it.
        If _suppressEvents2 = True Then Return
        ' The first test reads a property of the entry's current value and compares it with a
        ' stored integer. On a match the entry is replaced by a fixed resource text and shown as
        ' valid.
        If CallByName(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get), ResourceStrings.GetString(105594), CallType.Get) = ResourceData.ReadInt32(93844) Then
            CallByName(sender, ResourceStrings.GetString(18835), CallType.Let, ResourceStrings.GetString(16504))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            ' MarkControlModified runs on every branch, so every keystroke marks the box as
            ' modified, whether the entry is accepted or rejected.
            MarkControlModified(sender)
        ElseIf IsNumeric(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) = False And CallByName(sender, ResourceStrings.GetString(18835), CallType.Get) <> ResourceStrings.GetString(16504) Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(143411))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, Me.ErrorForeColor)
            MarkControlModified(sender)
        ElseIf IsNumeric(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) Then
            ' Only an upper bound is enforced here. Any numeric value at or below it passes.
            If CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) > ResourceData.ReadDouble(93916) Then
                ErrorProvider1.SetError(sender, ResourceStrings.GetString(143650))
                CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
                CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, Me.ErrorForeColor)
                MarkControlModified(sender)
            Else
                ' Setting the error to an empty string removes the ErrorProvider icon, so a
                ' correction clears the earlier hint.
                ErrorProvider1.SetError(sender, "")
                CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
                CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
                MarkControlModified(sender)
            End If
        Else
            ' This branch is reached only by non-numeric text equal to the exempt resource text,
            ' which is then shown as valid.
            ErrorProvider1.SetError(sender, "")
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            MarkControlModified(sender)
        End If

    End Sub
    ''' <summary>
    ''' Leave formatting for the same box. Non-numeric entries are left as typed so the error hint
    ''' still matches the text. This handler does not look at _suppressEvents2.
    ''' </summary>
    Private Sub FormatRestrictValue(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnalysisBaselineFBPWindow.Leave
        ' This guard must stay first, because the CDbl on the next line throws on non-numeric
        ' text.
        If IsNumeric(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) = False Then Return
        ' FormatNumber takes the number of decimal places and three TriState flags (leading digit,
        ' parentheses for negatives, digit grouping) from stored values. Each handler in this file
        ' reads its own set, so each box can be formatted differently.
        CallByName(sender, ResourceStrings.GetString(18835), CallType.Let, FormatNumber(CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)), ResourceData.ReadInt32(93980), CType(ResourceData.ReadInt32(93984), TriState), CType(ResourceData.ReadInt32(93988), TriState), CType(ResourceData.ReadInt32(93992), TriState)))
        ' Reformatting counts as a modification even when the text comes out unchanged.
        MarkControlModified(sender)
    End Sub
    ''' <summary>
    ''' Leave check for the restrict value. Branch order matters: the non-numeric test must come
    ''' before the range tests, because And (unlike AndAlso) evaluates CDbl even when the units test
    ''' is false, and CDbl throws on non-numeric text.
    ''' </summary>
    Private Sub ValidateRestrictRange(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnalysisSOMRestrictValue.Leave
        If _suppressEvents2 = True Then Return
        ' This is the same first test as in ValidateRestrictInput, but it reads its own stored
        ' integer, so the two boxes can be triggered by different counts.
        If CallByName(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get), ResourceStrings.GetString(105594), CallType.Get) = ResourceData.ReadInt32(94004) Then
            ' The first case replaces the entry with AppSettings.DefaultAnalysisMethodIBPRestrictVal and tells the user, so the
            ' field is never left in this state.
            CallByName(sender, ResourceStrings.GetString(18835), CallType.Let, FormatNumber(AppSettings.DefaultAnalysisMethodIBPRestrictVal, ResourceData.ReadInt32(94020), CType(ResourceData.ReadInt32(94024), TriState), CType(ResourceData.ReadInt32(94028), TriState), CType(ResourceData.ReadInt32(94032), TriState)))
            ' The default is written before the message appears, so the box already shows the
            ' replacement while the user reads the message.
            ShowMessage(ResourceStrings.GetString(143729), CType(ResourceData.ReadInt32(94036), MessageBoxButtons), CType(ResourceData.ReadInt32(94040), MessageBoxIcon))
            ErrorProvider1.SetError(sender, "")
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            MarkControlModified(sender)
        ElseIf IsNumeric(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) = False Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(143927))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, Me.ErrorForeColor)
            MarkControlModified(sender)
        ElseIf cboAnalysisSOMRestrictUnits.Text = ResourceStrings.GetString(143976) And CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) < ResourceData.ReadDouble(94096) Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(143991))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, Me.ErrorForeColor)
            MarkControlModified(sender)
        ElseIf cboAnalysisSOMRestrictUnits.Text = ResourceStrings.GetString(144118) And CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) < AppSettings.LowestLimitTemperature Then
            ' The hint shows the actual limit between two fixed text pieces, so it follows changes
            ' to AppSettings.
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(143500) & AppSettings.LowestLimitTemperature & ResourceStrings.GetString(143586))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, Me.ErrorForeColor)
            MarkControlModified(sender)
        ElseIf cboAnalysisSOMRestrictUnits.Text = ResourceStrings.GetString(144118) And CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) > AppSettings.HighestLimitTemperature Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(144133) & AppSettings.HighestLimitTemperature & ResourceStrings.GetString(143586))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, Me.ErrorForeColor)
            MarkControlModified(sender)
        Else
            ' Units matching neither named kind get no range check, so any numeric value is
            ' accepted under them.
            ErrorProvider1.SetError(sender, "")
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            ' Only accepted values are reformatted. Rejected entries keep the typed text so the
            ' user can correct it.
            CallByName(sender, ResourceStrings.GetString(18835), CallType.Let, FormatNumber(CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)), ResourceData.ReadInt32(94204), CType(ResourceData.ReadInt32(94208), TriState), CType(ResourceData.ReadInt32(94212), TriState), CType(ResourceData.ReadInt32(94216), TriState)))
            MarkControlModified(sender)
        End If
    End Sub
    ''' <summary>
    ''' A change of units discards the typed value and restores AppSettings.DefaultAnalysisMethodIBPRestrictVal, because the old
    ''' number may not fit the new units' range. Select puts focus in the box, so its Leave check
    ''' runs when the user moves on.
    ''' </summary>
    Private Sub ShowRestrictValue(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAnalysisSOMRestrictUnits.TextChanged
        ' With _suppressEvents2 set, filling the units combo from code keeps the value that was
        ' typed or loaded.
        If _suppressEvents2 = True Then Return
        ' Text is assigned directly here rather than through CallByName. The default is formatted
        ' with this handler's own stored format values and is not range-checked until the box's
        ' Leave handler runs.
        txtAnalysisSOMRestrictValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodIBPRestrictVal, ResourceData.ReadInt32(94220), CType(ResourceData.ReadInt32(94224), TriState), CType(ResourceData.ReadInt32(94228), TriState), CType(ResourceData.ReadInt32(94232), TriState))
        ' Select moves focus into the value box, so moving away from it later triggers
        ' ValidateRestrictRange on the default.
        txtAnalysisSOMRestrictValue.Select()
    End Sub
    ''' <summary>
    ''' Same rules as ValidateRestrictRange, but for the force value and its units box. The default
    ''' here is AppSettings.DefaultAnalysisMethodIBPOverMaterialValue.
    ''' </summary>
    Private Sub ValidateForceInput2(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnalysisSOMForceValue.Leave
        ' While _suppressEvents2 is True, no colour, hint, text or modified flag is changed.
        If _suppressEvents2 = True Then Return
        ' This compares against its own stored integer. The limits, unit names and messages match
        ' the restrict handler, but the offsets are separate, so changing one handler leaves the
        ' other's checks as they are.
        If CallByName(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get), ResourceStrings.GetString(105594), CallType.Get) = ResourceData.ReadInt32(94244) Then
            ' The replacement here is AppSettings.DefaultAnalysisMethodIBPOverMaterialValue, not
            ' the restrict default.
            CallByName(sender, ResourceStrings.GetString(18835), CallType.Let, FormatNumber(AppSettings.DefaultAnalysisMethodIBPOverMaterialValue, ResourceData.ReadInt32(94260), CType(ResourceData.ReadInt32(94264), TriState), CType(ResourceData.ReadInt32(94268), TriState), CType(ResourceData.ReadInt32(94272), TriState)))
            ShowMessage(ResourceStrings.GetString(143729), CType(ResourceData.ReadInt32(94276), MessageBoxButtons), CType(ResourceData.ReadInt32(94280), MessageBoxIcon))
            ErrorProvider1.SetError(sender, "")
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            MarkControlModified(sender)
        ElseIf IsNumeric(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) = False Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(143927))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, Me.ErrorForeColor)
            MarkControlModified(sender)
        ElseIf cboAnalysisSOMForceUnits.Text = ResourceStrings.GetString(143976) And CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) < ResourceData.ReadDouble(94336) Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(143991))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, Me.ErrorForeColor)
            MarkControlModified(sender)
        ElseIf cboAnalysisSOMForceUnits.Text = ResourceStrings.GetString(144118) And CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) < AppSettings.LowestLimitTemperature Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(143500) & AppSettings.LowestLimitTemperature & ResourceStrings.GetString(143586))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, Me.ErrorForeColor)
            MarkControlModified(sender)
        ElseIf cboAnalysisSOMForceUnits.Text = ResourceStrings.GetString(144118) And CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)) > AppSettings.HighestLimitTemperature Then
            ErrorProvider1.SetError(sender, ResourceStrings.GetString(144133) & AppSettings.HighestLimitTemperature & ResourceStrings.GetString(143586))
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, Me.ErrorForeColor)
            MarkControlModified(sender)
        Else
            ErrorProvider1.SetError(sender, "")
            CallByName(sender, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(sender, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            ' Only an accepted value is rewritten in the stored format. This runs after the
            ' colours are reset, so a rejected entry keeps its typed text.
            CallByName(sender, ResourceStrings.GetString(18835), CallType.Let, FormatNumber(CDbl(CallByName(sender, ResourceStrings.GetString(18835), CallType.Get)), ResourceData.ReadInt32(94444), CType(ResourceData.ReadInt32(94448), TriState), CType(ResourceData.ReadInt32(94452), TriState), CType(ResourceData.ReadInt32(94456), TriState)))
            MarkControlModified(sender)
        End If
    End Sub
    ''' <summary>
    ''' A change of force units resets the value to AppSettings.DefaultAnalysisMethodIBPOverMaterialValue and focuses the box, so the new
    ''' value is checked on Leave.
    ''' </summary>
    Private Sub ShowForceValue2(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAnalysisSOMForceUnits.TextChanged
        ' When _suppressEvents2 is set, the units can be loaded from code without resetting the
        ' force value.
        If _suppressEvents2 = True Then Return
        ' Any change of units overwrites the typed force value, even one that was valid, with the
        ' formatted default.
        txtAnalysisSOMForceValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodIBPOverMaterialValue, ResourceData.ReadInt32(94460), CType(ResourceData.ReadInt32(94464), TriState), CType(ResourceData.ReadInt32(94468), TriState), CType(ResourceData.ReadInt32(94472), TriState))
        ' Select gives the box focus, so ValidateForceInput2 checks the default when the user
        ' leaves the box.
        txtAnalysisSOMForceValue.Select()
    End Sub
End Class
