' Fills the relative RF validation grid from calibration factors and sets up two charts.
' RecalculateRatios, ApplyCalibrationValues and ApplyReferenceValues each get one factor from
' GetCalibrationValue or GetReferenceValue and then write a result into every grid row. The two
' ColorRowsByCompliance methods read a grid cell back, colour each row against a threshold and set
' the summary text box. The two factor methods scan AnalysisForm.gridCalibrationTable on
' AppContext. ConfigureCharts creates the Chart2 series whose points ComputeCorrelation later
' sums. Column indexes, loop bounds, thresholds and fallback results all come from ResourceData,
' so each step's behaviour depends on that table.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class QcReportForm
    Inherits Form

    ''' <summary>
    ''' The reference factor is read once before the loop, so every row is divided by the same
    ''' value. In each row, measured and calibrated start at table defaults and are replaced only
    ''' when their cells pass IsNumeric. Because CDbl is applied only after IsNumeric, text cells
    ''' never cause a cast error here.
    ''' </summary>
    Private Sub RecalculateRatios()
        Dim referenceValue As Double = GetReferenceValue()
        For i As Integer = ResourceData.ReadInt32(9152) To grid2887RelativeRFValidation.Rows.Count - ResourceData.ReadInt32(9148) Step ResourceData.ReadInt32(9216)
            Dim measured As Double = ResourceData.ReadDouble(9156)
            Dim calibrated As Double = ResourceData.ReadDouble(9164)
            If IsNumeric(grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9172)).Value) Then measured = CDbl(grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9176)).Value)
            If IsNumeric(grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9180)).Value) Then calibrated = CDbl(grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9184)).Value)
            ' Each NaN test becomes a 1 or 0 flag and is compared with a table value. A ratio is
            ' computed only when all three flags match, and ComputeRatio's Object result is
            ' converted back with CDbl.
            If If(Double.IsNaN(referenceValue), 1, 0) = ResourceData.ReadInt32(9188) And If(Double.IsNaN(measured), 1, 0) = ResourceData.ReadInt32(9192) And If(Double.IsNaN(calibrated), 1, 0) = ResourceData.ReadInt32(9196) Then
                Dim ratio As Double = CDbl(ComputeRatio(measured, calibrated, referenceValue))
                ' A ratio whose NaN flag matches the table value is formatted with a table format
                ' string. Any other ratio makes the row show a fixed table string instead of a
                ' number.
                If If(Double.IsNaN(ratio), 1, 0) = ResourceData.ReadInt32(9200) Then
                    grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9204)).Value = ratio.ToString(ResourceStrings.GetString(18093))
                Else
                    grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9208)).Value = ResourceStrings.GetString(16521)
                End If
            End If
            ' This test sits outside the block above and runs for every row. When any of the three
            ' inputs is NaN, it writes a table string, which replaces anything written above if it
            ' targets the same column.
            If Double.IsNaN(referenceValue) Or Double.IsNaN(measured) Or Double.IsNaN(calibrated) Then grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9212)).Value = ResourceStrings.GetString(16789)
        Next
    End Sub

    ''' <summary>
    ''' The calibration factor acts only as a NaN gate here. The percent difference itself compares
    ''' the cell value with a table constant, so changing the factor changes whether a row gets a
    ''' number, not the number.
    ''' </summary>
    Private Sub ApplyCalibrationValues()
        Dim calibrationValue As Double = GetCalibrationValue()
        For i As Integer = ResourceData.ReadInt32(9224) To grid2887RelativeRFValidation.Rows.Count - ResourceData.ReadInt32(9220) Step ResourceData.ReadInt32(9276)
            If IsNumeric(grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9228)).Value) Then
                Dim cellValue As Double = CDbl(grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9232)).Value)
                If If(Double.IsNaN(calibrationValue), 1, 0) = ResourceData.ReadInt32(9236) And If(Double.IsNaN(cellValue), 1, 0) = ResourceData.ReadInt32(9240) Then
                    Dim percentDiff As Double = GeneralHelpers.PercentDifference(cellValue, ResourceData.ReadDouble(9244))
                    grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9252)).Value = percentDiff.ToString(ResourceStrings.GetString(18093))
                Else
                    grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9256)).Value = ResourceStrings.GetString(16521)
                End If
                ' This runs after the gate, so a NaN factor or cell value overwrites the
                ' just-written result or placeholder with a different table string.
                If Double.IsNaN(calibrationValue) Or Double.IsNaN(cellValue) Then grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9260)).Value = ResourceStrings.GetString(16789)
            End If
            ' Applied to every row, numeric or not. A row whose IsNumeric flag matches the table
            ' value gets a table string in the target column.
            If If(IsNumeric(grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9264)).Value), 1, 0) = ResourceData.ReadInt32(9268) Then grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9272)).Value = ResourceStrings.GetString(16789)
        Next
    End Sub

    ''' <summary>
    ''' Same steps as ApplyCalibrationValues, gated on GetReferenceValue, with its own table
    ''' offsets. The two methods can write the same columns, so whichever runs last decides what the
    ''' row shows.
    ''' </summary>
    Private Sub ApplyReferenceValues()
        Dim referenceValue As Double = GetReferenceValue()
        For i As Integer = ResourceData.ReadInt32(9284) To grid2887RelativeRFValidation.Rows.Count - ResourceData.ReadInt32(9280) Step ResourceData.ReadInt32(9336)
            If IsNumeric(grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9288)).Value) Then
                Dim cellValue As Double = CDbl(grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9292)).Value)
                If If(Double.IsNaN(referenceValue), 1, 0) = ResourceData.ReadInt32(9296) And If(Double.IsNaN(cellValue), 1, 0) = ResourceData.ReadInt32(9300) Then
                    Dim percentDiff As Double = GeneralHelpers.PercentDifference(cellValue, ResourceData.ReadDouble(9304))
                    grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9312)).Value = percentDiff.ToString(ResourceStrings.GetString(18093))
                Else
                    grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9316)).Value = ResourceStrings.GetString(16521)
                End If
                If Double.IsNaN(referenceValue) Or Double.IsNaN(cellValue) Then grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9320)).Value = ResourceStrings.GetString(16789)
            End If
            If If(IsNumeric(grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9324)).Value), 1, 0) = ResourceData.ReadInt32(9328) Then grid2887RelativeRFValidation.Rows(i).Cells(ResourceData.ReadInt32(9332)).Value = ResourceStrings.GetString(16789)
        Next
    End Sub

    ''' <summary>
    ''' Both flags start from table values and change only inside the loop. Every row is first reset
    ''' to yellow on black, so a row whose cell is not numeric keeps that neutral colour instead of
    ''' a colour left from an earlier run.
    ''' </summary>
    Private Sub ColorRowsByCompliance()
        Dim allInCompliance As Boolean = ResourceData.ReadInt32(9340) <> 0
        Dim hasValues As Boolean = ResourceData.ReadInt32(9344) <> 0
        For row As Integer = ResourceData.ReadInt32(9352) To grid2887RelativeRFValidation.Rows.Count - ResourceData.ReadInt32(9348) Step ResourceData.ReadInt32(9412)
            grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9356)).Style.BackColor = Color.Yellow
            grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9360)).Style.ForeColor = Color.Black
            If IsNumeric(grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9364)).Value) Then
                Dim percentDiff As Double = CDbl(grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9368)).Value)
                ' A value above the table threshold turns the row red and sets allInCompliance
                ' from a table value. Equal or lower values turn green and leave the flag
                ' unchanged, so a single red row is enough to change the flag.
                If percentDiff > ResourceData.ReadDouble(9372) Then
                    grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9380)).Style.BackColor = Color.Red
                    grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9384)).Style.ForeColor = Color.White
                    allInCompliance = ResourceData.ReadInt32(9388) <> 0
                Else
                    grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9392)).Style.BackColor = Color.Green
                    grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9396)).Style.ForeColor = Color.White
                End If
            End If
            ' The hasValues flag is set from the table whenever a row's IsNumeric flag matches a
            ' table value, so it records whether at least one row met that condition.
            If If(IsNumeric(grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9400)).Value), 1, 0) = ResourceData.ReadInt32(9404) Then hasValues = ResourceData.ReadInt32(9408) <> 0
        Next
        ' The four blocks below are separate Ifs, not ElseIf. If more than one matches, the last
        ' matching block decides the text box's text and colours.
        If allInCompliance And hasValues Then
            txt2887PercentDiffsInCompliance.Text = ResourceStrings.GetString(16524)
            txt2887PercentDiffsInCompliance.BackColor = Color.Green
            txt2887PercentDiffsInCompliance.ForeColor = Color.White
        End If
        ' The Boolean is turned into 1 or 0 and compared with a table value, while hasValues is
        ' used directly, so this block tests one flag through the table and the other as is.
        If If(allInCompliance, 1, 0) = ResourceData.ReadInt32(9416) And hasValues Then
            txt2887PercentDiffsInCompliance.Text = ResourceStrings.GetString(16531)
            txt2887PercentDiffsInCompliance.BackColor = Color.Red
            txt2887PercentDiffsInCompliance.ForeColor = Color.White
        End If
        If If(allInCompliance, 1, 0) = ResourceData.ReadInt32(9420) And If(hasValues, 1, 0) = ResourceData.ReadInt32(9424) Then
            txt2887PercentDiffsInCompliance.Text = ResourceStrings.GetString(16531)
            txt2887PercentDiffsInCompliance.BackColor = Color.Red
            txt2887PercentDiffsInCompliance.ForeColor = Color.White
        End If
        ' Yellow on black with the placeholder string marks a summary for which no compliance
        ' verdict is given.
        If allInCompliance And If(hasValues, 1, 0) = ResourceData.ReadInt32(9428) Then
            txt2887PercentDiffsInCompliance.Text = ResourceStrings.GetString(16521)
            txt2887PercentDiffsInCompliance.BackColor = Color.Yellow
            txt2887PercentDiffsInCompliance.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Same logic as ColorRowsByCompliance with its own table offsets. It writes the same grid
    ''' cells and the same text box, so the summary reflects whichever of the two ran last.
    ''' </summary>
    Private Sub ColorRowsByComplianceAlt()
        Dim allInCompliance As Boolean = ResourceData.ReadInt32(9432) <> 0
        Dim hasValues As Boolean = ResourceData.ReadInt32(9436) <> 0
        For row As Integer = ResourceData.ReadInt32(9444) To grid2887RelativeRFValidation.Rows.Count - ResourceData.ReadInt32(9440) Step ResourceData.ReadInt32(9504)
            grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9448)).Style.BackColor = Color.Yellow
            grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9452)).Style.ForeColor = Color.Black
            If IsNumeric(grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9456)).Value) Then
                Dim percentDiff As Double = CDbl(grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9460)).Value)
                If percentDiff > ResourceData.ReadDouble(9464) Then
                    grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9472)).Style.BackColor = Color.Red
                    grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9476)).Style.ForeColor = Color.White
                    allInCompliance = ResourceData.ReadInt32(9480) <> 0
                Else
                    grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9484)).Style.BackColor = Color.Green
                    grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9488)).Style.ForeColor = Color.White
                End If
            End If
            If If(IsNumeric(grid2887RelativeRFValidation.Rows(row).Cells(ResourceData.ReadInt32(9492)).Value), 1, 0) = ResourceData.ReadInt32(9496) Then hasValues = ResourceData.ReadInt32(9500) <> 0
        Next
        If allInCompliance And hasValues Then
            txt2887PercentDiffsInCompliance.Text = ResourceStrings.GetString(16524)
            txt2887PercentDiffsInCompliance.BackColor = Color.Green
            txt2887PercentDiffsInCompliance.ForeColor = Color.White
        End If
        If If(allInCompliance, 1, 0) = ResourceData.ReadInt32(9508) And hasValues Then
            txt2887PercentDiffsInCompliance.Text = ResourceStrings.GetString(16531)
            txt2887PercentDiffsInCompliance.BackColor = Color.Red
            txt2887PercentDiffsInCompliance.ForeColor = Color.White
        End If
        If If(allInCompliance, 1, 0) = ResourceData.ReadInt32(9512) And If(hasValues, 1, 0) = ResourceData.ReadInt32(9516) Then
            txt2887PercentDiffsInCompliance.Text = ResourceStrings.GetString(16531)
            txt2887PercentDiffsInCompliance.BackColor = Color.Red
            txt2887PercentDiffsInCompliance.ForeColor = Color.White
        End If
        If allInCompliance And If(hasValues, 1, 0) = ResourceData.ReadInt32(9520) Then
            txt2887PercentDiffsInCompliance.Text = ResourceStrings.GetString(16521)
            txt2887PercentDiffsInCompliance.BackColor = Color.Yellow
            txt2887PercentDiffsInCompliance.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' One font object is built here and shared by the axis labels of both charts, so changing its
    ''' size or style affects both.
    ''' </summary>
    Private Sub ConfigureCharts()
        Dim axisFont As New Font(FontFamily.GenericSansSerif, ResourceData.ReadSingle(9524), CType(ResourceData.ReadInt32(9528), FontStyle))
        With Chart1
            .Legends(ResourceData.ReadInt32(9532)).Title = ""
            .Legends(ResourceData.ReadInt32(9536)).Enabled = ResourceData.ReadInt32(9540) <> 0
        End With
        ' The series collection is cleared before the named series is added, so repeated calls end
        ' with one series of that name rather than adding another.
        Chart1.Series.Clear()
        ' The series is fetched again by the same name in the With line below. The name string and
        ' both lookups must stay in step.
        Dim signalSeries As Series = Chart1.Series.Add(ResourceStrings.GetString(9181))
        With Chart1.Series(ResourceStrings.GetString(9181))
            .ChartType = CType(ResourceData.ReadInt32(9544), SeriesChartType)
            ' The colour is copied from the matching series on AppContext.AppContext.AnalysisForm.Chart1 only when AnalysisForm.CurrentMode
            ' equals one of the two table values. Otherwise the series keeps the chart's default
            ' colour.
            If AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(9548) Then .Color = AppContext.AppContext.AnalysisForm.Chart1.Series(ResourceStrings.GetString(18098)).Color
            If AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(9552) Then .Color = AppContext.AppContext.AnalysisForm.Chart1.Series(ResourceStrings.GetString(18125)).Color
            ' The points are cleared after the chart type and point width are set, so callers
            ' always start filling an empty series.
            .YValuesPerPoint = ResourceData.ReadInt32(9556)
            .Points.Clear()
        End With
        ' Zoom and cursor selection on both axes are switched on or off by table values, and the X
        ' labels use a separate format string from the Y labels.
        With Chart1.ChartAreas(ResourceData.ReadInt32(9560))
            .BackColor = Color.White
            .BackSecondaryColor = Color.White
            .AxisX.Title = ResourceStrings.GetString(18146)
            .AxisX.MinorTickMark.Enabled = ResourceData.ReadInt32(9564) <> 0
            .AxisX.IsStartedFromZero = ResourceData.ReadInt32(9568) <> 0
            .AxisX.LabelAutoFitStyle = CType(ResourceData.ReadInt32(9572), LabelAutoFitStyles)
            .AxisX.LabelStyle.Font = axisFont
            .AxisX.LabelStyle.Format = ResourceStrings.GetString(18195)
            .AxisX.ScaleView.Zoomable = ResourceData.ReadInt32(9576) <> 0
            .AxisX.MajorGrid.LineDashStyle = CType(ResourceData.ReadInt32(9580), ChartDashStyle)
            .CursorX.IsUserEnabled = ResourceData.ReadInt32(9584) <> 0
            .CursorX.IsUserSelectionEnabled = ResourceData.ReadInt32(9588) <> 0
            .AxisY.Title = ResourceStrings.GetString(18206)
            .AxisY.MinorTickMark.Enabled = ResourceData.ReadInt32(9592) <> 0
            .AxisY.MajorTickMark.Enabled = ResourceData.ReadInt32(9596) <> 0
            .AxisY.IsStartedFromZero = ResourceData.ReadInt32(9600) <> 0
            .AxisY.LabelAutoFitStyle = CType(ResourceData.ReadInt32(9604), LabelAutoFitStyles)
            .AxisY.LabelStyle.Font = axisFont
            .AxisY.LabelStyle.Format = ResourceStrings.GetString(18237)
            .AxisY.ScaleView.Zoomable = ResourceData.ReadInt32(9608) <> 0
            .AxisY.MajorGrid.LineDashStyle = CType(ResourceData.ReadInt32(9612), ChartDashStyle)
            .CursorY.IsUserEnabled = ResourceData.ReadInt32(9616) <> 0
            .CursorY.IsUserSelectionEnabled = ResourceData.ReadInt32(9620) <> 0
        End With
        With Chart2
            .Legends(ResourceData.ReadInt32(9624)).Title = ""
            .Legends(ResourceData.ReadInt32(9628)).Enabled = ResourceData.ReadInt32(9632) <> 0
        End With
        ' Titles are added, not replaced, and this collection is not cleared, so each extra call
        ' to ConfigureCharts adds another title to Chart2.
        Chart2.Titles.Add(ResourceStrings.GetString(18240))
        Chart2.Series.Clear()
        ' ComputeCorrelation reads points from the series with this same name, so renaming it here
        ' must be matched there.
        Dim correlationSeries As Series = Chart2.Series.Add(ResourceStrings.GetString(17836))
        With Chart2.Series(ResourceStrings.GetString(17836))
            .ChartType = CType(ResourceData.ReadInt32(9636), SeriesChartType)
            .Color = Color.Black
            .YValuesPerPoint = ResourceData.ReadInt32(9640)
            .MarkerStyle = CType(ResourceData.ReadInt32(9644), MarkerStyle)
            .MarkerSize = ResourceData.ReadInt32(9648)
            .Points.Clear()
        End With
        With Chart2.ChartAreas(ResourceData.ReadInt32(9652))
            .BackColor = Color.White
            .BackSecondaryColor = Color.White
            .AxisX.MajorGrid.Enabled = ResourceData.ReadInt32(9656) <> 0
            .AxisX.LabelStyle.Font = axisFont
            .AxisX.LabelStyle.Format = ResourceStrings.GetString(18237)
            .AxisX.IsStartedFromZero = ResourceData.ReadInt32(9660) <> 0
            ' A fixed minimum and interval on the X axis mean points below that minimum fall
            ' outside the visible range, while the Y axis sets only a minimum.
            .AxisX.Minimum = ResourceData.ReadDouble(9664)
            .AxisX.Interval = ResourceData.ReadDouble(9672)
            .AxisX.Title = ResourceStrings.GetString(12648)
            .AxisY.MajorGrid.Enabled = ResourceData.ReadInt32(9680) <> 0
            .AxisY.LabelStyle.Font = axisFont
            .AxisY.IsStartedFromZero = ResourceData.ReadInt32(9684) <> 0
            .AxisY.Minimum = ResourceData.ReadDouble(9688)
            .AxisY.Title = ResourceStrings.GetString(12664)
        End With
    End Sub

    ''' <summary>
    ''' Both sides are upper-cased before StrComp, so case differences are removed whichever
    ''' CompareMethod the table selects. The loop returns the table's match value on the first hit
    ''' and returns a separate table value only after every item has been checked.
    ''' </summary>
    Private Function ContainsPeak1Item(ByVal peakName As String) As Boolean
        For i As Integer = ResourceData.ReadInt32(9700) To cboPeak1.Items.Count - ResourceData.ReadInt32(9696) Step ResourceData.ReadInt32(9716)
            If StrComp(cboPeak1.Items(i).ToString().ToUpper(), peakName.ToUpper(), If(ResourceData.ReadInt32(9704) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(9708) Then Return ResourceData.ReadInt32(9712) <> 0
        Next
        Return ResourceData.ReadInt32(9720) <> 0
    End Function

    ''' <summary>
    ''' Same code as ContainsPeak1Item with different table offsets, so the two can give different
    ''' answers only through the table values.
    ''' </summary>
    Private Function ContainsPeak1Match(ByVal peakName As String) As Boolean
        For i As Integer = ResourceData.ReadInt32(9728) To cboPeak1.Items.Count - ResourceData.ReadInt32(9724) Step ResourceData.ReadInt32(9744)
            If StrComp(cboPeak1.Items(i).ToString().ToUpper(), peakName.ToUpper(), If(ResourceData.ReadInt32(9732) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(9736) Then Return ResourceData.ReadInt32(9740) <> 0
        Next
        Return ResourceData.ReadInt32(9748) <> 0
    End Function

    ''' <summary>
    ''' A NaN in any of the four inputs returns a table value before any arithmetic is done. The
    ''' result is a·(value2 − value1) / (b·(value4 + value3)), where a and b are table scale
    ''' factors. For example, inputs 10, 12, 10 and 12 give a·2 / (b·22). A denominator equal to the
    ''' table's zero test value returns a table value instead of dividing.
    ''' </summary>
    Private Function ComputePercentDiff(ByVal value1 As Double, ByVal value2 As Double, ByVal value3 As Double, ByVal value4 As Double) As Double
        If Double.IsNaN(value1) Or Double.IsNaN(value2) Or Double.IsNaN(value3) Or Double.IsNaN(value4) Then
            Return ResourceData.ReadDouble(9752)
        Else
            Dim numerator As Double = ResourceData.ReadDouble(9760) * (value2 - value1)
            Dim denominator As Double = ResourceData.ReadDouble(9768) * (value4 + value3)
            If denominator = ResourceData.ReadDouble(9776) Then
                Return ResourceData.ReadDouble(9784)
            Else
                Return numerator / denominator
            End If
        End If
    End Function

    ''' <summary>
    ''' Sums x, y, xy, x² and y² over every Chart2 point, then applies (nΣxy − ΣxΣy) / (√(nΣx² −
    ''' (Σx)²)·√(nΣy² − (Σy)²)). This is Pearson's r only when the count step is 1 and the exponents
    ''' are 2. For points (1,2), (2,4), (3,6): numerator 84 − 72 = 12, denominator √6·√24 = 12, so r
    ''' = 1. With no points, or all x equal, the denominator is 0 and the double division gives NaN
    ''' or Infinity.
    ''' </summary>
    Private Function ComputeCorrelation() As Double
        Dim sumX As Double = ResourceData.ReadDouble(9792)
        Dim sumY As Double = ResourceData.ReadDouble(9800)
        Dim sumXY As Double = ResourceData.ReadDouble(9808)
        Dim sumX2 As Double = ResourceData.ReadDouble(9816)
        Dim sumY2 As Double = ResourceData.ReadDouble(9824)
        Dim count As Integer = ResourceData.ReadInt32(9832)
        For Each point As DataPoint In Chart2.Series(ResourceStrings.GetString(17836)).Points
            count += ResourceData.ReadInt32(9836)
            sumX += point.XValue
            sumX2 += Math.Pow(point.XValue, ResourceData.ReadDouble(9840))
            sumY += point.YValues(ResourceData.ReadInt32(9848))
            sumY2 += Math.Pow(point.YValues(ResourceData.ReadInt32(9852)), ResourceData.ReadDouble(9856))
            sumXY += point.XValue * point.YValues(ResourceData.ReadInt32(9864))
        Next
        Dim productTerm As Double = count * sumXY
        Dim sumsTerm As Double = sumX * sumY
        Dim spreadX As Double = Math.Sqrt(count * sumX2 - Math.Pow(sumX, ResourceData.ReadDouble(9868)))
        Dim spreadY As Double = Math.Sqrt(count * sumY2 - Math.Pow(sumY, ResourceData.ReadDouble(9876)))
        Dim correlation As Double = (productTerm - sumsTerm) / (spreadX * spreadY)
        ' The correlation is raised to a table exponent before it is returned, so the result is r
        ' transformed by that exponent, not r itself.
        Return Math.Pow(correlation, ResourceData.ReadDouble(9884))
    End Function

    ''' <summary>
    ''' Tests measured, then calibrated, then reference. Each one, whether NaN or failing its bound
    ''' test, returns its own table value, so the caller can tell which input stopped the
    ''' calculation. Only when all pass does it compute (measured / calibrated) / reference, since
    ''' division runs left to right. For example, 6, 2 and 1.5 give 3 / 1.5 = 2.
    ''' </summary>
    Private Function ComputeRatio(ByVal measured As Double, ByVal calibrated As Double, ByVal reference As Double) As Object
        If Double.IsNaN(measured) Then
            Return ResourceData.ReadDouble(9892)
        ElseIf If(Not (measured <= ResourceData.ReadDouble(9900)), 1, 0) = ResourceData.ReadInt32(9908) Then
            Return ResourceData.ReadDouble(9912)
        ElseIf Double.IsNaN(calibrated) Then
            Return ResourceData.ReadDouble(9920)
        ElseIf If(Not (calibrated <= ResourceData.ReadDouble(9928)), 1, 0) = ResourceData.ReadInt32(9936) Then
            Return ResourceData.ReadDouble(9940)
        ElseIf Double.IsNaN(reference) Then
            Return ResourceData.ReadDouble(9948)
        ElseIf If(Not (reference <= ResourceData.ReadDouble(9956)), 1, 0) = ResourceData.ReadInt32(9964) Then
            Return ResourceData.ReadDouble(9968)
        Else
            Return measured / calibrated / reference
        End If
    End Function

    ''' <summary>
    ''' Returns amount / response from the first checked row whose upper-cased peak name equals one
    ''' of four table strings. For example, amount 50 and response 25 give 2. The Or operators do
    ''' not short-circuit, so all four comparisons run for every row. A matching row with a NaN
    ''' value or a response not above the table threshold is skipped, and the scan moves on. CDbl on
    ''' a non-numeric cell raises InvalidCastException.
    ''' </summary>
    Private Function GetCalibrationValue() As Double
        For row As Integer = ResourceData.ReadInt32(9980) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(9976) Step ResourceData.ReadInt32(10048)
            Dim peakName As String = CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(ResourceData.ReadInt32(9984)).Value)
            Dim isChecked As Boolean = CBool(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(ResourceData.ReadInt32(9988)).Value)
            If StrComp(peakName.ToUpper(), ResourceStrings.GetString(18291), If(ResourceData.ReadInt32(9992) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(9996) Or StrComp(peakName.ToUpper(), ResourceStrings.GetString(18298), If(ResourceData.ReadInt32(10000) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(10004) Or StrComp(peakName.ToUpper(), ResourceStrings.GetString(18307), If(ResourceData.ReadInt32(10008) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(10012) Or StrComp(peakName.ToUpper(), ResourceStrings.GetString(18318), If(ResourceData.ReadInt32(10016) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(10020) Then
                If isChecked Then
                    Dim amount As Double = CDbl(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(ResourceData.ReadInt32(10024)).Value)
                    Dim response As Double = CDbl(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(ResourceData.ReadInt32(10028)).Value)
                    If If(Double.IsNaN(amount), 1, 0) = ResourceData.ReadInt32(10032) And If(Double.IsNaN(response), 1, 0) = ResourceData.ReadInt32(10036) Then
                        If response > ResourceData.ReadDouble(10040) Then Return amount / response
                    End If
                End If
            End If
        Next
        ' Reached only when no row qualifies. The table fallback is what the callers then test
        ' with IsNaN.
        Return ResourceData.ReadDouble(10052)
    End Function

    ''' <summary>
    ''' Same scan as GetCalibrationValue but matches six table peak names and uses its own threshold
    ''' and fallback, so the two factors can come from different rows of the same calibration table.
    ''' </summary>
    Private Function GetReferenceValue() As Double
        For row As Integer = ResourceData.ReadInt32(10064) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(10060) Step ResourceData.ReadInt32(10148)
            Dim peakName As String = CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(ResourceData.ReadInt32(10068)).Value)
            Dim isChecked As Boolean = CBool(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(ResourceData.ReadInt32(10072)).Value)
            If StrComp(peakName.ToUpper(), ResourceStrings.GetString(16859), If(ResourceData.ReadInt32(10076) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(10080) Or StrComp(peakName.ToUpper(), ResourceStrings.GetString(18335), If(ResourceData.ReadInt32(10084) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(10088) Or StrComp(peakName.ToUpper(), ResourceStrings.GetString(18344), If(ResourceData.ReadInt32(10092) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(10096) Or StrComp(peakName.ToUpper(), ResourceStrings.GetString(18355), If(ResourceData.ReadInt32(10100) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(10104) Or StrComp(peakName.ToUpper(), ResourceStrings.GetString(18372), If(ResourceData.ReadInt32(10108) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(10112) Or StrComp(peakName.ToUpper(), ResourceStrings.GetString(18393), If(ResourceData.ReadInt32(10116) <> 0, Microsoft.VisualBasic.CompareMethod.Text, Microsoft.VisualBasic.CompareMethod.Binary)) = ResourceData.ReadInt32(10120) Then
                If isChecked Then
                    Dim amount As Double = CDbl(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(ResourceData.ReadInt32(10124)).Value)
                    Dim response As Double = CDbl(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(row).Cells(ResourceData.ReadInt32(10128)).Value)
                    If If(Double.IsNaN(amount), 1, 0) = ResourceData.ReadInt32(10132) And If(Double.IsNaN(response), 1, 0) = ResourceData.ReadInt32(10136) Then
                        If response > ResourceData.ReadDouble(10140) Then Return amount / response
                    End If
                End If
            End If
        Next
        Return ResourceData.ReadDouble(10152)
    End Function

    Private Function GetCorrectedValue() As Double
        ' Each mode comparison becomes a 1 or 0 flag checked against a table value. Only when both
        ' checks match does the method return a table value without calling CalibrationCalculator.
        If If(AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(10160), 1, 0) = ResourceData.ReadInt32(10164) And If(AppContext.AppContext.AnalysisForm.CurrentMode = ResourceData.ReadInt32(10168), 1, 0) = ResourceData.ReadInt32(10172) Then
            Return ResourceData.ReadDouble(10176)
        Else
            ' The ceiling level is computed only when AnalysisForm.CurrentMode passes the test above. A NaN level and
            ' a level that fails the bound test each return their own table value.
            Dim ceilingLevel As Double = CalibrationCalculator.ComputeCeilingLevel(AppContext.AppContext.AnalysisForm.CurrentMode)
            If Double.IsNaN(ceilingLevel) Then
                Return ResourceData.ReadDouble(10184)
            Else
                ' Inside this Else the NaN case has already returned, so the flag is 0 and this
                ' test depends only on the table value.
                If If(Double.IsNaN(ceilingLevel), 1, 0) = ResourceData.ReadInt32(10192) Then
                    If If(Not (ceilingLevel <= ResourceData.ReadDouble(10196)), 1, 0) = ResourceData.ReadInt32(10204) Then Return ResourceData.ReadDouble(10208)
                End If
                ' A non-NaN level that passes or skips the bound test is returned unchanged.
                Return ceilingLevel
            End If
        End If
    End Function

    Public Enum CalibrationStatus As Integer
        Unset = 0
        Level1 = 1
        Level2 = 2
        Level3 = 3
        Level4 = 4
        Level5 = 5
        Level6 = 6
        Level7 = 7
    End Enum

    Public Enum ValidationColumn As Integer
        Unset = 0
        Level1 = 1
        Level2 = 2
        Level3 = 3
        Level4 = 4
        Level5 = 5
        Level6 = 6
        Level7 = 7
        Level8 = 8
    End Enum

    Public Enum ChartStatus As Integer
        Unset = 0
        Level1 = 1
        Level2 = 2
        Level3 = 3
        Level4 = 4
        Level5 = 5
    End Enum

End Class
