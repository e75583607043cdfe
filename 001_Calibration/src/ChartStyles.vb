' Sets up the look of AnalysisForm.Chart1 and holds module-wide values that the calibration charts
' share. ConfigureChartAreas fixes the legends, axes and cursors of the first chart area.
' BuildSeries then empties the chart, recreates every named series with colours from
' ColorSettings.DisplayInfo, and resets the form's plot mode. ApplyToggleColors paints the toggle
' buttons from those same settings. The public palette and metrics fields are plain global
' structures that other routines fill and read, and LowerLimit and UpperLimit expose two of them
' under other names. Series are created and found again only by the text ResourceStrings returns,
' so any later lookup of a series must use the same key.
Imports System.Windows.Forms.DataVisualization.Charting

Friend Module ChartStyles

    ''' <summary>
    ''' These palettes are structures kept in module fields, so assigning one to a local variable
    ''' copies it, and changes made to that copy never reach the shared field.
    ''' </summary>
    Public PrimaryColors As ColorPalette
    Public SecondaryColors As ColorPalette
    Public TertiaryColors As ColorPalette
    Public QuaternaryColors As ColorPalette
    Public AccentColors As ColorPalette
    Public AxisStyles As AxisMetrics
    Public ScrollStyles As AxisMetrics
    Public CursorStyles As AxisMetrics
    Public LabelStyles As LabelMetrics
    Public PrimaryMarker, RangeMarker, LoadMarker, AxisBounds As AxisMetrics
    ' The new and the second RT mix's bounds under the names the calibration-table routines
    ' read (as the peak naming on the form reads Secondary/TertiaryColors by mode).
    Public ReadOnly Property LowerLimit As ColorPalette
        Get
            ' Because ColorPalette is a structure, this returns a copy of SecondaryColors. Reads
            ' see its current values, but no field can be set through LowerLimit, so writes must
            ' go to SecondaryColors itself.
            Return SecondaryColors
        End Get
    End Property
    Public ReadOnly Property UpperLimit As ColorPalette
        Get
            ' This also returns a copy, here of TertiaryColors, so updates must be made on
            ' TertiaryColors directly.
            Return TertiaryColors
        End Get
    End Property
    Public ChartNote As RectangleAnnotation
    Public DefaultLabel As String

    ''' <summary>
    ''' The back colour and its gradient partner get the same value, so any gradient style still
    ''' paints one flat colour. The border skin gets the same pair, so the frame matches the chart.
    ''' </summary>
    Public Sub SetChartBackground(ByVal InputColor As System.Drawing.Color)
        With AnalysisForm.Chart1
            .BackColor = InputColor
            .BackSecondaryColor = InputColor
            .BorderSkin.BackColor = InputColor
            .BorderSkin.BackSecondaryColor = InputColor
        End With
    End Sub

    ''' <summary>
    ''' Expects the chart to already have at least two legends and one chart area; otherwise indexes
    ''' 0 and 1 throw ArgumentOutOfRangeException. Only fixed values are assigned, so calling it
    ''' again gives the same result.
    ''' </summary>
    Public Sub ConfigureChartAreas()
        ' One bold 10-point sans-serif font is created on each call and shared by the X and Y axis
        ' labels.
        Dim newFont As New System.Drawing.Font(Drawing.FontFamily.GenericSansSerif, 10, FontStyle.Bold)
        With AnalysisForm.Chart1
            .Legends(0).Title = ""
            .Legends(1).Enabled = True
        End With

        With AnalysisForm.Chart1.ChartAreas(0)
            .BackColor = System.Drawing.Color.White
            .BackSecondaryColor = System.Drawing.Color.White
            ' Chart area positions are percentages of the chart, so X=0, Y=0 with width and height
            ' 100 make the area fill the whole control instead of using the automatic layout.
            .Position.X = 0
            .Position.Width = 100
            .Position.Height = 100
            .Position.Y = 0
            .AxisX.Title = ResourceStrings.GetString(18146)
            .AxisX.Interval = 1
            .AxisX.MinorTickMark.Enabled = False
            ' With IsStartedFromZero off, the fixed Minimum of 0.0 set next is what pins the start
            ' of the axis. No Maximum is set here.
            .AxisX.IsStartedFromZero = False
            .AxisX.Minimum = 0.0
            .AxisX.LabelAutoFitStyle = LabelAutoFitStyles.StaggeredLabels
            .AxisX.LabelStyle.Font = newFont
            .AxisX.LabelStyle.Format = ResourceStrings.GetString(18195)
            ' Zooming and the scrollbar are both switched off on X. The scrollbar colours and size
            ' only show if a later caller enables the bar.
            .AxisX.ScaleView.Zoomable = False
            .AxisX.ScrollBar.IsPositionedInside = False
            .AxisX.ScrollBar.Enabled = False
            .AxisX.ScrollBar.BackColor = System.Drawing.Color.DarkGray
            .AxisX.ScrollBar.ButtonColor = System.Drawing.Color.DarkGray
            .AxisX.ScrollBar.Size = 10
            .AxisX.MajorGrid.LineDashStyle = ChartDashStyle.Dash
            ' The X cursor keeps a 0.1 step but shows nothing: users cannot move or select with
            ' it, and its line and selection colours are transparent.
            .CursorX.IsUserEnabled = False
            .CursorX.IsUserSelectionEnabled = False
            .CursorX.Interval = 0.1
            .CursorX.LineColor = System.Drawing.Color.Transparent
            .CursorX.SelectionColor = System.Drawing.Color.Transparent
            .AxisY.Title = ResourceStrings.GetString(18206)
            .AxisY.MinorTickMark.Enabled = False
            .AxisY.MajorTickMark.Enabled = True
            .AxisY.IsStartedFromZero = False
            .AxisY.Minimum = 0.0
            .AxisY.LabelAutoFitStyle = LabelAutoFitStyles.StaggeredLabels
            .AxisY.LabelStyle.Font = newFont
            .AxisY.LabelStyle.Format = ResourceStrings.GetString(18237)
            .AxisY.ScaleView.Zoomable = False
            .AxisY.ScrollBar.IsPositionedInside = False
            .AxisY.ScrollBar.Enabled = False
            .AxisY.ScrollBar.BackColor = System.Drawing.Color.DarkGray
            .AxisY.ScrollBar.ButtonColor = System.Drawing.Color.DarkGray
            .AxisY.ScrollBar.Size = 10
            .AxisY.MajorGrid.LineDashStyle = ChartDashStyle.Dash
            ' AxisY2 gets the same dashed grid as the main Y axis.
            .AxisY2.MajorGrid.LineDashStyle = ChartDashStyle.Dash
            .AxisY2.MinorTickMark.Enabled = False
            .AxisY2.MajorTickMark.Enabled = True
            .AxisY2.LabelStyle.Enabled = True
            ' The secondary Y axis is fixed to the range -1 to 1. BuildSeries puts the column
            ' series on this axis, so column heights are read against this range, and values
            ' outside it fall beyond the plot.
            .AxisY2.Maximum = 1.0
            .AxisY2.Minimum = -1.0
            ' Like the X cursor, the Y cursor keeps a step (0.05) but cannot be used and is drawn
            ' transparent.
            .CursorY.IsUserEnabled = False
            .CursorY.IsUserSelectionEnabled = False
            .CursorY.LineColor = System.Drawing.Color.Transparent
            .CursorY.SelectionColor = System.Drawing.Color.Transparent
            .CursorY.Interval = 0.05
        End With

    End Sub

    Public Sub ApplyToggleColors()
        ' FromWin32 reads each stored integer as a Win32 COLORREF, with red in the low byte.
        ' BuildSeries uses the same conversion on the same settings, so the blank button matches
        ' the asblank series and the uncorrected-sample button matches the estimated_amine series.
        AnalysisForm.btnShowBlankToggle.ForeColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.asblank))
        AnalysisForm.btnShowUncorrectedSampleToggle.ForeColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.estimated_amine))
        ' The material-lines button uses a fixed colour rather than a ColorSettings value.
        AnalysisForm.btnShowMaterialLinesToggle.ForeColor = System.Drawing.Color.DarkGreen
    End Sub

    ''' <summary>
    ''' Rebuilds the chart from scratch: Series.Clear first removes every series and its points,
    ''' including any added elsewhere. Series.Add throws ArgumentException if the name is already
    ''' present, so every resource key used here must produce distinct text.
    ''' </summary>
    Public Sub BuildSeries()

        With AnalysisForm.Chart1
            .Series.Clear()

            .Series.Add(ResourceStrings.GetString(82190))
            ' Each new series is fetched again by the same name. FastLine gives up per-point
            ' styling in return for faster drawing of long traces.
            With .Series(ResourceStrings.GetString(82190))
                .ChartType = SeriesChartType.FastLine
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.asblank))
                .YValuesPerPoint = 1
                .Points.Clear()
            End With

            .Series.Add(ResourceStrings.GetString(129222))
            With .Series(ResourceStrings.GetString(129222))
                .ChartType = SeriesChartType.FastLine
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.estimated_amine))
                .Points.Clear()
            End With

            .Series.Add(ResourceStrings.GetString(129286))
            With .Series(ResourceStrings.GetString(129286))
                .ChartType = SeriesChartType.FastLine
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.asAminePercent))
                .Points.Clear()
            End With

            .Series.Add(ResourceStrings.GetString(126323))
            With .Series(ResourceStrings.GetString(126323))
                ' This is the only column series. Its fill and marker colours both come from
                ' asMaterialLines.
                .ChartType = SeriesChartType.Column
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.asMaterialLines))
                .SmartLabelStyle.Enabled = True
                .SmartLabelStyle.CalloutStyle = LabelCalloutStyle.None
                .MarkerColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.asMaterialLines))
                .BorderWidth = 5
                .Points.Clear()
            End With

            ' The secondary Y axis is turned on here so that the column series assigned to it next
            ' is drawn against the fixed -1 to 1 range from ConfigureChartAreas, not the main Y
            ' scale.
            .ChartAreas(0).AxisY2.Enabled = AxisEnabled.True
            .Series(ResourceStrings.GetString(126323)).YAxisType = AxisType.Secondary

            .Series.Add(ResourceStrings.GetString(18098))
            With .Series(ResourceStrings.GetString(18098))
                ' Point labels are turned to vertical, and smart labels let the chart shift labels
                ' that would overlap. The next two point series use the same settings with their
                ' own colours.
                .ChartType = SeriesChartType.Point
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.asMS))
                .SmartLabelStyle.Enabled = True
                .LabelAngle = -90
                .Points.Clear()
            End With

            .Series.Add(ResourceStrings.GetString(18125))
            With .Series(ResourceStrings.GetString(18125))
                .ChartType = SeriesChartType.Point
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.asATD))
                .SmartLabelStyle.Enabled = True
                .LabelAngle = -90
                .Points.Clear()
            End With

            .Series.Add(ResourceStrings.GetString(129259))
            With .Series(ResourceStrings.GetString(129259))
                .ChartType = SeriesChartType.Point
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.asInjection))
                .SmartLabelStyle.Enabled = True
                .LabelAngle = -90
                .Points.Clear()
            End With

            ' These line series are drawn 3 pixels wide with solid borders. Several of them share
            ' the as_Selected_Rect_Pt colour, so they look alike and differ only by name.
            .Series.Add(ResourceStrings.GetString(126281))
            With .Series(ResourceStrings.GetString(126281))
                .ChartType = SeriesChartType.Line
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Selected_Rect_Pt))
                .BorderWidth = 3
                .BorderColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Selected_Rect_Pt))
                .BorderDashStyle = ChartDashStyle.Solid
            End With

            .Series.Add(ResourceStrings.GetString(126302))
            With .Series(ResourceStrings.GetString(126302))
                .ChartType = SeriesChartType.Line
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Selected_Rect_Pt))
                .BorderWidth = 3
                .BorderColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Selected_Rect_Pt))
                .BorderDashStyle = ChartDashStyle.Solid
            End With

            .Series.Add(ResourceStrings.GetString(71445))
            With .Series(ResourceStrings.GetString(71445))
                .ChartType = SeriesChartType.Line
                ' The lower and upper series each take their own colour setting, so they can be
                ' told apart from the selected-colour lines.
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Lower_Rect_Pt))
                .BorderWidth = 3
                .BorderColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Lower_Rect_Pt))
                .BorderDashStyle = ChartDashStyle.Solid
            End With

            .Series.Add(ResourceStrings.GetString(71452))
            With .Series(ResourceStrings.GetString(71452))
                .ChartType = SeriesChartType.Line
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Upper_Rect_Pt))
                .BorderWidth = 3
                .BorderColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Upper_Rect_Pt))
                .BorderDashStyle = ChartDashStyle.Solid
            End With

            ' User-added points are drawn as a fast line with one Y value per point, in their own
            ' configured colour.
            .Series.Add(ResourceStrings.GetString(81877))
            With .Series(ResourceStrings.GetString(81877))
                .ChartType = SeriesChartType.FastLine
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.dp_User_Added_Pts))
                .YValuesPerPoint = 1
                .Points.Clear()
            End With

            .Series.Add(ResourceStrings.GetString(131003))
            With .Series(ResourceStrings.GetString(131003))
                .ChartType = SeriesChartType.Line
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Selected_Rect_Pt))
                .BorderWidth = 3
                .BorderColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Selected_Rect_Pt))
                .BorderDashStyle = ChartDashStyle.Solid
            End With

            .Series.Add(ResourceStrings.GetString(131020))
            With .Series(ResourceStrings.GetString(131020))
                .ChartType = SeriesChartType.Line
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Selected_Rect_Pt))
                .BorderWidth = 3
                .BorderColor = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.as_Selected_Rect_Pt))
                .BorderDashStyle = ChartDashStyle.Solid
            End With

            .Series.Add(ResourceStrings.GetString(131037))
            With .Series(ResourceStrings.GetString(131037))
                .ChartType = SeriesChartType.FastLine
                ' This series reuses the asAminePercent colour from the earlier FastLine series,
                ' so the two look the same on the chart.
                .Color = System.Drawing.ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.asAminePercent))
                .Points.Clear()
            End With

            .Series.Add(ResourceStrings.GetString(126340))
            With .Series(ResourceStrings.GetString(126340))
                .ChartType = SeriesChartType.FastLine
                ' The last series is always black and 1 pixel wide, whatever the colour settings
                ' are.
                .Color = System.Drawing.Color.Black
                .YValuesPerPoint = 1
                .BorderWidth = 1
                .Points.Clear()
            End With

            ' Every rebuild puts the form back into COARSE_MAP_BLANK_SELECT_COLUMN mode, and the
            ' mode that was active before is lost. A caller that needs another mode must set it
            ' after this call.
            AnalysisForm.CurrentMode = AnalysisForm.PlotMode.COARSE_MAP_BLANK_SELECT_COLUMN
        End With

    End Sub

    ''' <summary>
    ''' ColorPalette is a value type, so a copy made by assignment or returned by LowerLimit or
    ''' UpperLimit is independent of the field it came from. The column properties return the same
    ''' CalibrationCalculator.ColumnKind values for every instance, converted to Integer, whatever
    ''' the fields hold.
    ''' </summary>
    Public Structure ColorPalette
        Dim First As Double
        Dim Second As Double
        Dim Third As Double
        Dim Fourth As Double
        Dim Fifth As Double
        Dim Label As String
        Dim AreaReject, Threshold As Double
        ' The calibration grid's columns that the peak naming reads and paints: the name, the area,
        ' the check (IsFixed) and the peak's retention time.
        Public ReadOnly Property AnalysisColumn As Integer
            Get
                Return CalibrationCalculator.ColumnKind.Name
            End Get
        End Property
        Public ReadOnly Property AreaColumn As Integer
            Get
                Return CalibrationCalculator.ColumnKind.Area
            End Get
        End Property
        Public ReadOnly Property CheckColumn As Integer
            Get
                Return CalibrationCalculator.ColumnKind.IsFixed
            End Get
        End Property
        Public ReadOnly Property PeakColumn As Integer
            Get
                Return CalibrationCalculator.ColumnKind.RetentionTime
            End Get
        End Property

        ' The bounds CaptureSeriesBounds stores, as the overlay rescale reads them:
        ' Third the last raw time, First the series maximum, Second the minimum.
        ' The end of the range the peak naming searches up to: the last raw time.
        Public ReadOnly Property AverageWidth As Double
            Get
                Return Third
            End Get
        End Property
        ' The run's sample rate, stored in Fourth.
        Public ReadOnly Property SampleRate As Double
            Get
                Return Fourth
            End Get
        End Property
        ''' <summary>
        ''' Rate and SampleRate both read Fourth, so a value stored there is seen under either name.
        ''' </summary>
        Public ReadOnly Property Rate As Double
            Get
                Return Fourth
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' LabelMetrics is a plain group of Double fields with no behaviour. Because it is a structure,
    ''' it is copied on every assignment, so update the module's LabelStyles field in place.
    ''' </summary>
    Public Structure LabelMetrics
        Dim Left As Double
        Dim Top As Double
        Dim Right As Double
        Dim Bottom As Double
        Dim Width As Double
        Dim Height As Double
        Dim Margin As Double
        Dim Spacing As Double
        Dim PrimaryMinimum, PrimaryMaximum, SecondaryMinimum, SecondaryMaximum As Double
    End Structure

    ''' <summary>
    ''' AxisMetrics backs the module's axis, scroll, cursor and marker fields. Each member stays at
    ''' 0 or Nothing until a caller fills it in.
    ''' </summary>
    Public Structure AxisMetrics
        Dim Minimum As Double
        Dim Maximum As Double
        Dim Interval As Double
        Dim Size As Double
        Dim Offset As Double
        Dim Tick As Double
        Dim Gap As Double
        Dim Extent As Double
        Dim Title As String
        ''' <summary>
        ''' End is a reserved word in Visual Basic, so it must stay in brackets wherever this field
        ''' is declared or used.
        ''' </summary>
        Dim Start, [End], DistanceLinePosition, MarkerLinePosition, LowerLinePosition, UpperLinePosition, Lower As Double
        Dim Upper, V As Double

        ' CaptureSeriesBounds stores the series minimum in Maximum and the maximum in Minimum
        ' (read back crosswise), and the last raw time in Size: the overlay rescale reads them as
        ' Maximum (lowest y), Minimum (highest y) and Size (last time); Title is the run's file name.
    End Structure

End Module
