' Handles the user's actions on peaks in the calibration chart. Each action turns an X position
' into a calibration point through CalibrationCalculator.FindBandAt, and the position is the last
' mouse position or GetAnchorX. The action then assigns a name to that point, reassigns it,
' removes it, or takes an area threshold from it. Most actions refresh the views in a fixed order:
' ApplyPeakSelection, reload or fill the grid, ApplyRowColors, UpdateButtonStates,
' UpdatePointLabels, sort the grid, and finally clear CalibrationCalculator.SelectedPeak.
' Me.CurrentMode selects the per-mode branches, and AppSettings.ActiveOptions.SourceName chooses
' the sort direction and the naming strategy. Every numeric constant, flag and menu-item key is
' read at run time from ResourceData and ResourceStrings.
Imports System.Windows.Forms



Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.Reporting.WinForms

Partial Public NotInheritable Class AnalysisForm
  Inherits System.Windows.Forms.Form

  ' Can retrieve file type from these files

  Private Sub UpdateContextMenuVisibility()
    ' Converts the X pixel of the most recent stored mouse event into an axis value on a chart
    ' area chosen by a resource index. _lastMouseArgs must therefore be set before this runs, and
    ' the menu reflects wherever the mouse was last recorded.
    Dim xValue As Double = Me.Chart1.ChartAreas(ResourceData.ReadInt32(100252)).AxisX.PixelPositionToValue(Me._lastMouseArgs.X)

    ' Determine if a calibration point was clicked on
    Dim pnt As CalibrationPoint = Nothing
    ' found starts from a resource flag and is passed to FindBandAt. In this method it is not read
    ' again; only pnt decides the branches below.
    Dim found As Boolean = ResourceData.ReadInt32(100256) <> 0
    ' This threshold serves only the area test inside the first mode block. The second mode block
    ' replaces it with the tertiary style threshold.
    Dim threshold As Double = ResourceData.ReadDouble(100260)
    pnt = CalibrationCalculator.FindBandAt(xValue, found)

    ' pnt's null state is turned into 1 or 0 and compared with a resource integer, so the stored
    ' value decides whether these per-mode rules run for the found point.
    If If(IsNothing(pnt), 1, 0) = ResourceData.ReadInt32(100268) Then
      ' In this mode each of the five context-menu items gets its Visible value from its own
      ' resource flag. Any non-zero stored integer means True.
      If Me.CurrentMode = ResourceData.ReadInt32(100272) Then
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150708)).Visible = ResourceData.ReadInt32(100276) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150739)).Visible = ResourceData.ReadInt32(100280) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150778)).Visible = ResourceData.ReadInt32(100284) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150859)).Visible = ResourceData.ReadInt32(100288) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150940)).Visible = ResourceData.ReadInt32(100292) <> 0
      End If

      ' The checks below run in a fixed order: the fixed-selection message, then the area
      ' threshold, then the point's fixed state. Each early Return keeps later blocks, including
      ' the final mode block, from overwriting the visibility already set.
      If Me.CurrentMode = ResourceData.ReadInt32(100296) Then
        ' And does not short-circuit, so both operands are always evaluated.
        ' CalibrationCalculator.SelectedPeak therefore has to be set whenever this branch is
        ' reached.
        If pnt.IsValid And CalibrationCalculator.SelectedPeak.IsFixed Then
          ' The message text is two resource strings wrapped around the point's name. The buttons
          ' and the icon are enum values cast from resource integers.
          ShowMessage(ResourceStrings.GetString(151003) & pnt.Name & ResourceStrings.GetString(112476), CType(ResourceData.ReadInt32(100300), MessageBoxButtons), CType(ResourceData.ReadInt32(100304), MessageBoxIcon))
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150708)).Visible = ResourceData.ReadInt32(100308) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150739)).Visible = ResourceData.ReadInt32(100312) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150778)).Visible = ResourceData.ReadInt32(100316) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150859)).Visible = ResourceData.ReadInt32(100320) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150940)).Visible = ResourceData.ReadInt32(100324) <> 0
          Return
        End If

        ' Exit if area < threshold
        If pnt.Area < threshold Then
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150708)).Visible = ResourceData.ReadInt32(100328) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150739)).Visible = ResourceData.ReadInt32(100332) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150778)).Visible = ResourceData.ReadInt32(100336) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150859)).Visible = ResourceData.ReadInt32(100340) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150940)).Visible = ResourceData.ReadInt32(100344) <> 0
          Return
        End If

        ' IsFixed becomes 1 or 0 and is compared with a resource integer. The result picks one of
        ' two visibility sets for the five menu items.
        If If(pnt.IsFixed, 1, 0) = ResourceData.ReadInt32(100348) Then
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150708)).Visible = ResourceData.ReadInt32(100352) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150739)).Visible = ResourceData.ReadInt32(100356) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150778)).Visible = ResourceData.ReadInt32(100360) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150859)).Visible = ResourceData.ReadInt32(100364) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150940)).Visible = ResourceData.ReadInt32(100368) <> 0
        Else
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150708)).Visible = ResourceData.ReadInt32(100372) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150739)).Visible = ResourceData.ReadInt32(100376) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150778)).Visible = ResourceData.ReadInt32(100380) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150859)).Visible = ResourceData.ReadInt32(100384) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150859)).Visible = ResourceData.ReadInt32(100388) <> 0
          Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150940)).Visible = ResourceData.ReadInt32(100392) <> 0
        End If
      End If
    End If

    ' With no point at the click position this mode leaves the menu items as they are.
    If Me.CurrentMode = ResourceData.ReadInt32(100396) AndAlso Not IsNothing(pnt) Then
      ' Here the threshold comes from ChartStyles.TertiaryColors.Threshold. ApplyAreaRejectValue
      ' writes that value in one of its mode cases, so clicking a peak there changes which branch
      ' this test takes. For example, if the stored threshold is 120.5, a point with area 100
      ' takes the early-return set.
      threshold = ChartStyles.TertiaryColors.Threshold
      If pnt.Area < threshold Then
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150708)).Visible = ResourceData.ReadInt32(100400) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150739)).Visible = ResourceData.ReadInt32(100404) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150778)).Visible = ResourceData.ReadInt32(100408) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150859)).Visible = ResourceData.ReadInt32(100412) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150940)).Visible = ResourceData.ReadInt32(100416) <> 0
        Return
      End If

      ' Same fixed-state choice as in the first mode block, but with its own resource flags for
      ' each visibility set.
      If If(pnt.IsFixed, 1, 0) = ResourceData.ReadInt32(100420) Then
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150708)).Visible = ResourceData.ReadInt32(100424) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150739)).Visible = ResourceData.ReadInt32(100428) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150778)).Visible = ResourceData.ReadInt32(100432) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150859)).Visible = ResourceData.ReadInt32(100436) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150940)).Visible = ResourceData.ReadInt32(100440) <> 0
      Else
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150708)).Visible = ResourceData.ReadInt32(100444) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150739)).Visible = ResourceData.ReadInt32(100448) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150778)).Visible = ResourceData.ReadInt32(100452) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150859)).Visible = ResourceData.ReadInt32(100456) <> 0
        Me.ContextMenuCalibrationChart.Items(ResourceStrings.GetString(150940)).Visible = ResourceData.ReadInt32(100460) <> 0
      End If
    End If
  End Sub

  ''' <summary>
  ''' Refreshes the labels for the current mode and then drops the pending peak.
  ''' ApplyAreaRejectValue calls this after it stores a threshold so the chart no longer shows a
  ''' pending click.
  ''' </summary>
  Private Sub ClearPendingCalibration()
    Call UpdatePointLabels(Me.CurrentMode)
    CalibrationCalculator.SelectedPeak = Nothing 'Reset the point clicked setting
  End Sub

  ''' <summary>
  ''' Finds the point under the anchor X and, when one is found, passes it to ApplyPeakSelection
  ''' with no name. It then rebuilds the grid and labels. The grid is re-sorted whether or not a
  ''' point was found.
  ''' </summary>
  Private Sub CommitCalibrationPoint()
    Dim pnt As CalibrationPoint = Nothing
    Dim found As Boolean = ResourceData.ReadInt32(100464) <> 0

    ' Determine if a valid calibration point was clicked on
    Dim clickX As Double = GetAnchorX()
    ' Only anchor positions above a resource bound are looked up. Below or at the bound, pnt stays
    ' Nothing and found keeps its initial resource value.
    If clickX > ResourceData.ReadDouble(100468) Then
      pnt = CalibrationCalculator.FindBandAt(clickX, found)
    End If

    ' The code reads found after the lookup as the lookup's outcome. It then reads pnt.Name, so a
    ' found result is expected to come with a point.
    If found Then
      If If(IsNothing(pnt.Name), 1, 0) = ResourceData.ReadInt32(100476) Then
        ' The name argument is Nothing here. The dialog and automatic paths pass the name they
        ' chose instead.
        Call CalibrationCalculator.ApplyPeakSelection(pnt, ResourceData.ReadInt32(100480) <> 0, ResourceData.ReadInt32(100484) <> 0, Nothing, Me.CurrentMode)
      End If
      ' The grid is reloaded from the calculator's rows before ApplyRowColors runs, so the
      ' colouring applies to the refreshed rows.
      Call CalibrationCalculator.LoadGridFromRows(Me.CurrentMode)
      Call CalibrationCalculator.ApplyRowColors(Me.CurrentMode)
      Call UpdatePointLabels(Me.CurrentMode)
      CalibrationCalculator.SelectedPeak = Nothing 'Reset the point clicked setting

      Call UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)
    End If

    ' SourceName is compared with two resource strings; a resource flag picks text or binary
    ' comparison for each, and each StrComp result is checked against a resource integer. If
    ' either check holds the grid is sorted descending, otherwise ascending. The same test is
    ' repeated in several actions below, so a change to the rule must be made in every copy.
    If (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(6194), If(ResourceData.ReadInt32(100488) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100492)) Or (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5539), If(ResourceData.ReadInt32(100496) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100500)) Then
      Call CalibrationCalculator.SortGridDescending()
    Else
      Call CalibrationCalculator.SortGridAscending()
    End If
  End Sub

  ''' <summary>
  ''' Lets the user pick a name for the clicked point from the checked values through the shared
  ''' PeakNameDialog, then runs the same assignment and refresh sequence as the automatic paths.
  ''' </summary>
  Private Sub AddCalibrationFromDialog()
    Dim pnt As CalibrationPoint = Nothing
    Dim found As Boolean = ResourceData.ReadInt32(100504) <> 0

    ' Determine if a valid calibration point was clicked on
    Dim clickX As Double = GetAnchorX()
    If clickX > ResourceData.ReadDouble(100508) Then
      pnt = CalibrationCalculator.FindBandAt(clickX, found)
    End If

    Dim selectedName As String = Nothing
    ' The dictionary maps names to values. Its null state and its size are tested separately: a
    ' size at or below the resource bound shows a message instead of the dialog.
    Dim values As Dictionary(Of String, Double) = CalibrationCalculator.GetCheckedValues()

    If If(IsNothing(values), 1, 0) = ResourceData.ReadInt32(100516) Then
      If values.Count > ResourceData.ReadInt32(100520) Then
        ' The dialog is one shared instance on AppContext. Mode, Items and StartPosition must be
        ' set before ShowDialog, which blocks until the dialog closes and returns the user's
        ' choice.
        AppContext.AppContext.PeakNameDialog.Mode = CType(ResourceData.ReadInt32(100524), DataMode)
        AppContext.AppContext.PeakNameDialog.Items = values

        AppContext.AppContext.PeakNameDialog.StartPosition = CType(ResourceData.ReadInt32(100528), FormStartPosition)
        Dim result As DialogResult = AppContext.AppContext.PeakNameDialog.ShowDialog()

        ' Retrieve the selected name and continue with assignment
        If If(result = ResourceData.ReadInt32(100532), 1, 0) = ResourceData.ReadInt32(100536) Then
          selectedName = AppContext.AppContext.PeakNameDialog.SelectedName
          If If(IsNothing(selectedName), 1, 0) = ResourceData.ReadInt32(100540) Then
            ' The assignment only goes ahead for points whose retention time is above a resource
            ' bound. Otherwise the dialog's choice is dropped without any change.
            If pnt.RetentionTime > ResourceData.ReadDouble(100544) Then
              AppContext.AppContext.PeakNameDialog.Close()

              ' After the selection is applied, FillRowFromMode writes the grid row for the chosen
              ' name at the point's Index, and SetBaseByName stores a resource-defined base value
              ' under that name.
              Call CalibrationCalculator.ApplyPeakSelection(pnt, ResourceData.ReadInt32(100552) <> 0, ResourceData.ReadInt32(100556) <> 0, selectedName, Me.CurrentMode)

              Call CalibrationCalculator.FillRowFromMode(selectedName, pnt.Index)

              Call CalibrationCalculator.SetBaseByName(ResourceData.ReadDouble(100560), selectedName)

              Call CalibrationCalculator.ApplyRowColors(Me.CurrentMode)

              Call UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)

              Call UpdatePointLabels(Me.CurrentMode)

              If (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(6194), If(ResourceData.ReadInt32(100568) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100572)) Or (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5539), If(ResourceData.ReadInt32(100576) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100580)) Then
                Call CalibrationCalculator.SortGridDescending()
              Else
                Call CalibrationCalculator.SortGridAscending()
              End If

              CalibrationCalculator.SelectedPeak = Nothing 'Reset the point clicked setting
            End If
          End If
        End If
      Else
        ' Shown when the checked-values dictionary holds no more entries than the resource bound.
        Call ShowMessage(ResourceStrings.GetString(151110), CType(ResourceData.ReadInt32(100584), MessageBoxButtons), CType(ResourceData.ReadInt32(100588), MessageBoxIcon))
      End If
    End If
  End Sub

  ''' <summary>
  ''' Picks a name for the clicked, unfixed point by bracketing its retention time. A lower
  ''' neighbour comes from names in a range below the point, an upper neighbour from the first name
  ''' in a window of the mode's average width above it, and the candidate rows are filtered by those
  ''' neighbours' levels.
  ''' </summary>
  Private Sub AutoSelectCalibrationPoint()
    ' Associates the clicked calibration point with the best suited
    ' calibration name and merges the point with it

    If IsNothing(Me.NewRTMixFile) Then
    Else
      ' Nothing is done when the resource-named series has the resource count of points, or when
      ' its Enabled state matches the resource flag.
      If Chart1.Series(ResourceStrings.GetString(18125)).Points.Count = ResourceData.ReadInt32(100592) Then Exit Sub
      If If(Chart1.Series(ResourceStrings.GetString(18125)).Enabled, 1, 0) = ResourceData.ReadInt32(100596) Then Exit Sub

      Dim clickX As Double = GetAnchorX()
      If If(Not (clickX <= ResourceData.ReadDouble(100600)), 1, 0) = ResourceData.ReadInt32(100608) Then Exit Sub

      Dim pnt As CalibrationPoint = Nothing
      Dim found As Boolean = ResourceData.ReadInt32(100612) <> 0
      pnt = CalibrationCalculator.FindBandAt(clickX, found)

      If If(found, 1, 0) = ResourceData.ReadInt32(100616) Then Exit Sub

      ' Exit if a valid point was not found
      If IsNothing(pnt) Then Exit Sub

      ' Only a point whose upper-cased name passes the comparison with one resource string
      ' continues. Upper-casing first makes a binary comparison ignore the case of the point's
      ' name.
      If StrComp(pnt.Name.ToUpper(), ResourceStrings.GetString(151181), If(ResourceData.ReadInt32(100620) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) <> ResourceData.ReadInt32(100624) Then Exit Sub

      If pnt.IsFixed Then Exit Sub

      Dim retention As Double = pnt.RetentionTime

      Dim target As String = String.Empty

      ' The candidate names and values come from the grid rows. For the two sources named by
      ' resource strings they first pass through NormalizeCalibrationNames.
      Dim candidates As Dictionary(Of String, Double) = CalibrationCalculator.GetRowValues()

      If (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5539), If(ResourceData.ReadInt32(100628) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100632)) Or (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(6194), If(ResourceData.ReadInt32(100636) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100640)) Then
        Call NormalizeCalibrationNames(candidates)
      End If

      If candidates.Count = ResourceData.ReadInt32(100644) Then Exit Sub

      ' Both lower lookups span from a resource value up to the retention time, while the upper
      ' lookups below span from the retention time over the width. The value and level
      ' dictionaries are queried with the same bounds, so a neighbour's name can be used as a key
      ' in both.
      Dim lowerValues As Dictionary(Of String, Double) = CalibrationCalculator.SelectCalibrationByValueRange(ResourceData.ReadDouble(100648), retention)
      Dim lowerLevels As Dictionary(Of String, Double) = CalibrationCalculator.SelectCalibrationByLevelRange(ResourceData.ReadDouble(100656), retention)

      Dim lowerValue As Double = ResourceData.ReadDouble(100664)
      Dim lowerLevel As Double = ResourceData.ReadDouble(100672)
      Dim lowerName As String = Nothing

      ' Keeps the last entry whose value is strictly below the retention time and stops at the
      ' first one above it. For example, values 2.0, 3.5 and 5.0 with retention 4.0 give lowerName
      ' for 3.5, and the loop ends at 5.0. An entry equal to the retention time neither updates
      ' the result nor ends the loop.
      If lowerValues.Count > ResourceData.ReadInt32(100680) Then
        For Each frq As KeyValuePair(Of String, Double) In lowerValues
          If frq.Value < retention Then
            lowerValue = frq.Value
            lowerName = frq.Key
          End If

          ' Values are in ascending order, so stop at the first one above the retention time
          If frq.Value > retention Then Exit For
        Next
      End If

      If lowerLevels.Count > ResourceData.ReadInt32(100684) Then
        ' lowerLevel changes only when a lower name was found and the level dictionary has it;
        ' otherwise it keeps its resource default.
        If lowerName IsNot Nothing AndAlso lowerLevels.ContainsKey(lowerName) Then lowerLevel = lowerLevels.Item(lowerName)
      End If

      Dim width As Double = 0
      ' Only two modes supply an average width, so in any other mode the upper window has zero
      ' width.
      If Me.CurrentMode = ResourceData.ReadInt32(100688) Then width = ChartStyles.SecondaryColors.AverageWidth
      If Me.CurrentMode = ResourceData.ReadInt32(100692) Then width = ChartStyles.TertiaryColors.AverageWidth

      Dim upperValues As Dictionary(Of String, Double) = CalibrationCalculator.SelectCalibrationByValueRange(retention, width)
      Dim upperLevels As Dictionary(Of String, Double) = CalibrationCalculator.SelectCalibrationByLevelRange(retention, width)

      Dim upperValue As Double = ResourceData.ReadDouble(100696)
      Dim upperLevel As Double = ResourceData.ReadDouble(100704)
      Dim upperName As String = Nothing

      ' Only the first entry in the dictionary's enumeration order becomes the upper neighbour.
      If upperValues.Count > ResourceData.ReadInt32(100712) Then
        For Each frq As KeyValuePair(Of String, Double) In upperValues
          upperValue = frq.Value
          upperName = frq.Key

          Exit For
        Next
      End If

      If upperLevels.Count > ResourceData.ReadInt32(100716) Then
        If upperName IsNot Nothing AndAlso upperLevels.ContainsKey(upperName) Then upperLevel = upperLevels.Item(upperName)
      End If

      ' Each flag records whether the name's empty state, as 1 or 0, matches a resource integer.
      ' The four blocks below test the two flags in different combinations.
      Dim lowerFlag As Boolean = If(String.IsNullOrEmpty(lowerName), 1, 0) = ResourceData.ReadInt32(100720)
      Dim upperFlag As Boolean = If(String.IsNullOrEmpty(upperName), 1, 0) = ResourceData.ReadInt32(100724)

      ' These four blocks are independent Ifs, not an ElseIf chain. They are evaluated in order,
      ' and if more than one matches, the last one that assigns target decides the name.
      If (If(lowerFlag, 1, 0) = ResourceData.ReadInt32(100728)) And (If(upperFlag, 1, 0) = ResourceData.ReadInt32(100732)) Then
        For Each frq As KeyValuePair(Of String, Double) In candidates
          target = frq.Key

          Exit For
        Next
      End If

      ' Takes the first candidate strictly between the two levels. With candidates 10, 20 and 30,
      ' lowerLevel 12 and upperLevel 25, the result is the name for 20.
      If lowerFlag And upperFlag Then
        For Each frq As KeyValuePair(Of String, Double) In candidates
          If frq.Value > lowerLevel And frq.Value < upperLevel Then
            target = frq.Key

            Exit For
          End If
        Next
      End If

      ' Keeps overwriting target until a value exceeds upperLevel, so the result is the last
      ' candidate at or below it. With 10, 20 and 30 and upperLevel 25, target ends on 20.
      If (If(lowerFlag, 1, 0) = ResourceData.ReadInt32(100736)) And upperFlag Then
        For Each frq As KeyValuePair(Of String, Double) In candidates
          If frq.Value > upperLevel Then Exit For

          target = frq.Key
        Next
      End If

      ' Takes the first candidate above lowerLevel. With 10, 20 and 30 and lowerLevel 12, the
      ' result is 20.
      If lowerFlag And (If(upperFlag, 1, 0) = ResourceData.ReadInt32(100740)) Then
        For Each frq As KeyValuePair(Of String, Double) In candidates
          If frq.Value > lowerLevel Then
            target = frq.Key

            Exit For
          End If
        Next
      End If

      ' With no candidate chosen the method exits, leaving the point and the grid untouched.
      If String.IsNullOrEmpty(target) Then Exit Sub

      ' Merge the calibration point with the selected name
      Call CalibrationCalculator.ApplyPeakSelection(pnt, ResourceData.ReadInt32(100744) <> 0, ResourceData.ReadInt32(100748) <> 0, target, Me.CurrentMode)

      Call CalibrationCalculator.FillRowFromMode(target, pnt.Index)

      Call CalibrationCalculator.SetBaseByName(ResourceData.ReadDouble(100752), target)

      Call CalibrationCalculator.ApplyRowColors(Me.CurrentMode)

      Call UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)

      Call UpdatePointLabels(Me.CurrentMode)

      If (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(6194), If(ResourceData.ReadInt32(100760) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100764)) Or (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5539), If(ResourceData.ReadInt32(100768) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100772)) Then
        Call CalibrationCalculator.SortGridDescending()
      Else
        Call CalibrationCalculator.SortGridAscending()
      End If

      CalibrationCalculator.SelectedPeak = Nothing 'Reset the point clicked setting

      System.Console.WriteLine(ResourceStrings.GetString(151196))
    End If
  End Sub

  ''' <summary>
  ''' Uses the same guards as the bracketing variant but lets the calculator pick the name.
  ''' FindNeighborName is used for the two resource-named sources and FindNearestName for all
  ''' others. The assignment and refresh steps that follow are the same.
  ''' </summary>
  Private Sub AutoAssignCalibrationPoint()
    ' Associates the clicked calibration point with the nearest
    ' calibration name and merges the point with it

    If IsNothing(Me.NewRTMixFile) Then Exit Sub
    If Chart1.Series(ResourceStrings.GetString(18125)).Points.Count = ResourceData.ReadInt32(100776) Then Exit Sub

    ' When the series' Enabled state matches the resource flag, the empty Then branch ends the
    ' method with no change.
    If If(Chart1.Series(ResourceStrings.GetString(18125)).Enabled, 1, 0) = ResourceData.ReadInt32(100780) Then
    Else
      ' Get the horizontal location of the click
      Dim clickX As Double = GetAnchorX()
      If If(Not (clickX <= ResourceData.ReadDouble(100784)), 1, 0) = ResourceData.ReadInt32(100792) Then Exit Sub

      ' Determine if a calibration point was clicked on
      Dim pnt As CalibrationPoint = Nothing
      Dim found As Boolean = ResourceData.ReadInt32(100796) <> 0
      pnt = CalibrationCalculator.FindBandAt(clickX, found)

      If If(found, 1, 0) = ResourceData.ReadInt32(100800) Then Exit Sub

      ' Exit if a valid point was not found
      If IsNothing(pnt) Then Exit Sub

      If StrComp(pnt.Name.ToUpper(), ResourceStrings.GetString(151181), If(ResourceData.ReadInt32(100804) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) <> ResourceData.ReadInt32(100808) Then Exit Sub

      If pnt.IsFixed Then Exit Sub

      Dim target As String = String.Empty

      If (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5539), If(ResourceData.ReadInt32(100812) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100816)) Or (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(6194), If(ResourceData.ReadInt32(100820) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100824)) Then
        target = CalibrationCalculator.FindNeighborName(pnt)
      Else
        target = CalibrationCalculator.FindNearestName(pnt)
      End If

      If String.IsNullOrEmpty(target) Then Exit Sub

      ' Merge the calibration point with the selected name
      Call CalibrationCalculator.ApplyPeakSelection(pnt, ResourceData.ReadInt32(100828) <> 0, ResourceData.ReadInt32(100832) <> 0, target, Me.CurrentMode)

      Call CalibrationCalculator.FillRowFromMode(target, pnt.Index)

      Call CalibrationCalculator.SetBaseByName(ResourceData.ReadDouble(100836), target)

      Call CalibrationCalculator.ApplyRowColors(Me.CurrentMode)

      Call UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)

      Call UpdatePointLabels(Me.CurrentMode)

      If (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(6194), If(ResourceData.ReadInt32(100844) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100848)) Or (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5539), If(ResourceData.ReadInt32(100852) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100856)) Then
        Call CalibrationCalculator.SortGridDescending()
      Else
        Call CalibrationCalculator.SortGridAscending()
      End If

      CalibrationCalculator.SelectedPeak = Nothing 'Reset the point clicked setting

      System.Console.WriteLine(ResourceStrings.GetString(151196))
    End If
  End Sub

  ''' <summary>
  ''' Marks the grid rows that belong to the clicked point's name, refreshes colours, buttons and
  ''' labels, and then scrolls to the first match once the highlighting is in place.
  ''' </summary>
  Private Sub RemoveCalibrationPoint()
    Dim pnt As CalibrationPoint = Nothing
    Dim found As Boolean = ResourceData.ReadInt32(100860) <> 0

    ' Determine if a valid calibration point was clicked on
    Dim clickX As Double = GetAnchorX()
    If clickX > ResourceData.ReadDouble(100864) Then
      pnt = CalibrationCalculator.FindBandAt(clickX, found)
    End If

    If found Then
      Call CalibrationCalculator.HighlightCalibrationRows(pnt.Name, Me.CurrentMode)

      Call CalibrationCalculator.ApplyRowColors(Me.CurrentMode)

      Call UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)

      Call UpdatePointLabels(Me.CurrentMode)

      CalibrationCalculator.SelectedPeak = Nothing 'Reset the point clicked setting

      Call CalibrationCalculator.ScrollToFirstMatch()
    End If

    ' Sorting runs even when no point was found, using the same source-based rule as the other
    ' actions.
    If (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(6194), If(ResourceData.ReadInt32(100872) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100876)) Or (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5539), If(ResourceData.ReadInt32(100880) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100884)) Then
      Call CalibrationCalculator.SortGridDescending()
    Else
      Call CalibrationCalculator.SortGridAscending()
    End If
  End Sub

  ''' <summary>
  ''' Routes the remove command by source. ReplaceCalibrationPoint always sorts the grid descending,
  ''' whereas RemoveCalibrationPoint applies the source-based sort test.
  ''' </summary>
  Private Sub DispatchRemoveCalibration()
    If (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5539), If(ResourceData.ReadInt32(100888) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100892)) Or (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(6194), If(ResourceData.ReadInt32(100896) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(100900)) Then
      Call ReplaceCalibrationPoint()
    Else
      Call RemoveCalibrationPoint()
    End If
  End Sub

  ''' <summary>
  ''' Matches RemoveCalibrationPoint but uses HighlightUnnamedRows to mark rows for the clicked
  ''' point's name.
  ''' </summary>
  Private Sub ReplaceCalibrationPoint()
    Dim pnt As CalibrationPoint = Nothing
    Dim found As Boolean = ResourceData.ReadInt32(100904) <> 0

    ' Determine if a valid calibration point is clicked on
    Dim clickX As Double = GetAnchorX()
    If clickX > ResourceData.ReadDouble(100908) Then
      pnt = CalibrationCalculator.FindBandAt(clickX, found)
    End If

    If found Then
      Call CalibrationCalculator.HighlightUnnamedRows(pnt.Name, Me.CurrentMode)

      Call CalibrationCalculator.ApplyRowColors(Me.CurrentMode)

      Call UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)

      Call UpdatePointLabels(Me.CurrentMode)

      CalibrationCalculator.SelectedPeak = Nothing 'Reset the point clicked setting

      Call CalibrationCalculator.ScrollToFirstMatch()
    End If

    Call CalibrationCalculator.SortGridDescending()
  End Sub

  ''' <summary>
  ''' Applies the selection to the clicked point and to every later point whose name state matches.
  ''' The walk starts at the clicked point's Index, and in one mode it also covers matching
  ''' ChannelThreePeaks entries selected by retention time.
  ''' </summary>
  Private Sub ApplyCalibrationRange()
    Dim pnt As CalibrationPoint = Nothing
    Dim found As Boolean = ResourceData.ReadInt32(100916) <> 0

    ' Starts from a resource default. It is replaced by the clicked point's retention time once a
    ' point is found.
    Dim retention As Double = ResourceData.ReadDouble(100924)

    ' Determine if a valid calibration point is clicked on
    Dim clickX As Double = GetAnchorX()
    If clickX > ResourceData.ReadDouble(100932) Then
      pnt = CalibrationCalculator.FindBandAt(clickX, found)
    End If

    If found Then
      ' The chart range and cursors are refreshed once before the changes and again after them, so
      ' the chart shows the final assignments.
      Call RefreshChartRange()
      Call RefreshChartCursors()

      ' Saved before pnt is reused as the loop variable, because the ChannelThreePeaks filter
      ' below must compare against the clicked point, not the last point visited.
      retention = pnt.RetentionTime

      If If(IsNothing(pnt.Name), 1, 0) = ResourceData.ReadInt32(100940) Then
        If Me.CurrentMode = ResourceData.ReadInt32(100944) Then
          ' The clicked point's Index is the starting position in BackupPoints. The array
          ' dimension, the step and the mode passed to ApplyPeakSelection all come from resource
          ' integers.
          For i As Integer = pnt.Index To CalibrationCalculator.BackupPoints.GetUpperBound(ResourceData.ReadInt32(100948)) Step ResourceData.ReadInt32(100968)
            pnt = CalibrationCalculator.BackupPoints(i)

            If If(IsNothing(pnt.Name), 1, 0) = ResourceData.ReadInt32(100952) Then
              Call CalibrationCalculator.ApplyPeakSelection(pnt, ResourceData.ReadInt32(100956) <> 0, ResourceData.ReadInt32(100960) <> 0, Nothing, CType(ResourceData.ReadInt32(100964), PlotMode))
            End If
          Next

          ' ChannelThreePeaks is tested for Nothing before GetUpperBound is called on it.
          If If(IsNothing(CalibrationCalculator.ChannelThreePeaks), 1, 0) = ResourceData.ReadInt32(100972) Then
            For j As Integer = ResourceData.ReadInt32(100980) To CalibrationCalculator.ChannelThreePeaks.GetUpperBound(ResourceData.ReadInt32(100976)) Step ResourceData.ReadInt32(101008)
              ' An entry passes only when both parts match their resource integers: its
              ' RetentionTime compared with the saved retention, and its name state. And evaluates
              ' both parts for every entry.
              If (If(Not (CalibrationCalculator.ChannelThreePeaks(j).RetentionTime >= retention), 1, 0) = ResourceData.ReadInt32(100984)) And (If(IsNothing(CalibrationCalculator.ChannelThreePeaks(j).Name), 1, 0) = ResourceData.ReadInt32(100988)) Then
                pnt = CalibrationCalculator.ChannelThreePeaks(j)

                If If(IsNothing(pnt.Name), 1, 0) = ResourceData.ReadInt32(100992) Then
                  Call CalibrationCalculator.ApplyPeakSelection(pnt, ResourceData.ReadInt32(100996) <> 0, ResourceData.ReadInt32(101000) <> 0, Nothing, CType(ResourceData.ReadInt32(101004), PlotMode))
                End If
              End If
            Next
          End If
        End If

        ' In this mode the walk covers only ChannelThreePeaks, starting at pnt.Index.
        If Me.CurrentMode = ResourceData.ReadInt32(101012) Then
          For k As Integer = pnt.Index To CalibrationCalculator.ChannelThreePeaks.GetUpperBound(ResourceData.ReadInt32(101016)) Step ResourceData.ReadInt32(101036)
            pnt = CalibrationCalculator.ChannelThreePeaks(k)

            If If(IsNothing(pnt.Name), 1, 0) = ResourceData.ReadInt32(101020) Then
              Call CalibrationCalculator.ApplyPeakSelection(pnt, ResourceData.ReadInt32(101024) <> 0, ResourceData.ReadInt32(101028) <> 0, Nothing, CType(ResourceData.ReadInt32(101032), PlotMode))
            End If
          Next
        End If
      End If

      ' After the arrays change, the grid is reloaded from rows before colours and labels so that
      ' both reflect the new assignments.
      Call CalibrationCalculator.LoadGridFromRows(Me.CurrentMode)
      Call CalibrationCalculator.ApplyRowColors(Me.CurrentMode)
      Call UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)
      Call UpdatePointLabels(Me.CurrentMode)

      CalibrationCalculator.SelectedPeak = Nothing 'Reset the point clicked setting

      Call RefreshChartRange()
      Call RefreshChartCursors()

      Call CalibrationCalculator.ScrollToFirstMatch()
    End If

    If (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(6194), If(ResourceData.ReadInt32(101040) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(101044)) Or (StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5539), If(ResourceData.ReadInt32(101048) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(101052)) Then
      Call CalibrationCalculator.SortGridDescending()
    Else
      Call CalibrationCalculator.SortGridAscending()
    End If
  End Sub

  ''' <summary>
  ''' For each selected grid row, removes the row, finds the same name in BackupPoints and in
  ''' ChannelThreePeaks, and re-applies each match with a resource-defined name and mode. The grid
  ''' and the labels of both modes are rebuilt only after the loop has finished.
  ''' </summary>
  Private Sub RemoveSelectedCalibrationRows()
    Dim rowName As String = Nothing
    Dim index As Integer = ResourceData.ReadInt32(101060)
    If Me.gridCalibrationTable.SelectedRows.Count > ResourceData.ReadInt32(101064) Then
      For Each selRow As DataGridViewRow In Me.gridCalibrationTable.SelectedRows
        ' The row's name is read from a resource-indexed cell before the row is removed, because
        ' after removal that index no longer points to the same row.
        rowName = CStr(Me.gridCalibrationTable.Rows(selRow.Index).Cells(ResourceData.ReadInt32(101068)).Value)

        ' Remove the row
        Call Me.gridCalibrationTable.Rows.Remove(Me.gridCalibrationTable.Rows(selRow.Index))

        index = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.BackupPoints, rowName)

        ' IndexOfPeak's result is used only when it is above a resource bound; otherwise that
        ' array is skipped for this name.
        If index > ResourceData.ReadInt32(101072) Then
          Dim backupPoint As CalibrationPoint = CalibrationCalculator.GetPeakAt(index, CType(ResourceData.ReadInt32(101076), PlotMode))
          Call CalibrationCalculator.ApplyPeakSelection(backupPoint, ResourceData.ReadInt32(101080) <> 0, ResourceData.ReadInt32(101084) <> 0, ResourceStrings.GetString(130531), CType(ResourceData.ReadInt32(101088), PlotMode))
        End If

        index = ResourceData.ReadInt32(101092)

        index = CalibrationCalculator.IndexOfPeak(CalibrationCalculator.ChannelThreePeaks, rowName)

        If index > ResourceData.ReadInt32(101096) Then
          Dim channelPoint As CalibrationPoint = CalibrationCalculator.GetPeakAt(index, CType(ResourceData.ReadInt32(101100), PlotMode))
          Call CalibrationCalculator.ApplyPeakSelection(channelPoint, ResourceData.ReadInt32(101104) <> 0, ResourceData.ReadInt32(101108) <> 0, ResourceStrings.GetString(130531), CType(ResourceData.ReadInt32(101112), PlotMode))
        End If
      Next selRow

      ' Rows are reloaded and the grid rebuilt once for the whole batch, not once per removed row.
      Call CalibrationCalculator.LoadRowsKeepingValues(ResourceData.ReadInt32(101116) <> 0)
      Call CalibrationCalculator.LoadGridFromRows(Me.CurrentMode)
      Call CalibrationCalculator.ApplyRowColors(Me.CurrentMode)
      Call UpdateButtonStates(btnCalibrationSaveAsActiveRTMix)

      ' Labels are refreshed for two resource-defined modes because rows may have been re-applied
      ' in both arrays, not only in the current mode.
      Call UpdatePointLabels(CType(ResourceData.ReadInt32(101120), PlotMode))
      Call UpdatePointLabels(CType(ResourceData.ReadInt32(101124), PlotMode))

    Else
      Call ShowMessage(ResourceStrings.GetString(151301), CType(ResourceData.ReadInt32(101128), MessageBoxButtons), CType(ResourceData.ReadInt32(101132), MessageBoxIcon))
    End If
  End Sub

  ''' <summary>
  ''' Takes the clicked point's area as the area-reject value. The area is shown formatted in the
  ''' text box and stored, rounded, as the threshold of the style that matches the current mode.
  ''' </summary>
  Private Sub ApplyAreaRejectValue()
    Dim pnt As CalibrationPoint = Nothing
    Dim found As Boolean = ResourceData.ReadInt32(101136) <> 0

    Dim clickX As Double = GetAnchorX()
    If clickX > ResourceData.ReadDouble(101140) Then
      pnt = CalibrationCalculator.FindBandAt(clickX, found)
    End If

    If IsNothing(pnt) Then
      Return
    End If

    ' A point with an empty name leaves everything unchanged, and ClearPendingCalibration is not
    ' called in that case either.
    If String.IsNullOrEmpty(pnt.Name) Then
    Else
      If StrComp(pnt.Name.ToUpper(), ResourceStrings.GetString(151181), If(ResourceData.ReadInt32(101148) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) <> ResourceData.ReadInt32(101152) Then Exit Sub

      If found Then
        Me.txtCalibrationAreaReject.Text = Format(pnt.Area, ResourceStrings.GetString(105607))
        Dim mode As PlotMode = Me.CurrentMode
        ' The mode is shifted by a resource offset before the cases are matched. A difference of 1
        ' sets PrimaryColors, 0 sets SecondaryColors and 3 sets TertiaryColors. Any other
        ' difference, such as 2, changes no style threshold, although the text box has already
        ' been updated.
        Select Case CInt(mode) - ResourceData.ReadInt32(101156)
          Case 1
            ' Rounding uses a resource-defined number of digits. For example, an area of 123.456
            ' rounded to 1 digit is stored as 123.5.
            ChartStyles.PrimaryColors.Threshold = Math.Round(pnt.Area, ResourceData.ReadInt32(101160))
          Case 0
            ChartStyles.SecondaryColors.Threshold = Math.Round(pnt.Area, ResourceData.ReadInt32(101164))
          Case 3
            ChartStyles.TertiaryColors.Threshold = Math.Round(pnt.Area, ResourceData.ReadInt32(101168))
        End Select
      End If

      ' Runs whenever the name check passes, even if found was false and no threshold was written.
      Call Me.ClearPendingCalibration()
    End If
  End Sub

  ''' <summary>
  ''' Loads the names sorted by value from the table file in AppSettings, upper-cases them, and
  ''' moves one resource-named entry relative to another. It then writes the reordered names and e's
  ''' entries to the console. Within this method e is only enumerated, and the names array is local.
  ''' </summary>
  Private Sub NormalizeCalibrationNames(ByRef e As Dictionary(Of String, Double))
    If IsNothing(e) Then
    Else
      If e.Count = ResourceData.ReadInt32(101172) Then
        Exit Sub
      End If

      Dim names As String()
      names = TableFile.GetNamesSortedByValue(AppSettings.GetTableFileName())
      ' An empty name list ends the method before any index lookup.
      If names.Count = ResourceData.ReadInt32(101176) Then
        Exit Sub
      End If

      ' Names are upper-cased in place because Array.IndexOf compares exactly. The two lookups
      ' below therefore match only when the resource strings use the same case.
      For i As Integer = ResourceData.ReadInt32(101184) To names.Length - ResourceData.ReadInt32(101180) Step ResourceData.ReadInt32(101188)
        names(i) = names(i).ToUpper()
      Next

      Dim firstIndex As Integer = Array.IndexOf(names, ResourceStrings.GetString(124447))
      ' Array.IndexOf yields -1 for an absent name. Each position is checked against a resource
      ' integer before it is used as an index.
      If firstIndex = ResourceData.ReadInt32(101192) Then
        Exit Sub
      End If

      Dim secondIndex As Integer = Array.IndexOf(names, ResourceStrings.GetString(124462))
      If secondIndex = ResourceData.ReadInt32(101196) Then
        Exit Sub
      End If

      ' MoveArrayItem receives the positions of the two resource-named entries in the upper-cased
      ' array.
      Call GeneralHelpers.MoveArrayItem(names, firstIndex, secondIndex)

      For j As Integer = ResourceData.ReadInt32(101204) To names.Length - ResourceData.ReadInt32(101200) Step ResourceData.ReadInt32(101208)
        ' One resource format string is used for both listings: each name with its position, then
        ' each dictionary key with its value.
        Console.WriteLine(String.Format(ResourceStrings.GetString(151475), names(j), j))
      Next

      For Each hh As KeyValuePair(Of String, Double) In e
        Console.WriteLine(String.Format(ResourceStrings.GetString(151475), hh.Key, hh.Value))
      Next
    End If
  End Sub
End Class
