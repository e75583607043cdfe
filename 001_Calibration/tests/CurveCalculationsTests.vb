Imports Calibration

' The ESTD run's area between the material start and end, as RunCommand takes it.
<Collection("Forms")>
Public Class CurveCalculationsTests
    <Fact>
    Public Sub IntegrateArea_SumsOnlyBetweenTheStartAndEndTimes()
        CurveCalculations.Series.Intervals = New Collections.Generic.List(Of Double)({1, 2, 3, 4, 5})
        CurveCalculations.Series.Valleys = New Collections.Generic.List(Of Double)({10, 20, 30, 40, 50})
        CurveCalculations.Coefficients.Intercept = 2
        CurveCalculations.Coefficients.LinearTerm = 3
        Assert.Equal(50.0, CurveCalculations.IntegrateArea())
    End Sub
End Class
