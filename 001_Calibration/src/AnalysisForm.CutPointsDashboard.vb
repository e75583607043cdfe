' Computes and draws the cut-point ranges on the calibration dashboard, and handles a few related
' dashboard tasks. RefreshCutPoints is the entry point: it clears old chart annotations and then
' calls PopulateCutPointsTable. That method turns each cut's two endpoints (a keyword or a typed
' temperature) into times, draws the ranges with AddRangeAnnotation and writes times and range
' differences back into the cut-point grid. The rest handles unit conversion of the grid, file
' dialogs, dashboard mode flags and launching external viewers for stored records. Option Compare
' Text makes every = and <> string test below case-insensitive.
Option Compare Text

Imports SDProcLib

Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO
Imports DragonBaseLib

Partial Public NotInheritable Class AnalysisForm
    Inherits Form

#Region "Dashboard - Cut Points"

    ''' <summary>
    ''' Adds one shaded band spanning chart times X to X1, labelled with LabelString. Nothing is
    ''' drawn while the mouse is inside the chart. When the X axis is not zoomed, X=100 and X1=300
    ''' give Width 200 centred at AnchorX 200. When zoomed to a view of 150..250, X is pulled to 151
    ''' and X1 to 249, giving Width 98 still centred at 200.
    ''' </summary>
    Private Sub AddRangeAnnotation(ByVal LabelString As String, ByVal X As Double, ByVal X1 As Double)

        If _isMouseWithinChart Then Return

        Dim vaLine As New RectangleAnnotation

        With vaLine
            .Alignment = System.Drawing.ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 8.0!, System.Drawing.FontStyle.Regular)
            .TextStyle = TextStyle.Shadow
            .Text = LabelString
            .IsSizeAlwaysRelative = False
            .LineWidth = 0
            .BackColor = Color.FromArgb(150, ColorTranslator.FromWin32(CInt(ColorSettings.DisplayInfo.CutLineColor)))
            .LineColor = Color.Red
            'X-Axis annotation
            .X = Double.NaN
            .AxisX = (Chart1.ChartAreas(0).AxisX)
            If Chart1.ChartAreas(0).AxisX.ScaleView.IsZoomed = False Then
                .Width = X1 - X
                .AnchorX = X + (X1 - X) / 2
            End If
            If Chart1.ChartAreas(0).AxisX.ScaleView.IsZoomed Then
                If X < Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum Then
                    X = Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum + 1
                End If
                If X1 > Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum Then
                    X1 = Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum - 1
                End If
                .Width = X1 - X
                .AnchorX = X + (X1 - X) / 2
            End If
            'Y-Axis Annotation
            .Y = Double.NaN
            .AxisY = (Chart1.ChartAreas(0).AxisY)
            ' Unzoomed, the band runs from just under the axis maximum downward: a maximum of 100
            ' gives AnchorY 99.2 and Height 99.2.
            If Chart1.ChartAreas(0).AxisY.ScaleView.IsZoomed = False Then
                .AnchorY = Chart1.ChartAreas(0).AxisY.Maximum - Chart1.ChartAreas(0).AxisY.Maximum * 0.008
                .Height = .AnchorY
            End If

            ' Zoomed, the band covers the whole visible Y range, from the view maximum down to the
            ' view minimum.
            If Chart1.ChartAreas(0).AxisY.ScaleView.IsZoomed Then
                .AnchorY = Chart1.ChartAreas(0).AxisY.ScaleView.ViewMaximum
                .Height = Chart1.ChartAreas(0).AxisY.ScaleView.ViewMaximum - Chart1.ChartAreas(0).AxisY.ScaleView.ViewMinimum
            End If
            Chart1.Annotations.Add(vaLine)
        End With
        vaLine = Nothing
    End Sub
    ''' <summary>
    ''' Returns the temperature of a keyword cut point, rounded to one decimal in the unit the
    ''' options select. Each case fills a Fahrenheit value into CPEnd and a Celsius value into
    ''' CPFirst. Math.Round uses banker's rounding, so 1.25 becomes 1.2. A keyword that matches no
    ''' case returns 0.
    ''' </summary>
    Private Function GetRoundedCutTime(ByVal keyWord As Codes.CutPointKeyWords) As Double

        Dim CPFirst As Double
        Dim CPEnd As Double
        Dim CPTempUnitString As String = Nothing
        Dim CPTempUnitEndString As String = Nothing


        Select Case keyWord
            Case Codes.CutPointKeyWords.IBP
                CPEnd = CurveCalculations.CurrentSample.IbpFahrenheit
                CPFirst = CurveCalculations.CurrentSample.IbpCelsius
            Case Codes.CutPointKeyWords.FBP
                CPEnd = CurveCalculations.CurrentSample.FbpFahrenheit
                CPFirst = CurveCalculations.CurrentSample.FbpCelsius
                ' Unless the source name matches this resource string, FBP uses the alternate
                ' final point values instead of the regular ones.
                If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
                    CPEnd = CurveCalculations.CurrentSample.AltFbpFahrenheit
                    CPFirst = CurveCalculations.CurrentSample.AltFbpCelsius
                End If
            Case Codes.CutPointKeyWords.SOM
                ' SOM and EOM have no stored temperatures. Both variables are handed to
                ' InterpolateAt together with the stored limit time, in the same
                ' Fahrenheit-then-Celsius order used by the other cases.
                CurveCalculations.InterpolateAt(CurveCalculations.Limits.SomTime, CPEnd, CPFirst)
            Case Codes.CutPointKeyWords.EOM
                CurveCalculations.InterpolateAt(CurveCalculations.Limits.EomTime, CPEnd, CPFirst)
            ' RESID reads the regular FBP temperatures whatever the source name is.
            Case Codes.CutPointKeyWords.RESID
                CPEnd = CurveCalculations.CurrentSample.FbpFahrenheit
                CPFirst = CurveCalculations.CurrentSample.FbpCelsius
        End Select
        If AppSettings.ActiveOptions.UseFahrenheit Then
            Return Math.Round(CPEnd, 1)
        Else
            Return Math.Round(CPFirst, 1)
        End If
    End Function

    ''' <summary>
    ''' Returns the time of a keyword cut point. It mirrors GetRoundedCutTime case for case, so the
    ''' time and temperature of one keyword come from the same source. A keyword matching no case
    ''' returns the initial 86400.
    ''' </summary>
    Private Function GetCutPointValue(ByVal keyWord As Codes.CutPointKeyWords) As Double

        Dim CPEnd As Double = 86400
        Select Case keyWord
            Case Codes.CutPointKeyWords.IBP
                CPEnd = CurveCalculations.CurrentSample.IbpTime
            Case Codes.CutPointKeyWords.FBP
                If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
                    CPEnd = CurveCalculations.CurrentSample.FbpTime
                End If
                If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
                    CPEnd = CurveCalculations.CurrentSample.AltFbpTime
                End If
            Case Codes.CutPointKeyWords.SOM
                CPEnd = CurveCalculations.Limits.SomTime
            Case Codes.CutPointKeyWords.EOM
                CPEnd = CurveCalculations.Limits.EomTime
            Case Codes.CutPointKeyWords.RESID
                CPEnd = CurveCalculations.CurrentSample.FbpTime
        End Select
        Return CPEnd
    End Function
    Public Sub RefreshCutPoints()

        ' Nothing is computed until a method is loaded.
        If IsNothing(AppSettings.CurrentMethod) Then Return

        ' Annotations are cleared only on the tab where PopulateCutPointsTable draws them, so
        ' redrawing there never stacks duplicate bands.
        If tabDashboard.SelectedTab.Name = ResourceStrings.GetString(129080) Then
            ClearAnnotations()
        End If

        ' Without a procedure file, only the computed grid columns are blanked. The cut names and
        ' endpoints stay in the grid.
        If IsNothing(ProcedureFile) Then ClearCutPointValues()
        If IsNothing(ProcedureFile) = False Then
            CurveCalculations.Calibration.CutPointsValid = CBool(EvaluateCutPointRows(False))
            PopulateCutPointsTable()
        End If

    End Sub

    ''' <summary>
    ''' Converts every cut in the grid into start and end times, draws the ranges and writes the
    ''' computed columns. It returns early when there is no procedure file, no cut list or an empty
    ''' calibration table. Grid rows are addressed by the same index as the cut list, so
    ''' gridCutPointsTable must have at least as many rows as the list has entries.
    ''' </summary>
    Private Sub PopulateCutPointsTable()

        If IsNothing(ProcedureFile) Then Return

        Dim cutPointList As CutPointItem() = ReadCutPointsFromGrid()
        If IsNothing(cutPointList) Then Return

        If gridCalibrationTable.Rows.Count = 0 Then Return

        txtCutPointsTotalPercent.Text = ""
        ' The column 2 header and the total label wording depend on whether the source name
        ' matches either of these two resource strings.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Then
            lblCutPointsTotalPercent.Text = ResourceStrings.GetString(161188)
            gridCutPointsTable.Columns(2).HeaderText = ResourceStrings.GetString(161233)
        Else
            gridCutPointsTable.Columns(2).HeaderText = ResourceStrings.GetString(161244)
            lblCutPointsTotalPercent.Text = ResourceStrings.GetString(161253)
        End If


        Dim CP1Time = 0.0
        Dim CP1 = 0.0
        Dim CP2Time = 0.0
        Dim CP2 = 0.0
        ' Holds one resolved item per cut, with rounded temperatures in CP1/CP2 and times in
        ' Time1/Time2.
        Dim arrCutPointItems(cutPointList.GetUpperBound(0)) As CutPointItem

        For CutPointsCounter = 0 To cutPointList.GetUpperBound(0)

            Dim aCutPointTime As New CutPointItem
            ' A keyword endpoint takes its time and temperature from the current sample or limits.
            ' Any other text is converted with CDbl, which throws if the text is not numeric, and
            ' the temperature is interpolated to a time in the active unit.
            If GeneralHelpers.IsCutPointKeyword(cutPointList(CutPointsCounter).CP1) Then
                CP1Time = GetCutPointValue(System.Enum.Parse(GetType(Codes.CutPointKeyWords), cutPointList(CutPointsCounter).CP1))
                CP1 = GetRoundedCutTime(System.Enum.Parse(GetType(Codes.CutPointKeyWords), cutPointList(CutPointsCounter).CP1))
            Else
                CP1Time = CurveCalculations.InterpolateTime(CDbl(cutPointList(CutPointsCounter).CP1), AppSettings.ActiveOptions.UseFahrenheit)
                CP1 = CDbl(cutPointList(CutPointsCounter).CP1)
            End If
            If GeneralHelpers.IsCutPointKeyword(cutPointList(CutPointsCounter).CP2) Then
                CP2Time = GetCutPointValue(System.Enum.Parse(GetType(Codes.CutPointKeyWords), cutPointList(CutPointsCounter).CP2))
                CP2 = GetRoundedCutTime(System.Enum.Parse(GetType(Codes.CutPointKeyWords), cutPointList(CutPointsCounter).CP2))
            Else
                CP2Time = CurveCalculations.InterpolateTime(CDbl(cutPointList(CutPointsCounter).CP2), AppSettings.ActiveOptions.UseFahrenheit)
                CP2 = CDbl(cutPointList(CutPointsCounter).CP2)
            End If
            aCutPointTime.ID = cutPointList(CutPointsCounter).ID
            aCutPointTime.Name = cutPointList(CutPointsCounter).Name
            aCutPointTime.CP1 = CStr(CP1)
            aCutPointTime.Time1 = CP1Time
            aCutPointTime.CP2 = CStr(CP2)
            aCutPointTime.Time2 = CP2Time
            arrCutPointItems(CutPointsCounter) = aCutPointTime
            aCutPointTime = Nothing
        Next
        Dim CutPointString As String = Nothing

        'Cuts lying inside other cuts are only drawn when the option is checked
        If chkCutPointsShowCutsInsideOtherCuts.Checked = False And tabDashboard.SelectedTab.Name = ResourceStrings.GetString(129080) Then
            For i As Integer = 0 To arrCutPointItems.GetUpperBound(0)
                CutPointString = ResourceStrings.GetString(161296) & arrCutPointItems(i).ID
                If CalibrationCalculator.HasPointLabel(arrCutPointItems(i).Name) Then CutPointString = arrCutPointItems(i).Name
                CP1Time = arrCutPointItems(i).Time1
                CP2Time = arrCutPointItems(i).Time2
                If CP1Time < CP2Time Then
                    ' With the option unchecked, a band is drawn only when IsTimeInCutPoints
                    ' returns True for its range against the full item list.
                    If IsTimeInCutPoints(CP1Time, CP2Time, arrCutPointItems) = True Then AddRangeAnnotation(CutPointString, CP1Time, CP2Time)
                End If

            Next
        End If

        If chkCutPointsShowCutsInsideOtherCuts.Checked And tabDashboard.SelectedTab.Name = ResourceStrings.GetString(129080) Then
            For i As Integer = 0 To arrCutPointItems.GetUpperBound(0)
                CutPointString = ResourceStrings.GetString(161296) & arrCutPointItems(i).ID
                ' A name accepted by HasPointLabel replaces the default label built from the
                ' resource prefix and the cut ID.
                If CalibrationCalculator.HasPointLabel(arrCutPointItems(i).Name) Then CutPointString = arrCutPointItems(i).Name
                CP1Time = arrCutPointItems(i).Time1
                CP2Time = arrCutPointItems(i).Time2
                If CP1Time < CP2Time Then AddRangeAnnotation(CutPointString, CP1Time, CP2Time)

            Next
        End If
        'Fill cutpoints in grid
        Dim CPName As String = Nothing
        Dim TotalPercentForPhases As Double = 0
        Dim TotalDesignatedYdsForPhases As Double = 0
        Dim CP1String As String = Nothing
        Dim Time1String As String = Nothing
        Dim CP2String As String = Nothing
        Dim Time2String As String = Nothing
        Dim defaultBackcolor As Color = Me.BackColor
        ' Columns 3 and 5 take the start and end times, formatted so that 1234.5 shows as
        ' "1,234.50". Column 6 takes the range difference. The background is reset to the form
        ' colour on each pass.
        For RowCounter As Integer = 0 To arrCutPointItems.GetUpperBound(0)

            CPName = arrCutPointItems(RowCounter).Name
            CP1String = arrCutPointItems(RowCounter).CP1
            Time1String = arrCutPointItems(RowCounter).Time1.ToString("#,##0.00")
            CP2String = arrCutPointItems(RowCounter).CP2
            Time2String = arrCutPointItems(RowCounter).Time2.ToString("#,##0.00")
            ' Both times are rounded to one decimal before the range difference is computed. The
            ' per-row differences are summed into the total shown below the grid.
            TotalPercentForPhases = CurveCalculations.ComputeRangeDifference(Math.Round(arrCutPointItems(RowCounter).Time1, 1), Math.Round(arrCutPointItems(RowCounter).Time2, 1))
            TotalDesignatedYdsForPhases += TotalPercentForPhases
            gridCutPointsTable.Rows(RowCounter).Cells(3).Value = Time1String
            gridCutPointsTable.Rows(RowCounter).Cells(3).Style.BackColor = defaultBackcolor

            gridCutPointsTable.Rows(RowCounter).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            gridCutPointsTable.Rows(RowCounter).Cells(5).Value = Time2String
            gridCutPointsTable.Rows(RowCounter).Cells(5).Style.BackColor = defaultBackcolor
            gridCutPointsTable.Rows(RowCounter).Cells(5).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            gridCutPointsTable.Rows(RowCounter).Cells(6).Value = TotalPercentForPhases
            gridCutPointsTable.Rows(RowCounter).Cells(6).Style.BackColor = defaultBackcolor
            gridCutPointsTable.Rows(RowCounter).Cells(6).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        txtCutPointsTotalPercent.Text = TotalDesignatedYdsForPhases.ToString()
        cutPointList = Nothing
        arrCutPointItems = Nothing
    End Sub

    ''' <summary>
    ''' Rewrites the endpoint temperatures in columns 2 and 4 through ScaleRound with one decimal.
    ''' Non-numeric cells such as keywords are left as they are. ToggleTempUnits is the only caller
    ''' shown.
    ''' </summary>
    Private Sub ConvertCutPointsToCelsius()

        Dim fahrenheitStart As Double = 0
        Dim celsiusStart As Double = 0
        Dim fahrenheitEnd As Double = 0
        Dim celsiusEnd As Double = 0
        For RowCounter As Integer = 0 To gridCutPointsTable.Rows.Count - 1
            If IsNumeric(gridCutPointsTable.Rows(RowCounter).Cells(2).Value) Then
                fahrenheitStart = CDbl(gridCutPointsTable.Rows(RowCounter).Cells(2).Value)
                celsiusStart = GeneralHelpers.ScaleRound(fahrenheitStart, 1)
                gridCutPointsTable.Rows(RowCounter).Cells(2).Value = celsiusStart
            End If
            If IsNumeric(gridCutPointsTable.Rows(RowCounter).Cells(4).Value) Then
                fahrenheitEnd = CDbl(gridCutPointsTable.Rows(RowCounter).Cells(4).Value)
                celsiusEnd = GeneralHelpers.ScaleRound(fahrenheitEnd, 1)
                gridCutPointsTable.Rows(RowCounter).Cells(4).Value = celsiusEnd
            End If
        Next
    End Sub

    ''' <summary>
    ''' The reverse of ConvertCutPointsToCelsius: columns 2 and 4 go through UnscaleRound with one
    ''' decimal, and keyword cells are skipped.
    ''' </summary>
    Private Sub ConvertCutPointsToFahrenheit()

        Dim fahrenheitStart As Double = 0
        Dim celsiusStart As Double = 0
        Dim fahrenheitEnd As Double = 0
        Dim celsiusEnd As Double = 0
        For RowCounter As Integer = 0 To gridCutPointsTable.Rows.Count - 1
            If IsNumeric(gridCutPointsTable.Rows(RowCounter).Cells(2).Value) Then
                celsiusStart = CDbl(gridCutPointsTable.Rows(RowCounter).Cells(2).Value)
                fahrenheitStart = GeneralHelpers.UnscaleRound(celsiusStart, 1)
                gridCutPointsTable.Rows(RowCounter).Cells(2).Value = fahrenheitStart
            End If
            If IsNumeric(gridCutPointsTable.Rows(RowCounter).Cells(4).Value) Then
                celsiusEnd = CDbl(gridCutPointsTable.Rows(RowCounter).Cells(4).Value)
                fahrenheitEnd = GeneralHelpers.UnscaleRound(celsiusEnd, 1)
                gridCutPointsTable.Rows(RowCounter).Cells(4).Value = fahrenheitEnd
            End If
        Next
    End Sub

    ''' <summary>
    ''' The unit text box records which unit the grid values are currently in. A conversion runs
    ''' only when that text disagrees with UseFahrenheit, so repeated calls never convert the same
    ''' values twice. The text is updated right after each conversion to keep the two in step.
    ''' </summary>
    Private Sub ToggleTempUnits()

        If AppSettings.ActiveOptions.UseFahrenheit And txtCutPointsTempUnits.Text = ResourceStrings.GetString(23414) Then
            ConvertCutPointsToFahrenheit()
            txtCutPointsTempUnits.Text = ResourceStrings.GetString(23388)
        End If
        If AppSettings.ActiveOptions.UseFahrenheit = False And txtCutPointsTempUnits.Text = ResourceStrings.GetString(23388) Then
            ConvertCutPointsToCelsius()
            txtCutPointsTempUnits.Text = ResourceStrings.GetString(23414)
        End If
    End Sub

    ''' <summary>
    ''' Blanks only the computed columns (start time, end time and range difference).
    ''' </summary>
    Private Sub ClearCutPointValues()

        For RowCounter As Integer = 0 To gridCutPointsTable.Rows.Count - 1
            gridCutPointsTable.Rows(RowCounter).Cells(3).Value = Nothing
            gridCutPointsTable.Rows(RowCounter).Cells(5).Value = Nothing
            gridCutPointsTable.Rows(RowCounter).Cells(6).Value = Nothing
        Next
    End Sub


#End Region

    ''' <summary>
    ''' Shows the open dialog and reports the outcome through success. fileName is reset to empty
    ''' first, so a cancelled dialog leaves it empty with success False. A chosen file is accepted
    ''' only when its last four characters match the expected extension resource; otherwise a
    ''' warning is shown and success is False.
    ''' </summary>
    Private Sub BrowseOpenFile(ByRef fileName As String, ByRef success As Boolean, ByVal initialDirectory As String)

        fileName = ""
        OpenFileDialog1.Filter = ResourceStrings.GetString(161305)
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.InitialDirectory = initialDirectory
        Dim result As DialogResult = OpenFileDialog1.ShowDialog()
        Dim selectedFile As FileInfo
        If result = DialogResult.OK Then
            fileName = OpenFileDialog1.FileName
        Else
            success = False
            Return
        End If

        ' The name is upper-cased before the comparison, and Option Compare Text also makes this
        ' test case-insensitive.
        If Strings.Right(fileName.ToUpper(), 4) = ResourceStrings.GetString(161362) Then
            success = True
        Else
            ShowMessage(ResourceStrings.GetString(161371), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            success = False
        End If
        selectedFile = Nothing
    End Sub

    ''' <summary>
    ''' Save-side counterpart of BrowseOpenFile, using the same filter and extension check. An
    ''' exception while reading the chosen name shows an error box titled with ApplicationTitle and
    ''' sets success to False.
    ''' </summary>
    Public Sub BrowseSaveFile(ByRef fileName As String, ByRef success As Boolean, ByVal initialDirectory As String)

        fileName = ""
        SaveFileDialog1.Filter = ResourceStrings.GetString(161305)
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.InitialDirectory = initialDirectory
        Dim result As DialogResult = SaveFileDialog1.ShowDialog()
        Dim selectedFile As FileInfo
        If result = DialogResult.OK Then
            Try
                fileName = SaveFileDialog1.FileName
            Catch ex As Exception
                MessageBox.Show(ResourceStrings.GetString(132485), ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                success = False
                Return
            End Try
        Else
            success = False
            Return
        End If

        If Strings.Right(fileName.ToUpper(), 4) = ResourceStrings.GetString(161362) Then
            success = True
        Else
            ShowMessage(ResourceStrings.GetString(161430), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            success = False
        End If
        selectedFile = Nothing
    End Sub

    ''' <summary>
    ''' SelectedIndex is below zero when no tab is selected; SelectedTab would then be Nothing, so
    ''' the guard comes before the name test.
    ''' </summary>
    Private Sub OnDashboardTabChanged3()

        If tabDashboard.SelectedIndex < 0 Then Return
        If tabDashboard.SelectedTab.Name = ResourceStrings.GetString(129080) Then RefreshCutPoints()
    End Sub

    ''' <summary>
    ''' Returns True as soon as any cut name in column 1 is accepted by
    ''' CalibrationCalculator.HasPointLabel. An empty grid, missing rows or cells, and blank names
    ''' all count as not found. Convert.ToString turns a Nothing value into an empty string, so null
    ''' cells are skipped as well.
    ''' </summary>
    Private Function HasReservedCutName() As Boolean

        If gridCutPointsTable.RowCount = 0 Then Return False

        Dim found As Boolean = False
        Dim cellText As String = String.Empty
        For RowCounter As Integer = 0 To gridCutPointsTable.RowCount - 1
            If IsNothing(gridCutPointsTable.Rows(RowCounter)) Then Continue For
            If IsNothing(gridCutPointsTable.Rows(RowCounter).Cells(1)) Then Continue For
            If String.IsNullOrEmpty(Convert.ToString(gridCutPointsTable.Rows(RowCounter).Cells(1).Value)) Then Continue For
            Dim cutName As String = gridCutPointsTable.Rows(RowCounter).Cells(1).Value.ToString()
            If CalibrationCalculator.HasPointLabel(cutName) Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Sets the report settings cache flags for each view mode. Opening marks settings as saved,
    ''' drops any pending restore and saves at once. Closing clears the saved flag and Closed sets
    ''' it again. Opened changes nothing.
    ''' </summary>
    Private Sub HandleModeChange(ByVal mode As AnalysisViewMode)

        ' The mode is written to the debug log only at debug level 1.
        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(161483), False)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(117016) & mode.ToString(), False)
        End If

        Select Case mode
            Case AnalysisViewMode.Opening
                ReportSettingsCache.HasSavedSettings = True
                ReportSettingsCache.HasPendingRestore = False
                ReportSettingsCache.SaveSettings()
            Case AnalysisViewMode.Opened
            Case AnalysisViewMode.Closing
                ReportSettingsCache.HasSavedSettings = False
            Case AnalysisViewMode.Closed
                ReportSettingsCache.HasSavedSettings = True
        End Select
    End Sub

    ''' <summary>
    ''' Only the Opened mode does any work here: it loads the record store.
    ''' </summary>
    Private Sub HandleDashboardAction(ByVal mode As AnalysisViewMode)

        If LogWriter.DebugLogLevel = 1 Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(161540), False)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(117016) & mode.ToString(), False)
        End If

        Select Case mode
            Case AnalysisViewMode.Opened
                RecordStore.LoadRecords()
        End Select
    End Sub

    ''' <summary>
    ''' Runs LaunchViewer for each record in the primary or secondary set that is active, has a file
    ''' path and whose file exists on disk. A missing record array returns without doing anything.
    ''' </summary>
    Public Sub OpenAllCutFiles(ByVal usePrimary As Boolean)

        Select Case usePrimary
            Case True
                If IsNothing(RecordStore.PrimaryRecords) Then Return
                For RecordCounter As Integer = 0 To RecordStore.PrimaryRecords.GetUpperBound(0)
                    If RecordStore.HasActiveFlag(RecordCounter, usePrimary) Then
                        If IsNothing(RecordStore.PrimaryRecords(RecordCounter).FilePath) = False Then
                            If File.Exists(RecordStore.PrimaryRecords(RecordCounter).FilePath) Then LaunchViewer(RecordCounter, usePrimary)
                        End If
                    End If
                Next
            Case False
                If IsNothing(RecordStore.SecondaryRecords) Then Return
                For RecordCounter As Integer = 0 To RecordStore.SecondaryRecords.GetUpperBound(0)
                    If RecordStore.HasActiveFlag(RecordCounter, usePrimary) Then
                        If IsNothing(RecordStore.SecondaryRecords(RecordCounter).FilePath) = False Then
                            If File.Exists(RecordStore.SecondaryRecords(RecordCounter).FilePath) Then LaunchViewer(RecordCounter, usePrimary)
                        End If
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Starts the external viewer configured for one record, then may print or save a report. It
    ''' returns silently if the record is not enabled, its fields fail to read, the viewer file does
    ''' not exist, or all four arguments are Nothing.
    ''' </summary>
    Private Sub LaunchViewer(ByVal recordIndex As Integer, ByVal usePrimary As Boolean)

        Dim viewerPath As String = Nothing
        Dim argument1 As String = Nothing
        Dim argument2 As String = Nothing
        Dim argument3 As String = Nothing
        Dim argument4 As String = Nothing
        Dim readFailed As Boolean = False

        If RecordStore.HasEnabledFlag(recordIndex, usePrimary) = False Then Return

        RecordStore.ReadRecordFields(recordIndex, usePrimary, viewerPath, argument1, argument2, argument3, argument4, readFailed)
        If readFailed = True Then Return

        If File.Exists(viewerPath) = False Then Return

        If IsNothing(argument1) = False Then
            ' Any argument containing this resource string is passed through QuoteArgument before
            ' the command line is built.
            If InStr(argument1, ResourceStrings.GetString(161601)) > 0 Then QuoteArgument(argument1)
        End If
        If IsNothing(argument2) = False Then
            If InStr(argument2, ResourceStrings.GetString(161601)) > 0 Then QuoteArgument(argument2)
        End If
        If IsNothing(argument3) = False Then
            If InStr(argument3, ResourceStrings.GetString(161601)) > 0 Then QuoteArgument(argument3)
        End If
        If IsNothing(argument4) = False Then
            If InStr(argument4, ResourceStrings.GetString(161601)) > 0 Then QuoteArgument(argument4)
        End If

        Dim arguments As String = Nothing
        ' Each present argument is wrapped in the same prefix and suffix strings. In VB,
        ' concatenating Nothing acts as an empty string, so the line still works when earlier
        ' arguments are missing.
        If IsNothing(argument1) = False Then arguments = ResourceStrings.GetString(22168) & argument1 & ResourceStrings.GetString(161630)
        If IsNothing(argument2) = False Then arguments = arguments & ResourceStrings.GetString(22168) & argument2 & ResourceStrings.GetString(161630)
        If IsNothing(argument3) = False Then arguments = arguments & ResourceStrings.GetString(22168) & argument3 & ResourceStrings.GetString(161630)
        If IsNothing(argument4) = False Then arguments = arguments & ResourceStrings.GetString(22168) & argument4 & ResourceStrings.GetString(161630)

        If IsNothing(arguments) Then Return

        Dim startInfo As New ProcessStartInfo
        startInfo.FileName = viewerPath
        startInfo.Arguments = arguments
        ' Process.Start does not wait for the viewer to exit, so the report steps below run right
        ' away.
        Process.Start(startInfo)
        startInfo = Nothing

        ' An active record that is also flagged as required triggers a printed report. A record
        ' with the hidden flag also gets a report saved to the path from ReportWriter, so both can
        ' happen for one record.
        If RecordStore.HasActiveFlag(recordIndex, usePrimary) = True And RecordStore.HasRequiredFlag(recordIndex, usePrimary) Then RunReport(CalibrationAction.Print, Nothing)
        If RecordStore.HasHiddenFlag(recordIndex, usePrimary) Then
            Dim reportPath As String = ReportWriter.GetReportFilePath(ResourceStrings.GetString(138971), False)
            RunReport(CalibrationAction.SaveToFile, reportPath)
        End If
    End Sub

End Class
