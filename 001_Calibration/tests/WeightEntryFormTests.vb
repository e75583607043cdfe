Imports System.Reflection
Imports Calibration

' The sample-weights dialog as the Edit sample weights command opens it.
<Collection("Forms")>
Public Class WeightEntryFormTests
    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    <Fact>
    Public Sub Load_ShowsTheWeightsThatTheCalculationUses()
        ' Limits is shared state; its Window and Shift are set before the form exists, and
        ' Form_Load must show them as the sample and solvent weights, 1.25 and 8.5.
        CurveCalculations.Limits.Window = 1.25
        CurveCalculations.Limits.Shift = 8.5
        Dim t As Type = Type.GetType("Calibration.WeightEntryForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        ' Form_Load is invoked by reflection with the form as sender, standing in for the Load
        ' event.
        t.GetMethod("Form_Load", Members).Invoke(form, {form, EventArgs.Empty})
        Assert.Equal("1.25", t.GetProperty("txtSampleWeight", Members).GetValue(form).Text)
        Assert.Equal("8.5", t.GetProperty("txtSolventWeight", Members).GetValue(form).Text)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub Load_ViewOnlyDialogKeepsTheWeightsFromBeingEdited()
        Dim t As Type = Type.GetType("Calibration.WeightEntryForm, Calibration")
        Dim form As Object = Activator.CreateInstance(t)
        ' IsEditable is set before Form_Load, which must then disable both weight boxes.
        form.IsEditable = False
        t.GetMethod("Form_Load", Members).Invoke(form, {form, EventArgs.Empty})
        Assert.False(t.GetProperty("txtSampleWeight", Members).GetValue(form).Enabled)
        Assert.False(t.GetProperty("txtSolventWeight", Members).GetValue(form).Enabled)
        form.Dispose()
    End Sub
End Class
