' Manages the list of quench time ranges on the analysis form. Each new range is checked against
' the ranges already listed, then added, re-sorted by start time, renumbered and drawn on the
' chart as a shaded rectangle. The list view holds each range as text, with the start in sub-item
' 1, the end in 2 and the factor in 3, and every check, the QuenchItem conversion and the drawing
' read the values back from there. Arrays built here leave slot 0 empty and use slots 1 to n, so
' an upper bound equals the item count; UpdateApplyState and SortByStartTime depend on that. After
' a change the list is compared with the saved _quenchItems to decide whether the apply controls
' are enabled.
Imports SDProcLib

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

    Private Sub ClearQuenchList()
        For Each aLI As ListViewItem In lstQuenchList.Items
            lstQuenchList.Items.Remove(aLI)
        Next
    End Sub

    ''' <summary>
    ''' Clears ErrorProvider messages on text boxes whose names start with txtQuenchStart, looking
    ''' only at direct children of the two named group boxes in the panel. Names are compared
    ''' upper-cased, so their case does not matter, and the threshold group is touched only when
    ''' isThreshold is True.
    ''' </summary>
    Private Sub ClearGroupErrors(ByVal isThreshold As Boolean)
        For Each ctr As Control In splitQuenchRanges.Panel2.Controls
            If TypeOf (ctr) Is GroupBox And ctr.Name.ToUpper = "grpQuenchRanges".ToUpper Then
                For Each ctrQ As Control In ctr.Controls
                    If TypeOf (ctrQ) Is TextBox And ctrQ.Name.ToUpper.StartsWith("txtQuenchStart".ToUpper) Then
                        ErrorProvider1.SetError(ctrQ, "")
                    End If
                Next
            End If
            If TypeOf (ctr) Is GroupBox And ctr.Name.ToUpper = "grpThresholdQuenchRanges".ToUpper And isThreshold = True Then
                For Each ctrQ As Control In ctr.Controls
                    If TypeOf (ctrQ) Is TextBox And ctrQ.Name.ToUpper.StartsWith("txtQuenchStart".ToUpper) Then
                        ErrorProvider1.SetError(ctrQ, "")
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Puts the same text boxes that ClearGroupErrors visits back to the control default colors,
    ''' undoing the error coloring set during validation; the threshold group again needs
    ''' isThreshold.
    ''' </summary>
    Private Sub ApplyGroupColors(ByVal isThreshold As Boolean)
        For Each ctr As Control In splitQuenchRanges.Panel2.Controls
            If TypeOf (ctr) Is GroupBox And ctr.Name.ToUpper = "grpQuenchRanges".ToUpper Then
                For Each ctrQ As Control In ctr.Controls
                    If TypeOf (ctrQ) Is TextBox And ctrQ.Name.ToUpper.StartsWith("txtQuenchStart".ToUpper) Then
                        ctrQ.ForeColor = DefaultForeColor
                        ctrQ.BackColor = DefaultBackColor
                    End If
                Next
            End If
            If TypeOf (ctr) Is GroupBox And ctr.Name.ToUpper = "grpThresholdQuenchRanges".ToUpper And isThreshold = True Then
                For Each ctrQ As Control In ctr.Controls
                    If TypeOf (ctrQ) Is TextBox And ctrQ.Name.ToUpper.StartsWith("txtQuenchStart".ToUpper) Then
                        ctrQ.ForeColor = DefaultForeColor
                        ctrQ.BackColor = DefaultBackColor
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' True when QS lies inside any listed range, with both ends included: with 2.000 to 5.000
    ''' listed, a QS of 5 counts as covered. Sub-item text is converted to Double implicitly under
    ''' the current culture.
    ''' </summary>
    Private Function IsStartTimeCovered(ByVal QS As Double) As Boolean
        Dim found As Boolean = False
        Dim lvQStartTime As Double = 0.0
        Dim lvQEndTime As Double = 0.0
        For Each lvItem As ListViewItem In lstQuenchList.Items
            lvQStartTime = lvItem.SubItems(1).Text
            lvQEndTime = lvItem.SubItems(2).Text
            If QS >= lvQStartTime And QS <= lvQEndTime Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Same inclusive test as IsStartTimeCovered, applied to an end time.
    ''' </summary>
    Private Function IsEndTimeCovered(ByVal QE As Double) As Boolean
        Dim found As Boolean = False
        Dim lvQStartTime As Double = 0.0
        Dim lvQEndTime As Double = 0.0
        For Each lvItem As ListViewItem In lstQuenchList.Items
            lvQStartTime = lvItem.SubItems(1).Text
            lvQEndTime = lvItem.SubItems(2).Text
            If QE >= lvQStartTime And QE <= lvQEndTime Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' True when the new range encloses a listed range: with 2.000 to 5.000 listed, 1 to 6 returns
    ''' True. Together with the two coverage checks this rejects any contact with a listed range,
    ''' because an overlap either puts an endpoint of the new range inside a listed one or wraps
    ''' around it.
    ''' </summary>
    Private Function OverlapsExistingRange(ByVal QS As Double, ByVal QE As Double) As Boolean
        Dim found As Boolean = False
        Dim lvQStartTime As Double = 0.0
        Dim lvQEndTime As Double = 0.0
        For Each lvItem As ListViewItem In lstQuenchList.Items
            lvQStartTime = lvItem.SubItems(1).Text
            lvQEndTime = lvItem.SubItems(2).Text
            If (QS <= lvQStartTime And QE >= lvQEndTime) Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' True when any of the start, end and factor boxes is empty or already carries an
    ''' ErrorProvider message.
    ''' </summary>
    Private Function HasInputErrors() As Boolean
        Dim ret As Boolean = False
        If txtQuenchStartTime.Text.Length = 0 Or ErrorProvider1.GetError(txtQuenchStartTime).Length > 0 Then
            ret = True
        End If
        If txtQuenchEndTime.Text.Length = 0 Or ErrorProvider1.GetError(txtQuenchEndTime).Length > 0 Then
            ret = True
        End If
        If txtQuenchFactor.Text.Length = 0 Or ErrorProvider1.GetError(txtQuenchFactor).Length > 0 Then
            ret = True
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Returns Nothing for an empty list. Otherwise returns an array whose slot 0 is Nothing and
    ''' whose slots 1 to n hold the listed ranges, so three rows give an upper bound of 3. ID is
    ''' left unset, and the text of each sub-item is converted into QStart, QEnd and QFactor.
    ''' </summary>
    Private Function BuildQuenchItems() As QuenchItem()
        Dim iQCount As Integer
        Dim aQI_Index As Integer
        If lstQuenchList.Items.Count = 0 Then
            BuildQuenchItems = Nothing
            Exit Function
        End If
        iQCount = lstQuenchList.Items.Count
        Dim ret() As QuenchItem = Nothing
        ReDim ret(iQCount)
        aQI_Index = 0
        For Each lvItem As ListViewItem In lstQuenchList.Items
            Dim aQI As New QuenchItem
            aQI_Index += 1
            aQI.ID = Nothing
            aQI.QStart = lvItem.SubItems(1).Text
            aQI.QEnd = lvItem.SubItems(2).Text
            aQI.QFactor = lvItem.SubItems(3).Text
            ret(aQI_Index) = aQI
            aQI = Nothing
        Next
        BuildQuenchItems = ret
    End Function

    Private Sub UpdateApplyState()
        Dim iCurQuenchCnt As Integer
        Dim iLastQuenchCnt As Integer
        Dim aQItems() As QuenchItem
        aQItems = BuildQuenchItems()
        If IsNothing(aQItems) Then
            iCurQuenchCnt = 0
        Else
            ' GetUpperBound serves as the count because BuildQuenchItems fills slots 1 to n; the
            ' inner loop below skips Nothing entries in _quenchItems, so an empty slot 0 there is
            ' passed over.
            iCurQuenchCnt = aQItems.GetUpperBound(0)
        End If
        If IsNothing(_quenchItems) Then
            iLastQuenchCnt = 0
        Else
            iLastQuenchCnt = _quenchItems.GetUpperBound(0)
        End If

        ' No ranges now and none saved, so there is nothing to apply.
        If iCurQuenchCnt = 0 And iLastQuenchCnt = 0 Then
            SetApplyButtonState(ViewMode.QuenchingSettings, False)
        Else
            ' A different count always means a change, so apply and reload are enabled.
            If iCurQuenchCnt < iLastQuenchCnt Or iCurQuenchCnt > iLastQuenchCnt Then
                SetApplyButtonState(ViewMode.QuenchingSettings, True)
                btnQuenchApplyChanges.Enabled = True
                btnQuenchReloadSavedSettings.Enabled = True
            Else
                'If counts match...the compare to see IF the range lower-upper have a match
                'If not (find the FIRST not-match) and these are DIFFFERENT
                'Exit Sub immediately
                If iCurQuenchCnt > 0 And iLastQuenchCnt > 0 And iCurQuenchCnt = iLastQuenchCnt Then
                    Dim blnMatchFound As Boolean
                    ' Each current range must match some saved range on start and end. The factor
                    ' is not compared, so changing only a factor counts as no change here.
                    ' Example: current 1.000-2.000 and 3.000-4.000 against the same saved pair
                    ' finds no mismatch.
                    For aR1 As Integer = 1 To iCurQuenchCnt
                        blnMatchFound = False
                        For aR2 As Integer = 0 To iLastQuenchCnt
                            If _quenchItems(aR2) IsNot Nothing AndAlso aQItems(aR1).QStart = _quenchItems(aR2).QStart AndAlso aQItems(aR1).QEnd = _quenchItems(aR2).QEnd Then
                                blnMatchFound = True
                            End If
                        Next
                        If blnMatchFound = False Then
                            SetApplyButtonState(ViewMode.QuenchingSettings, True)
                            btnQuenchApplyChanges.Enabled = True
                            btnQuenchReloadSavedSettings.Enabled = True
                            Exit Sub
                        End If
                    Next
                    ' Every range matched, so only SetApplyButtonState is turned off; the Enabled
                    ' flags of the two quench buttons are left as they are.
                    SetApplyButtonState(ViewMode.QuenchingSettings, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks a tracked check box or text box as changed by setting its Tag to 1, and enables the
    ''' apply controls. Nothing happens while BlankSeriesColorOn is set, while _cutPointNamesByKey
    ''' is Nothing, or for a sender whose Name is not a key there.
    ''' </summary>
    Private Sub ResetTrackedControl(ByVal sender As Object)
        If BlankSeriesColorOn Then
            Exit Sub
        End If
        If IsNothing(_cutPointNamesByKey) Then
            Exit Sub
        End If
        ' sender is Object, so Name is read late-bound. And evaluates both sides, so the Name
        ' lookup runs before the type test.
        If _cutPointNamesByKey.ContainsKey(sender.Name) And TypeOf (sender) Is CheckBox Then
            With CType(sender, CheckBox)
                .Tag = 1
            End With
            SetApplyButtonState(ViewMode.QuenchingSettings, True)
            btnQuenchApplyChanges.Enabled = True
            btnQuenchReloadSavedSettings.Enabled = True
        End If
        If _cutPointNamesByKey.ContainsKey(sender.Name) And TypeOf (sender) Is TextBox Then
            With CType(sender, TextBox)
                .Tag = 1
            End With
            SetApplyButtonState(ViewMode.QuenchingSettings, True)
            btnQuenchApplyChanges.Enabled = True
            btnQuenchReloadSavedSettings.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Parses the auto start and end boxes with the current culture, allowing surrounding spaces
    ''' and a decimal point but no sign or group separators; a box that fails to parse yields 0.
    ''' </summary>
    Private Sub ValidateAutoTimes(Optional ByRef ErrorString As String = Nothing)
        Dim AutoStart As Double = Nothing
        Dim AutoEnd As Double = Nothing
        Dim booStartisValid = Double.TryParse(txtQuenchAutoStartTime.Text, Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite Or Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.CurrentCulture, AutoStart)
        Double.TryParse(txtQuenchAutoEndTime.Text, Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite Or Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.CurrentCulture, AutoEnd)
        ' Both values zero, which includes both boxes empty, is allowed; otherwise the end must
        ' exceed the start. Example: start 2 with an empty end gives 2 >= 0 and flags the end box.
        If AutoStart >= AutoEnd And Not (AutoStart = Nothing And AutoEnd = Nothing) Then
            ErrorProvider1.SetError(txtQuenchAutoEndTime, "The Auto End of Quench value must be greater than Auto Start.")
            txtQuenchAutoEndTime.ForeColor = ErrorBackColor
            txtQuenchAutoEndTime.BackColor = ErrorForeColor
        End If
        Dim Strings() As String = Nothing
        Dim iSCnt As Integer = 0
        Dim strValue As String = Nothing
        ' Counts the error messages already set on the txtQuenchStartTime boxes of
        ' grpQuenchRanges.
        For Each ctr As Control In splitQuenchRanges.Panel2.Controls
            If TypeOf (ctr) Is GroupBox Then
                If ctr.Name.ToUpper = "grpQuenchRanges".ToUpper Then
                    For Each ctrQ As Control In ctr.Controls
                        If TypeOf (ctrQ) Is TextBox And ctrQ.Name.ToUpper.StartsWith("txtQuenchStartTime".ToUpper) Then
                            strValue = ErrorProvider1.GetError(ctrQ)
                            If strValue <> "" Then
                                iSCnt += 1
                                ReDim Preserve Strings(iSCnt)
                                Strings(iSCnt) = strValue
                            End If
                        End If
                    Next
                End If
            End If
        Next
        ' ErrorString is changed only when messages were found; two messages give "2Errors found."
        If iSCnt > 0 Then
            ErrorString = iSCnt.ToString & "Errors found."
        End If
    End Sub

    ''' <summary>
    ''' Runs every check before deciding, so several boxes can be flagged in one pass; the range is
    ''' added only if none of the checks failed.
    ''' </summary>
    Private Sub ValidateAndAddRange(ByVal NewQStartTime As Double, ByVal NewQEndTime As Double, ByVal NewQFactor As Double)
        Dim booValidToAdd As Boolean = True
        If NewQStartTime >= NewQEndTime Then
            ErrorProvider1.SetError(txtQuenchEndTime, "Quench Start Time must be LT the Quench End Time.")
            txtQuenchEndTime.ForeColor = ErrorBackColor
            txtQuenchEndTime.BackColor = ErrorForeColor
            booValidToAdd = False
        End If
        If IsStartTimeCovered(NewQStartTime) = True Then
            ErrorProvider1.SetError(txtQuenchStartTime, "Quench Start Time must be LT or GT ANY pre-existing QUENCH range Start/End times.")
            txtQuenchStartTime.ForeColor = ErrorBackColor
            txtQuenchStartTime.BackColor = ErrorForeColor
            booValidToAdd = False
        End If
        If IsEndTimeCovered(NewQEndTime) = True Then
            ErrorProvider1.SetError(txtQuenchEndTime, "Quench End Time must be LT or GT ANY pre-existing QUENCH range Start/End times.")
            txtQuenchEndTime.ForeColor = ErrorBackColor
            txtQuenchEndTime.BackColor = ErrorForeColor
            booValidToAdd = False
        End If
        If OverlapsExistingRange(NewQStartTime, NewQEndTime) = True Then
            ErrorProvider1.SetError(txtQuenchStartTime, "New Quench Time range cannot fall completely inside a pre-existing Quench range.")
            txtQuenchStartTime.ForeColor = ErrorBackColor
            txtQuenchStartTime.BackColor = ErrorForeColor
            txtQuenchEndTime.ForeColor = ErrorBackColor
            txtQuenchEndTime.BackColor = ErrorForeColor
            booValidToAdd = False
        End If
        Dim lviQuenchItem As ListViewItem = New ListViewItem
        If NewQStartTime < NewQEndTime And booValidToAdd Then
            ' This ID is replaced when the list is rebuilt below. Times get three decimals and the
            ' factor two, with no leading zero, so 0.25 becomes .250; the coverage checks and the
            ' drawing convert this text back.
            lviQuenchItem.Text = lstQuenchList.Items.Count + 1
            Dim QSItem = lviQuenchItem.SubItems.Add(FormatNumber(NewQStartTime, 3, TriState.False, TriState.False, TriState.UseDefault))
            lviQuenchItem.SubItems.Add(FormatNumber(NewQEndTime, 3, TriState.False, TriState.False, TriState.UseDefault))
            lviQuenchItem.SubItems.Add(FormatNumber(NewQFactor, 2, TriState.False, TriState.False, TriState.False))
            Dim itemQuench = lstQuenchList.Items.Add(lviQuenchItem)
            lviQuenchItem = Nothing 'add the primary(sort ON Domain) to the listview...then sort...RESORT the ID column
            ' Copies every row into slots 1 to n of vR1, the layout SortByStartTime expects.
            Dim vR1() As ListViewItem
            ReDim vR1(lstQuenchList.Items.Count)
            'Preserve data
            Dim vRIndex As Integer = 0
            For Each lvItem As ListViewItem In lstQuenchList.Items
                vRIndex += 1
                vR1(vRIndex) = lvItem
            Next
            Dim vR2() As ListViewItem
            ReDim vR2(lstQuenchList.Items.Count)
            vR2 = SortByStartTime(vR1)
            ' The list is rebuilt from the sorted rows with IDs renumbered 1 to n, so IDs follow
            ' start order: adding 1.000 to a list holding 4.000 gives the new range ID 1.
            lstQuenchList.Items.Clear()
            For vRIndex = 1 To vR2.GetUpperBound(0)
                lviQuenchItem = New ListViewItem
                lviQuenchItem.Text = vRIndex.ToString
                lviQuenchItem.SubItems.Add(vR2(vRIndex).SubItems(1).Text)
                Dim SItem = lviQuenchItem.SubItems.Add(vR2(vRIndex).SubItems(2).Text)
                lviQuenchItem.SubItems.Add(vR2(vRIndex).SubItems(3).Text)
                Dim LItem = lstQuenchList.Items.Add(lviQuenchItem)
                lviQuenchItem = Nothing
            Next
            ' With the list final, the apply state is recomputed against the saved ranges, the
            ' inputs and error marks are reset, and the chart annotations are cleared and redrawn
            ' from the new list.
            UpdateApplyState()
            ClearQuenchInputs(True)
            ClearGroupErrors(True)
            ApplyGroupColors(True)
            ClearAnnotations()
            DrawQuenchAnnotations()
            UpdateChartAxes()
            btnQuenchRangeAddToList.BackColor = ButtonBackColor
        End If
    End Sub

    ''' <summary>
    ''' Expects slot 0 unused and rows in slots 1 to n; returns Nothing for a missing array or an
    ''' upper bound of 0.
    ''' </summary>
    Private Function SortByStartTime(ByVal items() As ListViewItem) As ListViewItem()
        If IsNothing(items) Then
            Return Nothing
        End If
        Dim sorted() As ListViewItem
        Dim startTimes() As Double
        Dim upper As Integer = items.GetUpperBound(0)
        If upper = 0 Then
            Return Nothing
        End If
        ReDim sorted(upper)
        ReDim startTimes(upper)
        Dim startTime As Double
        Dim i As Integer
        For i = 1 To upper
            startTimes(i) = items(i).SubItems(1).Text
        Next
        ' startTimes(0) keeps its default of 0 and is sorted with the rest, so the real start
        ' times land in slots 1 to n when all of them are at least 0. Example: starts 4 and 1 give
        ' {0, 4, 1}, which sorts to {0, 1, 4}.
        Array.Sort(startTimes)
        startTime = 0.0
        ' Each sorted slot takes the row whose start text converts to that value. This lines up
        ' one row per slot because start times are distinct: the coverage checks reject a start
        ' already inside a listed range.
        For s As Integer = 1 To upper
            For j As Integer = 1 To upper
                startTime = items(j).SubItems(1).Text
                If startTime = startTimes(s) Then
                    sorted(s) = items(j)
                End If
            Next
        Next
        Return sorted
    End Function

    ''' <summary>
    ''' Draws every listed range, then one more range from AppSettings.OptionState.StartTime to
    ''' AppSettings.OptionState.EndTime, both only when AppSettings.OptionState.Enabled is set.
    ''' </summary>
    Private Sub DrawQuenchAnnotations()
        If AppSettings.OptionState.Enabled = True Then
            Dim dblQSt As Double = 0.0
            Dim dblQET As Double = 0.0
            ' Annotations are only added here, never removed; callers clear the chart first so
            ' ranges are not drawn twice.
            For Each lvItem As ListViewItem In lstQuenchList.Items
                dblQSt = lvItem.SubItems(1).Text
                dblQET = lvItem.SubItems(2).Text
                AddRangeAnnotation(dblQSt, dblQET)
            Next
        End If
        If AppSettings.OptionState.Enabled = True Then
            AddRangeAnnotation(AppSettings.OptionState.StartTime, AppSettings.OptionState.EndTime)
        End If
    End Sub

    ''' <summary>
    ''' Adds one shaded rectangle spanning the range in X-axis units, and does nothing while
    ''' _isMouseWithinChart is set. The fill is the configured Win32 color at alpha 125, with a red
    ''' outline.
    ''' </summary>
    Private Sub AddRangeAnnotation(ByVal dblQSt As Double, ByVal dblQET As Double)
        If _isMouseWithinChart = True Then
            Exit Sub
        End If
        Dim saQ As New System.Windows.Forms.DataVisualization.Charting.RectangleAnnotation
        With saQ
            .IsSizeAlwaysRelative = False
            .LineWidth = 1
            .BackColor = Color.FromArgb(125, ColorTranslator.FromWin32(ColorSettings.DisplayInfo.QuenchFillColor))
            .LineColor = Color.Red
            .X = 1
            .AxisX = Chart1.ChartAreas.Item(0).AxisX
            ' When the X axis is not zoomed, the rectangle is anchored at the middle of the range:
            ' 2 to 6 gives width 4 and AnchorX 4.
            If Chart1.ChartAreas.Item(0).AxisX.ScaleView.IsZoomed = False Then
                .Width = dblQET - dblQSt
                Dim AnchorXValue As Double = dblQSt + ((dblQET - dblQSt) / 2)
                .AnchorX = AnchorXValue
            End If
            ' When zoomed, ends outside the visible view are pulled 0.001 inside it: with a view
            ' of 3 to 10, the range 2 to 6 becomes 3.001 to 6, giving width 2.999 and AnchorX
            ' 4.5005.
            If Chart1.ChartAreas.Item(0).AxisX.ScaleView.IsZoomed = True Then
                If dblQSt < Chart1.ChartAreas.Item(0).AxisX.ScaleView.ViewMinimum Then
                    dblQSt = Chart1.ChartAreas.Item(0).AxisX.ScaleView.ViewMinimum + 0.001 'margin
                End If
                If dblQET > Chart1.ChartAreas.Item(0).AxisX.ScaleView.ViewMaximum Then
                    dblQET = Chart1.ChartAreas.Item(0).AxisX.ScaleView.ViewMaximum - 0.001
                End If
                .Width = dblQET - dblQSt
                Dim AnchorXValue As Double = dblQSt + ((dblQET - dblQSt) / 2)
                .AnchorX = AnchorXValue
            End If
            .Y = 10
            .AxisY = Chart1.ChartAreas.Item(0).AxisY
            ' When the Y axis is not zoomed, AnchorY and Height are both 90% of the axis maximum:
            ' a maximum of 100 gives 90.
            If Chart1.ChartAreas.Item(0).AxisY.ScaleView.IsZoomed = False Then
                .AnchorY = Chart1.ChartAreas.Item(0).AxisY.Maximum - Chart1.ChartAreas.Item(0).AxisY.Maximum * 0.1
                .Height = .AnchorY
            End If
            ' When zoomed, the rectangle is anchored at the top of the Y view and is as tall as
            ' the visible span.
            If Chart1.ChartAreas.Item(0).AxisY.ScaleView.IsZoomed = True Then
                .AnchorY = Chart1.ChartAreas.Item(0).AxisY.ScaleView.ViewMaximum
                .Height = Chart1.ChartAreas.Item(0).AxisY.ScaleView.ViewMaximum - Chart1.ChartAreas.Item(0).AxisY.ScaleView.ViewMinimum
            End If
        End With
        Chart1.Annotations.Add(saQ)
        saQ = Nothing
    End Sub

    ''' <summary>
    ''' Redraws quench annotations only when the tab named pgeQuenchRanges is selected, clearing
    ''' first so earlier annotations are not duplicated.
    ''' </summary>
    Public Sub OnDashboardTabSelected()
        If tabDashboard.SelectedTab.Name <> "pgeQuenchRanges" Then
            Exit Sub
        End If
        ClearAnnotations()
        DrawQuenchAnnotations()
    End Sub
End Class
