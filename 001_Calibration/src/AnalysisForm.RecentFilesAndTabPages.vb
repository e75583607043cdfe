' Keeps per-category recent-file lists in an INI file named by the form's ActiveTitle, and
' controls which dashboard tab pages are shown and selected. Each category (procedure, sample,
' calibrant, blank, results) has three methods. Load reads numbered keys from the category's
' section. Save merges a new entry into the list Load returned, then calls Delete and rewrites the
' section. Delete clears the section through SettingsStore. The tab helpers share the tabDashboard
' control: ShowTabPage inserts or removes pages, SelectTabPage picks a page by ViewMode, and every
' selection change redraws the chart through UpdateChartForTab.
Imports System.IO
Imports System.Windows.Forms.DataVisualization


Partial Public Class AnalysisForm
    Inherits Form

    '**Object

    '**Object Files

    '*** Quantitation variables

    Friend WithEvents MenuRecentSDFFiles As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Resets each TextBox in the four file-info group boxes to resource string 41, the same text
    ''' the Load methods use as their missing-key default. Only direct children of each group box
    ''' are visited, so text boxes inside a nested panel keep their text.
    ''' </summary>
    Private Sub ClearFileInfoTextBoxes()
        For Each c As Control In grpFileInfoBlank.Controls
            If TypeOf c Is TextBox Then
                c.Text = ResourceStrings.GetString(41)
            End If
        Next
        For Each c As Control In grpFileInfoCalibrant.Controls
            If TypeOf c Is TextBox Then
                c.Text = ResourceStrings.GetString(41)
            End If
        Next
        For Each c As Control In grpFileInfoProcedure.Controls
            If TypeOf c Is TextBox Then
                c.Text = ResourceStrings.GetString(41)
            End If
        Next
        For Each c As Control In grpFileInfoSample.Controls
            If TypeOf c Is TextBox Then
                c.Text = ResourceStrings.GetString(41)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Colours the file menu items in three groups, each with its own foreground: procedure items
    ''' black, sample items blue, SDF and results items green, all on white. To recolour a group,
    ''' change its local variable here rather than the individual assignments.
    ''' </summary>
    Private Sub ApplyMenuColors()
        Dim procedureFore As Color = Color.Black
        Dim procedureBack As Color = Color.White
        Dim sampleFore As Color = Color.Blue
        Dim sampleBack As Color = Color.White
        Dim sdfFore As Color = Color.Green
        Dim sdfBack As Color = Color.White

        Me.MenuCloseCurrentProcedure.ForeColor = procedureFore
        Me.MenuCloseCurrentProcedure.BackColor = procedureBack

        Me.MenuOpenProcedureFile.ForeColor = procedureFore
        Me.MenuOpenProcedureFile.BackColor = procedureBack

        Me.MenuNewProcedureFile.ForeColor = procedureFore
        Me.MenuNewProcedureFile.BackColor = procedureBack

        Me.MenuRecentProcedureFiles.ForeColor = procedureFore
        Me.MenuRecentProcedureFiles.BackColor = procedureBack

        Me.MenuSaveCurrentProcedure.ForeColor = procedureFore
        Me.MenuSaveCurrentProcedure.BackColor = procedureBack

        Me.MenuOpenSampleFile.ForeColor = sampleFore
        Me.MenuOpenSampleFile.BackColor = sampleBack
        Me.MenuCloseCurrentSample.ForeColor = sampleFore
        Me.MenuCloseCurrentSample.BackColor = sampleBack

        Me.MenuRecentSampleFiles.ForeColor = sampleFore
        Me.MenuRecentSampleFiles.BackColor = sampleBack

        Me.MenuSDFSeparator.ForeColor = sdfFore
        Me.MenuSDFSeparator.BackColor = sdfBack

        Me.MenuSaveResultsToSDFFile.ForeColor = sdfFore
        Me.MenuSaveResultsToSDFFile.BackColor = sdfBack

        Me.MenuOpenSDFFile.ForeColor = sdfFore
        Me.MenuOpenSDFFile.BackColor = sdfBack

        Me.MenuRecentSDFFiles.ForeColor = sdfFore
        Me.MenuRecentSDFFiles.BackColor = sdfBack

    End Sub

#Region "Master Quantitation routines"

#Region "Procedure"

    ''' <summary>
    ''' Puts newEntry at the head of the procedure list and keeps the older entries after it, with
    ''' any earlier copy of newEntry left out. For example, a stored list A, B, C with newEntry B is
    ''' saved as B, A, C; with newEntry D it becomes D, A, B, C. Slots past MaxEntryCount are not
    ''' written, so the oldest entries drop off the end.
    ''' </summary>
    Public Sub SaveProcedureEntries(newEntry As String)
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim entries As New Dictionary(Of Integer, String)
        Dim lastIndex As Integer
        Dim index As Integer
        Dim entry As KeyValuePair(Of Integer, String)
        Dim values As String()

        ' Slot that receives newEntry; the write loop below must not start past this slot, or the
        ' newest entry is never written.
        lastIndex = ResourceData.ReadInt32(76412)

        ' The current list must be read before DeleteProcedureSection runs; in the reverse order
        ' the history would be lost and only newEntry would remain.
        entries = LoadProcedureEntries()

        ' Sized from the old entry count plus two resource-read margins, so the new entry and
        ' every old entry fit even when none of them is a duplicate.
        ReDim values(entries.Count + ResourceData.ReadInt32(76416) + ResourceData.ReadInt32(76420) - 1)
        values(lastIndex) = newEntry

        For Each entry In entries
            ' Skipping the old copy of newEntry keeps each path in the list once, at the top. The
            ' slot index advances only for kept entries, so no gap is left.
            If entry.Value <> newEntry Then
                lastIndex = (lastIndex + ResourceData.ReadInt32(76432))
                values(lastIndex) = entry.Value
            End If
        Next
        ' Trims the array to the last filled slot plus a resource-read margin, so the write loop
        ' never reads beyond what was filled.
        ReDim Preserve values(lastIndex + ResourceData.ReadInt32(76436) - 1)

        ' Clearing the whole section first removes keys left over from a longer earlier list,
        ' which would otherwise survive past the new last slot.
        DeleteProcedureSection()

        For index = ResourceData.ReadInt32(76440) To lastIndex Step ResourceData.ReadInt32(76444)
            ' Caps the rewritten list at MaxEntryCount keys; entries beyond that are dropped.
            If index > MaxEntryCount Then
                Exit For
            End If
            ini.WriteString(ResourceStrings.GetString(128691), ResourceStrings.GetString(128712) & index, values(index))
        Next
        ini = Nothing
    End Sub

    ''' <summary>
    ''' Reads keys built from a prefix plus a number, from a resource-read start up to
    ''' MaxEntryCount. Each value is stored under its slot number. The first key that returns the
    ''' default text ends the read, so a gap in the numbering hides later keys. A stored value equal
    ''' to that default text also ends the list. A missing section yields an empty dictionary.
    ''' </summary>
    Public Function LoadProcedureEntries() As Dictionary(Of Integer, String)
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim entries As New Dictionary(Of Integer, String)
        Dim value As String = Nothing
        Dim key As String = Nothing
        Dim section As String = ResourceStrings.GetString(128691)
        Dim i As Integer

        For i = ResourceData.ReadInt32(76448) To MaxEntryCount Step ResourceData.ReadInt32(76460)
            value = Nothing
            key = ResourceStrings.GetString(128712) & i
            value = ini.ReadString(section, key, ResourceStrings.GetString(41))
            If value = ResourceStrings.GetString(41) Then
                Exit For
            End If
            entries.Add(i, value)
        Next
        ini = Nothing
        Return entries
    End Function

    ''' <summary>
    ''' Removes the whole procedure section through SettingsStore.DeleteKey. The deleted flag is not
    ''' read here, so callers get no indication of the outcome.
    ''' </summary>
    Public Sub DeleteProcedureSection()
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim deleted As Boolean

        SettingsStore.DeleteKey(ResourceStrings.GetString(128691), deleted, ini)
        ini = Nothing

    End Sub
#End Region

#Region "Sample"
    ''' <summary>
    ''' Same scheme as LoadProcedureEntries, using the sample section and key prefix.
    ''' </summary>
    Public Function LoadSampleEntries() As Dictionary(Of Integer, String)
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim entries As New Dictionary(Of Integer, String)
        Dim value As String = Nothing
        Dim key As String = Nothing
        Dim section As String = ResourceStrings.GetString(128725)
        Dim i As Integer

        For i = ResourceData.ReadInt32(76464) To MaxEntryCount Step ResourceData.ReadInt32(76476)
            value = Nothing
            key = ResourceStrings.GetString(128752) & i
            value = ini.ReadString(section, key, ResourceStrings.GetString(41))
            If value = ResourceStrings.GetString(41) Then
                Exit For
            End If
            entries.Add(i, value)
        Next
        ini = Nothing
        Return entries
    End Function

    ''' <summary>
    ''' Same most-recent-first merge as SaveProcedureEntries, applied to the sample section. It
    ''' loads first, drops the old copy of newEntry, deletes the section, then rewrites up to
    ''' MaxEntryCount keys.
    ''' </summary>
    Public Sub SaveSampleEntries(newEntry As String)
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim entries As New Dictionary(Of Integer, String)
        Dim lastIndex As Integer
        Dim index As Integer
        Dim entry As KeyValuePair(Of Integer, String)
        Dim values As String()

        lastIndex = ResourceData.ReadInt32(76480)

        entries = LoadSampleEntries()

        ReDim values(entries.Count + ResourceData.ReadInt32(76484) + ResourceData.ReadInt32(76488) - 1)
        values(lastIndex) = newEntry

        For Each entry In entries
            If entry.Value <> newEntry Then
                lastIndex = (lastIndex + ResourceData.ReadInt32(76500))
                values(lastIndex) = entry.Value
            End If
        Next
        ReDim Preserve values(lastIndex + ResourceData.ReadInt32(76504) - 1)

        ' Must follow LoadSampleEntries, since it removes every key that call read.
        DeleteSampleSection()

        For index = ResourceData.ReadInt32(76508) To lastIndex Step ResourceData.ReadInt32(76512)
            If index > MaxEntryCount Then
                Exit For
            End If
            ini.WriteString(ResourceStrings.GetString(128725), ResourceStrings.GetString(128752) & index, values(index))
        Next
        ini = Nothing
    End Sub

    ''' <summary>
    ''' Clears the sample section so SaveSampleEntries can rewrite it without stale higher-numbered
    ''' keys.
    ''' </summary>
    Public Sub DeleteSampleSection()
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim deleted As Boolean

        SettingsStore.DeleteKey(ResourceStrings.GetString(128725), deleted, ini)
        ini = Nothing

    End Sub
#End Region

#Region "Calibrant"
    ''' <summary>
    ''' Same scheme as LoadProcedureEntries, using the calibrant section and key prefix.
    ''' </summary>
    Public Function LoadCalibrantEntries() As Dictionary(Of Integer, String)
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim entries As New Dictionary(Of Integer, String)
        Dim value As String = Nothing
        Dim key As String = Nothing
        Dim section As String = ResourceStrings.GetString(128771)
        Dim i As Integer

        For i = ResourceData.ReadInt32(76516) To MaxEntryCount Step ResourceData.ReadInt32(76528)
            value = Nothing
            key = ResourceStrings.GetString(128786) & i
            value = ini.ReadString(section, key, ResourceStrings.GetString(41))
            If value = ResourceStrings.GetString(41) Then
                Exit For
            End If
            entries.Add(i, value)
        Next
        ini = Nothing
        Return entries
    End Function

    ''' <summary>
    ''' Clears the calibrant section before SaveCalibrantEntries rewrites it.
    ''' </summary>
    Public Sub DeleteCalibrantSection()
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim deleted As Boolean

        SettingsStore.DeleteKey(ResourceStrings.GetString(128771), deleted, ini)
        ini = Nothing

    End Sub

    ''' <summary>
    ''' Same merge as SaveProcedureEntries for calibrant files: newEntry first, then the remaining
    ''' old entries in the order LoadCalibrantEntries returned them.
    ''' </summary>
    Public Sub SaveCalibrantEntries(newEntry As String)
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim entries As New Dictionary(Of Integer, String)
        Dim lastIndex As Integer
        Dim index As Integer
        Dim entry As KeyValuePair(Of Integer, String)
        Dim values As String()

        lastIndex = ResourceData.ReadInt32(76532)

        entries = LoadCalibrantEntries()

        ReDim values(entries.Count + ResourceData.ReadInt32(76536) + ResourceData.ReadInt32(76540) - 1)
        values(lastIndex) = newEntry

        For Each entry In entries
            If entry.Value <> newEntry Then
                lastIndex = (lastIndex + ResourceData.ReadInt32(76552))
                values(lastIndex) = entry.Value
            End If
        Next
        ReDim Preserve values(lastIndex + ResourceData.ReadInt32(76556) - 1)
        ' Runs only after the old list is held in values; otherwise nothing would remain to
        ' rewrite.
        DeleteCalibrantSection()

        For index = ResourceData.ReadInt32(76560) To lastIndex Step ResourceData.ReadInt32(76564)
            If index > MaxEntryCount Then
                Exit For
            End If
            ini.WriteString(ResourceStrings.GetString(128771), ResourceStrings.GetString(128786) & index, values(index))
        Next
        ini = Nothing
    End Sub
#End Region


#Region "Blank"
    ''' <summary>
    ''' Same merge as SaveProcedureEntries for blank files. The key prefix used here is shared with
    ''' the results section, which stays separate because its section name differs.
    ''' </summary>
    Public Sub SaveBlankEntries(newEntry As String)
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim entries As New Dictionary(Of Integer, String)
        Dim lastIndex As Integer
        Dim index As Integer
        Dim entry As KeyValuePair(Of Integer, String)
        Dim values As String()

        lastIndex = ResourceData.ReadInt32(76568)

        entries = LoadBlankEntries()

        ReDim values(entries.Count + ResourceData.ReadInt32(76572) + ResourceData.ReadInt32(76576) - 1)
        values(lastIndex) = newEntry

        For Each entry In entries
            If entry.Value <> newEntry Then
                lastIndex = (lastIndex + ResourceData.ReadInt32(76588))
                values(lastIndex) = entry.Value
            End If
        Next
        ReDim Preserve values(lastIndex + ResourceData.ReadInt32(76592) - 1)

        ' Must follow LoadBlankEntries, for the same ordering reason as in the other Save methods.
        DeleteBlankSection()

        For index = ResourceData.ReadInt32(76596) To lastIndex Step ResourceData.ReadInt32(76600)
            If index > MaxEntryCount Then
                Exit For
            End If
            ini.WriteString(ResourceStrings.GetString(128793), ResourceStrings.GetString(128818) & index, values(index))
        Next
        ini = Nothing
    End Sub

    ''' <summary>
    ''' Same scheme as LoadProcedureEntries, using the blank section and its key prefix.
    ''' </summary>
    Public Function LoadBlankEntries() As Dictionary(Of Integer, String)
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim entries As New Dictionary(Of Integer, String)
        Dim value As String = Nothing
        Dim key As String = Nothing
        Dim section As String = ResourceStrings.GetString(128793)
        Dim i As Integer

        For i = ResourceData.ReadInt32(76604) To MaxEntryCount Step ResourceData.ReadInt32(76616)
            value = Nothing
            key = ResourceStrings.GetString(128818) & i
            value = ini.ReadString(section, key, ResourceStrings.GetString(41))
            If value = ResourceStrings.GetString(41) Then
                Exit For
            End If
            entries.Add(i, value)
        Next
        ini = Nothing
        Return entries
    End Function

    ''' <summary>
    ''' Clears the blank section before SaveBlankEntries rewrites it.
    ''' </summary>
    Public Sub DeleteBlankSection()
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim deleted As Boolean

        SettingsStore.DeleteKey(ResourceStrings.GetString(128793), deleted, ini)
        ini = Nothing

    End Sub
#End Region

#Region "Results File"
    ''' <summary>
    ''' Same merge as SaveProcedureEntries for results files. It writes the blank key prefix into
    ''' the results section, so a change to either prefix affects both Load and Save for results.
    ''' </summary>
    Public Sub SaveResultsEntries(newEntry As String)
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim entries As New Dictionary(Of Integer, String)
        Dim lastIndex As Integer
        Dim index As Integer
        Dim entry As KeyValuePair(Of Integer, String)
        Dim values As String()

        lastIndex = ResourceData.ReadInt32(76620)

        entries = LoadResultsEntries()

        ReDim values(entries.Count + ResourceData.ReadInt32(76624) + ResourceData.ReadInt32(76628) - 1)
        values(lastIndex) = newEntry

        For Each entry In entries
            If entry.Value <> newEntry Then
                lastIndex = (lastIndex + ResourceData.ReadInt32(76640))
                values(lastIndex) = entry.Value
            End If
        Next
        ReDim Preserve values(lastIndex + ResourceData.ReadInt32(76644) - 1)

        ' Must follow LoadResultsEntries, which has already copied the old keys into entries.
        DeleteResultsSection()

        For index = ResourceData.ReadInt32(76648) To lastIndex Step ResourceData.ReadInt32(76652)
            If index > MaxEntryCount Then
                Exit For
            End If
            ini.WriteString(ResourceStrings.GetString(128827), ResourceStrings.GetString(128818) & index, values(index))
        Next
        ini = Nothing
    End Sub

    ''' <summary>
    ''' Reads the results section with the blank key prefix; it must keep matching the prefix
    ''' SaveResultsEntries writes, or saved entries will not be found.
    ''' </summary>
    Public Function LoadResultsEntries() As Dictionary(Of Integer, String)
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim entries As New Dictionary(Of Integer, String)
        Dim value As String = Nothing
        Dim key As String = Nothing
        Dim section As String = ResourceStrings.GetString(128827)
        Dim i As Integer

        For i = ResourceData.ReadInt32(76656) To MaxEntryCount Step ResourceData.ReadInt32(76668)
            value = Nothing
            key = ResourceStrings.GetString(128818) & i
            value = ini.ReadString(section, key, ResourceStrings.GetString(41))
            If value = ResourceStrings.GetString(41) Then
                Exit For
            End If
            entries.Add(i, value)
        Next
        ini = Nothing
        Return entries
    End Function

    ''' <summary>
    ''' Clears the results section before SaveResultsEntries rewrites it.
    ''' </summary>
    Public Sub DeleteResultsSection()
        Dim ini As New IniFile(Me.ActiveTitle)
        Dim deleted As Boolean

        SettingsStore.DeleteKey(ResourceStrings.GetString(128827), deleted, ini)
        ini = Nothing

    End Sub
#End Region

#End Region


#Region "Form Management"
    ''' <summary>
    ''' Indexes the pages by Name from the pages present at call time. Pages already removed from
    ''' tabDashboard are not enumerated, so this must run before ShowTabPage hides any page.
    ''' </summary>
    Private Sub BuildTabPageIndex()
        For Each tp As TabPage In tabDashboard.TabPages
            _tabPagesByName.Add(tp.Name, tp)
        Next
    End Sub

    ''' <summary>
    ''' Shows or hides a page. When showing, any existing copy is removed first so the page is never
    ''' listed twice. For each known page name, a resource-read threshold decides the position:
    ''' above it the page is appended at the end, otherwise it is inserted at a resource-read
    ''' position.
    ''' </summary>
    Private Sub ShowTabPage(ByRef page As TabPage, makeVisible As Boolean)
        If makeVisible Then
            If tabDashboard.TabPages.Contains(page) Then
                tabDashboard.TabPages.Remove(page)
            End If
            ' Counted after the removal above, so inserting at pageCount means appending.
            Dim pageCount = tabDashboard.TabPages.Count
            Select Case page.Name
                Case ResourceStrings.GetString(128858)
                    ' Only when enough pages are already present does the page go to the end; with
                    ' fewer pages it goes to the fixed position.
                    If pageCount > ResourceData.ReadInt32(76764) Then
                        tabDashboard.TabPages.Insert(pageCount, page)
                    Else
                        tabDashboard.TabPages.Insert(ResourceData.ReadInt32(76772), page)
                    End If
                Case ResourceStrings.GetString(81562)
                    If pageCount > ResourceData.ReadInt32(76776) Then
                        tabDashboard.TabPages.Insert(pageCount, page)
                    Else
                        tabDashboard.TabPages.Insert(ResourceData.ReadInt32(76784), page)
                    End If
                Case ResourceStrings.GetString(128913)
                    If pageCount > ResourceData.ReadInt32(76788) Then
                        tabDashboard.TabPages.Insert(pageCount, page)
                    Else
                        tabDashboard.TabPages.Insert(ResourceData.ReadInt32(76796), page)
                    End If
                Case ResourceStrings.GetString(128946)
                    If pageCount > ResourceData.ReadInt32(76800) Then
                        tabDashboard.TabPages.Insert(pageCount, page)
                    Else
                        tabDashboard.TabPages.Insert(ResourceData.ReadInt32(76808), page)
                    End If
                Case ResourceStrings.GetString(128991)
                    If pageCount > ResourceData.ReadInt32(76812) Then
                        tabDashboard.TabPages.Insert(pageCount, page)
                    Else
                        tabDashboard.TabPages.Insert(ResourceData.ReadInt32(76820), page)
                    End If
                Case ResourceStrings.GetString(129018)
                    If pageCount > ResourceData.ReadInt32(76824) Then
                        tabDashboard.TabPages.Insert(pageCount, page)
                    Else
                        tabDashboard.TabPages.Insert(ResourceData.ReadInt32(76832), page)
                    End If
                Case ResourceStrings.GetString(129049)
                    If pageCount > ResourceData.ReadInt32(76836) Then
                        tabDashboard.TabPages.Insert(pageCount, page)
                    Else
                        tabDashboard.TabPages.Insert(ResourceData.ReadInt32(76844), page)
                    End If
                Case ResourceStrings.GetString(129080)
                    If pageCount > ResourceData.ReadInt32(76848) Then
                        tabDashboard.TabPages.Insert(pageCount, page)
                    Else
                        tabDashboard.TabPages.Insert(ResourceData.ReadInt32(76856), page)
                    End If
                Case ResourceStrings.GetString(129105)
                    If pageCount > ResourceData.ReadInt32(76860) Then
                        tabDashboard.TabPages.Insert(pageCount, page)
                    Else
                        tabDashboard.TabPages.Insert(ResourceData.ReadInt32(76868), page)
                    End If
                Case ResourceStrings.GetString(129126)
                    If pageCount > ResourceData.ReadInt32(76872) Then
                        tabDashboard.TabPages.Insert(pageCount, page)
                    Else
                        tabDashboard.TabPages.Insert(ResourceData.ReadInt32(76880), page)
                    End If
            End Select
        Else
            ' Hiding only removes the page from the tab control; the TabPage object stays usable
            ' for a later ShowTabPage call.
            tabDashboard.TabPages.Remove(page)
        End If
    End Sub

    ''' <summary>
    ''' Raised for every selection change, including those made by SelectTabPage, so the chart is
    ''' redrawn for each change.
    ''' </summary>
    Private Sub OnRefreshRequested(sender As Object, e As EventArgs) Handles tabDashboard.SelectedIndexChanged
        UpdateChartForTab()
    End Sub

    ''' <summary>
    ''' Sets Panel2Collapsed from one of two resource-read integers, converted to Boolean on
    ''' assignment.
    ''' </summary>
    Private Sub SetSecondPanelCollapsed(collapse As Boolean)
        If collapse Then
            splitMain.Panel2Collapsed = ResourceData.ReadInt32(76888)
        Else
            splitMain.Panel2Collapsed = ResourceData.ReadInt32(76892)
        End If
    End Sub

    ''' <summary>
    ''' Returns early while _isBusy2 is set or while panel 2 is collapsed. Otherwise it scales the
    ''' saved splitter ratio to the current height. For example, a saved distance of 200 in a height
    ''' of 800, with a current height of 600, gives 0.25 * 600 = 150, stored in an Integer.
    ''' </summary>
    Private Sub AdjustSplitterDistance()
        If Me._isBusy2 Then Exit Sub
        Dim i As Integer
        If splitMain.Panel2Collapsed Then Exit Sub
        i = (splitMain.Height * (Me._viewState.SplitterDistance / Me._viewState.SplitHeight))
        ' A splitter already at or below the scaled position is left as it is.
        If splitMain.SplitterDistance >= i Then Exit Sub

    End Sub

    ''' <summary>
    ''' Every splitter move goes through AdjustSplitterDistance, which applies its own busy and
    ''' collapsed checks.
    ''' </summary>
    Private Sub OnSplitterMoved(sender As Object, e As SplitterEventArgs) Handles splitMain.SplitterMoved
        Me.AdjustSplitterDistance()
    End Sub

    ''' <summary>
    ''' Resets the selection to a resource-read index, then selects the page whose name matches the
    ''' mode. The lookup is by page name, so the page must currently be in tabDashboard (see
    ''' ShowTabPage). A mode not listed below leaves the reset index selected.
    ''' </summary>
    Public Sub SelectTabPage(mode As ViewMode)

        ' Setting the index first means a mode with no matching case still ends on a known page;
        ' each selection change also triggers OnRefreshRequested.
        tabDashboard.SelectedIndex = ResourceData.ReadInt32(76896)

        Select Case mode
            Case Is = ViewMode.Blank
                tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(81562))
            Case Is = ViewMode.Calibrant
                tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(128913))
            Case Is = ViewMode.Procedure
                tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(128858))
            Case Is = ViewMode.Sample2
                tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(128946))
            Case Is = ViewMode.Results
                tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(129105))
            Case Is = ViewMode.Recent
                tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(128991))
            Case Is = ViewMode.Output
                tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(129080))
            Case Is = ViewMode.Log
                tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(129049))
            Case Is = ViewMode.Summary
                tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(129018))
            Case Is = ViewMode.Quality
                tabDashboard.SelectedTab = tabDashboard.TabPages(ResourceStrings.GetString(129126))
        End Select

    End Sub


#End Region

End Class
