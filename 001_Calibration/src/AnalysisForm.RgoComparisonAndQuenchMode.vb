' Backs two parts of the analysis form: a reference comparison that lays stored reference values
' beside the current sample's computed values and scores them, and a quench settings panel that
' shows, snapshots and saves manual ranges and automatic parameters. ApplyRgoMode and
' ApplyQuenchMode are the entry points for Load, Cancel and Save/Apply. They reset, fill or
' discard shared state in AppSettings (ReportSelection, QuenchRanges, OptionState) and in form
' fields (_quenchItems, _cutPointNamesByKey, _folderChecked, _forceTempFlag). On Load, settings
' are read before the list and text boxes are filled, and the quench text-box snapshot is taken
' only after the boxes show the loaded values. RunRgoComparison works from whatever name RgoCombo
' holds, so the combo must be populated first.
Option Compare Text

Imports System.Globalization
Imports System.Math

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

#Region "Quality Analysis Functions"
    ''' <summary>
    ''' Dispatches one reference-panel mode. Load rebuilds the entry list from saved settings.
    ''' Cancel only resets the selection and empties the controls. Save and Apply share one branch
    ''' that persists the settings before clearing. Any other mode value does nothing.
    ''' </summary>
    Private Sub ApplyRgoMode(ByVal mode As AnalysisViewMode)

        ' Debug lines are written only when the log level equals the stored level; the second line
        ' records which mode arrived.
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(104760) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(157110), (ResourceData.ReadInt32(104764) <> 0))
            LogWriter.WriteDebugLog(ResourceStrings.GetString(117016) & mode.ToString, (ResourceData.ReadInt32(104768) <> 0))
        End If

        Select Case mode
            Case AnalysisViewMode.Load
                ' A fresh RgoInfo is installed before LoadRgoSettings, so any selection left from
                ' an earlier session does not survive into the reload.
                AppSettings.ReportSelection = New AppSettings.RgoInfo
                _folderChecked = (ResourceData.ReadInt32(104796) <> 0)
                txtRGOSampleFilePath.Text = ""
                RgoCombo.Items.Clear()
                lstRGOResults.Items.Clear()
                AppSettings.LoadRgoSettings()
                ' PopulateRgoList has to fill the combo before SelectCurrentRgo runs, so the saved
                ' name can be found among the items.
                PopulateRgoList()
                SelectCurrentRgo()
                SetApplyButtonState(CType(ResourceData.ReadInt32(104800), ViewMode), (ResourceData.ReadInt32(104804) <> 0))
                btnRGOApplyChanges.Enabled = (ResourceData.ReadInt32(104808) <> 0)
                _folderChecked = (ResourceData.ReadInt32(104812) <> 0)
                _forceTempFlag = (ResourceData.ReadInt32(104816) <> 0)

            Case AnalysisViewMode.Cancel
                ' Cancel does not call SaveRgoSettings, so edits made since Load are dropped along
                ' with the selection.
                AppSettings.ReportSelection = New AppSettings.RgoInfo
                RgoCombo.Items.Clear()
                lstRGOResults.Items.Clear()
                SetApplyButtonState(CType(ResourceData.ReadInt32(104820), ViewMode), (ResourceData.ReadInt32(104824) <> 0))

            Case AnalysisViewMode.Save, AnalysisViewMode.Apply
                ' The new RgoInfo is assigned before SaveRgoSettings is called, and this order is
                ' kept for both Save and Apply.
                AppSettings.ReportSelection = New AppSettings.RgoInfo
                AppSettings.SaveRgoSettings()
                RgoCombo.Items.Clear()
                lstRGOResults.Items.Clear()
                SetApplyButtonState(CType(ResourceData.ReadInt32(104828), ViewMode), (ResourceData.ReadInt32(104832) <> 0))
                _forceTempFlag = (ResourceData.ReadInt32(104836) <> 0)

        End Select
    End Sub

    ''' <summary>
    ''' Fills RgoCombo with the section names of the INI file at ProcedureDescription, so each
    ''' section becomes one selectable entry.
    ''' </summary>
    Private Sub PopulateRgoList()
        Dim rgoIni As New IniFile(ProcedureDescription)
        Dim sectionNames() As String = rgoIni.GetSectionNames(ProcedureDescription)

        ' When no section names come back, a message with the file path appended is shown and the
        ' combo keeps its earlier items.
        If IsNothing(sectionNames) Then
            ShowMessage(ResourceStrings.GetString(157161) & ProcedureDescription, ResourceData.ReadInt32(104840), ResourceData.ReadInt32(104844))

        Else
            ' The combo is cleared and refilled only when the array's upper bound exceeds the
            ' stored limit; otherwise the current items stay as they are.
            If sectionNames.GetUpperBound(ResourceData.ReadInt32(104848)) > ResourceData.ReadInt32(104852) Then
                RgoCombo.Items.Clear()
                For i As Integer = ResourceData.ReadInt32(104860) To sectionNames.GetUpperBound(ResourceData.ReadInt32(104856)) Step ResourceData.ReadInt32(104864)
                    Dim itemIndex As Integer = RgoCombo.Items.Add(sectionNames(i))
                Next
            End If

            ' The IniFile reference is released only on the branch where section names were
            ' returned.
            rgoIni = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Copies the saved selection into the combo. The assignment happens only when the saved name's
    ''' comparison with an empty string meets the stored test, so a blank selection leaves the combo
    ''' untouched.
    ''' </summary>
    Private Sub SelectCurrentRgo()
        If StrComp(AppSettings.ReportSelection.SelectedName, "", If(ResourceData.ReadInt32(104868) <> 0, CompareMethod.Text, CompareMethod.Binary)) <> ResourceData.ReadInt32(104872) Then
            RgoCombo.SelectedItem = AppSettings.ReportSelection.SelectedName
        End If
    End Sub

    ''' <summary>
    ''' Builds the comparison table for the entry named in RgoCombo. It loads the reference rows,
    ''' converts their value and tolerance columns to the active unit system, then appends to each
    ''' row the sample's value, the difference, and a coloured result cell. Finally it writes an
    ''' overall score to txtRGOScore.
    ''' </summary>
    Public Sub RunRgoComparison()
        ' An empty combo text ends the call before anything is loaded or cleared.
        If StrComp(RgoCombo.Text, "", If(ResourceData.ReadInt32(104876) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(104880) Then Exit Sub


        ' bs and bt are passed into LoadTable and tested after the call. One result shows a
        ' message, the other leaves silently, and both exits come before the list is cleared.
        Dim bs As Boolean = (ResourceData.ReadInt32(104884) <> 0)
        Dim bt As Boolean = (ResourceData.ReadInt32(104888) <> 0)

        ' arrSSData is indexed as (column, row), which is why the loops below walk its second
        ' dimension.
        Dim arrSSData(,) As String = FileEntryStore.LoadTable(ProcedureDescription, RgoCombo.Text, bt, bs)

        If bt = (ResourceData.ReadInt32(104892) <> 0) Then
            ShowMessage(ResourceStrings.GetString(157445), ResourceData.ReadInt32(104896), ResourceData.ReadInt32(104900))
            Exit Sub


        End If

        If bs = (ResourceData.ReadInt32(104904) <> 0) Then
            Exit Sub
        End If

        'set listview column names
        If AppSettings.ActiveOptions.UsePrimaryUnits Then
            ' Only the header text changes with the unit system: the same two captions get one of
            ' two stored unit suffixes, joined by a stored character.
            lstRGOResults.Columns(ResourceData.ReadInt32(104908)).Text = ResourceStrings.GetString(157579) & Chr(ResourceData.ReadInt32(104912)) & ResourceStrings.GetString(4390)
            lstRGOResults.Columns(ResourceData.ReadInt32(104916)).Text = ResourceStrings.GetString(157606) & Chr(ResourceData.ReadInt32(104920)) & ResourceStrings.GetString(4390)
        Else
            lstRGOResults.Columns(ResourceData.ReadInt32(104924)).Text = ResourceStrings.GetString(157579) & Chr(ResourceData.ReadInt32(104928)) & ResourceStrings.GetString(4387)
            lstRGOResults.Columns(ResourceData.ReadInt32(104932)).Text = ResourceStrings.GetString(157606) & Chr(ResourceData.ReadInt32(104936)) & ResourceStrings.GetString(4387)
        End If

        ' The list is emptied before the entry checks, so an early exit on the next line leaves an
        ' empty table.
        lstRGOResults.Items.Clear()

        If FileEntryStore.ContainsEntry(RgoCombo.Text) = (ResourceData.ReadInt32(104940) <> 0) Then Exit Sub
        Dim entryActive As Boolean = FileEntryStore.IsEntryActive(RgoCombo.Text)

        ' The bIsVendor and entryActive pair picks exactly one of the three loading loops. One
        ' loop copies the stored text unchanged, one unscales the values and divides the
        ' tolerances by a stored factor, and one scales the values and multiplies the tolerances
        ' by that factor.
        Dim bIsVendor As Boolean
        If AppSettings.ActiveOptions.UsePrimaryUnits = (ResourceData.ReadInt32(104944) <> 0) Then
            bIsVendor = (ResourceData.ReadInt32(104948) <> 0)
        Else
            bIsVendor = (ResourceData.ReadInt32(104952) <> 0)
        End If

        If (bIsVendor And entryActive) Or (bIsVendor = (ResourceData.ReadInt32(104956) <> 0) And entryActive = (ResourceData.ReadInt32(104960) <> 0)) Then
            For i As Integer = ResourceData.ReadInt32(104968) To arrSSData.GetUpperBound(ResourceData.ReadInt32(104964)) Step ResourceData.ReadInt32(104984)
                Dim lvItem As New System.Windows.Forms.ListViewItem
                lvItem.Text = arrSSData(ResourceData.ReadInt32(104972), i)
                lvItem.SubItems.Add(arrSSData(ResourceData.ReadInt32(104976), i))
                lvItem.SubItems.Add(arrSSData(ResourceData.ReadInt32(104980), i))
                Dim lvSI As System.Windows.Forms.ListViewItem = lstRGOResults.Items.Add(lvItem)
                lvItem = Nothing
            Next
        End If

        If bIsVendor = (ResourceData.ReadInt32(104988) <> 0) And entryActive Then
            For i As Integer = ResourceData.ReadInt32(104996) To arrSSData.GetUpperBound(ResourceData.ReadInt32(104992)) Step ResourceData.ReadInt32(105024)
                Dim lvItem As New System.Windows.Forms.ListViewItem
                lvItem.Text = arrSSData(ResourceData.ReadInt32(105000), i)
                ' The value column is rounded to the report's saved decimal places, not to the
                ' precision of the stored text.
                lvItem.SubItems.Add(GeneralHelpers.UnscaleRound(CDbl(arrSSData(ResourceData.ReadInt32(105004), i)), ReportSettingsCache.SavedSettings.DecimalPlaces).ToString)
                Dim lvDecimalPlaces As Integer = GeneralHelpers.CountDecimals(arrSSData(ResourceData.ReadInt32(105008), i))
                ' The tolerance keeps as many decimals as its stored text had. For example, stored
                ' text "0.50" gives CountDecimals 2, so the converted tolerance is rounded to two
                ' places.
                lvItem.SubItems.Add(Math.Round(arrSSData(ResourceData.ReadInt32(105012), i) / ResourceData.ReadDouble(105016), lvDecimalPlaces).ToString)
                Dim lvSI As System.Windows.Forms.ListViewItem = lstRGOResults.Items.Add(lvItem)
                lvItem = Nothing
            Next
        End If

        ' This is the mirror of the loop above: the value is scaled instead of unscaled, and the
        ' tolerance is multiplied by the same stored factor instead of divided.
        If bIsVendor And entryActive = (ResourceData.ReadInt32(105028) <> 0) Then
            For i As Integer = ResourceData.ReadInt32(105036) To arrSSData.GetUpperBound(ResourceData.ReadInt32(105032)) Step ResourceData.ReadInt32(105064)
                Dim lvItem As New System.Windows.Forms.ListViewItem

                lvItem.Text = arrSSData(ResourceData.ReadInt32(105040), i)
                lvItem.SubItems.Add(GeneralHelpers.ScaleRound(CDbl(arrSSData(ResourceData.ReadInt32(105044), i)), ReportSettingsCache.SavedSettings.DecimalPlaces).ToString)
                Dim lvDecimalPlaces As Integer = GeneralHelpers.CountDecimals(arrSSData(ResourceData.ReadInt32(105048), i))
                lvItem.SubItems.Add(Math.Round(arrSSData(ResourceData.ReadInt32(105052), i) * ResourceData.ReadDouble(105056), lvDecimalPlaces).ToString)
                Dim lvSI As System.Windows.Forms.ListViewItem = lstRGOResults.Items.Add(lvItem)
                lvItem = Nothing
            Next
        End If

        ' Without a loaded procedure file or a current sample, the table shows the reference rows
        ' only. txtRGOScore also keeps its earlier text, because it is only cleared further down.
        If IsNothing(Me.ProcedureFile) Then Exit Sub

        If IsNothing(CurveCalculations.CurrentSample) Then Exit Sub

        Dim lModelScore As Integer = ResourceData.ReadInt32(105068)
        Dim lPlcs As Integer = ReportSettingsCache.SavedSettings.DecimalPlaces
        Dim lSS As Double

        txtRGOSampleFilePath.Text = Me.ProcedureFile.FileName
        ' The score box is blanked before scoring so that a failure partway through does not leave
        ' an old score on screen.
        txtRGOScore.Text = ""

        ' Each row falls into one of three groups by its name: the initial cut, an intermediate
        ' cut point, or the final cut. Each group takes the sample value from a different place. A
        ' row whose name matches nothing gets no result cells.
        For Each lvItem As System.Windows.Forms.ListViewItem In lstRGOResults.Items
            Dim lName As String = lvItem.Text
            ' The reference value and tolerance are converted implicitly from the cell text, so
            ' non-numeric text raises a conversion error and ends the whole scoring pass.
            Dim lOrig As Double = lvItem.SubItems(ResourceData.ReadInt32(105072)).Text
            Dim lTol As Double = lvItem.SubItems(ResourceData.ReadInt32(105076)).Text
            Dim lDecimalPlaces As Integer = ResourceData.ReadInt32(105080)
            ' Per-cell colours added below only take effect while UseItemStyleForSubItems is
            ' False.
            lvItem.UseItemStyleForSubItems = (ResourceData.ReadInt32(105084) <> 0)

            ' The initial row is recognised either by a stored label or by the text of the
            ' configured InitialCut. Its sample value comes from InitialPoint, or from
            ' InitialPointAlt in the other unit system.
            If StrComp(lName, ResourceStrings.GetString(71445), If(ResourceData.ReadInt32(105088) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(105092) Or StrComp(lName, AppSettings.ActiveOptions.InitialCut.ToString, If(ResourceData.ReadInt32(105096) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(105100) Then
                If AppSettings.ActiveOptions.UsePrimaryUnits Then
                    lSS = Math.Round(CurveCalculations.CurrentSample.InitialPoint, lPlcs)

                    ' Worked example: with lPlcs of 2, a sample value of 101.237 becomes 101.24,
                    ' and against an original of 101.00 the difference is 0.24 before it is
                    ' rounded to lDecimalPlaces.
                    Dim lDiff As Double = Math.Round(lSS - lOrig, lDecimalPlaces)

                    ' Each format string is a stored prefix followed by the decimal count, so the
                    ' displayed value and difference show exactly the places they were rounded to.
                    Dim lvSI As System.Windows.Forms.ListViewItem.ListViewSubItem = lvItem.SubItems.Add(lSS.ToString(ResourceStrings.GetString(157635) & lPlcs), Color.Black, Color.White, Me.lstRGOResults.Font)
                    lvItem.SubItems.Add(lDiff.ToString(ResourceStrings.GetString(157635) & lDecimalPlaces), Color.Black, Color.White, Me.lstRGOResults.Font)

                    ' The tolerance test compares the absolute difference with lTol; a difference
                    ' equal to the tolerance counts as within it. One outcome adds a green cell
                    ' and raises lModelScore, the other adds a red cell with no score.
                    If (Not (Abs(lDiff) <= lTol)) = (ResourceData.ReadInt32(105104) <> 0) Then
                        lvSI = lvItem.SubItems.Add(ResourceStrings.GetString(136446), Color.White, Color.Green, Me.lstRGOResults.Font)
                        lModelScore += ResourceData.ReadInt32(105108)

                    Else
                        lvSI = lvItem.SubItems.Add(ResourceStrings.GetString(136455), Color.White, Color.Red, Me.lstRGOResults.Font)
                    End If
                End If

                ' This block repeats the one above for the alternate unit system, reading
                ' InitialPointAlt.
                If AppSettings.ActiveOptions.UsePrimaryUnits = (ResourceData.ReadInt32(105112) <> 0) Then
                    lSS = Math.Round(CurveCalculations.CurrentSample.InitialPointAlt, lPlcs)

                    Dim lDiff As Double = Math.Round(lSS - lOrig, lDecimalPlaces)
                    lvItem.SubItems.Add(lSS.ToString(ResourceStrings.GetString(157635) & lPlcs), Color.Black, Color.White, Me.lstRGOResults.Font)
                    lvItem.SubItems.Add(lDiff.ToString(ResourceStrings.GetString(157635) & lDecimalPlaces), Color.Black, Color.White, Me.lstRGOResults.Font)

                    If (Not (Abs(lDiff) <= lTol)) = (ResourceData.ReadInt32(105116) <> 0) Then
                        lvItem.SubItems.Add(ResourceStrings.GetString(136446), Color.White, Color.Green, Me.lstRGOResults.Font)
                        lModelScore += ResourceData.ReadInt32(105120)

                    Else
                        Dim lvSI As System.Windows.Forms.ListViewItem.ListViewSubItem = lvItem.SubItems.Add(ResourceStrings.GetString(136455), Color.White, Color.Red, Me.lstRGOResults.Font)
                    End If
                End If
            End If

            ' Intermediate rows are all rows that are neither the initial nor the final cut,
            ' whether by stored label or by configured cut value.
            If StrComp(lName, ResourceStrings.GetString(71445), If(ResourceData.ReadInt32(105124) <> 0, CompareMethod.Text, CompareMethod.Binary)) <> ResourceData.ReadInt32(105128) And StrComp(lName, AppSettings.ActiveOptions.InitialCut.ToString, If(ResourceData.ReadInt32(105132) <> 0, CompareMethod.Text, CompareMethod.Binary)) <> ResourceData.ReadInt32(105136) And StrComp(lName, ResourceStrings.GetString(71452), If(ResourceData.ReadInt32(105140) <> 0, CompareMethod.Text, CompareMethod.Binary)) <> ResourceData.ReadInt32(105144) And StrComp(lName, AppSettings.ActiveOptions.FinalCut.ToString, If(ResourceData.ReadInt32(105148) <> 0, CompareMethod.Text, CompareMethod.Binary)) <> ResourceData.ReadInt32(105152) Then

                ' The row name is matched against the text form of each sample cut point; the
                ' first match whose value parses ends the search with Exit For.
                For s As Integer = ResourceData.ReadInt32(105160) To CurveCalculations.CurrentSample.CutPoints.Count - ResourceData.ReadInt32(105156) Step ResourceData.ReadInt32(105192)
                    If StrComp(CurveCalculations.CurrentSample.CutPoints(s).ToString, lName, If(ResourceData.ReadInt32(105164) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(105168) Then
                        ' If the text at the matching index fails to parse, no cells are added and
                        ' the search moves on to later cut points. So a row can stay without a
                        ' result even though its name matched.
                        If AppSettings.ActiveOptions.UsePrimaryUnits And Double.TryParse(CurveCalculations.CurrentSample.PrimaryValues(s), lSS) Then
                            lSS = Math.Round(lSS, lPlcs)

                            Dim lDiff As Double = Math.Round(lSS - lOrig, lDecimalPlaces)
                            lvItem.SubItems.Add(lSS.ToString(ResourceStrings.GetString(157635) & lPlcs), Color.Black, Color.White, Me.lstRGOResults.Font)
                            lvItem.SubItems.Add(lDiff.ToString(ResourceStrings.GetString(157635) & lDecimalPlaces), Color.Black, Color.White, Me.lstRGOResults.Font)

                            If (Not (Abs(lDiff) <= lTol)) = (ResourceData.ReadInt32(105172) <> 0) Then
                                lvItem.SubItems.Add(ResourceStrings.GetString(136446), Color.White, Color.Green, Me.lstRGOResults.Font)
                                lModelScore += ResourceData.ReadInt32(105176)

                            Else
                                Dim lvSI As System.Windows.Forms.ListViewItem.ListViewSubItem = lvItem.SubItems.Add(ResourceStrings.GetString(136455), Color.White, Color.Red, Me.lstRGOResults.Font)
                            End If
                            Exit For

                        ElseIf AppSettings.ActiveOptions.UsePrimaryUnits = (ResourceData.ReadInt32(105180) <> 0) And Double.TryParse(CurveCalculations.CurrentSample.AlternateValues(s), lSS) Then
                            ' This is the same rounding, difference and tolerance scoring as the
                            ' primary branch, using AlternateValues.
                            lSS = Math.Round(lSS, lPlcs)

                            Dim lDiff As Double = Math.Round(lSS - lOrig, lDecimalPlaces)
                            lvItem.SubItems.Add(lSS.ToString(ResourceStrings.GetString(157635) & lPlcs), Color.Black, Color.White, Me.lstRGOResults.Font)
                            lvItem.SubItems.Add(lDiff.ToString(ResourceStrings.GetString(157635) & lDecimalPlaces), Color.Black, Color.White, Me.lstRGOResults.Font)

                            If (Not (Abs(lDiff) <= lTol)) = (ResourceData.ReadInt32(105184) <> 0) Then
                                lvItem.SubItems.Add(ResourceStrings.GetString(136446), Color.White, Color.Green, Me.lstRGOResults.Font)
                                lModelScore += ResourceData.ReadInt32(105188)

                            Else
                                lvItem.SubItems.Add(ResourceStrings.GetString(136455), Color.White, Color.Red, Me.lstRGOResults.Font)
                            End If
                            Exit For
                        End If
                    End If
                Next
            End If

            ' The final row's value depends on the configured source. One source looks the value
            ' up in the cut-point list, and every other source uses FinalPoint or FinalPointAlt.
            If StrComp(lName, ResourceStrings.GetString(71452), If(ResourceData.ReadInt32(105196) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(105200) Or StrComp(lName, AppSettings.ActiveOptions.FinalCut.ToString, If(ResourceData.ReadInt32(105204) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(105208) Then

                ' The cut-point lookup runs only for the stored source name, and only when the
                ' sample's StartPercent and the configured InitialCut pass the stored test.
                If StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), If(ResourceData.ReadInt32(105212) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(105216) And (Not (CurveCalculations.CurrentSample.StartPercent <= AppSettings.ActiveOptions.InitialCut)) = (ResourceData.ReadInt32(105220) <> 0) Then

                    For i As Integer = ResourceData.ReadInt32(105228) To CurveCalculations.CurrentSample.CutPoints.Count - ResourceData.ReadInt32(105224) Step ResourceData.ReadInt32(105244)
                        ' This is an exact numeric equality test against FinalCut, so a cut point
                        ' that differs only by floating-point noise is not found and the row gets
                        ' no result.
                        If CurveCalculations.CurrentSample.CutPoints(i) = AppSettings.ActiveOptions.FinalCut Then
                            ' Unlike the intermediate branch, this value is not checked with
                            ' TryParse; it is converted implicitly on assignment.
                            If AppSettings.ActiveOptions.UsePrimaryUnits Then lSS = CurveCalculations.CurrentSample.PrimaryValues(i)
                            If AppSettings.ActiveOptions.UsePrimaryUnits = (ResourceData.ReadInt32(105232) <> 0) Then lSS = CurveCalculations.CurrentSample.AlternateValues(i)

                            lSS = Math.Round(lSS, lPlcs)

                            Dim lDiff As Double = Math.Round(lSS - lOrig, lDecimalPlaces)
                            Dim lvSI As System.Windows.Forms.ListViewItem.ListViewSubItem = lvItem.SubItems.Add(lSS.ToString(ResourceStrings.GetString(157635) & lPlcs), Color.Black, Color.White, Me.lstRGOResults.Font)
                            lvItem.SubItems.Add(lDiff.ToString(ResourceStrings.GetString(157635) & lDecimalPlaces), Color.Black, Color.White, Me.lstRGOResults.Font)

                            If (Not (Abs(lDiff) <= lTol)) = (ResourceData.ReadInt32(105236) <> 0) Then
                                lvItem.SubItems.Add(ResourceStrings.GetString(136446), Color.White, Color.Green, Me.lstRGOResults.Font)
                                lModelScore += ResourceData.ReadInt32(105240)

                            Else
                                lvSI = lvItem.SubItems.Add(ResourceStrings.GetString(136455), Color.White, Color.Red, Me.lstRGOResults.Font)
                            End If
                            Exit For
                        End If
                    Next
                End If

                ' Any source other than the stored name takes the final value from the sample's
                ' precomputed FinalPoint or FinalPointAlt.
                If StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), If(ResourceData.ReadInt32(105248) <> 0, CompareMethod.Text, CompareMethod.Binary)) <> ResourceData.ReadInt32(105252) Then
                    If AppSettings.ActiveOptions.UsePrimaryUnits Then
                        lSS = Math.Round(CurveCalculations.CurrentSample.FinalPoint, lPlcs)

                        Dim lDiff As Double = Math.Round(lSS - lOrig, lDecimalPlaces)
                        Dim lvSI As System.Windows.Forms.ListViewItem.ListViewSubItem = lvItem.SubItems.Add(lSS.ToString(ResourceStrings.GetString(157635) & lPlcs), Color.Black, Color.White, Me.lstRGOResults.Font)
                        lvSI = lvItem.SubItems.Add(lDiff.ToString(ResourceStrings.GetString(157635) & lDecimalPlaces), Color.Black, Color.White, Me.lstRGOResults.Font)

                        If (Not (Abs(lDiff) <= lTol)) = (ResourceData.ReadInt32(105256) <> 0) Then
                            lvSI = lvItem.SubItems.Add(ResourceStrings.GetString(136446), Color.White, Color.Green, Me.lstRGOResults.Font)
                            lModelScore += ResourceData.ReadInt32(105260)

                        Else
                            lvSI = lvItem.SubItems.Add(ResourceStrings.GetString(136455), Color.White, Color.Red, Me.lstRGOResults.Font)
                        End If
                    End If

                    ' This is the alternate-unit counterpart of the FinalPoint block, reading
                    ' FinalPointAlt.
                    If AppSettings.ActiveOptions.UsePrimaryUnits = (ResourceData.ReadInt32(105264) <> 0) Then
                        lSS = Math.Round(CurveCalculations.CurrentSample.FinalPointAlt, lPlcs)

                        Dim lDiff As Double = Math.Round(lSS - lOrig, lDecimalPlaces)
                        Dim lvSI As System.Windows.Forms.ListViewItem.ListViewSubItem = lvItem.SubItems.Add(lSS.ToString(ResourceStrings.GetString(157635) & lPlcs), Color.Black, Color.White, Me.lstRGOResults.Font)
                        lvSI = lvItem.SubItems.Add(lDiff.ToString(ResourceStrings.GetString(157635) & lDecimalPlaces), Color.Black, Color.White, Me.lstRGOResults.Font)

                        If (Not (Abs(lDiff) <= lTol)) = (ResourceData.ReadInt32(105268) <> 0) Then
                            lvSI = lvItem.SubItems.Add(ResourceStrings.GetString(136446), Color.White, Color.Green, Me.lstRGOResults.Font)
                            lModelScore += ResourceData.ReadInt32(105272)
                        Else
                            lvItem.SubItems.Add(ResourceStrings.GetString(136455), Color.White, Color.Red, Me.lstRGOResults.Font)
                        End If
                    End If
                End If
            End If
        Next

        ' The score is the summed increments divided by the total row count, scaled by a stored
        ' factor and rounded, with a stored suffix appended. Rows that received no result still
        ' count in the divisor and so lower the score.
        If lstRGOResults.Items.Count > ResourceData.ReadInt32(105276) Then
            txtRGOScore.Text = (Math.Round(lModelScore / lstRGOResults.Items.Count() * ResourceData.ReadDouble(105280), ResourceData.ReadInt32(105288))).ToString & ResourceStrings.GetString(66841)
        Else
            txtRGOScore.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Records the name and text of selected text boxes on the quench panel, plus the automatic
    ''' checkbox state, in _cutPointNamesByKey. Each call rebuilds the dictionary from scratch.
    ''' </summary>
    Private Sub CaptureQuenchTextBoxes()
        _cutPointNamesByKey = Nothing
        _cutPointNamesByKey = New Dictionary(Of String, String)

        ' Only group boxes placed directly in Panel2 are searched, so text boxes nested deeper or
        ' placed outside a group box are not captured.
        For Each lControl As Control In Me.splitQuenchRanges.Panel2.Controls
            If TypeOf lControl Is GroupBox Then
                ' The group box is chosen by comparing its upper-cased name with a stored name,
                ' and text boxes are selected by an upper-cased name prefix.
                If StrComp(lControl.Name.ToUpper, ResourceStrings.GetString(157638), If(ResourceData.ReadInt32(105292) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(105296) Then

                    For Each lTextbox As Control In lControl.Controls
                        ' Dictionary.Add throws on a repeated key, so each captured control name
                        ' must be unique, including the checkbox name added at the end.
                        If TypeOf lTextbox Is TextBox And lTextbox.Name.ToUpper.StartsWith(ResourceStrings.GetString(157675)) Then
                            Dim lBox As TextBox = lTextbox
                            _cutPointNamesByKey.Add(lBox.Name, lBox.Text)

                            lBox = Nothing
                        End If
                    Next

                End If
            End If
        Next

        ' The checkbox state is stored as the Boolean's text, True or False, alongside the text
        ' box values.
        _cutPointNamesByKey.Add(chkQuenchAuto.Name, chkQuenchAuto.Checked.ToString)
    End Sub

    ''' <summary>
    ''' Fills the quench list and the automatic-parameter boxes from AppSettings, which
    ''' LoadQuenchSettings must already have populated.
    ''' </summary>
    Private Sub ShowQuenchSettings()
        lstQuenchList.Items.Clear()

        If IsNothing(AppSettings.QuenchRanges) = (ResourceData.ReadInt32(105300) <> 0) Then
            ' Each range becomes one list row, with its array index as the row text followed by
            ' its start, end and factor.
            For i As Integer = ResourceData.ReadInt32(105308) To AppSettings.QuenchRanges.GetUpperBound(ResourceData.ReadInt32(105304)) Step ResourceData.ReadInt32(105312)
                Dim lvItem As New System.Windows.Forms.ListViewItem
                lvItem.Text = i.ToString
                lvItem.SubItems.Add(CStr(AppSettings.QuenchRanges(i).QStart))
                lvItem.SubItems.Add(CStr(AppSettings.QuenchRanges(i).QEnd))
                lvItem.SubItems.Add(CStr(AppSettings.QuenchRanges(i).QFactor))
                Dim lvSI As System.Windows.Forms.ListViewItem = lstQuenchList.Items.Add(lvItem)
                lvItem = Nothing
            Next
        End If

        ' Each automatic value is formatted with FormatNumber using stored digit and grouping
        ' arguments, and a stored placeholder text is shown when the test on the value fails.
        If IsNothing(AppSettings.OptionState.AutoStartTime) = (ResourceData.ReadInt32(105316) <> 0) Then txtQuenchAutoStartTime.Text = FormatNumber(AppSettings.OptionState.AutoStartTime, ResourceData.ReadInt32(105320), ResourceData.ReadInt32(105324), ResourceData.ReadInt32(105328), ResourceData.ReadInt32(105332)) Else txtQuenchAutoStartTime.Text = ResourceStrings.GetString(136291)
        If IsNothing(AppSettings.OptionState.AutoEndTime) = (ResourceData.ReadInt32(105336) <> 0) Then txtQuenchAutoEndTime.Text = FormatNumber(AppSettings.OptionState.AutoEndTime, ResourceData.ReadInt32(105340), ResourceData.ReadInt32(105344), ResourceData.ReadInt32(105348), ResourceData.ReadInt32(105352)) Else txtQuenchAutoEndTime.Text = ResourceStrings.GetString(136291)
        If IsNothing(AppSettings.OptionState.AutoThreshold) = (ResourceData.ReadInt32(105356) <> 0) Then txtQuenchAutoThreshold.Text = FormatNumber(AppSettings.OptionState.AutoThreshold, ResourceData.ReadInt32(105360), ResourceData.ReadInt32(105364), ResourceData.ReadInt32(105368), ResourceData.ReadInt32(105372)) Else txtQuenchAutoThreshold.Text = ResourceStrings.GetString(136291)
        If IsNothing(AppSettings.OptionState.AutoFactor) = (ResourceData.ReadInt32(105376) <> 0) Then txtQuenchAutoFactor.Text = FormatNumber(AppSettings.OptionState.AutoFactor, ResourceData.ReadInt32(105380), ResourceData.ReadInt32(105384), ResourceData.ReadInt32(105388), ResourceData.ReadInt32(105392)) Else txtQuenchAutoFactor.Text = ResourceStrings.GetString(136291)
        ' AutoEnabled sets the checkbox state and decides which of the two groups, manual ranges
        ' or automatic settings, is enabled.
        If AppSettings.OptionState.AutoEnabled Then
            chkQuenchAuto.CheckState = ResourceData.ReadInt32(105396)
            grpQuenchRanges.Enabled = (ResourceData.ReadInt32(105400) <> 0)
            grpQuenchAutomatic.Enabled = (ResourceData.ReadInt32(105404) <> 0)
        Else
            chkQuenchAuto.CheckState = ResourceData.ReadInt32(105408)
            grpQuenchRanges.Enabled = (ResourceData.ReadInt32(105412) <> 0)
            grpQuenchAutomatic.Enabled = (ResourceData.ReadInt32(105416) <> 0)
        End If

    End Sub

    ''' <summary>
    ''' Writes the four automatic-parameter boxes back into AppSettings.OptionState. It relies on
    ''' OptionState as loaded on Load, because the Cancel and Save/Apply branches of ApplyQuenchMode
    ''' set it to Nothing.
    ''' </summary>
    Private Sub ReadQuenchAutoInputs()
        ' Parsing uses the current culture, as the boxes are filled with FormatNumber. A failed
        ' parse stores 0 in the setting rather than keeping its old value.
        Double.TryParse(txtQuenchAutoStartTime.Text, ResourceData.ReadInt32(105420), CultureInfo.CurrentCulture, AppSettings.OptionState.AutoStartTime)
        Double.TryParse(txtQuenchAutoEndTime.Text, ResourceData.ReadInt32(105424), CultureInfo.CurrentCulture, AppSettings.OptionState.AutoEndTime)
        Double.TryParse(txtQuenchAutoThreshold.Text, ResourceData.ReadInt32(105428), CultureInfo.CurrentCulture, AppSettings.OptionState.AutoThreshold)
        Double.TryParse(txtQuenchAutoFactor.Text, ResourceData.ReadInt32(105432), CultureInfo.CurrentCulture, AppSettings.OptionState.AutoFactor)
    End Sub

    ''' <summary>
    ''' Dispatches one quench-panel mode. All three branches clear the annotations, inputs, list and
    ''' group error marks, then reset the series colour flags. They differ in whether settings are
    ''' loaded, discarded or saved.
    ''' </summary>
    Private Sub ApplyQuenchMode(ByVal mode As AnalysisViewMode)
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(105436) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(157702), (ResourceData.ReadInt32(105440) <> 0))
            LogWriter.WriteDebugLog(ResourceStrings.GetString(117016) & mode.ToString, (ResourceData.ReadInt32(105444) <> 0))
        End If

        Select Case mode
            Case AnalysisViewMode.Load
                BlankSeriesColorOn = (ResourceData.ReadInt32(105460) <> 0)
                ' The quench items are fetched before any clearing, so the helpers called next can
                ' already use them.
                _quenchItems = AppSettings.GetQuenchItems()
                ClearAnnotations()
                ClearQuenchInputs(ResourceData.ReadInt32(105464) <> 0)
                ClearQuenchList()
                ClearGroupErrors(ResourceData.ReadInt32(105468) <> 0)
                ApplyGroupColors(ResourceData.ReadInt32(105472) <> 0)
                ' Settings have to be loaded before ShowQuenchSettings reads QuenchRanges and
                ' OptionState.
                AppSettings.LoadQuenchSettings()
                ShowQuenchSettings()

                ' The snapshot is taken after the boxes are filled, so it holds the values just
                ' loaded rather than blanks.
                CaptureQuenchTextBoxes()

                BlankSeriesColorOn = (ResourceData.ReadInt32(105476) <> 0)
                CalibrationSeriesColorOn = (ResourceData.ReadInt32(105480) <> 0)
                SetApplyButtonState(CType(ResourceData.ReadInt32(105484), ViewMode), (ResourceData.ReadInt32(105488) <> 0))
                btnQuenchApplyChanges.Enabled = (ResourceData.ReadInt32(105492) <> 0)

            ' Cancel drops the cached items, the snapshot and both settings objects without
            ' saving.
            Case AnalysisViewMode.Cancel
                BlankSeriesColorOn = (ResourceData.ReadInt32(105496) <> 0)
                ClearAnnotations()
                ClearQuenchInputs(ResourceData.ReadInt32(105500) <> 0)
                ClearQuenchList()
                ClearGroupErrors((ResourceData.ReadInt32(105504) <> 0))
                ApplyGroupColors((ResourceData.ReadInt32(105508) <> 0))
                BlankSeriesColorOn = (ResourceData.ReadInt32(105512) <> 0)
                BlankSeriesColorOn = (ResourceData.ReadInt32(105516) <> 0)
                CalibrationSeriesColorOn = (ResourceData.ReadInt32(105520) <> 0)
                _quenchItems = Nothing
                _cutPointNamesByKey = Nothing
                AppSettings.QuenchRanges = Nothing
                AppSettings.OptionState = Nothing
                SetApplyButtonState(CType(ResourceData.ReadInt32(105524), ViewMode), (ResourceData.ReadInt32(105528) <> 0))

            ' SaveQuenchSettings runs before QuenchRanges and OptionState are set to Nothing, so
            ' the values being saved still exist when it reads them.
            Case AnalysisViewMode.Save, AnalysisViewMode.Apply
                BlankSeriesColorOn = (ResourceData.ReadInt32(105532) <> 0)
                ClearAnnotations()
                ClearQuenchInputs(ResourceData.ReadInt32(105536) <> 0)
                ClearQuenchList()
                ClearGroupErrors((ResourceData.ReadInt32(105540) <> 0))
                ApplyGroupColors((ResourceData.ReadInt32(105544) <> 0))
                AppSettings.SaveQuenchSettings()

                BlankSeriesColorOn = (ResourceData.ReadInt32(105548) <> 0)
                BlankSeriesColorOn = (ResourceData.ReadInt32(105552) <> 0)
                CalibrationSeriesColorOn = (ResourceData.ReadInt32(105556) <> 0)
                ' After saving, the same state as in Cancel is discarded, so the next Load has to
                ' read everything from storage again.
                _quenchItems = Nothing
                _cutPointNamesByKey = Nothing
                AppSettings.QuenchRanges = Nothing
                AppSettings.OptionState = Nothing
                SetApplyButtonState(CType(ResourceData.ReadInt32(105560), ViewMode), (ResourceData.ReadInt32(105564) <> 0))
        End Select
    End Sub

    ''' <summary>
    ''' Empties the manual range entry boxes on every call. The four automatic-parameter boxes are
    ''' cleared only when clearAutoInputs matches the stored flag value.
    ''' </summary>
    Private Sub ClearQuenchInputs(ByVal clearAutoInputs As Boolean)
        If clearAutoInputs = (ResourceData.ReadInt32(105568) <> 0) Then
            txtQuenchAutoEndTime.Text = ""
            txtQuenchAutoFactor.Text = ""
            txtQuenchAutoStartTime.Text = ""
            txtQuenchAutoThreshold.Text = ""

        End If

        ' The manual start, end and factor boxes are cleared whatever clearAutoInputs is.
        txtQuenchEndTime.Text = ""
        txtQuenchFactor.Text = ""
        txtQuenchStartTime.Text = ""

    End Sub

#End Region

End Class
