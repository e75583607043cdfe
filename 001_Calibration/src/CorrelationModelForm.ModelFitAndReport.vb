' Keeps a line-based entry file of bracketed group headers with "Model=" lines in sync, fits a
' least-squares line to the calibration grid, and writes the fit back into the grid and out to a
' report file. ComputeLinearFit is the shared core: RecalculateCelsius, RecalculateFahrenheit,
' ApplyCalibration and UpdateRowValue all call it and then write rounded slope and intercept
' values into grid cells. The fit reads the CVAL and AVAL columns, so the recalculate methods fill
' any blank CVAL and AVAL cells before fitting. SaveCalibrationFile picks a writer from the group
' name, and WriteCalibrationReport reports success through its ByRef flag, which decides whether
' the saved file is opened.
Option Explicit On

Imports System.IO
Imports System.Text

Partial Public NotInheritable Class CorrelationModelForm
    Inherits Form


    Private Sub ParseSection(ByVal sectionName As String, ByRef found As Boolean, ByRef lines() As String, ByVal state As FormState)
    End Sub


    ''' <summary>
    ''' Update the section of the entry file that has the group name.
    ''' </summary>
    ''' <param name="action"></param>
    ''' <param name="groupName"></param>
    ''' <param name="modelName"></param>
    Private Sub UpdateEntryFile(ByVal action As FormState, ByVal groupName As String, ByVal modelName As String)
        'verify that the file exists.  then open it and update the section that has the 
        'group name.

        If File.Exists(AppContext.AppContext.AnalysisForm.ReportFooter) = False Then
            ' Creating an empty file means ReadAllLines below finds something to read. Closing the
            ' stream releases the handle so that read is not blocked.
            Dim fs As FileStream = File.Create(AppContext.AppContext.AnalysisForm.ReportFooter)
            fs.Close()
        End If

        Dim geoFile() As String
        ' If the read fails, the method returns without changing anything.
        Try
            geoFile = File.ReadAllLines(AppContext.AppContext.AnalysisForm.ReportFooter)
        Catch ex As Exception
            Exit Sub
        End Try

        ' Only RENAME and DELETE rewrite the file; any other action reads it and does nothing
        ' more.
        Select Case action
            Case FormState.RENAME
                Dim groupNameInFile As String = Nothing
                Dim updateModel As Boolean = False
                For geoIndex = 0 To geoFile.GetUpperBound(0)
                    Dim line As String = geoFile(geoIndex)
                    Debug.Print(line)

                    'if the bracket characters exists then extract the name.
                    If line.StartsWith("[") And line.EndsWith("]") Then
                        'this should be the group name.
                        Dim s1 As Integer = line.IndexOf("[")
                        Dim e1 As Integer = line.LastIndexOf("]")
                        ' Because the line starts with "[", s1 is 0, so e1 - 1 is exactly the name
                        ' length. For "[North]", e1 is 6 and Substring(1, 5) gives "North".
                        groupNameInFile = line.Substring(s1 + 1, e1 - 1)
                        ' Names are compared case-insensitively, so "[north]" matches a groupName
                        ' of "North".
                        If groupNameInFile.ToUpper() = groupName.ToUpper() Then
                            updateModel = True
                            ' Moving the loop variable forward overwrites the line after the
                            ' header and then steps past it. This relies on the model line
                            ' directly following its header. Every matching header is handled, not
                            ' only the first.
                            geoIndex = geoIndex + 1
                            If geoIndex <= geoFile.GetUpperBound(0) Then
                                geoFile(geoIndex) = "Model=" & modelName
                            End If
                        End If
                    End If
                Next

                'add the group if it wasn't found.
                If updateModel = False Then
                    'make a bigger array.
                    ReDim Preserve geoFile(geoFile.GetUpperBound(0) + 1)
                    ' When no header matched, a new two-line section is appended to the end of the
                    ' array before it is written.
                    geoFile(geoFile.GetUpperBound(0)) = "[" & groupName & "]"
                    ReDim Preserve geoFile(geoFile.GetUpperBound(0) + 1)
                    geoFile(geoFile.GetUpperBound(0)) = "Model=" & modelName
                End If
                'write out new file.

                File.WriteAllLines(AppContext.AppContext.AnalysisForm.ReportFooter, geoFile)

            Case FormState.DELETE
                'update the file.
                Dim groupNameInFile As String = Nothing
                Dim tempGeoFile() As String = Nothing
                Dim fillIndex As Integer = 0
                ' Kept lines are copied into tempGeoFile, and the array grows by one slot for each
                ' line copied.
                For geoIndex = 0 To geoFile.GetUpperBound(0)
                    Dim line As String = geoFile(geoIndex)
                    Debug.Print(line)

                    'if the bracket characters exists then extract the name.
                    If line.StartsWith("[") And line.EndsWith("]") Then
                        'this should be the group name.
                        Dim s1 As Integer = line.IndexOf("[")
                        Dim e1 As Integer = line.LastIndexOf("]")
                        groupNameInFile = line.Substring(s1 + 1, e1 - 1)
                        If groupNameInFile.ToUpper() = groupName.ToUpper() Then
                            ' This increment plus the loop's own step drops both the matched
                            ' header and the one line after it, which is its Model line.
                            geoIndex += 1 ' skip.
                        Else
                            'add line for later writings.
                            fillIndex += 1
                            ReDim Preserve tempGeoFile(fillIndex)
                            tempGeoFile(fillIndex) = geoFile(geoIndex)
                        End If

                    Else
                        'no brackets at line so just write.
                        fillIndex += 1
                        ReDim Preserve tempGeoFile(fillIndex)
                        tempGeoFile(fillIndex) = geoFile(geoIndex)
                    End If
                Next
                'write out new file.
                If fillIndex > 0 Then
                    File.WriteAllLines(AppContext.AppContext.AnalysisForm.ReportFooter, tempGeoFile)
                Else
                    ' When every line was dropped, fillIndex is still 0 and tempGeoFile is still
                    ' Nothing, so the file is truncated to empty text instead.
                    File.WriteAllText(AppContext.AppContext.AnalysisForm.ReportFooter, String.Empty)
                End If
        End Select

    End Sub
    
#Region "Model fit"


    ''' <summary>
    ''' Compute the slope and intercept.
    ''' </summary>
    ''' <param name="slope"></param>
    ''' <param name="intercept"></param>
    ''' <param name="errorOccured"></param>
    Private Sub ComputeLinearFit(ByRef slope As Double, ByRef intercept As Double, ByRef errorOccured As Boolean)
        'Ok compute the slope and intercept.
        errorOccured = True
        ' The outputs are preset so that every early exit returns NaN with errorOccured True. Only
        ' a completed pass clears the flag.
        slope = Double.NaN
        intercept = Double.NaN
        Dim count As Integer = 0
        ' This checks the total number of grid rows, not the number of rows that end up in the
        ' fit.
        If gridCustomModel.Rows.Count < 2 Then
            'error.
            Exit Sub
        End If

        Dim sum_x As Double = 0
        Dim sum_y As Double = 0
        Dim sum_xy As Double = 0
        Dim sum_xx As Double = 0
        Dim x As Double = 0
        Dim y As Double = 0
        Dim truefalse As Boolean = False
        ' Every grid row is read by the fit.
        For r As Integer = 0 To gridCustomModel.Rows.Count - 1
            ' Only rows whose GUIDX cell is Nothing are summed. x comes from CVAL and y from AVAL,
            ' which the recalculate methods fill before calling here.
            If IsNothing(gridCustomModel.Rows(r).Cells(GUIDX).Value) = True Then
                'ok add to the fit.
                count += 1
                truefalse = False
                truefalse = Double.TryParse(CStr(gridCustomModel.Rows(r).Cells(CVAL).Value), x)
                ' A single unparseable CVAL or AVAL aborts the whole fit, not just that row.
                If truefalse = False Then
                    'error
                    Exit Sub
                End If

                truefalse = False
                truefalse = Double.TryParse(CStr(gridCustomModel.Rows(r).Cells(AVAL).Value), y)
                If truefalse = False Then
                    'error
                    Exit Sub
                End If
                Debug.Print(ResourceStrings.GetString(63241) & CStr(x) & " " & CStr(y))
                sum_x += x
                sum_xx += (x * x)

                sum_y += y
                sum_xy += (x * y)
            End If
        Next
        ' This is the ordinary least-squares slope. For the points (1,3), (2,5) and (3,7): count
        ' is 3, sum_x is 6, sum_y is 15, sum_xy is 34 and sum_xx is 14. That gives (102 - 90) /
        ' (42 - 36) = 2.
        slope = ((count * sum_xy) - (sum_x * sum_y)) / ((count * sum_xx) - (sum_x * sum_x))
        ' Continuing the example, (15 - 2 * 6) / 3 = 1. If every x is equal, or no row was
        ' included, the Double division yields Infinity or NaN instead of throwing, and
        ' errorOccured still ends False.
        intercept = ((sum_y - (slope * sum_x)) / count)

        errorOccured = False
    End Sub


    ''' <summary>
    ''' Recalculate the fit and the row values (Celsius).
    ''' </summary>
    Private Sub RecalculateCelsius()
        ' The labels are cleared first so that a failed fit leaves them blank rather than showing
        ' the previous values.
        lblIntercept.Text = String.Empty
        lblSlope.Text = String.Empty
        If gridCustomModel.Rows.Count = 0 Then Exit Sub

        'convert the x and y if required.
        For r As Integer = 0 To gridCustomModel.Rows.Count - 1
            ' Only blank cells are filled, so values already in the grid are kept. CDbl on a
            ' non-numeric value, or ToString on a Nothing unit, throws here.
            If IsNothing(gridCustomModel.Rows(r).Cells(GUIDX).Value) = True Then
                'make sure the Cval is set (since this might have changed).
                If IsNothing(gridCustomModel.Rows(r).Cells(CVAL).Value) = True Then
                    gridCustomModel.Rows(r).Cells(CVAL).Value = _
                        GeneralHelpers.FormatUnscaled(CDbl(gridCustomModel.Rows(r).Cells(XVAL).Value), gridCustomModel.Rows(r).Cells(XUNIT).Value.ToString())
                End If
                If IsNothing(gridCustomModel.Rows(r).Cells(AVAL).Value) = True Then
                    gridCustomModel.Rows(r).Cells(AVAL).Value = _
                        GeneralHelpers.FormatUnscaled(CDbl(gridCustomModel.Rows(r).Cells(YVAL).Value), gridCustomModel.Rows(r).Cells(YUNIT).Value.ToString())
                End If
                If IsNothing(gridCustomModel.Rows(r).Cells(MVAL).Value) = True Then
                    gridCustomModel.Rows(r).Cells(MVAL).Value = _
                        GeneralHelpers.FormatUnscaled(CDbl(gridCustomModel.Rows(r).Cells(ZVAL).Value), gridCustomModel.Rows(r).Cells(ZUNIT).Value.ToString())
                End If
                If IsNothing(gridCustomModel.Rows(r).Cells(NVAL).Value) = True Then
                    gridCustomModel.Rows(r).Cells(NVAL).Value = _
                        GeneralHelpers.FormatPerUnit(CDbl(gridCustomModel.Rows(r).Cells(RVAL).Value), gridCustomModel.Rows(r).Cells(RUNIT).Value.ToString())
                End If

            End If
        Next

        Dim Intercept As Double = Double.NaN
        Dim slope As Double = Double.NaN
        Dim errorOccured As Boolean = False
        ' The fit runs after the fill, because it reads the CVAL and AVAL cells that were just
        ' set.
        Call ComputeLinearFit(slope, Intercept, errorOccured)


        If errorOccured = True Then
            MessageBox.Show("Can't create boresight.  Add two or more poitions.", AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Math.Round takes _selectedRowIndex and _correlationCount as digit counts, and it throws
        ' ArgumentOutOfRangeException for values outside 0 to 15.
        lblSlope.Text = Math.Round(slope, _selectedRowIndex).ToString()
        lblIntercept.Text = Math.Round(Intercept, _correlationCount).ToString()
        Dim yv As Double = 0
        Dim ix As Integer = 0
        For r As Integer = 0 To gridCustomModel.Rows.Count - 1
            ' Every row gets the rounded slope in ZVAL, as ApplyCalibration writes it, including rows
            ' that have a GUIDX value. AVAL holds the fit's y values and is kept for the next fit.
            gridCustomModel.Rows(r).Cells(ZVAL).Value = Math.Round(slope, _selectedRowIndex)

            ' YVAL is converted for every row, including rows that have a GUIDX value, so a
            ' non-numeric YVAL in any row throws.
            yv = CDbl(gridCustomModel.Rows(r).Cells(YVAL).Value)
            If IsNothing(gridCustomModel.Rows(r).Cells(GUIDX).Value) = True Then
                'check for boolean
                Dim ck As Boolean = CBool(gridCustomModel.Rows(r).Cells(CCK).Value)
                ' The MVAL precision is four more than the decimals in the AUNIT text. For
                ' example, a unit with 2 decimals gives "f6".
                ix = GeneralHelpers.CountDecimals(gridCustomModel.Rows(r).Cells(AUNIT).Value.ToString())
                If ck = True Then
                    ' When CCK is checked, the intercept alone replaces the value. Otherwise it is
                    ' added to the row's YVAL as an offset.
                    gridCustomModel.Rows(r).Cells(MVAL).Value = Intercept.ToString("f" & CStr(ix + 4))
                Else
                    gridCustomModel.Rows(r).Cells(MVAL).Value = (Intercept + yv).ToString("f" & CStr(ix + 4))
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Recalculate the fit and the row values (Fahrenheit).
    ''' </summary>
    Private Sub RecalculateFahrenheit()
        ' The flow is the same as RecalculateCelsius, but blank cells are filled with FormatScaled
        ' and FormatPercent instead of the unscaled and per-unit formatters.
        lblIntercept.Text = String.Empty
        lblSlope.Text = String.Empty
        If gridCustomModel.Rows.Count = 0 Then Exit Sub


        'convert the x and y if required.
        For r As Integer = 0 To gridCustomModel.Rows.Count - 1
            If IsNothing(gridCustomModel.Rows(r).Cells(GUIDX).Value) = True Then
                'make sure the Cval is set (since this might have changed).
                If IsNothing(gridCustomModel.Rows(r).Cells(CVAL).Value) = True Then
                    gridCustomModel.Rows(r).Cells(CVAL).Value = _
                        GeneralHelpers.FormatScaled(CDbl(gridCustomModel.Rows(r).Cells(XVAL).Value), gridCustomModel.Rows(r).Cells(XUNIT).Value.ToString())
                End If
                If IsNothing(gridCustomModel.Rows(r).Cells(AVAL).Value) = True Then
                    gridCustomModel.Rows(r).Cells(AVAL).Value = _
                        GeneralHelpers.FormatScaled(CDbl(gridCustomModel.Rows(r).Cells(YVAL).Value), gridCustomModel.Rows(r).Cells(YUNIT).Value.ToString())
                End If
                If IsNothing(gridCustomModel.Rows(r).Cells(MVAL).Value) = True Then
                    gridCustomModel.Rows(r).Cells(MVAL).Value = _
                        GeneralHelpers.FormatScaled(CDbl(gridCustomModel.Rows(r).Cells(ZVAL).Value), gridCustomModel.Rows(r).Cells(ZUNIT).Value.ToString())
                End If
                If IsNothing(gridCustomModel.Rows(r).Cells(NVAL).Value) = True Then
                    gridCustomModel.Rows(r).Cells(NVAL).Value = _
                        GeneralHelpers.FormatPercent(CDbl(gridCustomModel.Rows(r).Cells(RVAL).Value), gridCustomModel.Rows(r).Cells(RUNIT).Value.ToString())
                End If

            End If
        Next

        Dim Intercept As Double = Double.NaN
        Dim slope As Double = Double.NaN
        Dim errorOccured As Boolean = False
        Call ComputeLinearFit(slope, Intercept, errorOccured)


        If errorOccured = True Then
            Dim b As DialogResult = MessageBox.Show("Can't create boresight.  Add two or more positions.", AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        lblSlope.Text = Math.Round(slope, _selectedRowIndex).ToString()
        lblIntercept.Text = Math.Round(Intercept, _correlationCount).ToString()
        Dim yv As Double = 0
        Dim ix As Integer = 0
        For r As Integer = 0 To gridCustomModel.Rows.Count - 1
            ' Every row gets the rounded slope in ZVAL, including rows that have a GUIDX value.
            gridCustomModel.Rows(r).Cells(ZVAL).Value = Math.Round(slope, _selectedRowIndex)

            ' As in the Celsius version, YVAL is converted for every row before the GUIDX check.
            yv = CDbl(gridCustomModel.Rows(r).Cells(YVAL).Value)
            If IsNothing(gridCustomModel.Rows(r).Cells(GUIDX).Value) = True Then
                'check for boolean
                Dim ck As Boolean = CBool(gridCustomModel.Rows(r).Cells(CCK).Value)
                ix = GeneralHelpers.CountDecimals(gridCustomModel.Rows(r).Cells(AUNIT).Value.ToString())
                If ck = True Then
                    ' The precision is three less than the AUNIT decimals, and no less than 0. For
                    ' example 5 decimals gives "f2", 1 gives "f0". With no decimals the default
                    ' ToString is used.
                    If ix > 0 Then
                        gridCustomModel.Rows(r).Cells(MVAL).Value = (Intercept).ToString("f" & CStr(Math.Max(ix - 3, 0)))
                    Else
                        gridCustomModel.Rows(r).Cells(MVAL).Value = (Intercept).ToString()
                    End If
                Else
                    If ix > 0 Then
                        gridCustomModel.Rows(r).Cells(MVAL).Value = (Intercept + yv).ToString("f" & CStr(Math.Max(ix - 3, 0)))
                    Else
                        gridCustomModel.Rows(r).Cells(MVAL).Value = (Intercept + yv).ToString()
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub ClearPlaceholder()

    End Sub


    ''' <summary>
    ''' Apply the fitted line to the rows.
    ''' </summary>
    Private Sub ApplyCalibration()
        ' The group is enabled before the fit, so it stays enabled even when the fit fails.
        grpTemperatureUnits.Enabled = True
        'fit line and solve for m and b.

        'trying to solve for y = mx + b

        Dim m As Double = Double.NaN
        Dim b As Double = Double.NaN
        Dim errorOccurred As Boolean = False
        ' This fit is read from the CVAL and AVAL cells, but the loop below predicts from XVAL.
        Call ComputeLinearFit(m, b, errorOccurred)
        If errorOccurred = True Then
            Dim r2 As DialogResult = MessageBox.Show("Can't create boresight.  Add two or more positions.", AppContext.AppContext.AnalysisForm.ApplicationTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        lblSlope.Text = Math.Round(m, _selectedRowIndex).ToString()
        lblIntercept.Text = Math.Round(b, _correlationCount).ToString()

        'if all values are nothing then
        If Double.IsNaN(m) Then
            ' errorOccurred can be False with a NaN slope, for example when no row was included
            ' and the division was 0/0. Nothing is written to the grid in that case.
            Exit Sub
        End If

        ' Every row, including rows with a GUIDX value, receives the slope in ZVAL and the
        ' intercept in RVAL.
        Dim t As Integer = gridCustomModel.Rows.Count - 1
        For r As Integer = 0 To t
            gridCustomModel.Rows(r).Cells(ZVAL).Value = Math.Round(m, _selectedRowIndex)
            gridCustomModel.Rows(r).Cells(RVAL).Value = Math.Round(b, _correlationCount)
            ' MVAL is the predicted value at the row's XVAL, rounded to one decimal. With m = 2, b
            ' = 1 and XVAL = 4, MVAL is 9.
            gridCustomModel.Rows(r).Cells(MVAL).Value = Math.Round(m * gridCustomModel.Rows(r).Cells(XVAL).Value + b, 1)
            ' NVAL is the residual YVAL minus MVAL. Continuing the example, a YVAL of 9.3 gives an
            ' NVAL of 0.3.
            gridCustomModel.Rows(r).Cells(NVAL).Value = Math.Round(gridCustomModel.Rows(r).Cells(YVAL).Value - gridCustomModel.Rows(r).Cells(MVAL).Value, 1)
        Next

        For r As Integer = 0 To gridCustomModel.Rows.Count - 1
            ' IsNoneSelected is checked again on each pass, and when it is true the USE cell of
            ' every row is set to True.
            If IsNoneSelected() Then
                gridCustomModel.Rows(r).Cells(USE).Value = True
            End If
            ' A row whose COMMENT cell converts to True keeps its VAL unchanged.
            Dim ckd As Boolean = CBool(gridCustomModel.Rows(r).Cells(COMMENT).Value)
            If ckd = True Then
                Continue For ' don't add.
            End If
            ' The residual is added to the stored VAL. Each call of ApplyCalibration adds it
            ' again, so repeated calls accumulate.
            gridCustomModel.Rows(r).Cells(VAL).Value = gridCustomModel.Rows(r).Cells(VAL).Value + gridCustomModel.Rows(r).Cells(NVAL).Value

        Next


        Dim lm As String = Nothing
        ' VerifyTableValues fills lm by reference. The two Activate calls run whether or not a
        ' message was returned.
        Call VerifyTableValues(lm)
        Call ActivateUseFlag(True)
        Call ActivateReplaceFlag(True)

        ' The save button is enabled only when no verification message came back. When a message
        ' is shown, saving is disabled.
        If IsNothing(lm) = False Then
            Dim bl As DialogResult = MessageBox.Show(lm, AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            btnSaveModel.Enabled = False
        Else
            btnSaveModel.Enabled = True
        End If
    End Sub


#End Region


    ''' <summary>
    ''' Recompute a single row.
    ''' </summary>
    ''' <param name="rowIndex"></param>
    Private Sub UpdateRowValue(ByVal rowIndex As Integer)
        ' Negative indexes and an empty grid return without any change.
        If rowIndex < 0 Then Exit Sub
        If gridCustomModel.RowCount = 0 Then Exit Sub
        If rowIndex > gridCustomModel.RowCount Then Exit Sub

        Dim Intercept As Double = Double.NaN
        Dim slope As Double = Double.NaN
        Dim errorOccured As Boolean = False
        ' The whole grid is refitted on every call. A failed fit leaves the row untouched.
        Call ComputeLinearFit(slope, Intercept, errorOccured)
        If errorOccured = True Then
            Exit Sub
        End If
        If slope = Double.NaN Then Exit Sub
        'update the row.
        Dim b As Boolean = CBool(gridCustomModel.Rows(rowIndex).Cells(CCK).Value)
        ' A checked CCK replaces MVAL with the rounded intercept. Otherwise the intercept is added
        ' to the row's current NVAL.
        If b = True Then
            'replace the current data.
            gridCustomModel.Rows(rowIndex).Cells(MVAL).Value = Math.Round(Intercept, _correlationCount)
        Else
            'add to the current value.
            gridCustomModel.Rows(rowIndex).Cells(MVAL).Value = Math.Round(Intercept, _correlationCount) + gridCustomModel.Rows(rowIndex).Cells(NVAL).Value
        End If
    End Sub


    ''' <summary>
    ''' Save the calibration file for the model and open it.
    ''' </summary>
    ''' <param name="newGroupName"></param>
    Private Sub SaveCalibrationFile(ByVal newGroupName As String)
        ' Any name other than the two resource-string names is replaced by the first one, so only
        ' two outcomes are possible from here on.
        If newGroupName <> ResourceStrings.GetString(56882) And newGroupName <> ResourceStrings.GetString(56940) Then
            newGroupName = ResourceStrings.GetString(56882) ' force default name.
        End If
        Dim groups As List(Of CalibrationRecord) = LoadModelEntries()
        If groups Is Nothing OrElse (groups.Count = 0) Then
            ' The box shows only an OK button and its result is not used. The method exits either
            ' way without creating a file.
            Dim b As DialogResult = MessageBox.Show("No groups selected for processing.  Create an empty " & _
                                    "boresight model (.smg) file in the directory?")
            Exit Sub
        End If
        ' The tag index maps each key to a list of file paths, and the report writer lists those
        ' files in its footer section.
        Dim dg As Dictionary(Of String, List(Of String)) = BuildTagIndex(groups)
        Dim geoname As String = BuildOutputPath(newGroupName)
        If String.IsNullOrEmpty(geoname) = True Then
            'bail
            Exit Sub
        End If
        ' This flag starts True and is passed by reference as the writer's failure flag. It stays
        ' True unless the chosen writer reports success.
        Dim skipRenameOrDelete As Boolean = True
        If newGroupName = ResourceStrings.GetString(56882) Then
            ' The first default name writes the text report. Any other name, which can only be the
            ' second name, saves a model file instead.
            Call WriteCalibrationReport(geoname, groups, dg, skipRenameOrDelete)
        Else
            Call SaveModelFile(geoname, groups, dg, skipRenameOrDelete)
        End If

        If skipRenameOrDelete = True Then
            Exit Sub
        End If
        ' Opening is skipped when the writer reported success but the file is not on disk.
        If File.Exists(geoname) = False Then
            Exit Sub
        End If

        Dim componentInstalled As Boolean = GeneralHelpers.IsComponentInstalled()
        Dim viewerRegistered As Boolean = GeneralHelpers.IsClassesRootKeyPresent()
        Dim useViewer As Boolean = False
        If newGroupName = ResourceStrings.GetString(56940) Then
            useViewer = True
        End If
        ' The viewer is used only for the second name and only if it is registered. Otherwise the
        ' file opens through OpenFile when the component is installed.
        If useViewer And viewerRegistered Then
            GeneralHelpers.OpenFileInViewer(geoname)
        ElseIf useViewer And componentInstalled Then
            GeneralHelpers.OpenFile(geoname)
        ElseIf componentInstalled Then
            GeneralHelpers.OpenFile(geoname)
        End If
    End Sub


    ''' <summary>
    ''' Write the calibration report for the records.
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <param name="records"></param>
    ''' <param name="tagIndex"></param>
    ''' <param name="failed"></param>
    Private Sub WriteCalibrationReport(ByVal filePath As String, ByVal records As List(Of CalibrationRecord), ByVal tagIndex As Dictionary(Of String, List(Of String)), ByRef failed As Boolean)
        ' failed starts True so that every early exit, including a locked existing file, reports
        ' failure to the caller.
        failed = True
        If String.IsNullOrEmpty(filePath) Then Exit Sub
        If IsNothing(records) Then Exit Sub
        If records.Count = 0 Then Exit Sub

        Dim fs As FileStream = Nothing
        If File.Exists(filePath) Then
            'make sure the file isn't in use, then remove it.
            Try
                ' Opening with FileShare.None fails if another process holds the file, which sends
                ' control to the catch before anything is deleted.
                fs = File.Open(filePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                fs.Close()
                File.Delete(filePath)
            Catch ex As Exception
                Dim msg As String = ResourceStrings.GetString(64083) & filePath
                MessageBox.Show(msg, AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' This closes the stream if the exclusive open succeeded but the delete then
                ' threw.
                If fs IsNot Nothing Then fs.Close()
                Exit Sub
            End Try
        End If

        Dim text As String = GetFileHeader(ResourceStrings.GetString(56882))
        ' The StreamWriter creates the file fresh, because any earlier copy was deleted above.
        Using writer As New StreamWriter(filePath)
            writer.Write(text)
            writer.WriteLine("")
            For Each record As CalibrationRecord In records
                writer.WriteLine("")
                ' Each record block is a blank line, four labelled lines, another blank line, the
                ' FormatReport text and a trailing blank line.
                writer.WriteLine(ResourceStrings.GetString(64265) & record.Name)
                writer.WriteLine(ResourceStrings.GetString(64280) & record.ModelClass)
                writer.WriteLine(ResourceStrings.GetString(64299) & record.EnabledText)
                writer.WriteLine(ResourceStrings.GetString(64344) & record.Tags)
                writer.WriteLine("")
                Dim report As StringBuilder = FormatReport(record)
                writer.Write(report.ToString())
                writer.WriteLine("")
            Next

            ' The footer and tag listing are written only when the index has at least one key.
            If tagIndex IsNot Nothing AndAlso tagIndex.Count > 0 Then
                writer.WriteLine("")
                text = GetFileFooter(ResourceStrings.GetString(56882))
                writer.Write(text)
                writer.WriteLine("")
                For Each entry As KeyValuePair(Of String, List(Of String)) In tagIndex
                    writer.WriteLine(ResourceStrings.GetString(64369) & entry.Key & ResourceStrings.GetString(64384))
                    Dim files As List(Of String) = entry.Value
                    For Each fileName As String In files
                        ' Only the file name is written; the directory part of each stored path is
                        ' dropped.
                        writer.WriteLine(Path.GetFileName(fileName))
                    Next
                    writer.WriteLine("")
                Next
            End If
        End Using

        ' Success is judged by the file existing after the writer is disposed. A write that throws
        ' leaves failed True.
        If File.Exists(filePath) Then failed = False
    End Sub


End Class
