Imports System.Reflection
Imports Calibration

' The Folders page of the options dialog, as its load step and the check box's handler run it.
' In one collection with the other form test: Mono's WinForms builds one form at a time.
<Collection("Forms")>
Public Class OptionsFormTests
    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    <Fact>
    Public Sub FoldersPage_ToggledSubFolderBoxIsMarkedForSaveAndTheSectionChanged()
        Dim t As Type = Type.GetType("Calibration.OptionsForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        t.GetMethod("CaptureOptionsSnapshot", Members).Invoke(form, Nothing)
        Dim box As Object = t.GetProperty("chkFoldersCreateResultandReportSubFolders", Members).GetValue(form)
        box.Checked = Not box.Checked
        Assert.Equal(True, box.Tag)
        Dim folders As Object = [Enum].ToObject(t.GetNestedType("AnalysisScope", Members), 2)
        Assert.True(CBool(t.GetMethod("HasModifiedSection", Members).Invoke(form, {folders})))
        form.Dispose()
    End Sub
End Class
