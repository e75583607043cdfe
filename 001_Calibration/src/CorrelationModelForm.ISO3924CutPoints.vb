Option Compare Text
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Reflection
Imports DragonBaseLib
Imports Microsoft.Reporting.WinForms

Partial Public NotInheritable Class CorrelationModelForm
    Inherits Form

#Region "Temperature Cut Point - ISO3924"
    Private Sub HighlightInvalidRows(ByRef strErrMsg As String)

        ' This function inspects the rows of the grid, to determine
        ' which have errors. Each row has its own color

        Dim bInError As Boolean = False
        Dim strCutTempType As String = Nothing
        Dim iNumErrors As Integer = 0 ' Increment everytime an error is found

        With gridD2887X4
            For iRowNum = 0 To .Rows.Count - 1
                ' Every row is repainted on each call, so a row fixed since the last check turns
                ' green again.
                If RowHasErrors(iRowNum) = BooleanValues.True Then
                    ' There is an error
                    iNumErrors += 1
                    .Rows(iRowNum).Cells(Cell_ConvTempColumn).Style.ForeColor = Color.White
                    .Rows(iRowNum).Cells(Cell_ConvTempColumn).Style.BackColor = Color.Red
                Else
                    ' Mark this as good
                    .Rows(iRowNum).Cells(Cell_ConvTempColumn).Style.ForeColor = Color.White
                    .Rows(iRowNum).Cells(Cell_ConvTempColumn).Style.BackColor = Color.Green
                End If

            Next

            ' strErrMsg is only set here and never cleared, so the caller must pass in Nothing to
            ' tell a clean grid from a bad one.
            If iNumErrors > ZeroErrors Then
                ' Set the error message for the caller
                strErrMsg = SaveChangeErrMsg
            End If

        End With

    End Sub

    ''' <summary>
    ''' Rebuilds the reference grid from the TCP constants, one row for each cut point.
    ''' </summary>
    Private Sub LoadReferenceRows()

        ' This function adds new rows to the Datagrid. The primary use is to set the default temperature cut points

        gridD2887X4.Rows.Clear() ' Clear then add all of the temps

        Dim iET309ComboIndex As Integer = ConversionCodeNOTDEFINED
        Dim dblMetricAvg As Double = 0
        Dim dblMetricBoil As Double = 0
        Dim dblUSC_Avg As Double = 0
        Dim dblUSC_Boil As Double = 0
        Dim dblCatAPIWax As Double = 0
        Dim iNewRowIndex As Integer = RowIndexFirst
        Dim iLoopCounter As Integer = TempCutIndexInitial

        ' The body runs at least once and stops after the pass where the counter is 13, so the
        ' counter covers TempCutIndexInitial through 13 inclusive.
        Do
            Select Case iLoopCounter

                Case TCP1_in_Array ' First
                    dblCatAPIWax = TCP1_Dominant_CatAPIWax
                    dblMetricAvg = TCP1_AveUSTable_Metric
                    dblMetricBoil = TCP1_BoilingPt_Metric
                    dblUSC_Avg = TCP1_AveUSTable_USC
                    dblUSC_Boil = TCP1_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGC
                Case TCP1_in_Array + TCP_Conv_US
                    dblCatAPIWax = TCP1_Dominant_CatAPIWax
                    dblMetricAvg = TCP1_AveUSTable_Metric
                    dblMetricBoil = TCP1_BoilingPt_Metric
                    dblUSC_Avg = TCP1_AveUSTable_USC
                    dblUSC_Boil = TCP1_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGF
                Case TCP2_in_Array ' Second
                    dblCatAPIWax = TCP2_Dominant_CatAPIWax
                    dblMetricAvg = TCP2_AveUSTable_Metric
                    dblMetricBoil = TCP2_BoilingPt_Metric
                    dblUSC_Avg = TCP2_AveUSTable_USC
                    dblUSC_Boil = TCP2_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGC
                Case TCP2_in_Array + TCP_Conv_US
                    dblCatAPIWax = TCP2_Dominant_CatAPIWax
                    dblMetricAvg = TCP2_AveUSTable_Metric
                    dblMetricBoil = TCP2_BoilingPt_Metric
                    dblUSC_Avg = TCP2_AveUSTable_USC
                    dblUSC_Boil = TCP2_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGF
                Case TCP3_in_Array ' Third
                    dblCatAPIWax = TCP3_Dominant_CatAPIWax
                    dblMetricAvg = TCP3_AveUSTable_Metric
                    dblMetricBoil = TCP3_BoilingPt_Metric
                    dblUSC_Avg = TCP3_AveUSTable_USC
                    dblUSC_Boil = TCP3_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGC
                Case TCP3_in_Array + TCP_Conv_US
                    dblCatAPIWax = TCP3_Dominant_CatAPIWax
                    dblMetricAvg = TCP3_AveUSTable_Metric
                    dblMetricBoil = TCP3_BoilingPt_Metric
                    dblUSC_Avg = TCP3_AveUSTable_USC
                    dblUSC_Boil = TCP3_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGF
                Case TCP4_in_Array ' Fourth
                    dblCatAPIWax = TCP4_Dominant_CatAPIWax
                    dblMetricAvg = TCP4_AveUSTable_Metric
                    dblMetricBoil = TCP4_BoilingPt_Metric
                    dblUSC_Avg = TCP4_AveUSTable_USC
                    dblUSC_Boil = TCP4_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGC
                Case TCP4_in_Array + TCP_Conv_US
                    dblCatAPIWax = TCP4_Dominant_CatAPIWax
                    dblMetricAvg = TCP4_AveUSTable_Metric
                    dblMetricBoil = TCP4_BoilingPt_Metric
                    dblUSC_Avg = TCP4_AveUSTable_USC
                    dblUSC_Boil = TCP4_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGF
                Case TCP5_in_Array ' Fifth
                    dblCatAPIWax = TCP5_Dominant_CatAPIWax
                    dblMetricAvg = TCP5_AveUSTable_Metric
                    dblMetricBoil = TCP5_BoilingPt_Metric
                    dblUSC_Avg = TCP5_AveUSTable_USC
                    dblUSC_Boil = TCP5_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGC
                Case TCP5_in_Array + TCP_Conv_US
                    dblCatAPIWax = TCP5_Dominant_CatAPIWax
                    dblMetricAvg = TCP5_AveUSTable_Metric
                    dblMetricBoil = TCP5_BoilingPt_Metric
                    dblUSC_Avg = TCP5_AveUSTable_USC
                    dblUSC_Boil = TCP5_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGF
                Case TCP6_in_Array ' Sixth
                    dblCatAPIWax = TCP6_Dominant_CatAPIWax
                    dblMetricAvg = TCP6_AveUSTable_Metric
                    dblMetricBoil = TCP6_BoilingPt_Metric
                    dblUSC_Avg = TCP6_AveUSTable_USC
                    dblUSC_Boil = TCP6_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGC
                Case TCP6_in_Array + TCP_Conv_US
                    dblCatAPIWax = TCP6_Dominant_CatAPIWax
                    dblMetricAvg = TCP6_AveUSTable_Metric
                    dblMetricBoil = TCP6_BoilingPt_Metric
                    dblUSC_Avg = TCP6_AveUSTable_USC
                    dblUSC_Boil = TCP6_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGF
                Case TCP7_in_Array ' Seventh
                    dblCatAPIWax = TCP7_Dominant_CatAPIWax
                    dblMetricAvg = TCP7_AveUSTable_Metric
                    dblMetricBoil = TCP7_BoilingPt_Metric
                    dblUSC_Avg = TCP7_AveUSTable_USC
                    dblUSC_Boil = TCP7_BoilingPt_USC
                    iET309ComboIndex = ConvCodeDEGC
            End Select

            ' Only passes that leave the index at ConvCodeDEGC add a row; the ConvCodeDEGF cases
            ' add nothing. A counter value that matches no case keeps the values and index from
            ' the previous pass.
            If iET309ComboIndex = ConvCodeDEGC Then
                With gridD2887X4
                    ' The index is raised before each write, so it only matches the row Rows.Add
                    ' just appended if RowIndexFirst is one below the first new row's index. The
                    ' grid was cleared above, so that first index is 0.
                    iNewRowIndex += 1
                    ' Add the Dominant Condensate
                    .Rows.Add()
                    .Rows(iNewRowIndex).Cells(Cell_TempCNumberColumn).Value = dblCatAPIWax
                    .Rows(iNewRowIndex).Cells(Cell_AveUSTabMetricColumn).Value = dblMetricAvg
                    .Rows(iNewRowIndex).Cells(Cell_SimdisBPTMetricColumn).Value = dblMetricBoil
                    .Rows(iNewRowIndex).Cells(Cell_AveUSTabUSCColumn).Value = dblUSC_Avg
                    .Rows(iNewRowIndex).Cells(Cell_SimdisBPTUSCColumn).Value = dblUSC_Boil
                End With
            End If

            iLoopCounter += 1
        Loop Until iLoopCounter > 13

    End Sub

    ''' <summary>
    ''' Replaces the whole D2887 file with one section per grid row.
    ''' </summary>
    Private Sub ExportRowsToFile()

        ' This function saves the Temp Cut points to the D2887.txt file

        ' Delete the File if it exists
        If System.IO.File.Exists(AppContext.AppContext.AnalysisForm.OperatorName) Then
            ' FileMode.CreateNew below throws an IOException when the file already exists, so the
            ' old file has to be deleted first.
            System.IO.File.Delete(AppContext.AppContext.AnalysisForm.OperatorName)
        End If

        With gridD2887X4
            ' Variables to hold the Cell contents
            Dim strAPI_WAX As String = Nothing
            Dim strTempCNumberM As String = Nothing
            Dim strAVE_US_Table_M As String = Nothing
            Dim strTempBPT_M As String = Nothing
            Dim strTempBPT_USC As String = Nothing

            ' Create a file to write to.
            Using sw As StreamWriter = New StreamWriter(System.IO.File.Open(AppContext.AppContext.AnalysisForm.OperatorName, FileMode.CreateNew))
                ' Now write the data to the file
                For iRow = 0 To .Rows.Count - 1

                    ' Pull the values into local variables and then write them to the file
                    strAPI_WAX = CStr(.Rows(iRow).Cells(Cell_APIorWAXColumn).Value)
                    ' CStr of an empty cell gives Nothing, which & turns into an empty string, so
                    ' the key is still written, with no value.
                    strTempCNumberM = CStr(.Rows(iRow).Cells(Cell_TempCNumberColumn).Value)
                    strAVE_US_Table_M = CStr(.Rows(iRow).Cells(Cell_AveUSTabMIDColumn).Value)
                    strTempBPT_M = CStr(.Rows(iRow).Cells(Cell_SimdisBPTMetricColumn).Value)
                    strTempBPT_USC = CStr(.Rows(iRow).Cells(Cell_SimdisBPTUSCColumn).Value)

                    ' Each grid row becomes its own section, numbered iRow + RowEndOfPrevious,
                    ' followed by its key lines.
                    sw.WriteLine(CSIDS & CStr(iRow + RowEndOfPrevious) & RBRACKET)
                    ' Write the name
                    sw.WriteLine(ISO3924String)
                    ' Write the Temperature Cut Point Temperatures
                    sw.WriteLine(API_WAX & strAPI_WAX)
                    sw.WriteLine(TEMP_C_NUMBER & strTempCNumberM)
                    sw.WriteLine(AVE_US_TABLE1_M & strAVE_US_Table_M)
                    sw.WriteLine(TEMP_BPT & strTempBPT_M)
                    sw.WriteLine(TEMP_BPT_US & strTempBPT_USC)

                Next
                ' Close the writer and underlying file.
                sw.Close()
            End Using
        End With

    End Sub

    ''' <summary>
    ''' True means at least one cell in the row is missing or invalid.
    ''' </summary>
    Private Function RowHasErrors(ByVal iRow As Integer) As Boolean

        ' This does the input validation.

        ' Return value
        ' true indicates error
        ' false indicates no errors


        Dim bErrorInLine As Boolean = DragonBaseLib.BooleanValues.False

        With gridD2887X4
            ' Make sure that the C number is not EMPTY
            If String.IsNullOrEmpty(CStr(.Rows(iRow).Cells(Cell_TempCNumberColumn).Value)) = True Then
                bErrorInLine = DragonBaseLib.BooleanValues.True
            End If

            ' Make sure that there is a value, and that it is a valid number
            If IsNumeric(.Rows(iRow).Cells(Cell_AveUSTabMetricColumn).Value) = DragonBaseLib.BooleanValues.False Then
                bErrorInLine = DragonBaseLib.BooleanValues.True
            End If

            If IsNumeric(.Rows(iRow).Cells(Cell_AveUSTabMetricColumn).Value) = True Then
                ' The temperature is numeric, continue making sure that it matches a known value
                Dim dblNumericObj As Double = CDbl(.Rows(iRow).Cells(Cell_AveUSTabMetricColumn).Value)
                ' The metric average must equal one of these constants exactly; any other number,
                ' even one that differs only by rounding, marks the row in error.
                If (dblNumericObj = ZeroInDegC) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = ZeroInDegF) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempCutpntOne) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempCutpntOnePtFour) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempCutpntOnePtFive) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempCutPntTwo) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempCutPntThree) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempCutpntThreePtFive) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempCutPntFour) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempCutPntFive) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempSixM) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempCutpntSixPtFive) = DragonBaseLib.BooleanValues.False And
                (dblNumericObj = TempCutpntSevenM) = DragonBaseLib.BooleanValues.False Then
                    ' the contents of the box match nothing
                    bErrorInLine = DragonBaseLib.BooleanValues.True
                End If
            End If

            If String.IsNullOrEmpty(CStr(.Rows(iRow).Cells(Cell_SimdisBPTMetricColumn).Value)) = True Then
                bErrorInLine = DragonBaseLib.BooleanValues.True
            End If

            If IsNumeric(.Rows(iRow).Cells(Cell_AveUSTabUSCColumn).Value) = DragonBaseLib.BooleanValues.False Then
                bErrorInLine = DragonBaseLib.BooleanValues.True
            End If

            If String.IsNullOrEmpty(CStr(.Rows(iRow).Cells(Cell_SimdisBPTUSCColumn).Value)) = True Then
                bErrorInLine = DragonBaseLib.BooleanValues.True
            End If

            If IsNumeric(.Rows(iRow).Cells(Cell_AveUSTabMIDColumn).Value) = DragonBaseLib.BooleanValues.False Then
                bErrorInLine = DragonBaseLib.BooleanValues.True
            End If

            If String.IsNullOrEmpty(CStr(.Rows(iRow).Cells(Cell_APIorWAXColumn).Value)) = True Then
                bErrorInLine = DragonBaseLib.BooleanValues.True
            End If

            If IsNumeric(.Rows(iRow).Cells(Cell_ConvTempMetricColumn).Value) = DragonBaseLib.BooleanValues.False Then
                bErrorInLine = DragonBaseLib.BooleanValues.True
            End If

            If String.IsNullOrEmpty(CStr(.Rows(iRow).Cells(Cell_TempUnitMColumn).Value)) = True Then
                bErrorInLine = DragonBaseLib.BooleanValues.True
            End If

            If IsNumeric(.Rows(iRow).Cells(Cell_ConvTempUSCColumn).Value) = DragonBaseLib.BooleanValues.False Then
                bErrorInLine = DragonBaseLib.BooleanValues.True
            End If

        End With

        ' Return with the results
        If bErrorInLine = DragonBaseLib.BooleanValues.True Then
            ' Error in the line
            Return DragonBaseLib.BooleanValues.True
        Else
            ' There is no error in the line
            Return DragonBaseLib.BooleanValues.False
        End If

    End Function

    Private Function LookupCutPointValues(ByVal dblCutPointTemp As Double) As Double()

        ' Look up the stored values that belong to the given cut point temperature

        If System.IO.File.Exists(AppContext.AppContext.AnalysisForm.OperatorName) = BooleanValues.False Then
            ' Nothing means either no file or no usable section; callers can't tell which.
            Return Nothing
        Else
            Dim iniReader As IniFile = New IniFile(AppContext.AppContext.AnalysisForm.OperatorName)
            Dim iSection As Integer = 0
            Dim iValueCount As Integer = 0
            ' Four elements, indexes 0 to 3, one per stored value.
            Dim dblValues(3) As Double
            iSection = 1
            Do
                Dim dblTemp As Double = 0
                Dim dblFirst As Double = 0
                Dim dblSecond As Double = 0
                Dim dblThird As Double = 0
                Dim dblFourth As Double = 0
                dblTemp = SettingsStore.GetCalibrationDouble(iSection.ToString(), SettingsStore.CalibrationSetting.CutPointTemperature, iniReader)
                ' Exact Double equality: the stored temperature must match exactly, with no
                ' tolerance.
                If dblTemp = dblCutPointTemp Then
                    dblFirst = SettingsStore.GetCalibrationDouble(iSection.ToString(), SettingsStore.CalibrationSetting.FirstValue, iniReader)
                    dblSecond = SettingsStore.GetCalibrationDouble(iSection.ToString(), SettingsStore.CalibrationSetting.SecondValue, iniReader)
                    dblThird = SettingsStore.GetCalibrationDouble(iSection.ToString(), SettingsStore.CalibrationSetting.ThirdValue, iniReader)
                    dblFourth = SettingsStore.GetCalibrationDouble(iSection.ToString(), SettingsStore.CalibrationSetting.FourthValue, iniReader)
                    ' Only use the entry if it holds values
                    If (dblFirst = 0 And dblSecond = 0 And dblThird = 0 And dblFourth = 0) = BooleanValues.False Then
                        dblValues(0) = dblFirst
                        dblValues(1) = dblSecond
                        dblValues(2) = dblThird
                        dblValues(3) = dblFourth
                        iniReader = Nothing
                        Return dblValues
                    End If
                End If
                iSection += 1
            Loop Until iSection > 12
            iniReader = Nothing
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' e.RowIndex must be a data row; the header row index of -1 would throw.
    ''' </summary>
    Private Function IsRowEmpty(ByVal e As DataGridViewCellEventArgs) As Boolean

        ' Check whether the edited row holds no values

        If gridD2887X4.Rows(e.RowIndex).Cells(Cell_TempCNumberColumn).Value = Nothing And
           gridD2887X4.Rows(e.RowIndex).Cells(Cell_AveUSTabMetricColumn).Value = Nothing And
           gridD2887X4.Rows(e.RowIndex).Cells(Cell_SimdisBPTMetricColumn).Value = Nothing And
           gridD2887X4.Rows(e.RowIndex).Cells(Cell_AveUSTabUSCColumn).Value = Nothing Then
            Return BooleanValues.True
        Else
            Return BooleanValues.False
        End If

    End Function

    Private Function HasRowWithValue(ByVal searchCondensateName As String) As Boolean

        ' Check to see if the Candidate Condensate Name being entered already exists in the table

        With gridD2887X4
            ' If there are no entries, return
            If .Rows.Count = RowCountEMPTY Then
                Return DragonBaseLib.BooleanValues.False
            End If

            ' Loop through the table and test to ensure that the Row has content
            For iRow = 0 To .Rows.Count - 1

                ' Cells holding Nothing are skipped. The search returns at the first match.
                If IsNothing(.Rows(iRow).Cells(ActualCondensateNameColumn).Value) = DragonBaseLib.BooleanValues.False Then
                    ' Option Compare Text makes this = case-insensitive, so names that differ only
                    ' in letter case still count as a match.
                    If .Rows(iRow).Cells(ActualCondensateNameColumn).Value.ToString() = searchCondensateName Then
                        ' A match has been found, so return that it is a Duplicate
                        Return DragonBaseLib.BooleanValues.True
                    End If
                End If
            Next
        End With

        ' Return that there was no Duplicate
        Return DragonBaseLib.BooleanValues.False

    End Function

    ''' <summary>
    ''' Returns True when a conflict is found. The message then says which rule failed.
    ''' </summary>
    Private Function ValidateInputs(ByRef strErrMsg As String) As Boolean

        ' Check the dominant condensate names in the table

        strErrMsg = Nothing

        If HasRowWithValue(CondensateNaph) = True Then
            ' A naphtha name conflicts with either of these two names. The jet rule below has its
            ' own pair.
            If HasRowWithValue(CondensateNapt) = BooleanValues.True Or
               HasRowWithValue(CondensateANaph) = BooleanValues.True Then
                strErrMsg = DominantCondensateErrorNaphtha
            End If
        End If

        If HasRowWithValue(CondensateJET) = True Then
            If HasRowWithValue(CondensateANaph) = BooleanValues.True Or
               HasRowWithValue(CondensateJet_A) = BooleanValues.True Then
                ' String.Concat treats Nothing as empty. When only this rule fails the message is
                ' just the jet text; when both fail the two messages are joined.
                strErrMsg = String.Concat(strErrMsg, DominantCondensateErrorNaphthaJet)
            End If
        End If

        If IsNothing(strErrMsg) = True Then
            Return BooleanValues.False
        End If

        Return BooleanValues.True

    End Function

    Private Sub OnCellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles gridISO3924CutPointTemps.CellValidating

        ' Validate the entry is valid
        If IsNumeric(e.FormattedValue) = BooleanValues.False Then
            ' This is a bad value
            gridISO3924CutPointTemps.Rows(e.RowIndex).ErrorText = InvalidNumber
            ' Cancelling keeps the focus in the cell until the text is numeric. An empty entry is
            ' not numeric, so the cell can't be left blank. This applies to every column.
            e.Cancel = BooleanValues.True
        Else : gridISO3924CutPointTemps.Rows(e.RowIndex).ErrorText = String.Empty
            ' Good value
        End If
    End Sub

    ''' <summary>
    ''' Handles CellBeginEdit, so the row buttons are enabled as soon as any cell starts editing.
    ''' </summary>
    Private Sub OnCellEditCanceled(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles gridISO3924CutPointTemps.CellBeginEdit

        SetButtonsEnabled(BooleanValues.True)
    End Sub

    Private Sub OnCellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridISO3924CutPointTemps.CellEndEdit

        ' The end of Cell editing for the ISO3900 Temp Cut Points has been detected

        SetButtonsEnabled(BooleanValues.True)
        btnISO3924CutTempSaveChanges.Enabled = BooleanValues.True ' Make sure that the user can save the file
        SetD2887FTAMFlag(BooleanValues.True) ' There has been a change to the Temperature Cut Point(s); set the FTAM invalid

    End Sub

    Private Sub OnCellValueNormalized(sender As Object, e As DataGridViewCellEventArgs) Handles gridISO3924CutPointTemps.CellValueChanged

        ' Test for a number and if a number, adjust for the significant digits 
        If e.RowIndex >= 0 Then
            ' e.RowIndex is -1 for the header row. Storing the parsed Double in place of the typed
            ' text makes the cell hold a number, so sorting and later reads compare it as a
            ' number.
            If IsNumeric(gridISO3924CutPointTemps.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = True Then
                Dim dblTempNumber As Double = Double.Parse(gridISO3924CutPointTemps.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString)
                gridISO3924CutPointTemps.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dblTempNumber
            End If
        End If
    End Sub

    Private Sub OnAddRowClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnISO3924CutTempAddRow.Click
        gridISO3924CutPointTemps.Rows.Add()
        gridISO3924CutPointTemps.CurrentCell = gridISO3924CutPointTemps.Rows(gridISO3924CutPointTemps.Rows.Count - ZeroBasedIndexNext).Cells(ActualCondensateNameColumn)

        ' True selects the cell's whole text, so typing replaces it.
        Dim bResult As Boolean = gridISO3924CutPointTemps.BeginEdit(BooleanValues.True)
        ' Don't care about the return value
    End Sub

    Private Sub OnDeleteRowsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnISO3924CutTempDeleteRows.Click

        ' Make sure we have a table to delete
        If gridISO3924CutPointTemps.Rows.Count = RowCountEMPTY Then
            Return
        End If

        If gridISO3924CutPointTemps.SelectedRows.Count = RowCountEMPTY Then
            ' No rows are selected. Notify the user.
            Dim dr As DialogResult = MessageBox.Show(NoRowSelectedMsg, AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' Delete selected rows
        Dim row As DataGridViewRow
        For Each row In gridISO3924CutPointTemps.SelectedRows
            gridISO3924CutPointTemps.Rows.Remove(row)
        Next
        SetD2887FTAMFlag(BooleanValues.True) ' There has been a change to the Temperature Cut Point(s); set the FTAM invalid

    End Sub

    Private Sub OnInsertRowAfterClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnISO3924CutTempInsertRowAfter.Click

        ' Insert the row below … then move the cursor to the first cell of the inserted row.
        gridISO3924CutPointTemps.Rows().Insert(gridISO3924CutPointTemps.CurrentRow.Index + RowNumberNext, RowCountNewRow)
        gridISO3924CutPointTemps.CurrentCell = gridISO3924CutPointTemps.Rows(gridISO3924CutPointTemps.CurrentRow.Index + RowNumberNext).Cells(ActualCondensateNameColumn)

        Dim bResult As Boolean = gridISO3924CutPointTemps.BeginEdit(BooleanValues.True)
        ' Don't care about the return value

    End Sub

    Private Sub OnInsertRowBeforeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnISO3924CutTempInsertRowBefore.Click

        ' Insert the row above … then move the cursor to the first cell of the inserted row

        gridISO3924CutPointTemps.Rows().Insert(gridISO3924CutPointTemps.CurrentRow.Index, RowCountNewRow)
        ' Inserting at the current index pushes the current row down by one, so CurrentRow.Index
        ' now points below the new row. Subtracting OffsetIndexForPrevious has to land back on the
        ' inserted row.
        gridISO3924CutPointTemps.CurrentCell = gridISO3924CutPointTemps.Rows(gridISO3924CutPointTemps.CurrentRow.Index - OffsetIndexForPrevious).Cells(ActualCondensateNameColumn)

        Dim bResult As Boolean = gridISO3924CutPointTemps.BeginEdit(BooleanValues.True)
        ' Don't care about the return value

    End Sub

    Private Sub OnCalculateClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnISO3924CutTempSaveChanges.Click

        Dim strErrMsg As String = Nothing
        ' Check for any OOB errors and bad fields
        ValidateRows(strErrMsg)

        ' ValidateRows leaves the message Nothing when the grid is empty, so an empty grid passes
        ' and an empty list is written.
        If IsNothing(strErrMsg) = BooleanValues.False Then
            Dim dResult As DialogResult = MessageBox.Show(strErrMsg, AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If


        ' Sort on Condensate Name
        gridISO3924CutPointTemps.Sort(gridISO3924CutPointTemps.Columns(ActualCondensateNameColumn), System.ComponentModel.ListSortDirection.Ascending)
        Dim bCheckDegC As Boolean = rdoISO3924DegC.Checked

        Dim lstCutPointCopy As List(Of Double) = CollectGridValues()

        ' Rewrite the D2887 file
        ' Local declarations
        Dim bFileError As Boolean = BooleanValues.False
        NumberFileIO.WriteNumbers(lstCutPointCopy, bCheckDegC, bFileError)

        ' On a write error the FTAM flag is cleared. On success it keeps the state the edits left.
        ' WriteNumbers sets its flag True when the file was written.
        If bFileError = False Then
            strErrMsg = FileWriteErrMsg
            SetD2887FTAMFlag(BooleanValues.False)
        Else : ' No problems
            strErrMsg = SavedChangeMsg
        End If

        MessageBox.Show(strErrMsg, AppContext.AppContext.AnalysisForm.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

#Region "Temperature Scale Update"
    ''' <summary>
    ''' Both radio buttons raise CheckedChanged when the choice moves, one turning off and one
    ''' turning on. The Checked test below lets only the newly set button convert.
    ''' </summary>
    Private Sub OnDegCChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoISO3924DegC.CheckedChanged

        ' This function handles to change the temperature readings to DegC

        If IsInitializing = True Then
            Exit Sub
        End If

        ' Only proceed if the button changes from Off to On
        If rdoISO3924DegC.Checked = BooleanValues.False Then
            Exit Sub
        End If

        ' Convert all of the contents of the Temperature Cut Point array to DegC
        ConvertRowsToCelsius()
        SetD2887FTAMFlag(BooleanValues.True) ' There has been a change to the Temperature Cut Point(s); set the FTAM invalid

    End Sub

    ''' <summary>
    ''' Mirror of OnDegCChecked for the Fahrenheit button, with the same two guards.
    ''' </summary>
    Private Sub OnDegFChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoISO3924DegF.CheckedChanged

        ' This function handles to change the temperature readings to DegF

        If IsInitializing = True Then
            Exit Sub
        End If

        ' Only proceed if the button changes from Off to On
        If rdoISO3924DegF.Checked = BooleanValues.False Then
            Exit Sub
        End If

        ' Convert all of the contents of each of the Temperature Cut Point arrays to DegF
        ConvertRowsToFahrenheit()
        SetD2887FTAMFlag(BooleanValues.True) ' There has been a change to the Temperature Cut Point(s); set the FTAM invalid

    End Sub

#End Region

    Private Sub LoadCutPoints()

        IsTemperatureInDegF = BooleanValues.False
        ' Prefill the Grid
        gridISO3924CutPointTemps.Rows.Clear()
        Dim bBadD2887FileRead As Boolean = BooleanValues.False
        ' On a failed read the grid stays cleared, and the radio buttons and the FTAM flag keep
        ' their earlier state.
        Dim bIsDegC As Boolean = NumberFileIO.ReadModeFlags(bBadD2887FileRead)
        ' ReadModeFlags sets its flag True when the header held a valid unit code.
        If bBadD2887FileRead = BooleanValues.False Then
            IsTemperatureInDegF = BooleanValues.False
            Return
        End If

        ' Update the radio buttons based on the temperature used to analyze
        rdoISO3924DegC.Checked = bIsDegC

        ' Build the Temp List
        Dim pTempCutPoint As List(Of Double) = ReadCutPointValues(bIsDegC)

        If IsNothing(pTempCutPoint) = BooleanValues.False Then
            ' Fill the Grid with the Temps
            FillGridFromValues(pTempCutPoint)
        End If

        ' Reached only after a successful read, so the flag is cleared only when the grid was
        ' loaded from the file.
        SetD2887FTAMFlag(BooleanValues.False)
        IsTemperatureInDegF = BooleanValues.False


    End Sub

    Private Sub FillGridFromValues(ByVal pTempCutPoint As List(Of Double))

        ' Load all of the values to the grid

        If IsNothing(pTempCutPoint) = True Then
            ' Not passing anything in
            Exit Sub
        End If

        ' An empty list leaves the grid as it was; only a non-empty list replaces the rows.
        If pTempCutPoint.Count > TCPCountEMPTY Then
            ' TempCutpoint has available temperatures
            ' If the grid is not empty, then clear it.
            If gridISO3924CutPointTemps.Rows.Count > RowCountEMPTY Then
                ' Clear all of the rows in the case that there is garbage left over
                gridISO3924CutPointTemps.Rows.Clear()
            End If

            Dim iNewRowIndex As Integer = RowIndexFirst
            ' Fill the grid with the contents of the pTempCutPoint
            For Each dCutPointTemp As Double In pTempCutPoint
                Dim rowCutPoint As Integer = gridISO3924CutPointTemps.Rows.Add()
                ' The write goes through this counter rather than rowCutPoint, so the two must
                ' stay equal. RowIndexFirst has to be one below the first index that Rows.Add
                ' returns.
                iNewRowIndex += 1
                ' Now load the Temp Cut points
                With gridISO3924CutPointTemps
                    .Rows(iNewRowIndex).Cells(ActualCondensateNameColumn).Value = dCutPointTemp
                End With
            Next
            ' If the file has no entries, then do nothing.
        End If


    End Sub

    Private Sub SetButtonsEnabled(ByVal bState As Boolean)

        ' Set the ability to add or remove cut point temperature rows

        If bState = True Then
            btnISO3924CutTempAddRow.Enabled = BooleanValues.True
            btnISO3924CutTempInsertRowBefore.Enabled = BooleanValues.True
            btnISO3924CutTempInsertRowAfter.Enabled = BooleanValues.True
            btnISO3924CutTempDeleteRows.Enabled = BooleanValues.True
        End If

        If bState = BooleanValues.False Then
            btnISO3924CutTempAddRow.Enabled = BooleanValues.False
            btnISO3924CutTempInsertRowBefore.Enabled = BooleanValues.False
            btnISO3924CutTempInsertRowAfter.Enabled = BooleanValues.False
            btnISO3924CutTempDeleteRows.Enabled = BooleanValues.False
        End If

    End Sub

#Region "Conversion tools to use the grid"
    Private Sub ValidateRows(ByRef strErrMsg As String)

        ' This is called prior to a save routine of the data.

        Dim bErrorStatus As Boolean = BooleanValues.False
        Dim strCondensateName As String = Nothing
        Dim iErrorCount As Integer = ZeroErrors

        ' Make sure that the grid is not empty
        If gridISO3924CutPointTemps.RowCount = RowCountEMPTY Then
            ' An empty grid returns without setting strErrMsg, so it counts as valid.
            Exit Sub
        End If

        With gridISO3924CutPointTemps

            ' Run a loop to go through all of the errors
            For iRowNumber = 0 To .Rows.Count - 1
                ' Set the error status to false and then proceed
                Dim bCheckForSaveErrors As Boolean = BooleanValues.False
                ' Make sure that there is a value, and that it is a valid number
                If IsNumeric(.Rows(iRowNumber).Cells(TemporaryTempColumn).Value) = BooleanValues.False Then
                    bCheckForSaveErrors = BooleanValues.True
                End If

                ' Make sure that the Condensate Name is not empty
                If String.IsNullOrEmpty(CStr(.Rows(iRowNumber).Cells(ActualCondensateNameColumn).Value)) = True Then
                    bCheckForSaveErrors = BooleanValues.True
                End If

                ' If there is a save error then we need to change the background to indicate to the user
                If bCheckForSaveErrors = BooleanValues.True Then
                    iErrorCount += 1
                    ' Cell had a bad, missing or out of bounds value. Set the background
                    ' to RED to indicate to the user the bad value.
                    .Rows(iRowNumber).Cells(Cell_ConvTempColumn).Style.ForeColor = Color.White
                    .Rows(iRowNumber).Cells(Cell_ConvTempColumn).Style.BackColor = Color.Red
                Else
                    ' Reset the color here
                    .Rows(iRowNumber).Cells(Cell_ConvTempColumn).Style.ForeColor = Color.White
                    .Rows(iRowNumber).Cells(Cell_ConvTempColumn).Style.BackColor = Color.Green
                End If

            Next

            ' The message is only set here, as in HighlightInvalidRows, so the caller must start
            ' it as Nothing.
            If iErrorCount > ZeroErrors Then
                ' Set the error message for the caller
                strErrMsg = SaveChangeErrMsg
            End If

        End With

    End Sub

    Private Sub ConvertRowsToFahrenheit()

        ' This function loops through the table and converts the values to F
        ' There is no return, since it can only succeed

        With gridISO3924CutPointTemps

            For iRowNum As Integer = CutPntTempIndexInitial To .Rows.Count - OffsetIndexForPrevious
                ' If the contents of the box are empty, or not numeric
                ' skip the row.
                If IsNothing(.Rows(iRowNum).Cells(Cell_ConvTempMetricColumn).Value) = BooleanValues.False Then
                    If IsNumeric(.Rows(iRowNum).Cells(Cell_ConvTempMetricColumn).Value) = True Then
                        ' Value.ToString on the unit cell throws if that cell is empty, so every
                        ' row with a numeric metric value needs a unit. Only the US column is
                        ' written; the metric value stays as it was.
                        .Rows(iRowNum).Cells(Cell_ConvTempUSCColumn).Value = GeneralHelpers.FormatScaled(CType(.Rows(iRowNum).Cells(Cell_ConvTempMetricColumn).Value, Double),
                                                                                           .Rows(iRowNum).Cells(Cell_TempUnitMColumn).Value.ToString)
                    End If
                End If
            Next
        End With

    End Sub

    Private Sub ConvertRowsToCelsius()

        ' This function loops through the table and converts the values to C
        ' There is no return, since it can only succeed

        With gridISO3924CutPointTemps

            For iRowNum As Integer = CutPntTempIndexInitial To .Rows.Count - OffsetIndexForPrevious
                ' If the contents of the box are empty, or not numeric
                ' skip the row.
                If IsNothing(.Rows(iRowNum).Cells(Cell_ConvTempUSCColumn).Value) = BooleanValues.False Then
                    If IsNumeric(.Rows(iRowNum).Cells(Cell_ConvTempUSCColumn).Value) = True Then
                        ' Value.ToString on the unit cell throws if that cell is empty, so every
                        ' row with a numeric US value needs a unit. Only the metric column is
                        ' written; the US value stays as it was.
                        .Rows(iRowNum).Cells(Cell_ConvTempMetricColumn).Value = GeneralHelpers.FormatUnscaled(CType(.Rows(iRowNum).Cells(Cell_ConvTempUSCColumn).Value, Double),
                                                                                   .Rows(iRowNum).Cells(Cell_TempUnitMColumn).Value.ToString)
                    End If
                End If
            Next
        End With

    End Sub

    Private Function ReadCutPointValues(ByVal bIsDegC As Boolean) As List(Of Double)

        ' Read the cut point temperatures from the file; Nothing when the file is bad

        Dim bReadError As Boolean = BooleanValues.False
        ' ReadNumbers sets its flag True when a number was read; Nothing otherwise.
        Dim lstValues As List(Of Double) = NumberFileIO.ReadNumbers(bReadError, bIsDegC)
        If bReadError = BooleanValues.False Then
            Return Nothing
        Else
            Return lstValues
        End If

    End Function

    Private Function CollectGridValues() As List(Of Double)

        ' Collect every numeric cut point temperature in the grid

        Dim lstValues As List(Of Double) = New List(Of Double)
        ' An empty grid returns an empty list, never Nothing.
        If gridISO3924CutPointTemps.RowCount = RowCountEMPTY Then
            Return lstValues
        End If

        For Each rowCutPoint As DataGridViewRow In gridISO3924CutPointTemps.Rows
            Dim dblValue As Double = 0
            ' Cells that don't parse, including empty ones, are skipped without notice, so the
            ' list can be shorter than the grid.
            Dim bParsed As Boolean = Double.TryParse(CStr(rowCutPoint.Cells(ActualCondensateNameColumn).Value), dblValue)
            If bParsed = True Then
                lstValues.Add(dblValue)
            End If
        Next

        Return lstValues

    End Function

#End Region

#End Region

    Private Sub OnOpenMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOpenModel.Click

        FileMenu.DropDown.Close()
        Dim bCancelled As Boolean = BooleanValues.False
        Dim strFileName As String = ""
        PromptOpenModelFile(strFileName, bCancelled)
        ' PromptOpenModelFile sets its second argument True on a valid pick; a cancelled dialog
        ' loads nothing, so the current model stays as it is.
        If bCancelled = BooleanValues.False Then
            Return
        End If
        LoadModelFile(strFileName)

    End Sub

    ''' <summary>
    ''' Same steps as the menu handler, with no drop-down to close.
    ''' </summary>
    Private Sub OnOpenToolbarClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenModel.Click

        Dim bCancelled As Boolean = BooleanValues.False
        Dim strFileName As String = ""
        PromptOpenModelFile(strFileName, bCancelled)
        If bCancelled = BooleanValues.False Then
            Return
        End If
        LoadModelFile(strFileName)

    End Sub

    ''' <summary>
    ''' Runs for MenuCloseModel and calls ConfirmNewModel, as btnCloseModel does.
    ''' </summary>
    Private Sub OnSaveMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCloseModel.Click

        FileMenu.DropDown.Close()
        ConfirmNewModel()

    End Sub

    Private Sub OnSaveToolbarClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseModel.Click

        ConfirmNewModel()

    End Sub

    ''' <summary>
    ''' Runs for MenuSaveModelAs.
    ''' </summary>
    Private Sub OnExportMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSaveModelAs.Click

        FileMenu.DropDown.Close()
        SaveModel(BooleanValues.True)

    End Sub

    ''' <summary>
    ''' Runs for MenuNewModel and resets the form to its defaults.
    ''' </summary>
    Private Sub OnCloseMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuNewModel.Click

        FileMenu.DropDown.Close()
        ResetToDefaults()

    End Sub

End Class
