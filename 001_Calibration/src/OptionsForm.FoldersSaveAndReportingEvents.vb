' Tracks, saves and reports edits on the folder/file and reporting tabs of the options form. On
' the folders tab, ApplyControlSetting compares each control's current value, as a string, with
' its baseline in _fileNameMap. It sets the control's Tag to True when the two differ, and the
' Folders Apply button follows HasModifiedSection. SaveFormOptions later copies only Tag-True
' values into ConfigStore, LogWriter and AnalysisForm fields, and rewrites the stored folder sets
' only when HasFolderListChanged finds a difference from the baseline. Reporting-tab handlers send
' each change through MarkChangedControl, and a few also enable, disable or clear dependent check
' boxes.
Option Explicit On
Option Infer Off

Imports System.IO

Partial Public NotInheritable Class OptionsForm
  Inherits System.Windows.Forms.Form

#Region "Save/Restore Methods, related events"

  ''' <summary>
  ''' Marks one folders-tab control as modified (Tag True) or unmodified (Tag False) against its
  ''' baseline, then refreshes the Folders Apply button. e is read late-bound through e.Name, so any
  ''' object passed in must expose a Name member.
  ''' </summary>
  Private Sub ApplyControlSetting(e As Object)
    ' While _isLoading is True nothing is tagged, so values written into controls while the form
    ' is being populated are not counted as user edits.
    If _isLoading = True Then Exit Sub
    ' Without a baseline map there is nothing to compare against, so no Tag and no Apply state is
    ' changed.
    If IsNothing(_fileNameMap) = True Then Exit Sub

    '' are we getting the new value of a CheckBox?
    If _fileNameMap.ContainsKey(CStr(e.Name)) And TypeOf e Is CheckBox Then
      Dim chk As CheckBox = CType(e, CheckBox)
      If chk.Checked.ToString = _fileNameMap(chk.Name) Then
        chk.Tag = False
      Else
        chk.Tag = True
      End If
      chk = Nothing
      ' The Apply state is recomputed from the whole Folders section rather than set from this
      ' control alone. Undoing one edit therefore turns Apply off only if no other folders control
      ' is still tagged.
      If HasModifiedSection(AnalysisScope.Folders) = True Then
        UpdateApplyButton(AnalysisScope.Folders, True)
      Else
        UpdateApplyButton(AnalysisScope.Folders, False)
      End If
      Exit Sub
    End If  '' did we get the new value of a CheckBox?

    '' are we getting the value of the Selected RadioButton?
    If _fileNameMap.ContainsKey(CStr(e.Name)) And TypeOf e Is RadioButton Then
      ' Each radio button that raises a change is compared on its own. Switching a selection can
      ' therefore tag both the newly checked button and the one that was cleared.
      Dim rdo As RadioButton = CType(e, RadioButton)
      If rdo.Checked.ToString = _fileNameMap(rdo.Name) Then
        rdo.Tag = False
      Else
        rdo.Tag = True
      End If
      rdo = Nothing
      If HasModifiedSection(AnalysisScope.Folders) = True Then
        UpdateApplyButton(AnalysisScope.Folders, True)
      Else
        UpdateApplyButton(AnalysisScope.Folders, False)
      End If
      Exit Sub
    End If  '' did we get the value of the Selected RadioButton?

    ' The folder list has no single baseline string, so it is compared by HasFolderListChanged
    ' instead of through _fileNameMap. With no Exit Sub here, control falls through to the
    ' NumericUpDown test, which a list box does not match.
    If e.Name = "lstFoldersLocations" Then
      If HasFolderListChanged() = True Then
        lstFoldersLocations.Tag = True
      Else
        lstFoldersLocations.Tag = False
      End If
      If HasModifiedSection(AnalysisScope.Folders) = True Then
        UpdateApplyButton(AnalysisScope.Folders, True)
      Else
        UpdateApplyButton(AnalysisScope.Folders, False)
      End If
    End If

    '' are we getting the value of a numeric spin control?
    If TypeOf e Is NumericUpDown Then
      If _fileNameMap.ContainsKey(CStr(e.Name)) = True Then
        Dim num As NumericUpDown = CType(e, NumericUpDown)
        ' The comparison is textual, so the baseline must be stored in the same form that
        ' Value.ToString produces for the spin control.
        If num.Value.ToString = _fileNameMap(num.Name) Then
          num.Tag = False
        Else
          num.Tag = True
        End If
        num = Nothing
        If HasModifiedSection(AnalysisScope.Folders) = True Then
          UpdateApplyButton(AnalysisScope.Folders, True)
        Else
          UpdateApplyButton(AnalysisScope.Folders, False)
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' Writes folders-tab settings to their stores, but only for controls whose Tag is True. Untagged
  ''' settings keep whatever value their store already held.
  ''' </summary>
  Private Sub SaveFormOptions()
    Dim iFileTypes As Integer

    '' put responses to checkboxes on this tab in session variables
    '' check tags
    If chkFoldersCreateResultandReportSubFolders.Tag = True Then
      ' CStr on a CheckState gives its numeric text ("0" Unchecked, "1" Checked, "2"
      ' Indeterminate), and Byte.TryParse stores that number in the flag.
      Dim temp As String = CStr(chkFoldersCreateResultandReportSubFolders.CheckState)
      Byte.TryParse(temp, ConfigStore.bCreateResultAndReportSubfolders)
    End If

    If chkFoldersCreateSDFinAutomatedRunMode.Tag = True Then
      Dim temp As String = CStr(chkFoldersCreateSDFinAutomatedRunMode.CheckState)
      Dim bValue As Boolean = Byte.TryParse(temp, ConfigStore.bCreateSDF_AutomatedRunMode)
    End If

    If chkFoldersCreateAutomatedQCReportPDFs.Tag = True Then
      Dim temp As String = CStr(chkFoldersCreateAutomatedQCReportPDFs.CheckState)
      Byte.TryParse(temp, ConfigStore.bCreateAutomatedQCReportPDFs)
    End If

    If chkFoldersCreateAutomatedSampleReportPDFs.Tag = True Then
      Dim temp As String = CStr(chkFoldersCreateAutomatedSampleReportPDFs.CheckState)
      Byte.TryParse(temp, ConfigStore.bCreateAutomatedSampleReportPDFs)
    End If

    ' The three logging flags are stored on LogWriter rather than ConfigStore, but use the same
    ' 0/1/2 CheckState encoding.
    If chkFoldersMessageLogging.Tag = True Then
      Dim temp As String = CStr(chkFoldersMessageLogging.CheckState)
      Byte.TryParse(temp, LogWriter.bMessageLogging)
    End If

    If chkFoldersTraceLogging.Tag = True Then
      Dim temp As String = CStr(chkFoldersTraceLogging.CheckState)
      Byte.TryParse(temp, LogWriter.bTraceLogging)
    End If

    If chkFoldersErrorLogging.Tag = True Then
      Dim temp As String = CStr(chkFoldersErrorLogging.CheckState)
      Byte.TryParse(temp, LogWriter.bErrorLogging)
    End If

    If numFoldersMRULimit.Tag = True Then
      ' The spin control's Text is parsed with invariant culture and any number style. If the text
      ' does not parse, TryParse writes 0 into iMRU_DocLimit.
      Integer.TryParse(numFoldersMRULimit.Text, System.Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, My.Forms.AnalysisForm.iMRU_DocLimit)
    End If

    '' Which File Type is selected on this tab?

    For Each rdoButton As RadioButton In grpFoldersFileNameOptions.Controls
      ' The first checked button in the group wins. Its Text is handed to Enum.Parse, so every
      ' button's Text must be a member name of FileSaveType.
      If rdoButton.Checked = True Then
        iFileTypes = CInt([Enum].Parse(GetType(FileSaveType), rdoButton.Text))
        ' The parsed enum value goes through its string form and back to an Integer into
        ' ConfigStore.iFoldersFileNameOptions.
        Integer.TryParse(iFileTypes.ToString, ConfigStore.iFoldersFileNameOptions)
        Exit For
      End If
    Next rdoButton

    '' put responses to checkboxes on this tab related to subdirectories into the dictionaries
    iFileTypes = 0
    ' Stored folder sets are cleared and rewritten as a whole, but only when the edited list
    ' differs from the baseline.
    If HasFolderListChanged() = True Then
      ConfigStore.ResetEntries()
      Dim vW As ConfigStore.Entry
      Dim iCount As Integer = 0
      ' Keys are read by position from the dictionary, and each entry gets a 1-based running
      ' number passed to SaveEntry.
      For x As Integer = 0 To _folderSets.Count - 1
        vW = _folderSets(_folderSets.Keys(x))
        ' A set is saved only when all four of Path, Kind, Value and Group exist as directories.
        ' Skipped sets use no number, so the numbering stays contiguous: A, B, C with B missing a
        ' folder are saved as 1=A and 2=C.
        If Directory.Exists(vW.Path) And Directory.Exists(vW.Kind) And Directory.Exists(vW.Value) And Directory.Exists(vW.Group) Then
          iCount += 1
          ConfigStore.SaveEntry(iCount, _folderSets.Keys(x), vW)
        End If
        vW = Nothing
      Next x
    End If  '' has the folder list changed?
  End Sub

  ''' <summary>
  ''' Compares the baseline folder sets (_parameterMapOne) with the current ones (_folderSets):
  ''' first by count, then by keys, then field by field. Returns True on the first difference found.
  ''' </summary>
  Private Function HasFolderListChanged() As Boolean
    '' make sure _parameterMapOne exists ..
    If IsNothing(_parameterMapOne) = True Then _parameterMapOne = New Dictionary(Of String, ConfigStore.Entry)
    If IsNothing(_folderSets) = True Then _folderSets = New Dictionary(Of String, ConfigStore.Entry)

    ' More current entries than baseline entries means a set was added.
    If _parameterMapOne.Count < _folderSets.Count Then Return True

    ' Fewer current entries than baseline entries: a set was removed.
    If _parameterMapOne.Count > _folderSets.Count Then Return True

    '' check keys first, values next
    Dim btest1 As Boolean = False
    ' Every baseline key must also appear among the current keys. With equal counts and unique
    ' dictionary keys, this makes the two key sets identical.
    For Each pa As KeyValuePair(Of String, ConfigStore.Entry) In _parameterMapOne
      btest1 = False
      For Each pb As KeyValuePair(Of String, ConfigStore.Entry) In _folderSets
        If pb.Key = pa.Key Then btest1 = True : Exit For
      Next pb
      If btest1 = False Then Return True
    Next pa

    ' With the key sets known to match, each pair of entries with the same key has its fields
    ' compared.
    Dim btest2 As Boolean = False
    For Each pa As KeyValuePair(Of String, ConfigStore.Entry) In _parameterMapOne
      btest2 = False
      For Each pb As KeyValuePair(Of String, ConfigStore.Entry) In _folderSets
        If pb.Key = pa.Key Then
          '' Do the key values match?
          Dim vW1 As ConfigStore.Entry = pb.Value
          Dim vW2 As ConfigStore.Entry = pa.Value

          ' String fields are compared ignoring case, so "C:\Data" and "c:\data" count as equal. A
          ' field also counts as changed when the current entry has a value and the baseline has
          ' Nothing.
          If IsNothing(vW1.Name) = False And IsNothing(vW2.Name) = False Then
            ' Exit For leaves only the inner loop; the btest2 check after it turns the difference
            ' into the return value.
            If vW1.Name.ToUpper <> vW2.Name.ToUpper Then btest2 = True : Exit For
          End If
          If IsNothing(vW1.Name) = False And IsNothing(vW2.Name) = True Then btest2 = True : Exit For

          If IsNothing(vW1.Path) = False And IsNothing(vW2.Path) = False Then
            If vW1.Path.ToUpper <> vW2.Path.ToUpper Then btest2 = True : Exit For
          End If
          If IsNothing(vW1.Path) = False And IsNothing(vW2.Path) = True Then btest2 = True : Exit For

          If IsNothing(vW1.Value) = False And IsNothing(vW2.Value) = False Then
            If vW1.Value.ToUpper <> vW2.Value.ToUpper Then btest2 = True : Exit For
          End If
          If IsNothing(vW1.Value) = False And IsNothing(vW2.Value) = True Then btest2 = True : Exit For

          If IsNothing(vW1.Kind) = False And IsNothing(vW2.Kind) = False Then
            If vW1.Kind.ToUpper <> vW2.Kind.ToUpper Then btest2 = True : Exit For
          End If
          If IsNothing(vW1.Kind) = False And IsNothing(vW2.Kind) = True Then btest2 = True : Exit For

          If IsNothing(vW1.Group) = False And IsNothing(vW2.Group) = False Then
            If vW1.Group.ToUpper <> vW2.Group.ToUpper Then btest2 = True : Exit For
          End If
          If IsNothing(vW1.Group) = False And IsNothing(vW2.Group) = True Then btest2 = True : Exit For
        End If
      Next pb
      ' One differing field in any entry is enough to report a changed list.
      If btest2 = True Then Return True
    Next pa
    Return False
  End Function

  ''' <summary>
  ''' Resets the fore and back colors of text boxes whose names start with "NUMFOLDERS" (any case)
  ''' to the AnalysisForm default colors. Only controls placed directly inside a GroupBox on the
  ''' pgeFolderAndFileSettings page are searched.
  ''' </summary>
  Private Sub ApplyTextBoxColors()
    For Each pa As Control In Me.tabOptions.TabPages("pgeFolderAndFileSettings").Controls
      If TypeOf pa Is GroupBox Then
        For Each pb As Control In pa.Controls
          If TypeOf pb Is TextBox And pb.Name.ToUpper.StartsWith("NUMFOLDERS") = True Then
            pb.ForeColor = My.Forms.AnalysisForm.DefaultForeColor
            pb.BackColor = My.Forms.AnalysisForm.DefaultBackColor
          End If
        Next pb
      End If
    Next pa
  End Sub

  ''' <summary>
  ''' Gives the folders-tab check boxes, the MRU label and the file-name radio buttons the shared
  ''' _chartColor7 fore color.
  ''' </summary>
  Private Sub ApplyLabelForeColor()
    '' Color setup for this class
    chkFoldersCreateResultandReportSubFolders.ForeColor = _chartColor7
    chkFoldersCreateSDFinAutomatedRunMode.ForeColor = _chartColor7
    chkFoldersCreateAutomatedQCReportPDFs.ForeColor = _chartColor7
    chkFoldersCreateAutomatedSampleReportPDFs.ForeColor = _chartColor7
    lblFoldersMRULimit.ForeColor = _chartColor7
    rdoFilesSampleName_mmddyyyy.ForeColor = _chartColor7
    rdoFilesSampleName_mmddyyyy_hhmm.ForeColor = _chartColor7
    rdoFilesSampleName_GCFileName_mmddyyyy.ForeColor = _chartColor7
    rdoFilesmmddyyyy_SampleName.ForeColor = _chartColor7
    rdoFilesmmddyyyy_hhmm_SampleName.ForeColor = _chartColor7
    rdoFilesyyyymmdd_hhmm_SampleName.ForeColor = _chartColor7
    rdoFilesGCFileName_mmddyyyy.ForeColor = _chartColor7
    rdoFilesGCFileName_mmddyyyy_hhmm.ForeColor = _chartColor7
    rdoFilesmmddyyyy_GCFileName.ForeColor = _chartColor7
    rdoFilesmmddyyyy_hhmm_GCFileName.ForeColor = _chartColor7
    rdoFilesyyyymmdd_hhmm_GCFileName.ForeColor = _chartColor7
    chkFoldersMessageLogging.ForeColor = _chartColor7
    chkFoldersTraceLogging.ForeColor = _chartColor7
    chkFoldersErrorLogging.ForeColor = _chartColor7
  End Sub

#End Region

#Region "Reporting  --  events"

  ''' <summary>
  ''' Shows the percent-offset dialog modally. The Reporting Apply button is enabled only when the
  ''' user confirms with OK and the dialog reports that its values changed; Cancel, or OK with no
  ''' changes, leaves Apply as it was.
  ''' </summary>
  Private Sub OpenSettingsDialog(sender As Object, e As EventArgs) Handles btnReportingSetCustomPercentOff.Click
    PercentOffsetDialog.StartPosition = FormStartPosition.CenterScreen
    Dim dr As DialogResult
    dr = DialogResult.None
    dr = PercentOffsetDialog.ShowDialog()

    If dr = DialogResult.OK Then
      If PercentOffsetDialog.DocumentChanged = True Then
        RefreshCustomPercentOffStatus()
        UpdateApplyButton(AnalysisScope.Reporting, True)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Clears the custom percent offsets and resets the dialog's changed flag. Apply is enabled even
  ''' if there was nothing to clear, and the status is refreshed after the reset so that it shows
  ''' the cleared state.
  ''' </summary>
  Private Sub DiscardSettingsChanges(sender As Object, e As EventArgs) Handles btnReportingClearCustomPercentOffs.Click
    PercentOffsetDialog.ResetValues()
    PercentOffsetDialog.DocumentChanged = False
    UpdateApplyButton(AnalysisScope.Reporting, True)
    RefreshCustomPercentOffStatus()
  End Sub

  ''' <summary>
  ''' Shows the cut-points dialog modally. Nothing here changes the Reporting Apply state, whatever
  ''' the dialog returns.
  ''' </summary>
  Private Sub OpenSecondaryDialog(sender As Object, e As EventArgs) Handles btnReportingCarbonNumberCutPoints.Click
    CutPointsByCANumber.StartPosition = FormStartPosition.CenterScreen

    Dim dr As DialogResult
    dr = DialogResult.None
    dr = CutPointsByCANumber.ShowDialog()
  End Sub

#End Region

#Region "Reporting Event Handlers"

  ''' <summary>
  ''' This and the following one-line handlers pass the changed control to MarkChangedControl. The
  ''' handlers further down that have extra logic do the same, but also adjust related controls.
  ''' </summary>
  Private Sub OnOptionChanged1(sender As Object, e As EventArgs) Handles numReportingPrintCopies.ValueChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged2(sender As Object, e As EventArgs) Handles numReportingReportPrecision.ValueChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged3(sender As Object, e As EventArgs) Handles numReportingTempPrecision.ValueChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged4(sender As Object, e As EventArgs) Handles chkReportingPercentOffvsBP.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged5(sender As Object, e As EventArgs) Handles chkReportingBPvsPercentOff.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged6(sender As Object, e As EventArgs) Handles chkReportingCutPoints.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub ConfirmNoAckCalculation(sender As Object, e As EventArgs) Handles chkReportingNOACKCalculation.CheckedChanged
    ' Warns when the calculation is switched on while the procedure's NOACKFactor is zero.
    ' Whatever the user answers, the box stays checked and the change is still marked below.
    If chkReportingNOACKCalculation.Checked = True And My.Forms.AnalysisForm.Host.CurrProc.NOACKFactor = 0 Then
      Dim result As DialogResult = MessageBox.Show("The parameter .B (the multiplication factor of baseline equilibrium) currently has a zero value. Is this what you want it to be?", My.Forms.AnalysisForm.ApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
    End If
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged7(sender As Object, e As EventArgs) Handles chkReportingMOVCalculation.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged8(sender As Object, e As EventArgs) Handles chkReportingD56FlashCalculation.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged9(sender As Object, e As EventArgs) Handles chkReportingD93FlashCalculation.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged10(sender As Object, e As EventArgs) Handles chkReportingD3828FlashCalculation.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged11(sender As Object, e As EventArgs) Handles chkReportingChromatogram.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged12(sender As Object, e As EventArgs) Handles chkReportingMaterialLines.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged13(sender As Object, e As EventArgs) Handles chkReportingSimdisCurve.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged14(sender As Object, e As EventArgs) Handles chkReportingCalibrationCurve.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged15(sender As Object, e As EventArgs) Handles chkReportingFileNameFullPaths.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged16(sender As Object, e As EventArgs) Handles chkReportingD86CorrelationModel.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged17(sender As Object, e As EventArgs) Handles chkReportingD1160CorrelationModel.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged18(sender As Object, e As EventArgs) Handles chkReportingShowTempValuesBelowFirstCompTemp.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged19(sender As Object, e As EventArgs) Handles chkReportingQCPrintBlank.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged20(sender As Object, e As EventArgs) Handles chkReportingQCPrintRGO.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged21(sender As Object, e As EventArgs) Handles chkReportingQCPrintRTMix.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged22(sender As Object, e As EventArgs) Handles chkReportingQCPrintESTD.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged23(sender As Object, e As EventArgs) Handles chkReportingDistillationCurvesReport.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub SyncOutputSaveOptionsAscii(sender As Object, e As EventArgs) Handles chkReportingOutputSaveResultsToASCII.CheckedChanged
    MarkChangedControl(sender)
    ' The one-percent and merge-analysis save options stay enabled only while neither ASCII nor
    ' CSV output is checked. The CSV handler repeats this same test, so toggling either box
    ' re-evaluates both.
    If chkReportingOutputSaveResultsToASCII.Checked = False And chkReportingOutputSaveResultsToCSV.Checked = False Then
      chkReportingOutputSaveEvery1PercentOff.Enabled = True
      chkReportingOutputSaveForMergeAnalysis.Enabled = True
    Else
      chkReportingOutputSaveEvery1PercentOff.Enabled = False
      chkReportingOutputSaveForMergeAnalysis.Enabled = False
    End If
  End Sub

  Private Sub SyncOutputSaveOptionsCsv(sender As Object, e As EventArgs) Handles chkReportingOutputSaveResultsToCSV.CheckedChanged
    MarkChangedControl(sender)
    If chkReportingOutputSaveResultsToASCII.Checked = False And chkReportingOutputSaveResultsToCSV.Checked = False Then
      chkReportingOutputSaveEvery1PercentOff.Enabled = True
      chkReportingOutputSaveForMergeAnalysis.Enabled = True
    Else
      chkReportingOutputSaveEvery1PercentOff.Enabled = False
      chkReportingOutputSaveForMergeAnalysis.Enabled = False
    End If
  End Sub

  Private Sub SyncDetailedCsvOptions(sender As Object, e As EventArgs) Handles chkReportingOutputSaveResultsToDetailedCSV.CheckedChanged
    MarkChangedControl(sender)
    ' The detector-signal and reverse-percent-off options apply only to the detailed CSV output,
    ' so they are enabled only while that output is checked.
    If chkReportingOutputSaveResultsToDetailedCSV.Checked = True Then
      chkReportingOutputSaveDetectorSignalValuesToDetailedCSV.Enabled = True
      chkReportingOutputSaveReversePercentOffsToDetailedCSV.Enabled = True
    Else
      chkReportingOutputSaveDetectorSignalValuesToDetailedCSV.Enabled = False
      chkReportingOutputSaveReversePercentOffsToDetailedCSV.Enabled = False
    End If
  End Sub

  Private Sub OnOptionChanged24(sender As Object, e As EventArgs) Handles chkReportingOutputSaveDetectorSignalValuesToDetailedCSV.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub SyncMergeAnalysisFromPercentOff(sender As Object, e As EventArgs) Handles chkReportingOutputSaveEvery1PercentOff.CheckedChanged
    ' The one-percent and merge-analysis options exclude each other: checking one clears and
    ' disables the other. Clearing a checked merge box raises its own handler, which sees
    ' Unchecked and re-enables this box before it marks the change.
    If chkReportingOutputSaveEvery1PercentOff.CheckState = CheckState.Checked Then
      chkReportingOutputSaveForMergeAnalysis.CheckState = CheckState.Unchecked
      chkReportingOutputSaveForMergeAnalysis.Enabled = False
    End If
    ' Unchecking this box frees the other option again but leaves its check state as it is.
    If chkReportingOutputSaveEvery1PercentOff.CheckState = CheckState.Unchecked Then
      chkReportingOutputSaveForMergeAnalysis.Enabled = True
    End If
    MarkChangedControl(sender)
  End Sub

  Private Sub SyncPercentOffFromMergeAnalysis(sender As Object, e As EventArgs) Handles chkReportingOutputSaveForMergeAnalysis.CheckedChanged
    ' Mirror of the one-percent handler with the two boxes swapped, so the exclusion holds
    ' whichever box the user checks first.
    If chkReportingOutputSaveForMergeAnalysis.CheckState = CheckState.Checked Then
      chkReportingOutputSaveEvery1PercentOff.CheckState = CheckState.Unchecked
      chkReportingOutputSaveEvery1PercentOff.Enabled = False
    End If
    If chkReportingOutputSaveForMergeAnalysis.CheckState = CheckState.Unchecked Then
      chkReportingOutputSaveEvery1PercentOff.Enabled = True
    End If
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged25(sender As Object, e As EventArgs) Handles chkReportingOutputStripDateTimeFromFileName.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged26(sender As Object, e As EventArgs) Handles chkReportingOutputSaveReversePercentOffsToDetailedCSV.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged27(sender As Object, e As EventArgs) Handles chkReportingTempsFandC.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged28(sender As Object, e As EventArgs) Handles chkReportingCutPointsByCarbonNumber.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged29(sender As Object, e As EventArgs) Handles chkReportingOutputStripCommaFromDateTimeFields.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged30(sender As Object, e As EventArgs) Handles rdoReportingDownloadCSVtoLIMS.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged31(sender As Object, e As EventArgs) Handles rdoReportingDownloadTABtoLIMS.CheckedChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged32(sender As Object, e As EventArgs) Handles cboReportingD86Models.SelectedIndexChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub OnOptionChanged33(sender As Object, e As EventArgs) Handles cboReportingD1160Models.SelectedIndexChanged
    MarkChangedControl(sender)
  End Sub

  Private Sub ValidateLegacyOutputFormat(sender As Object, e As EventArgs) Handles cboReportingLegacyOutputFormat.SelectedIndexChanged
    ' The change is marked before the early exits, so the selection counts as an edit even when no
    ' check runs.
    MarkChangedControl(sender)

    ' No compatibility check runs while the form is loading or when no procedure file is open,
    ' because the settings below come from the current procedure.
    If _isLoading = True Then Exit Sub
    If My.Forms.AnalysisForm.HasProcedureFile() = False Then Exit Sub

    ' Only the V811 legacy format is checked; any other selection passes without a message.
    If cboReportingLegacyOutputFormat.Text <> Codes.ReferenceModel.V811.ToString Then Exit Sub

    ' The message appears if either the IBP or the FBP definition differs from its percent
    ' definition, or if either DT_F or DT_C differs from TNot. The message only informs the user;
    ' the selected format is kept.
    If My.Forms.AnalysisForm.Host.CurrProc.ReportSettings.IBPDefinition <> ASTMIBPDefinition_Percent Or AppSettings.ActiveOptions.DT_F <> TNot Or My.Forms.AnalysisForm.Host.CurrProc.ReportSettings.FBPDefinition <> ASTMFBPDefinition_Percent Or AppSettings.ActiveOptions.DT_C <> TNot Then
      Dim s As String = "The current combination of D86 and D1160 Reporting Dataset, IBP/FBP Definition, Raw Data Type and Status (Metric, FandC) " & "is not currently supported for legacy output and does not allow the software to produce remap and interpolated temperature tables. All processing will be limited to 1 percent off increments."
      My.Forms.AnalysisForm.ShowMessage(s, MessageBoxButtons.OK, MessageBoxIcon.Information)
      Exit Sub
    End If

  End Sub

#End Region

End Class
