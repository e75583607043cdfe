Imports System.Reflection
Imports Calibration

' The options dialog's pages, as their load steps and the controls' handlers run them.
' In one collection with the other form test: Mono's WinForms builds one form at a time.
<Collection("Forms")>
Public Class OptionsFormTests
    ''' <summary>
    ''' These flags reach the form's private and public instance members; the controls are read as
    ''' properties and the state as fields.
    ''' </summary>
    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    <Fact>
    Public Sub FoldersPage_ToggledSubFolderBoxIsMarkedForSaveAndTheSectionChanged()
        Dim t As Type = Type.GetType("Calibration.OptionsForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        ' The snapshot is taken before the edit, so the toggle alone must set the box's Tag to
        ' True and mark the section as modified.
        t.GetMethod("CaptureOptionsSnapshot", Members).Invoke(form, Nothing)
        Dim box As Object = t.GetProperty("chkFoldersCreateResultandReportSubFolders", Members).GetValue(form)
        ' These are late-bound calls on Object, so the WinForms members are found at run time.
        box.Checked = Not box.Checked
        Assert.Equal(True, box.Tag)
        ' The nested enum is reached only by reflection, so its value 2 is built with
        ' Enum.ToObject.
        Dim folders As Object = [Enum].ToObject(t.GetNestedType("AnalysisScope", Members), 2)
        Assert.True(CBool(t.GetMethod("HasModifiedSection", Members).Invoke(form, {folders})))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub FoldersPage_EditedFolderOfAStoredSetIsSeenAsAChange()
        Dim t As Type = Type.GetType("Calibration.OptionsForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        Dim entryType As Type = Type.GetType("Calibration.ConfigStore+Entry, Calibration")
        Dim entry As Object = Activator.CreateInstance(entryType)
        For Each field As String In {"Path", "Kind", "Value", "Group"}
            entryType.GetField(field).SetValue(entry, Path.GetTempPath())
        Next
        ' Entry is known only at run time, so Dictionary(Of String, Entry) is built with
        ' MakeGenericType; its key Lab matches the list item selected below.
        Dim sets As Object = Activator.CreateInstance(GetType(Collections.Generic.Dictionary(Of ,)).MakeGenericType(GetType(String), entryType))
        sets.Add("Lab", entry)
        t.GetField("_folderSets", Members).SetValue(form, sets)
        Dim list As Object = t.GetProperty("lstFoldersLocations", Members).GetValue(form)
        list.Items.Add("Lab")
        list.SelectedIndex = 0
        ' Selecting Lab before the snapshot makes the stored set the baseline, so changing the
        ' procedures folder to another path must then set the list's Tag.
        t.GetMethod("CaptureOptionsSnapshot", Members).Invoke(form, Nothing)
        t.GetProperty("txtFoldersProceduresLocation", Members).GetValue(form).Text = AppDomain.CurrentDomain.BaseDirectory
        Assert.Equal(True, list.Tag)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub FoldersPage_SaveWithNoFolderSetStoredDoesNotThrow()
        Dim t As Type = Type.GetType("Calibration.OptionsForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        t.GetMethod("CaptureOptionsSnapshot", Members).Invoke(form, Nothing)
        ' Saving right after the snapshot, with no folder set added, passes as long as no
        ' exception is raised.
        t.GetMethod("SaveFormOptions", Members).Invoke(form, Nothing)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub DefaultMode_ReportingPageIsHiddenAndUserApplicationsValuesRecorded()
        Dim t As Type = Type.GetType("Calibration.OptionsForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        ' In the default mode four pages remain and the reporting page is removed, yet the
        ' snapshot must still record the user-applications file name.
        t.GetMethod("UpdateTabVisibility", Members).Invoke(form, Nothing)
        Dim pages As Object = t.GetProperty("tabOptions", Members).GetValue(form).TabPages
        Assert.Equal(4, pages.Count)
        Assert.False(pages.ContainsKey("pgeReportSettings"))
        t.GetMethod("SnapshotControlValues", Members).Invoke(form, Nothing)
        Assert.True(t.GetField("_reportLabels", Members).GetValue(form).ContainsKey("txtUserApplicationsFileName"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ReportsPage_MovBoxEditIsSavedByApply()
        Dim t As Type = Type.GetType("Calibration.OptionsForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        t.GetMethod("SnapshotControlValues2", Members).Invoke(form, Nothing)
        Dim box As Object = t.GetProperty("chkReportingMOVCalculation", Members).GetValue(form)
        box.Checked = Not box.Checked
        ' ReadReportingOptions copies the box's state into the shared
        ' ReportSettingsCache.SavedSettings, which the test reads back; being shared, it outlives
        ' the form.
        t.GetMethod("ReadReportingOptions", Members).Invoke(form, Nothing)
        Dim saved As Object = Type.GetType("Calibration.ReportSettingsCache, Calibration").GetField("SavedSettings").GetValue(Nothing)
        Assert.Equal(box.Checked, CBool(saved.MovD6417))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ReportsPage_RadioButtonSetBackIsNoLongerMarkedChanged()
        Dim t As Type = Type.GetType("Calibration.OptionsForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        t.GetMethod("SnapshotControlValues2", Members).Invoke(form, Nothing)
        Dim button As Object = t.GetProperty("rdoReportingDownloadCSVtoLIMS", Members).GetValue(form)
        Dim was As Boolean = button.Checked
        button.Checked = Not was
        ' Tag follows the state against the snapshot: 17 while the button differs from it, and 16
        ' once it is set back.
        Assert.Equal(17, CInt(button.Tag))
        button.Checked = was
        Assert.Equal(16, CInt(button.Tag))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ReportsPage_PercentOffResolutionIsSavedAndReloadedByPosition()
        Dim t As Type = Type.GetType("Calibration.OptionsForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        ' The list is loaded twice: once to fill it, and again after the save, where index 2 must
        ' be selected again from the saved setting.
        Dim load As MethodInfo = t.GetMethod("LoadPercentOffResolutions", Members)
        load.Invoke(form, Nothing)
        t.GetMethod("SnapshotControlValues2", Members).Invoke(form, Nothing)
        Dim list As Object = t.GetProperty("cboReportingOutputPercentOffResolution", Members).GetValue(form)
        list.SelectedIndex = 2
        t.GetMethod("ReadReportingOptions", Members).Invoke(form, Nothing)
        load.Invoke(form, Nothing)
        Assert.Equal(2, list.SelectedIndex)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AnalysisPage_PointCountBeyondIntegerRangeIsFormattedOnLeave()
        Dim t As Type = Type.GetType("Calibration.OptionsForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        Dim box As Object = t.GetProperty("txtAnalysisBlankAndSamplePointCountDifference", Members).GetValue(form)
        ' 3000000000 is above Int32.MaxValue (2147483647); the Leave handler is called directly,
        ' and the text must still read back as that number.
        box.Text = "3000000000"
        t.GetMethod("FormatIntegerValue", Members).Invoke(form, {box, EventArgs.Empty})
        Assert.Equal(3000000000.0, CDbl(box.Text))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ReportsPage_NonNumericReversePercentIsListedAsAnError()
        Dim t As Type = Type.GetType("Calibration.OptionsForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        t.GetProperty("txtReportingReverseInitialPercent", Members).GetValue(form).Text = "abc"
        t.GetProperty("txtReportingReverseFinalPercent", Members).GetValue(form).Text = "80"
        ' Invoke writes the ByRef error text back into args(1), which starts empty and must not
        ' stay empty when the initial percent is not a number.
        Dim args As Object() = {[Enum].Parse(t.GetNestedType("AnalysisScope", Members), "Reporting"), ""}
        t.GetMethod("CollectValidationErrors", Members).Invoke(form, args)
        Assert.NotEqual("", args(1))
        form.Dispose()
    End Sub
End Class
