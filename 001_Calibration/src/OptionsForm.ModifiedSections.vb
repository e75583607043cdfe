' Tracks which of the five option pages holds unsaved edits and tells the user about them.
' HasModifiedSection scans one page's controls for a Tag marker that the editing code places on
' changed controls, and returns whether it found one. UpdateApplyButton takes a Boolean of that
' kind and colours the page's Apply Changes button to match. The button colours are the only state
' shared between these methods: UpdateFeedbackLabel reads all five back to build the summary
' message, so a button must be recoloured before the label can reflect it.
Partial Public NotInheritable Class OptionsForm
    Inherits System.Windows.Forms.Form

#Region "Options"
    ''' <summary>
    ''' Returns True as soon as one control of the section has its Tag equal to the value that the
    ''' section's tagging code stores for a change, and False when none does. Only direct children of GroupBoxes on the section's page are scanned,
    ''' filtered by control type and a case-insensitive name prefix. Controls outside that pattern
    ''' need their own check further down, or their edits go unnoticed.
    ''' </summary>
    Private Function HasModifiedSection(scope As AnalysisScope) As Boolean
        ' Each Case returns from inside its own branch, so the scan stops at the first marked
        ' control it meets; a scope value with no Case here drops through to the final Return
        ' False.
        Select Case scope
            Case AnalysisScope.Analysis
                ' The page is looked up by its key string, and the loop descends only one level,
                ' into GroupBoxes placed directly on the page.
                For Each ctl As Control In Me.tabOptions.TabPages.Item("pgeAnalysisSettings").Controls
                    If TypeOf ctl Is GroupBox Then
                        For Each child As Control In ctl.Controls
                            ' The name is upper-cased before the prefix test, so "txtAnalysisFoo"
                            ' and "TXTANALYSISfoo" both match; the type test keeps a control of
                            ' another type with a similar name out of the check.
                            If TypeOf child Is TextBox And child.Name.ToUpper.StartsWith("TXTANALYSIS") Then
                                ' Only the changed marker marks an edit. Any other Tag,
                                ' including none, counts as unchanged, so the section stays
                                ' highlighted for as long as any matching control keeps this Tag.
                                If child.Tag = ResourceData.ReadInt32(53672) Then
                                    Return True
                                End If
                            End If
                            ' Checkboxes are compared against a marker of their own, separate from
                            ' the textbox one, so each control type must be tagged with the value
                            ' read for that type.
                            If TypeOf child Is CheckBox And child.Name.ToUpper.StartsWith("CHKANALYSIS") Then
                                If child.Tag = ResourceData.ReadInt32(53592) Then
                                    Return True
                                End If
                            End If
                        Next
                    End If
                Next
                ' Reached only when no matching child in any GroupBox on the page carries its
                ' marker.
                Return False
            Case AnalysisScope.Charts
                For Each ctl As Control In Me.tabOptions.TabPages.Item("pgeChartSettings").Controls
                    If TypeOf ctl Is GroupBox Then
                        For Each child As Control In ctl.Controls
                            ' Labels are scanned here alongside input controls; a label whose name
                            ' starts with LBLCHARTS counts as modified when its Tag equals the
                            ' label marker.
                            If TypeOf child Is Label And child.Name.ToUpper.StartsWith("LBLCHARTS") Then
                                If child.Tag = ResourceData.ReadInt32(54080) Then
                                    Return True
                                End If
                            End If
                            If TypeOf child Is CheckBox And child.Name.ToUpper.StartsWith("CHKCHARTS") Then
                                If child.Tag = ResourceData.ReadInt32(54040) Then
                                    Return True
                                End If
                            End If
                            If TypeOf child Is NumericUpDown And child.Name.ToUpper.StartsWith("NUMCHARTS") Then
                                If child.Tag = ResourceData.ReadInt32(54120) Then
                                    Return True
                                End If
                            End If
                        Next
                    End If
                Next
                ' This control is tested by name after the loop with the same marker as the
                ' NUMCHARTS boxes, so it counts even if it sits outside a GroupBox or its name
                ' lacks the prefix.
                If Me.numChartsBPCurveMarkerIncrement.Tag = ResourceData.ReadInt32(54120) Then Return True
                Return False
            Case AnalysisScope.Folders
                For Each ctl As Control In Me.tabOptions.TabPages.Item("pgeFolderAndFileSettings").Controls
                    If TypeOf ctl Is GroupBox Then
                        For Each child As Control In ctl.Controls
                            If TypeOf child Is RadioButton And child.Name.ToUpper.StartsWith("RDOFILES") Then
                                ' On the Folders page the Tags are compared with True rather than
                                ' with a numeric marker, so here a change is flagged by storing
                                ' True in the Tag.
                                If child.Tag = True Then
                                    Return True
                                End If
                            End If
                            If TypeOf child Is CheckBox And child.Name.ToUpper.StartsWith("CHKFOLDERS") Then
                                If child.Tag = True Then
                                    Return True
                                End If
                            End If
                            If TypeOf child Is NumericUpDown And child.Name.ToUpper.StartsWith("NUMFOLDERS") Then
                                If child.Tag = True Then
                                    Return True
                                End If
                            End If

                        Next
                    End If
                Next
                ' The folder locations list is checked on its own, in the same True form, since
                ' the GroupBox scan above tests only radio buttons, checkboxes and numeric boxes.
                If Me.lstFoldersLocations.Tag = True Then Return True
                Return False
            Case AnalysisScope.Reporting
                For Each ctl As Control In Me.tabOptions.TabPages.Item("pgeReportSettings").Controls
                    If TypeOf ctl Is GroupBox Then
                        For Each child As Control In ctl.Controls
                            If TypeOf child Is TextBox And child.Name.ToUpper.StartsWith("TXTREPORTING") Then
                                ' Reporting markers are offsets from CommonTBD, one per control
                                ' type: +9 for textboxes, +1 for checkboxes, +5 for combo boxes,
                                ' +13 for numeric boxes and +17 for radio buttons.
                                If child.Tag = CommonTBD + 9 Then
                                    Return True
                                End If
                            End If
                            If TypeOf child Is CheckBox And child.Name.ToUpper.StartsWith("CHKREPORTING") Then
                                If child.Tag = CommonTBD + 1 Then
                                    Return True
                                End If
                            End If
                            If TypeOf child Is ComboBox And child.Name.ToUpper.StartsWith("CBOREPORTING") Then
                                If child.Tag = CommonTBD + 5 Then
                                    Return True
                                End If
                            End If
                            If TypeOf child Is NumericUpDown And child.Name.ToUpper.StartsWith("NUMREPORTING") Then
                                If child.Tag = CommonTBD + 13 Then
                                    Return True
                                End If
                            End If

                            If TypeOf child Is RadioButton And child.Name.ToUpper.StartsWith("RDOREPORTING") Then
                                If child.Tag = CommonTBD + 17 Then
                                    Return True
                                End If
                            End If

                        Next
                    End If
                Next
                ' A second pass over the same page catches numeric and text boxes placed directly
                ' on the page rather than inside a GroupBox, using the same offsets as above.
                For Each ctl As Control In Me.tabOptions.TabPages.Item("pgeReportSettings").Controls
                    If TypeOf ctl Is NumericUpDown And ctl.Name.ToUpper.StartsWith("NUMREPORTING") Then
                        If ctl.Tag = CommonTBD + 13 Then
                            Return True
                        End If
                    End If
                    If TypeOf ctl Is TextBox And ctl.Name.ToUpper.StartsWith("TXTREPORTING") Then
                        If ctl.Tag = CommonTBD + 9 Then
                            Return True
                        End If
                    End If
                Next
                ' These four QC print checkboxes are tested by name with the checkbox offset, so
                ' they count wherever they are placed on the page.
                If chkReportingQCPrintBlank.Tag = CommonTBD + 1 Then
                    Return True
                ElseIf Me.chkReportingQCPrintRTMix.Tag = CommonTBD + 1 Then
                    Return True
                ElseIf Me.chkReportingQCPrintRGO.Tag = CommonTBD + 1 Then
                    Return True
                ElseIf Me.chkReportingQCPrintESTD.Tag = CommonTBD + 1 Then
                    Return True
                ElseIf AppContext.AppContext.PercentOffsetDialog.SelectionChanged Then
                    Return True
                End If
                Return False
            Case AnalysisScope.UserApplications
                ' This page is reached through its field rather than by key in
                ' tabOptions.TabPages.
                For Each ctl As Control In Me.pgeUserApplicationSettings.Controls
                    If TypeOf ctl Is GroupBox Then
                        For Each child As Control In ctl.Controls
                            If TypeOf child Is TextBox And child.Name.ToUpper.StartsWith("TXTUSERAPPLICATIONS") Then
                                If child.Tag = ResourceData.ReadInt32(59056) Then
                                    Return True
                                End If
                            End If
                            If TypeOf child Is CheckBox And child.Name.ToUpper.StartsWith("CHKUSERAPPLICATIONS") Then
                                If child.Tag = ResourceData.ReadInt32(58976) Then
                                    Return True
                                End If
                            End If
                            If TypeOf child Is RadioButton And child.Name.ToUpper.StartsWith("RDOUSERAPPLICATIONS") Then
                                If child.Tag = ResourceData.ReadInt32(59016) Then
                                    Return True
                                End If
                            End If
                            ' A nested TabControl is scanned one level further: each of its tab
                            ' pages, then the GroupBoxes directly on each page.
                            If TypeOf child Is TabControl And child.Name.ToUpper.StartsWith("TABUSERAPPLICATIONSPARAMETERS") Then
                                For Each serverPage As TabPage In CType(child, TabControl).TabPages
                                    For Each pageControl As Control In serverPage.Controls
                                        If TypeOf pageControl Is GroupBox Then
                                            For Each groupControl As Control In pageControl.Controls
                                                ' Inside the nested tab pages no name prefix is
                                                ' required; any TextBox, CheckBox or RadioButton in
                                                ' a GroupBox is tested against the same marker as
                                                ' the top-level controls of its type.
                                                If TypeOf groupControl Is TextBox Then
                                                    If groupControl.Tag = ResourceData.ReadInt32(59056) Then
                                                        Return True
                                                    End If
                                                End If
                                                If TypeOf groupControl Is CheckBox Then
                                                    If groupControl.Tag = ResourceData.ReadInt32(58976) Then
                                                        Return True
                                                    End If
                                                End If
                                                If TypeOf groupControl Is RadioButton Then
                                                    If groupControl.Tag = ResourceData.ReadInt32(59016) Then
                                                        Return True
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Next
                                Next
                            End If
                        Next
                    End If
                Next
                Return False
        End Select
        ' Reached only for a scope value that no Case above handles.
        Return False
    End Function

    ''' <summary>
    ''' Colours the given page's Apply Changes button _activeColor when modified is True and
    ''' _chartColor2 otherwise. The colour itself is the record of pending edits that
    ''' UpdateFeedbackLabel reads, so painting one of these buttons _activeColor anywhere else would
    ''' also change the message.
    ''' </summary>
    Private Sub UpdateApplyButton(scope As AnalysisScope, modified As Boolean)
        Select Case scope
            Case AnalysisScope.Analysis
                If modified Then
                    Me.btnAnalysisApplyChanges.BackColor = _activeColor
                Else
                    Me.btnAnalysisApplyChanges.BackColor = _chartColor2
                End If
            Case AnalysisScope.Charts
                If modified Then
                    Me.btnChartsApplyChanges.BackColor = _activeColor
                Else
                    Me.btnChartsApplyChanges.BackColor = _chartColor2
                End If
            Case AnalysisScope.Folders
                If modified Then
                    Me.btnFoldersApplyChanges.BackColor = _activeColor
                Else
                    Me.btnFoldersApplyChanges.BackColor = _chartColor2
                End If
            Case AnalysisScope.Reporting
                If modified Then
                    Me.btnReportsApplyChanges.BackColor = _activeColor
                Else
                    Me.btnReportsApplyChanges.BackColor = _chartColor2
                End If
            Case AnalysisScope.UserApplications
                If modified Then
                    Me.btnUserApplicationsApplyChanges.BackColor = _activeColor
                Else
                    Me.btnUserApplicationsApplyChanges.BackColor = _chartColor2
                End If
        End Select
        ' Runs after every branch, including for a scope with no Case, so the message is rebuilt
        ' from the current button colours each time a button is set.
        UpdateFeedbackLabel()
    End Sub

    ''' <summary>
    ''' Builds the message from the five Apply Changes buttons: each one painted _activeColor adds
    ''' its page name, in the fixed order Analysis, Charts, Folders, Reports, User Applications.
    ''' </summary>
    Private Sub UpdateFeedbackLabel()
        Dim count As Integer = 0
        Dim first As Integer = 1
        ' names is filled from index 1 and slot 0 is left empty, so names(first) is the first
        ' modified page; the upper bound is the tab page count.
        Dim names(tabOptions.TabPages.Count) As String
        If btnAnalysisApplyChanges.BackColor = _activeColor Then
            count += 1
            names(count) = "Analysis"
        End If
        If btnChartsApplyChanges.BackColor = _activeColor Then
            count += 1
            names(count) = "Charts"
        End If
        If btnFoldersApplyChanges.BackColor = _activeColor Then
            count += 1
            names(count) = "Folders"
        End If
        If btnReportsApplyChanges.BackColor = _activeColor Then
            count += 1
            names(count) = "Reports"
        End If
        If btnUserApplicationsApplyChanges.BackColor = _activeColor Then
            count += 1
            names(count) = "User Applications"
        End If
        ' Shrinks names to count + 1 slots and keeps the entries; with count 0 only the empty slot
        ' 0 remains.
        ReDim Preserve names(count + 0)
        ' With no page marked, the label is emptied and given the same idle colour as an
        ' unmodified button.
        If count = 0 Then
            Me.lblFeedback.Text = ""
            Me.lblFeedback.BackColor = _chartColor2
        End If
        ' One modified page is named on its own; the label takes _activeColor, like the buttons,
        ' whenever any edit is pending.
        If count = 1 Then
            Me.lblFeedback.Text = "Changes have been made to the " & names(first) & " options on the Options tab.  " & _
                "Click Apply Changes to save."
            Me.lblFeedback.BackColor = _activeColor
        End If
        ' With Charts and Reports pending, count is 2, names(1) is "Charts" and names(2) is
        ' "Reports", giving "Changes have been made to the Charts and Reports options on the
        ' Options tab."
        If count = 2 Then
            Me.lblFeedback.Text = "Changes have been made to the " & names(first) & " and " & names(first + 1) & " options on the Options tab.  " & _
                "Click Apply Changes to save."
            Me.lblFeedback.BackColor = _activeColor
        End If
        ' Three or more names are joined with commas and the last pair with "and", so Analysis,
        ' Folders and Reports pending reads "Analysis, Folders and Reports".
        If count = 3 Then
            Me.lblFeedback.Text = "Changes have been made to the " & names(first) & ", " & names(first + 1) & " and " & names(first + 2) & " options on the Options tab.  " & _
                "Click Apply Changes to save."
            Me.lblFeedback.BackColor = _activeColor
        End If
        If count = 4 Then
            Me.lblFeedback.Text = "Changes have been made to the " & names(first) & ", " & names(first + 1) & ", " & names(first + 2) & " and " & names(first + 3) & " options on the Options tab.  " & _
                "Click Apply Changes to save."
            Me.lblFeedback.BackColor = _activeColor
        End If
        ' Five is the largest count possible, one for each button tested above.
        If count = 5 Then
            Me.lblFeedback.Text = "Changes have been made to the " & names(first) & ", " & names(first + 1) & ", " & names(first + 2) & ", " & names(first + 3) & " and " & names(first + 4) & " options on the Options tab.  " & _
                "Click Apply Changes to save."
            Me.lblFeedback.BackColor = _activeColor
        End If
    End Sub
#End Region
End Class
