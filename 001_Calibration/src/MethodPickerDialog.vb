''' <summary>
''' A dialog that lets the user pick one of seven radio options and hands the matching code string
''' back through the public SelectedCode field. Loading fills a three-entry combo box and selects
''' entry 0 or 1 according to the current objective's ParentObjectiveID. That selection fires
''' SelectedIndexChanged, which relabels every radio button with limits read from an IniFile for the
''' active analysis title. OK maps the checked radio to a code and closes with DialogResult.OK,
''' while Cancel clears the code, so callers should read SelectedCode only after ShowDialog returns.
''' </summary>
Public NotInheritable Class MethodPickerDialog
    Public SelectedCode As String

    Private Sub MethodPickerDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Reset on every load, so closing the window without OK leaves Nothing rather than a code
        ' from an earlier showing.
        SelectedCode = Nothing
        HelpLauncher.OpenHelp(Me)

        ' The order of these entries matters, because SelectedIndexChanged switches on the index:
        ' 0 shows raw limits, 1 shows UnscaleRound values, and the blank-looking entry 2 shows
        ' Min/MaxComp ranges.
        cboMethodDescriptionOptions.Items.Clear()
        Dim iIdx0 As Integer
        iIdx0 = cboMethodDescriptionOptions.Items.Add("Standards Options " & Chr(128) & ")")
        cboMethodDescriptionOptions.Items.Add("Standards Options " & Chr(128) & ")")
        Dim iIdx2 As Integer
        iIdx2 = cboMethodDescriptionOptions.Items.Add("                   ")

        ' An objective ID of 3 selects entry 0 and any other value selects entry 1. Changing the
        ' selection here raises SelectedIndexChanged, so the radio labels are filled before the
        ' form first appears.
        If AppSettings.oglb_TrajObjective.ParentObjectiveID = 3 Then
            cboMethodDescriptionOptions.SelectedItem = cboMethodDescriptionOptions.Items(0)
        Else
            cboMethodDescriptionOptions.SelectedItem = cboMethodDescriptionOptions.Items(1)
        End If

    End Sub

    ' Methodology descriptors can be different depending 
    ' on the Experiment Objective
    Private Sub cboMethodDescriptionOptions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMethodDescriptionOptions.SelectedIndexChanged
        ' Each AppSettings getter below takes this IniFile, built from the active analysis title,
        ' as the source of its limit.
        Dim otraobj As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
        ' After Items.Clear the index is -1, which matches no case, so the labels stay as they
        ' are.
        Select Case cboMethodDescriptionOptions.SelectedIndex
            Case 0
                rdoD7096.Text = "DS(" & AppSettings.D7096MaxF(otraobj) & Chr(128) & ")"
                rdoD2887.Text = "DY(" & AppSettings.D2887MaxF(otraobj) & Chr(128) & ")"
                rdoD7798.Text = "DP(" & AppSettings.D7798MaxF(otraobj) & Chr(128) & ")"
                rdoD7213.Text = "DX(" & AppSettings.D7213MinF(otraobj) & " - " & AppSettings.D7213MaxF(otraobj) & Chr(128) & ")"
                rdoD7500.Text = "DX(" & AppSettings.D7500MinF(otraobj) & " - " & AppSettings.D7500MaxF(otraobj) & Chr(128) & ")"
                rdoD6352.Text = "DX(" & AppSettings.D6352MinF(otraobj) & " - " & AppSettings.D6352MaxF(otraobj) & Chr(128) & ")"
                rdoD7169.Text = "DD(SORTED BY DEPTH)"

            Case 1
                ' This case reads the same limits as case 0, but passes each through CDbl and
                ' UnscaleRound with 2 as its second argument. CDbl throws if a getter returns text
                ' that isn't numeric.
                rdoD7096.Text = "DS(" & GeneralHelpers.UnscaleRound(CDbl(AppSettings.D7096MaxF(otraobj)), 2) & Chr(128) & ")"
                rdoD2887.Text = "DY(" & GeneralHelpers.UnscaleRound(CDbl(AppSettings.D2887MaxF(otraobj)), 2) & Chr(128) & ")"
                rdoD7798.Text = "DP(" & GeneralHelpers.UnscaleRound(CDbl(AppSettings.D7798MaxF(otraobj)), 2) & Chr(128) & ")"
                rdoD7213.Text = "DX(" & GeneralHelpers.UnscaleRound(CDbl(AppSettings.D7213MinF(otraobj)), 2) & " - " & GeneralHelpers.UnscaleRound(CDbl(AppSettings.D7213MaxF(otraobj)), 2) & Chr(128) & ")"
                rdoD7500.Text = "DX(" & GeneralHelpers.UnscaleRound(CDbl(AppSettings.D7500MinF(otraobj)), 2) & " - " & GeneralHelpers.UnscaleRound(CDbl(AppSettings.D7500MaxF(otraobj)), 2) & Chr(128) & ")"
                rdoD6352.Text = "DX(" & GeneralHelpers.UnscaleRound(CDbl(AppSettings.D6352MinF(otraobj)), 2) & " - " & GeneralHelpers.UnscaleRound(CDbl(AppSettings.D6352MaxF(otraobj)), 2) & Chr(128) & ")"
                rdoD7169.Text = "DD(SORTED BY DEPTH)"

            Case 2    ' BLANK SELECTION
                ' Unlike the other cases, the D7169 option shows a read range here instead of its
                ' fixed text.
                rdoD7096.Text = "DS(" & AppSettings.D7096MinComp(otraobj) & " - " & AppSettings.D7096MaxComp(otraobj)
                rdoD2887.Text = "DY(" & AppSettings.D2887MinComp(otraobj) & " - " & AppSettings.D2887MaxComp(otraobj)
                rdoD7798.Text = "DP(" & AppSettings.D7798MinComp(otraobj) & " - " & AppSettings.D7798MaxComp(otraobj)
                rdoD7213.Text = "DP(" & AppSettings.D7213MinComp(otraobj) & " - " & AppSettings.D7213MaxComp(otraobj)
                rdoD7500.Text = "DP(" & AppSettings.D7500MinComp(otraobj) & " - " & AppSettings.D7500MaxComp(otraobj)
                rdoD6352.Text = "DP(" & AppSettings.D6352MinComp(otraobj) & " - " & AppSettings.D6352MaxComp(otraobj)
                rdoD7169.Text = "DP(" & AppSettings.D7169MinComp(otraobj) & " - " & AppSettings.D7169MaxComp(otraobj)

        End Select

        otraobj = Nothing

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Each check that matches overwrites the one before it. If no radio is checked,
        ' SelectedCode stays Nothing even though the result is OK.
        If rdoD2887.Checked Then SelectedCode = "dRad_Change_Ns_Ss"
        If rdoD7798.Checked Then SelectedCode = "dRad_Change_deltaX"
        If rdoD6352.Checked Then SelectedCode = "dRad_Change_deltaT"
        If rdoD7096.Checked Then SelectedCode = "dRad_Change_deltaS"
        If rdoD7169.Checked Then SelectedCode = "dRad_Change_deltaD"
        If rdoD7213.Checked Then SelectedCode = "dRad_Change_DxFA"
        If rdoD7500.Checked Then SelectedCode = "dRad_Change_DxPS"
        ' Setting DialogResult makes ShowDialog return OK to the caller, which then reads
        ' SelectedCode.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cleared so the caller receives Nothing together with Cancel, even if the field was set
        ' earlier.
        SelectedCode = Nothing
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
