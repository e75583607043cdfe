Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Shows the manual, adjusted and relative points (time and position lists) that the main window hands
''' over, one chart series each.
''' </summary>
Public NotInheritable Class CurvePointsForm
    Inherits System.Windows.Forms.Form

    Public ManualTimes, ManualPositions, AdjustedTimes, AdjustedPositions, RelativeTimes, RelativePositions As List(Of Double)

    Friend WithEvents chartPoints As New Chart With {.Dock = DockStyle.Fill}

    Public Sub New()
        Controls.Add(chartPoints)
        ClientSize = New Size(600, 400)
    End Sub

    Private Sub OnShown(sender As Object, e As EventArgs) Handles Me.Shown
        chartPoints.ChartAreas.Clear()
        chartPoints.Series.Clear()
        chartPoints.ChartAreas.Add(New ChartArea())
        For Each pair In {({ManualTimes, ManualPositions}), ({AdjustedTimes, AdjustedPositions}), ({RelativeTimes, RelativePositions})}
            Dim s As Series = chartPoints.Series.Add(chartPoints.Series.Count.ToString())
            s.ChartType = SeriesChartType.Point
            If pair(0) IsNot Nothing And pair(1) IsNot Nothing Then s.Points.DataBindXY(pair(0), pair(1))
        Next
    End Sub

End Class
