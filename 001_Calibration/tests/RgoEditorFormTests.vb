Imports System.Reflection
Imports Calibration

' The RGO editor's grid, as its cell handlers run when the user edits a row.
<Collection("Forms")>
Public Class RgoEditorFormTests
    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    <Fact>
    Public Sub EndEdit_LeavingAnEmptyCellOfANewRowKeepsTheRowInvalid()
        Dim t As Type = Type.GetType("Calibration.RgoEditorForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        Dim grid As Object = t.GetProperty("gridRGO", Members).GetValue(form)
        grid.Rows.Add()
        Dim endEdit As MethodInfo = t.GetMethod("gridRGO_CellEndEdit", Members)
        ' On one empty row, the event arguments for column 1, row 0 are built from the handler's
        ' own parameter type; ending the edit of that empty cell must leave it Nothing and keep
        ' Add row disabled.
        endEdit.Invoke(form, {grid, Activator.CreateInstance(endEdit.GetParameters()(1).ParameterType, 1, 0)})
        Assert.Null(grid.Rows(0).Cells(1).Value)
        Assert.False(t.GetProperty("btnAddRow", Members).GetValue(form).Enabled)
        form.Dispose()
    End Sub
End Class
