' Reads and writes cut-point settings in an INI file under the application directory, and turns
' them into arrays of SDProcLib.CutPointItem for the calibration display. Each Save method opens
' the file and writes one byte, integer or double under a SettingsStore.CutPointSetting key. The
' Is...Enabled readers and ReadClampedCount read such values back, falling back to resource-read
' defaults when the path is empty or the file is missing. LoadCutPoints drives the main path: it
' reads the flags, builds items with BuildCutPointItems, fills times through CurveCalculations,
' optionally pins the start, trims the array against CalibrationCalculator.ActivePoints, copies
' point times into item boundaries and computes percents. The trimming and filling steps take the
' array ByRef and may swap it for a new, shorter one, so each later step sees the earlier step's
' result.
Imports System.IO
Imports SDProcLib

Public Module CutPointProcessor

    ''' <summary>
    ''' Every setting reader and writer opens a fresh IniFile on this path. When the path is empty
    ''' or names no existing file, the readers return their defaults and BuildCutPointItems returns
    ''' Nothing.
    ''' </summary>
    Public DataFilePath As String = AppContext.AppInfo.Info.DirectoryPath & ResourceStrings.GetString(192794)

    ''' <summary>
    ''' FirstIndex and LastIndex bound the loop in BuildCutPointItems, where each index becomes an
    ''' item ID, a name suffix and the key text for that item's stored doubles.
    ''' </summary>
    Public FirstIndex As Integer = ResourceData.ReadInt32(140444)
    Public LastIndex As Integer = ResourceData.ReadInt32(140448)

    ''' <summary>
    ''' Rounding digit counts: _limitDigits is passed to ConvertLimit, _timeDigits rounds the limit
    ''' start time and every converted time, and _percentDigits rounds each item's Percent.
    ''' </summary>
    Private _limitDigits As Integer = ResourceData.ReadInt32(140452)
    Private _timeDigits As Integer = ResourceData.ReadInt32(140456)
    Private _percentDigits As Integer = ResourceData.ReadInt32(140460)
    ''' <summary>
    ''' These are what ConvertLimit returns instead of interpolating when the limit time is NaN, one
    ''' for each unit choice.
    ''' </summary>
    Private _nanValue As Double = ResourceData.ReadDouble(140464)
    Private _nanSecondaryValue As Double = ResourceData.ReadDouble(140472)
    Private _spareCount As Integer = ResourceData.ReadInt32(140480)

    ''' <summary>
    ''' Writes one of two resource-read bytes, picked by enabled, under the shared section. The
    ''' Is...Enabled readers treat a stored byte above a resource-read threshold as on.
    ''' </summary>
    Public Sub SaveChannelOne(enabled As Boolean)
        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        ' Casting the number to CutPointSetting and calling ToString makes the INI key the enum
        ' member's name rather than its number. A number that is no defined member would come out
        ' as its digits instead.
        Dim key As String = CType(ResourceData.ReadInt32(139632), SettingsStore.CutPointSetting).ToString()
        ' CByte throws OverflowException for a resource value outside 0 to 255, so both byte
        ' values must fit in a byte.
        Dim value As Byte = CByte(ResourceData.ReadInt32(139636))
        If enabled Then value = CByte(ResourceData.ReadInt32(139640))
        SettingsStore.SetByteByName(section, key, value, settingsFile)
    End Sub

    ''' <summary>
    ''' Same steps as SaveChannelOne, with its own key and its own pair of byte values.
    ''' </summary>
    Public Sub SaveChannelTwo(enabled As Boolean)
        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(139644), SettingsStore.CutPointSetting).ToString()
        Dim value As Byte = CByte(ResourceData.ReadInt32(139648))
        If enabled Then value = CByte(ResourceData.ReadInt32(139652))
        SettingsStore.SetByteByName(section, key, value, settingsFile)
    End Sub

    ''' <summary>
    ''' Same steps as SaveChannelOne, with a third key and byte pair.
    ''' </summary>
    Public Sub SaveChannelThree(enabled As Boolean)
        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(139656), SettingsStore.CutPointSetting).ToString()
        Dim value As Byte = CByte(ResourceData.ReadInt32(139660))
        If enabled Then value = CByte(ResourceData.ReadInt32(139664))
        SettingsStore.SetByteByName(section, key, value, settingsFile)
    End Sub

    ''' <summary>
    ''' Same steps as SaveChannelOne, with a fourth key and byte pair.
    ''' </summary>
    Public Sub SaveChannelFour(enabled As Boolean)
        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(139668), SettingsStore.CutPointSetting).ToString()
        Dim value As Byte = CByte(ResourceData.ReadInt32(139672))
        If enabled Then value = CByte(ResourceData.ReadInt32(139676))
        SettingsStore.SetByteByName(section, key, value, settingsFile)
    End Sub

    ''' <summary>
    ''' Same steps as SaveChannelOne, with a fifth key and byte pair.
    ''' </summary>
    Public Sub SaveChannelFive(enabled As Boolean)
        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(139680), SettingsStore.CutPointSetting).ToString()
        Dim value As Byte = CByte(ResourceData.ReadInt32(139684))
        If enabled Then value = CByte(ResourceData.ReadInt32(139688))
        SettingsStore.SetByteByName(section, key, value, settingsFile)
    End Sub

    ''' <summary>
    ''' Same steps as SaveChannelOne, with a sixth key and byte pair.
    ''' </summary>
    Public Sub SaveChannelSix(enabled As Boolean)
        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(139692), SettingsStore.CutPointSetting).ToString()
        Dim value As Byte = CByte(ResourceData.ReadInt32(139696))
        If enabled Then value = CByte(ResourceData.ReadInt32(139700))
        SettingsStore.SetByteByName(section, key, value, settingsFile)
    End Sub

    ''' <summary>
    ''' Unlike the byte savers, this passes the key number as the CutPointSetting value itself, not
    ''' as its name. The round trip through CStr and CInt leaves the number unchanged.
    ''' </summary>
    Public Sub SaveIndexSetting(index As Integer)
        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CStr(ResourceData.ReadInt32(139704))
        SettingsStore.SetCutPointInt(section, CType(CInt(key), SettingsStore.CutPointSetting), index, settingsFile)
    End Sub

    ''' <summary>
    ''' Passes the cut-point index as text in the first argument, so each index has its own stored
    ''' value. BuildCutPointItems reads values back by passing the same index text to
    ''' GetCutPointDouble.
    ''' </summary>
    Public Sub SaveIndexedDouble(index As Integer, value As Double)
        Dim settingsFile As New IniFile(DataFilePath)
        SettingsStore.SetCutPointDouble(index.ToString(), CType(ResourceData.ReadInt32(139708), SettingsStore.CutPointSetting), value, settingsFile)
    End Sub

    ''' <summary>
    ''' Same as SaveIndexedDouble but under a different CutPointSetting, so one index can hold both
    ''' values side by side.
    ''' </summary>
    Public Sub SaveIndexedOffset(index As Integer, value As Double)
        Dim settingsFile As New IniFile(DataFilePath)
        SettingsStore.SetCutPointDouble(index.ToString(), CType(ResourceData.ReadInt32(139712), SettingsStore.CutPointSetting), value, settingsFile)
    End Sub

    ''' <summary>
    ''' Parses each item's CP1 and CP2 text as numbers and maps them through
    ''' CurveCalculations.InterpolateTime for the chosen unit. It stores the rounded results in
    ''' Time1 and Time2, leaving CP1 and CP2 as text. Entries that are Nothing, such as the slots
    ''' below FirstIndex, are skipped.
    ''' </summary>
    Private Sub ConvertTimes(ByRef items As SDProcLib.CutPointItem(), useSecondary As Boolean, digits As Integer)
        If IsNothing(items) Then Exit Sub
        If items.Count = ResourceData.ReadInt32(139716) Then Exit Sub
        Dim lastItem As Integer = items.Count - ResourceData.ReadInt32(139720)
        For i As Integer = ResourceData.ReadInt32(139724) To lastItem Step ResourceData.ReadInt32(139744)
            If IsNothing(items(i)) Then Continue For
            ' Double.TryParse writes 0 into its output on failure, so a CP1 or CP2 text that does
            ' not parse yields the time for 0, not the value preloaded here.
            Dim startValue As Double = ResourceData.ReadDouble(139728)
            Dim endValue As Double = ResourceData.ReadDouble(139736)
            Double.TryParse(items(i).CP1, startValue)
            Dim parsed As Boolean = Double.TryParse(items(i).CP2, endValue)
            ' Both ends go through the same interpolation call with the same unit flag, so start
            ' and end times are on one scale.
            Dim startTime As Double = CurveCalculations.InterpolateTime(startValue, useSecondary)
            Dim endTime As Double = CurveCalculations.InterpolateTime(endValue, useSecondary)
            items(i).Time1 = Math.Round(startTime, digits)
            items(i).Time2 = Math.Round(endTime, digits)
        Next
    End Sub

    ''' <summary>
    ''' Not Used. Cut Point info contained in proc file.
    ''' </summary>
    Private Sub ApplyProcOffset(ByRef items As SDProcLib.CutPointItem(), offset As Double)

    End Sub

    ''' <summary>
    ''' Overwrites the start side (CP1 and Time1) of items from startIndex onward with the limit
    ''' value and its time, leaving the end side alone. A NaN in either input leaves the array
    ''' unchanged.
    ''' </summary>
    Private Sub SetStartCutPoint(ByRef items As SDProcLib.CutPointItem(), limitValue As Double, limitTime As Double)
        If IsNothing(items) Then Exit Sub
        If items.Count = ResourceData.ReadInt32(139748) Then Exit Sub
        If Double.IsNaN(limitValue) Then Exit Sub
        If Double.IsNaN(limitTime) Then Exit Sub
        Dim startIndex As Integer = ResourceData.ReadInt32(139752)
        startIndex = ResourceData.ReadInt32(139756)
        For i As Integer = startIndex To items.Count - ResourceData.ReadInt32(139760) Step ResourceData.ReadInt32(139764)
            If IsNothing(items(i)) Then Continue For
            items(i).CP1 = limitValue.ToString()
            ' Time1 receives limitTime after a round trip through its string form in the current
            ' culture.
            items(i).Time1 = CDbl(limitTime.ToString())
        Next
    End Sub

    ''' <summary>
    ''' Not used. Cut Point info contained in proc file.
    ''' </summary>
    Private Sub ApplyProcRange(ByRef items As SDProcLib.CutPointItem(), lowerValue As Double, upperValue As Double)

    End Sub

    ''' <summary>
    ''' Drops every item before the one named like the first qualifying active point, so the list
    ''' starts at the first point shown. If no point qualifies, the array is left as it is.
    ''' </summary>
    Private Sub KeepFromFirstDisplayed(ByRef items As SDProcLib.CutPointItem())
        If IsNothing(items) Then Exit Sub
        If items.Count = ResourceData.ReadInt32(139768) Then Exit Sub
        If IsNothing(CalibrationCalculator.ActivePoints) Then Exit Sub
        If CalibrationCalculator.ActivePoints.Count = ResourceData.ReadInt32(139772) Then Exit Sub

        Dim firstName As String = String.Empty
        For p As Integer = ResourceData.ReadInt32(139780) To CalibrationCalculator.ActivePoints.Count - ResourceData.ReadInt32(139776) Step ResourceData.ReadInt32(139788)
            Dim point As New CalibrationCalculator.CalibrationPoint
            point = CalibrationCalculator.ActivePoints(p)
            If IsNothing(point.Name) Then Continue For
            Dim hasLabel As Boolean = CalibrationCalculator.HasPointLabel(point.Name)
            ' A point counts only when HasPointLabel's result, taken as 1 or 0, differs from the
            ' resource-read value. The first such point in list order wins.
            If If(hasLabel, 1, 0) = ResourceData.ReadInt32(139784) Then Continue For
            firstName = point.Name
            Exit For
        Next

        If String.IsNullOrEmpty(firstName) Then Exit Sub

        Dim startIndex As Integer = ResourceData.ReadInt32(139792)
        For i As Integer = ResourceData.ReadInt32(139800) To items.Count - ResourceData.ReadInt32(139796) Step ResourceData.ReadInt32(139812)
            If IsNothing(items(i)) Then Continue For
            ' Both sides are upper-cased before comparing, so "ab" and "AB" match.
            If items(i).Name.ToUpper() = firstName.ToUpper() Then
                startIndex = i
                Exit For
            End If
        Next
        ' startIndex is compared with a resource-read value; an equal value ends the method
        ' without trimming. Otherwise everything from startIndex on is kept.
        If startIndex = ResourceData.ReadInt32(139816) Then Exit Sub

        ' Counts the items from startIndex to the end. For example, 10 items with a match at index
        ' 3 keep 7.
        Dim keptCount As Integer = items.Count - startIndex
        Dim kept(keptCount + ResourceData.ReadInt32(139820) - 1) As CutPointItem

        Dim position As Integer = ResourceData.ReadInt32(139824)
        For i As Integer = ResourceData.ReadInt32(139832) To items.Count - ResourceData.ReadInt32(139828) Step ResourceData.ReadInt32(139840)
            ' Items before the match are skipped. position moves before each store, so kept fills
            ' in the same order as items.
            If i < startIndex Then Continue For
            position += ResourceData.ReadInt32(139836)
            kept(position) = items(i)
        Next

        ' ReDim without Preserve allocates a new array, which the loop then fills from kept.
        ' Because items is ByRef, the caller's variable now holds the shorter array.
        ReDim items(kept.Count + ResourceData.ReadInt32(139844) - 1)
        For i As Integer = ResourceData.ReadInt32(139852) To kept.Count - ResourceData.ReadInt32(139848) Step ResourceData.ReadInt32(139856)
            items(i) = kept(i)
        Next

    End Sub

    ''' <summary>
    ''' Mirror of KeepFromFirstDisplayed: drops every item after the one named like the last
    ''' qualifying active point, keeping that item and those before it.
    ''' </summary>
    Private Sub KeepUntilLastDisplayed(ByRef items As SDProcLib.CutPointItem())
        If IsNothing(items) Then Exit Sub
        If items.Count = ResourceData.ReadInt32(139860) Then Exit Sub
        If IsNothing(CalibrationCalculator.ActivePoints) Then Exit Sub
        If CalibrationCalculator.ActivePoints.Count = ResourceData.ReadInt32(139864) Then Exit Sub

        Dim lastName As String = String.Empty
        ' The loop runs from the end of ActivePoints toward its start, which in a For loop
        ' requires the resource-read step to be negative. The first qualifying point met is then
        ' the last one in list order.
        For p As Integer = CalibrationCalculator.ActivePoints.Count - ResourceData.ReadInt32(139868) To ResourceData.ReadInt32(139880) Step ResourceData.ReadInt32(139876)
            Dim point As New CalibrationCalculator.CalibrationPoint
            point = CalibrationCalculator.ActivePoints(p)
            If IsNothing(point.Name) Then Continue For
            Dim hasLabel As Boolean = CalibrationCalculator.HasPointLabel(point.Name)
            If If(hasLabel, 1, 0) = ResourceData.ReadInt32(139872) Then Continue For
            lastName = point.Name
            Exit For
        Next

        If String.IsNullOrEmpty(lastName) Then Exit Sub

        Dim endIndex As Integer = ResourceData.ReadInt32(139884)
        For i As Integer = ResourceData.ReadInt32(139892) To items.Count - ResourceData.ReadInt32(139888) Step ResourceData.ReadInt32(139904)
            If IsNothing(items(i)) Then Continue For
            If items(i).Name.ToUpper() = lastName.ToUpper() Then
                endIndex = i
                Exit For
            End If
        Next
        ' As in KeepFromFirstDisplayed, a match index equal to this resource-read value leaves the
        ' array untouched.
        If endIndex = ResourceData.ReadInt32(139908) Then Exit Sub

        ' The copy runs up to and including endIndex. For example, a match at index 5 keeps item 5
        ' and every item before it, down to the loop's start value.
        Dim keptCount As Integer = endIndex
        Dim kept(keptCount + ResourceData.ReadInt32(139912) - 1) As CutPointItem
        For i As Integer = ResourceData.ReadInt32(139916) To keptCount Step ResourceData.ReadInt32(139920)
            kept(i) = items(i)
        Next

        ReDim items(kept.Count + ResourceData.ReadInt32(139924) - 1)
        For i As Integer = ResourceData.ReadInt32(139932) To kept.Count - ResourceData.ReadInt32(139928) Step ResourceData.ReadInt32(139936)
            items(i) = kept(i)
        Next
    End Sub

    ''' <summary>
    ''' Keeps only items whose names appear among the active points, in the order the items already
    ''' have. Unlike the two trims above, every named point counts here, with no HasPointLabel test.
    ''' </summary>
    Private Sub KeepSelectedPoints(ByRef items As SDProcLib.CutPointItem())
        If IsNothing(items) Then Exit Sub
        If items.Count = ResourceData.ReadInt32(139940) Then Exit Sub
        If IsNothing(CalibrationCalculator.ActivePoints) Then Exit Sub
        If CalibrationCalculator.ActivePoints.Count = ResourceData.ReadInt32(139944) Then Exit Sub

        Dim names As New List(Of String)
        For p As Integer = ResourceData.ReadInt32(139952) To CalibrationCalculator.ActivePoints.Count - ResourceData.ReadInt32(139948) Step ResourceData.ReadInt32(139956)
            Dim point As New CalibrationCalculator.CalibrationPoint
            point = CalibrationCalculator.ActivePoints(p)
            If IsNothing(point) Then Continue For
            If String.IsNullOrEmpty(point.Name) Then Continue For
            names.Add(point.Name.ToUpper())
        Next
        If names.Count = ResourceData.ReadInt32(139960) Then Exit Sub

        Dim nameCount As Integer = names.Count
        ' kept is sized from the number of point names, not items. When fewer items match than
        ' there are names, its trailing slots stay Nothing and are copied back as such; later
        ' steps skip Nothing entries.
        Dim kept(nameCount + ResourceData.ReadInt32(139964) - 1) As CutPointItem

        Dim position As Integer = ResourceData.ReadInt32(139968)
        For i As Integer = ResourceData.ReadInt32(139976) To items.Count - ResourceData.ReadInt32(139972) Step ResourceData.ReadInt32(139984)
            If IsNothing(items(i)) Then Continue For
            If String.IsNullOrEmpty(items(i).Name) Then Continue For
            Dim itemName As String = items(i).Name.ToUpper()
            ' Contains only tests for presence, so a point name listed twice does not make an item
            ' be kept twice.
            If names.Contains(itemName) Then
                position += ResourceData.ReadInt32(139980)
                kept(position) = items(i)
            End If
        Next

        ReDim items(kept.Count + ResourceData.ReadInt32(139988) - 1)
        For i As Integer = ResourceData.ReadInt32(139996) To kept.Count - ResourceData.ReadInt32(139992) Step ResourceData.ReadInt32(140000)
            items(i) = kept(i)
        Next
    End Sub

    ''' <summary>
    ''' Not used. Data points are the same for CP.
    ''' </summary>
    Private Sub UpdateDataPoints(ByRef items As SDProcLib.CutPointItem(), useSecondary As Boolean, keepStarts As Boolean, digits As Integer)

    End Sub

    ''' <summary>
    ''' Moves cut-point boundaries onto the active calibration points. It first builds three lists
    ''' of upper-cased point names, rounded adjusted times and interpolated values, all indexed
    ''' alike. Then each item whose name matches a point gets that point's time and value as its end
    ''' (Time2, CP2), and unless keepStarts is set, the following item may get them as its start.
    ''' </summary>
    Private Sub ApplyPointTimes(ByRef items As SDProcLib.CutPointItem(), useSecondary As Boolean, keepStarts As Boolean, valueDigits As Integer, timeDigits As Integer)
        If IsNothing(items) Then Exit Sub
        If items.Count = ResourceData.ReadInt32(140004) Then Exit Sub
        If IsNothing(CalibrationCalculator.ActivePoints) Then Exit Sub
        If CalibrationCalculator.ActivePoints.Count = ResourceData.ReadInt32(140008) Then Exit Sub
        Dim names As New List(Of String)
        Dim values As New List(Of Double)
        Dim times As New List(Of Double)
        For p As Integer = ResourceData.ReadInt32(140016) To CalibrationCalculator.ActivePoints.Count - ResourceData.ReadInt32(140012) Step ResourceData.ReadInt32(140040)
            Dim point As New CalibrationCalculator.CalibrationPoint
            point = CalibrationCalculator.ActivePoints(p)
            If IsNothing(point) Then Continue For
            If String.IsNullOrEmpty(point.Name) Then Continue For
            ' Points with a NaN RetentionTime are left out of all three lists, although the time
            ' actually stored is AdjustedTime.
            If Double.IsNaN(point.RetentionTime) Then Continue For
            names.Add(point.Name.ToUpper())
            times.Add(Math.Round(point.AdjustedTime, timeDigits))
            Dim secondaryValue As Double = ResourceData.ReadDouble(140020)
            Dim primaryValue As Double = ResourceData.ReadDouble(140028)
            ' primaryValue and secondaryValue are read after this call as its results, one per
            ' unit; the loop keeps the one that matches useSecondary.
            CurveCalculations.InterpolateAt(point.AdjustedTime, primaryValue, secondaryValue)
            ' names and times gain one entry per accepted point, and values must gain exactly one
            ' too, because the pointIndex found in names is used to read times and values.
            If useSecondary Then values.Add(Math.Round(secondaryValue, valueDigits))
            If If(useSecondary, 1, 0) = ResourceData.ReadInt32(140036) Then values.Add(Math.Round(primaryValue, valueDigits))
        Next
        If names.Count = ResourceData.ReadInt32(140044) Then Exit Sub
        For i As Integer = ResourceData.ReadInt32(140052) To items.Count - ResourceData.ReadInt32(140048) Step ResourceData.ReadInt32(140092)
            If IsNothing(items(i)) Then Continue For
            If String.IsNullOrEmpty(items(i).Name) Then Continue For
            Dim itemName As String = items(i).Name.ToUpper()
            ' IndexOf returns -1 for a missing name. With duplicate point names it returns the
            ' first match, so a repeated name always takes the earlier point's time and value.
            Dim pointIndex As Integer = names.IndexOf(itemName)
            If pointIndex < ResourceData.ReadInt32(140056) Then Continue For
            Dim pointTime As Double = times(pointIndex)
            Dim pointValue As Double = values(pointIndex)
            If Double.IsNaN(pointTime) Then Continue For
            If Double.IsNaN(pointValue) Then Continue For
            items(i).Time2 = pointTime
            items(i).CP2 = pointValue.ToString()
            ' LoadCutPoints passes its applyLimit flag here, so starts pinned by SetStartCutPoint
            ' are not replaced by point times.
            If keepStarts Then Continue For
            ' The numbers come from ParseLeadingInt on this item's name and the next item's name.
            ' The next start is copied only when their difference passes the resource-read test;
            ' for example, numbers 7 and 8 give a difference of 1.
            Dim currentNumber As Integer = ParseLeadingInt(itemName)
            ' Guards the look-ahead so that i plus the offset stays inside the array before the
            ' next item is touched.
            If i < items.Count - ResourceData.ReadInt32(140060) Then
                If IsNothing(items(i + ResourceData.ReadInt32(140064))) Then Continue For
                If String.IsNullOrEmpty(items(i + ResourceData.ReadInt32(140068)).Name) Then Continue For
                Dim nextNumber As Integer = ParseLeadingInt(items(i + ResourceData.ReadInt32(140072)).Name)
                If If(nextNumber - currentNumber = ResourceData.ReadInt32(140076), 1, 0) = ResourceData.ReadInt32(140080) Then Continue For
                items(i + ResourceData.ReadInt32(140084)).Time1 = pointTime
                items(i + ResourceData.ReadInt32(140088)).CP1 = pointValue.ToString()
            End If
        Next
    End Sub

    Private Sub ApplyPointTimesRange(ByRef items As SDProcLib.CutPointItem(), useSecondary As Boolean, keepStarts As Boolean, limitValue As Double, valueDigits As Integer, timeDigits As Integer)

    End Sub

    ''' <summary>
    ''' Sets each item's Percent from CurveCalculations.ComputeRangeDifference over its Time1 and
    ''' Time2, rounded to _percentDigits. It must therefore run after the times are final.
    ''' </summary>
    Private Sub ComputePercents(ByRef items As SDProcLib.CutPointItem(), digits As Integer)
        If IsNothing(items) Then Exit Sub
        If items.Count = ResourceData.ReadInt32(140096) Then Exit Sub
        Dim total As Double = ResourceData.ReadDouble(140100)
        For i As Integer = ResourceData.ReadInt32(140112) To items.Count - ResourceData.ReadInt32(140108) Step ResourceData.ReadInt32(140120)
            If IsNothing(items(i)) Then Continue For
            Dim percent As Double = CurveCalculations.ComputeRangeDifference(items(i).Time1, items(i).Time2)
            items(i).Percent = Math.Round(percent, _percentDigits)
            If If(Double.IsNaN(items(i).Percent), 1, 0) = ResourceData.ReadInt32(140116) Then
                total += items(i).Percent
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when the path is empty or the file is missing. Otherwise it builds one item
    ''' per index from FirstIndex to LastIndex, reads both stored cut points as doubles, converts
    ''' them for display and keeps them as text in CP1 and CP2.
    ''' </summary>
    Public Function BuildCutPointItems(useSecondary As Boolean) As SDProcLib.CutPointItem()
        '这里获取的时间信息都是以s为单位的！
        If String.IsNullOrEmpty(DataFilePath) Then Return Nothing
        If If(File.Exists(DataFilePath), 1, 0) = ResourceData.ReadInt32(140124) Then Return Nothing
        Dim showFrames As Boolean = IsFlagSixEnabled()

        Dim settingsFile As New IniFile(DataFilePath)
        ' The array is indexed by the cut-point index itself, so the slots below FirstIndex stay
        ' Nothing; the later steps skip Nothing entries.
        Dim items(LastIndex + ResourceData.ReadInt32(140128) - 1) As SDProcLib.CutPointItem

        For index As Integer = FirstIndex To LastIndex Step ResourceData.ReadInt32(140180)
            Dim item As New SDProcLib.CutPointItem
            ' The name is a resource string followed by the index. Later steps match items to
            ' calibration points by this name, ignoring case.
            Dim itemName As String = ResourceStrings.GetString(4390) & index.ToString()
            Dim key As String = index.ToString()
            item.ID = index.ToString()
            item.Name = itemName
            ' Two settings are read per index: rawStart becomes CP1 and rawEnd becomes CP2.
            Dim rawStart As Double = SettingsStore.GetCutPointDouble(key, CType(ResourceData.ReadInt32(140132), SettingsStore.CutPointSetting), settingsFile)
            Dim rawEnd As Double = SettingsStore.GetCutPointDouble(key, CType(ResourceData.ReadInt32(140136), SettingsStore.CutPointSetting), settingsFile)

            Dim startValue As Double = ResourceData.ReadDouble(140140)
            Dim endValue As Double = ResourceData.ReadDouble(140148)
            '转换为日期格式的数值，便于显示
            If useSecondary And If(showFrames, 1, 0) = ResourceData.ReadInt32(140156) Then
                startValue = GeneralHelpers.UnscaleRound(rawStart, ResourceData.ReadInt32(140160))
                endValue = GeneralHelpers.UnscaleRound(rawEnd, ResourceData.ReadInt32(140164))

            ElseIf If(useSecondary, 1, 0) = ResourceData.ReadInt32(140168) And showFrames Then
                startValue = GeneralHelpers.ScaleRound(rawStart, ResourceData.ReadInt32(140172))
                endValue = GeneralHelpers.ScaleRound(rawEnd, ResourceData.ReadInt32(140176))

            Else
                startValue = rawStart
                endValue = rawEnd
            End If

            ' The values are stored as text; ConvertTimes parses these strings back into numbers.
            item.CP1 = startValue.ToString()
            item.CP2 = endValue.ToString()
            items(index) = item
            item = Nothing
        Next
        settingsFile = Nothing
        Return items
    End Function

    ''' <summary>
    ''' Turns a cut point shown by BuildCutPointItems back into the unit it is stored in: the same
    ''' two tests pick the opposite conversion.
    ''' </summary>
    Public Function ToStoredCutPoint(shown As Double, useSecondary As Boolean, showFrames As Boolean) As Double
        ' Both conversions here round to 4 digits, while BuildCutPointItems takes its digit counts
        ' from resource data.
        If useSecondary And If(showFrames, 1, 0) = ResourceData.ReadInt32(140156) Then Return GeneralHelpers.ScaleRound(shown, 4)
        If If(useSecondary, 1, 0) = ResourceData.ReadInt32(140168) And showFrames Then Return GeneralHelpers.UnscaleRound(shown, 4)
        Return shown
    End Function

    ''' <summary>
    ''' Looks up one qualifying active point by name, ignoring case, and interpolates a value at its
    ''' AdjustedTime. It returns that value in the chosen unit, rounded to a resource-read digit
    ''' count. The first matching point wins, and the label test works as in KeepFromFirstDisplayed.
    ''' </summary>
    Public Function LookupProfileValue(name As String, useSecondary As Boolean) As Double
        ' With no active point list, or an empty one, it returns resource-read defaults instead of
        ' searching.
        If IsNothing(CalibrationCalculator.ActivePoints) Then Return ResourceData.ReadDouble(140184)
        If CalibrationCalculator.ActivePoints.Count = ResourceData.ReadInt32(140192) Then Return ResourceData.ReadDouble(140196)

        Dim result As Object = Nothing

        For p As Integer = ResourceData.ReadInt32(140208) To CalibrationCalculator.ActivePoints.Count - ResourceData.ReadInt32(140204) Step ResourceData.ReadInt32(140252)
            Dim point As New CalibrationCalculator.CalibrationPoint
            point = CalibrationCalculator.ActivePoints(p)
            If IsNothing(point.Name) Then Continue For
            Dim hasLabel As Boolean = CalibrationCalculator.HasPointLabel(point.Name)
            If If(hasLabel, 1, 0) = ResourceData.ReadInt32(140212) Then Continue For

            If name.ToUpper() = point.Name.ToUpper() Then
                Dim secondaryValue As Double = ResourceData.ReadDouble(140224)
                Dim primaryValue As Double = ResourceData.ReadDouble(140232)
                Dim value As Double = ResourceData.ReadDouble(140240)
                CurveCalculations.InterpolateAt(point.AdjustedTime, primaryValue, secondaryValue)
                If useSecondary Then
                    value = secondaryValue
                Else
                    value = primaryValue
                End If
                result = Math.Round(value, ResourceData.ReadInt32(140248))
                Exit For
            End If

        Next

        ' If no point matches, result is still Nothing and CDbl converts it to 0.
        Return CDbl(result)
    End Function

    Public Function LoadCutPoints(skipPercents As Boolean) As SDProcLib.CutPointItem()
        '这里的处理都是以s为单位的！

        Dim applyLimit As Boolean = IsFlagOneEnabled()
        ' The flags map as follows: One pins starts to the limit, Two and Three trim before the
        ' first and after the last shown point, Five keeps selected points and Four applies point
        ' times. Each reader reopens the INI file. Order matters: times are converted before
        ' starts are pinned, and the trims chain on each other's output. ApplyPointTimes runs on
        ' the trimmed array so its next-item step sees the right neighbour, and percents come last
        ' because they use the final times.
        Dim keepFromFirst As Boolean = IsFlagTwoEnabled()
        Dim keepUntilLast As Boolean = IsFlagThreeEnabled()
        Dim keepSelected As Boolean = IsFlagFiveEnabled()
        Dim applyTimes As Boolean = IsFlagFourEnabled()
        ' valueDigits rounds the interpolated values in ApplyPointTimes; the times there use
        ' _timeDigits.
        Dim valueDigits As Integer = ReadClampedCount()

        Dim limitValue As Double = ResourceData.ReadDouble(140256)
        ' The limit is the curve's start time, rounded. limitValue and limitTime are only used by
        ' SetStartCutPoint, which runs only when applyLimit is set.
        Dim limitTime As Double = Math.Round(CurveCalculations.Limits.StartTime, _timeDigits)
        ' ConvertLimit returns Object, so CDbl unboxes either the rounded value or the NaN
        ' substitute.
        If applyLimit Then limitValue = CDbl(ConvertLimit(limitTime, AppSettings.ActiveOptions.UseSecondaryUnit, _limitDigits))

        Dim items As SDProcLib.CutPointItem() = BuildCutPointItems(AppSettings.ActiveOptions.UseSecondaryUnit)
        If IsNothing(items) Then Return Nothing
        If items.Count = ResourceData.ReadInt32(140264) Then Return Nothing

        ' Fills Time1 and Time2 from CP1 and CP2 before anything else, so later steps can
        ' overwrite either side.
        ConvertTimes(items, AppSettings.ActiveOptions.UseSecondaryUnit, _timeDigits)

        If applyLimit Then SetStartCutPoint(items, limitValue, limitTime)

        If keepFromFirst Then KeepFromFirstDisplayed(items)

        If keepUntilLast Then KeepUntilLastDisplayed(items)

        If keepSelected Then KeepSelectedPoints(items)

        ' applyLimit doubles as keepStarts, so starts pinned to the limit survive.
        If applyTimes Then ApplyPointTimes(items, AppSettings.ActiveOptions.UseSecondaryUnit, applyLimit, valueDigits, _timeDigits)

        ' With skipPercents set, the items are returned before ComputePercents runs, so Percent is
        ' not filled.
        If skipPercents Then Return items

        ComputePercents(items, _percentDigits)

        Return items
    End Function

    ''' <summary>
    ''' Converts a limit time into a value on the calibration curve in the chosen unit, rounded to
    ''' digits. A NaN time returns the fixed per-unit value instead of interpolating, and the result
    ''' is boxed as Object.
    ''' </summary>
    Private Function ConvertLimit(value As Double, useSecondary As Boolean, digits As Integer) As Object
        If Double.IsNaN(value) And useSecondary Then Return _nanSecondaryValue
        If Double.IsNaN(value) And If(useSecondary, 1, 0) = ResourceData.ReadInt32(140268) Then Return _nanValue

        Dim secondaryValue As Double = ResourceData.ReadDouble(140272)
        Dim primaryValue As Double = ResourceData.ReadDouble(140280)
        CurveCalculations.InterpolateAt(value, primaryValue, secondaryValue)
        If useSecondary Then
            Return Math.Round(secondaryValue, digits)
        Else
            Return Math.Round(primaryValue, digits)
        End If

    End Function

    ''' <summary>
    ''' LoadCutPoints reads this as applyLimit. An empty path or missing file gives a resource-read
    ''' default; otherwise the result is true only when the stored byte exceeds a resource-read
    ''' threshold. The next five readers follow the same three steps, each with its own key and
    ''' defaults.
    ''' </summary>
    Public Function IsFlagOneEnabled() As Boolean
        If String.IsNullOrEmpty(DataFilePath) Then Return ResourceData.ReadInt32(140288) <> 0
        If If(File.Exists(DataFilePath), 1, 0) = ResourceData.ReadInt32(140292) Then Return ResourceData.ReadInt32(140296) <> 0

        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(140300), SettingsStore.CutPointSetting).ToString()
        Return SettingsStore.GetByteByName(section, key, settingsFile) > ResourceData.ReadInt32(140304)
    End Function

    ''' <summary>
    ''' Whether or not to remove cut point items before first displayed point.
    ''' </summary>
    Public Function IsFlagTwoEnabled() As Boolean
        ' LoadCutPoints reads this as keepFromFirst, which gates KeepFromFirstDisplayed.
        If String.IsNullOrEmpty(DataFilePath) Then Return ResourceData.ReadInt32(140308) <> 0
        If If(File.Exists(DataFilePath), 1, 0) = ResourceData.ReadInt32(140312) Then Return ResourceData.ReadInt32(140316) <> 0

        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(140320), SettingsStore.CutPointSetting).ToString()
        Return SettingsStore.GetByteByName(section, key, settingsFile) > ResourceData.ReadInt32(140324)
    End Function

    ''' <summary>
    ''' Whether or not to remove cut point items after last displayed point.
    ''' </summary>
    Public Function IsFlagThreeEnabled() As Boolean
        ' LoadCutPoints reads this as keepUntilLast, which gates KeepUntilLastDisplayed.
        If String.IsNullOrEmpty(DataFilePath) Then Return ResourceData.ReadInt32(140328) <> 0
        If If(File.Exists(DataFilePath), 1, 0) = ResourceData.ReadInt32(140332) Then Return ResourceData.ReadInt32(140336) <> 0

        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(140340), SettingsStore.CutPointSetting).ToString()
        Return SettingsStore.GetByteByName(section, key, settingsFile) > ResourceData.ReadInt32(140344)
    End Function

    ''' <summary>
    ''' LoadCutPoints reads this as applyTimes, which gates ApplyPointTimes.
    ''' </summary>
    Public Function IsFlagFourEnabled() As Boolean
        If String.IsNullOrEmpty(DataFilePath) Then Return ResourceData.ReadInt32(140348) <> 0
        If If(File.Exists(DataFilePath), 1, 0) = ResourceData.ReadInt32(140352) Then Return ResourceData.ReadInt32(140356) <> 0

        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(140360), SettingsStore.CutPointSetting).ToString()
        Return SettingsStore.GetByteByName(section, key, settingsFile) > ResourceData.ReadInt32(140364)
    End Function

    ''' <summary>
    ''' Whether or not to remove cut point items outside of selected points.
    ''' </summary>
    Public Function IsFlagFiveEnabled() As Boolean
        ' LoadCutPoints reads this as keepSelected, which gates KeepSelectedPoints.
        If String.IsNullOrEmpty(DataFilePath) Then Return ResourceData.ReadInt32(140368) <> 0
        If If(File.Exists(DataFilePath), 1, 0) = ResourceData.ReadInt32(140372) Then Return ResourceData.ReadInt32(140376) <> 0

        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(140380), SettingsStore.CutPointSetting).ToString()
        Return SettingsStore.GetByteByName(section, key, settingsFile) > ResourceData.ReadInt32(140384)
    End Function

    ''' <summary>
    ''' Whether or not to show 帧时间
    ''' </summary>
    Public Function IsFlagSixEnabled() As Boolean
        ' BuildCutPointItems reads this as showFrames, which decides whether it uses ScaleRound,
        ' UnscaleRound or neither for display.
        If String.IsNullOrEmpty(DataFilePath) Then Return ResourceData.ReadInt32(140388) <> 0
        If If(File.Exists(DataFilePath), 1, 0) = ResourceData.ReadInt32(140392) Then Return ResourceData.ReadInt32(140396) <> 0

        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim key As String = CType(ResourceData.ReadInt32(140400), SettingsStore.CutPointSetting).ToString()
        Return SettingsStore.GetByteByName(section, key, settingsFile) > ResourceData.ReadInt32(140404)
    End Function

    ''' <summary>
    ''' Reads an integer setting and keeps it within resource-read bounds; LoadCutPoints uses it as
    ''' the digit count for interpolated values. An empty path or missing file returns a
    ''' resource-read default instead.
    ''' </summary>
    Public Function ReadClampedCount() As Integer
        If String.IsNullOrEmpty(DataFilePath) Then Return ResourceData.ReadInt32(140408)
        If If(File.Exists(DataFilePath), 1, 0) = ResourceData.ReadInt32(140412) Then Return ResourceData.ReadInt32(140416)

        Dim settingsFile As New IniFile(DataFilePath)
        Dim section As String = ResourceStrings.GetString(192770)
        Dim count As Integer = SettingsStore.GetCutPointInt(section, CType(ResourceData.ReadInt32(140420), SettingsStore.CutPointSetting), settingsFile)
        ' Out-of-range counts are replaced by resource-read values rather than rejected.
        ' Math.Round throws ArgumentOutOfRangeException for digit counts outside 0 to 15, so these
        ' bounds decide whether the result is usable there.
        If count < ResourceData.ReadInt32(140424) Then count = ResourceData.ReadInt32(140428)
        If count > ResourceData.ReadInt32(140432) Then count = ResourceData.ReadInt32(140436)
        Return count

    End Function

    ''' <summary>
    ''' Takes the first match of a resource-loaded regular expression in text and parses it as an
    ''' Integer. ApplyPointTimes uses it to compare neighbouring item names.
    ''' </summary>
    Public Function ParseLeadingInt(text As String) As Integer
        If String.IsNullOrEmpty(text) Then Return ResourceData.ReadInt32(140440)
        Dim digits As String = System.Text.RegularExpressions.Regex.Match(text, ResourceStrings.GetString(192787)).Value
        ' Integer.Parse throws FormatException when the matched text is not an integer, including
        ' when the pattern matches nothing, so names passed here must contain a match.
        Dim number As Integer = Integer.Parse(digits)
        Return number
    End Function

End Module
