' Copies the reporting options page of the dialog into ReportSettingsCache, but only for controls
' whose Tag equals CommonTBD plus the offset for that control kind: 1 for check boxes, 5 for combo
' boxes, 9 for text boxes, 13 for numeric spinners and 17 for the radio button. Check box states
' become byte flags, and text is parsed into numbers or copied as is. The custom percent-off list
' is taken from PercentOffsetDialog only when that dialog flags a changed selection, and the flag
' is then cleared. The last two settings are written through an IniFile built from
' AnalysisForm.ActiveTitle rather than into SavedSettings.
Imports DragonBaseLib

Partial Public NotInheritable Class OptionsForm
    Inherits Form

    ''' <summary>
    ''' Copies each dialog control into the active report configuration. A control whose Tag does
    ''' not hold the changed marker of its type (MarkChangedControl) leaves its setting untouched.
    ''' </summary>
    Private Sub ReadReportingOptions()
        ' Every assignment up to End With targets SavedSettings. CStr of a CheckState gives its
        ' numeric text, so each check box flag is stored as 0 for unchecked, 1 for checked or 2
        ' for indeterminate.
        With ReportSettingsCache.SavedSettings
            'Printing Options
            If Me.numReportingPrintCopies.Tag = CommonTBD + 13 Then .NumCopies = CInt(Me.numReportingPrintCopies.Value)
            'Percent Off Options
            If Me.chkReportingPercentOffvsBP.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingPercentOffvsBP.CheckState), .PrintSimDis)
            ' When the text is not a whole number, TryParse writes 0 rather than keeping the old
            ' value. For example, "2.5" or a blank box stores 0.
            If Me.txtReportingPercentOffIncrement.Tag = CommonTBD + 9 Then Integer.TryParse(Me.txtReportingPercentOffIncrement.Text, .ReportPercOff)
            If Me.chkReportingBPvsPercentOff.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingBPvsPercentOff.CheckState), .PrintSimDis2)
            ' The reverse percentages are parsed with the current culture's number format, and
            ' text that fails to parse stores 0.
            If Me.txtReportingReverseInitialPercent.Tag = CommonTBD + 9 Then Double.TryParse(Me.txtReportingReverseInitialPercent.Text, .RevInit)
            If Me.txtReportingReverseFinalPercent.Tag = CommonTBD + 9 Then Double.TryParse(Me.txtReportingReverseFinalPercent.Text, .RevFinal)
            If Me.txtReportingReverseTempInterval.Tag = CommonTBD + 9 Then
                ' A failed parse leaves RevInterval at 0, so the next line also catches blank or
                ' non-numeric text.
                Double.TryParse(Me.txtReportingReverseTempInterval.Text, .RevInterval)
                ' Zero is replaced by 2. For example, "abc" gives 0 and then 2, while "5" stays 5.
                If (.RevInterval = 0) Then .RevInterval = 2
            End If
            'File Output Options
            If Me.chkReportingCutPoints.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingCutPoints.CheckState), .CutPointsReport)
            If Me.chkReportingNOACKCalculation.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingNOACKCalculation.CheckState), .NoAck)
            If Me.chkReportingMOVCalculation.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingMOVCalculation.CheckState), .MovD6417)
            If Me.chkReportingD56FlashCalculation.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingD56FlashCalculation.CheckState), .FlashD56)
            If Me.chkReportingD93FlashCalculation.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingD93FlashCalculation.CheckState), .FlashD93)
            If Me.chkReportingD3828FlashCalculation.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingD3828FlashCalculation.CheckState), .FlashD3828)
            If Me.chkReportingChromatogram.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingChromatogram.CheckState), .PlotGraph)
            If Me.chkReportingMaterialLines.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingMaterialLines.CheckState), .ShowMaterialLines)
            If Me.chkReportingSimdisCurve.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingSimdisCurve.CheckState), .PlotBp)
            If Me.chkReportingCalibrationCurve.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingCalibrationCurve.CheckState), .PlotCalibrationCurve)
            If Me.chkReportingFileNameFullPaths.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingFileNameFullPaths.CheckState), .ShowFullPathNames)
            If Me.chkReportingD86CorrelationModel.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingD86CorrelationModel.CheckState), .D86Report)
            ' The model is saved as the combo box's displayed text, not its position, unlike the
            ' resolution setting further down.
            If Me.cboReportingD86Models.Tag = CommonTBD + 5 Then .D86Model = Me.cboReportingD86Models.Text
            If Me.chkReportingD1160CorrelationModel.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingD1160CorrelationModel.CheckState), .D1160Report)
            If Me.cboReportingD1160Models.Tag = CommonTBD + 5 Then .D1160Model = Me.cboReportingD1160Models.Text
            If Me.chkReportingShowTempValuesBelowFirstCompTemp.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingShowTempValuesBelowFirstCompTemp.CheckState), .ShowTempsBelowCal)
            If Me.chkReportingOutputSaveResultsToASCII.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingOutputSaveResultsToASCII.CheckState), .StoreToAscii)
            If Me.chkReportingOutputSaveResultsToCSV.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingOutputSaveResultsToCSV.CheckState), .StoreToDelim)
            If Me.chkReportingOutputSaveResultsToDetailedCSV.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingOutputSaveResultsToDetailedCSV.CheckState), .StoreSigCsv)
            If Me.chkReportingOutputSaveEvery1PercentOff.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingOutputSaveEvery1PercentOff.CheckState), .ReportBpEveryOnePercent)
            If Me.chkReportingOutputSaveForMergeAnalysis.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingOutputSaveForMergeAnalysis.CheckState), .ReportBpForMerge)
            If Me.chkReportingOutputSaveDetectorSignalValuesToDetailedCSV.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingOutputSaveDetectorSignalValuesToDetailedCSV.CheckState), .StoreSigBp)
            If Me.chkReportingOutputStripDateTimeFromFileName.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingOutputStripDateTimeFromFileName.CheckState), .StripTextDateTime)
            ' The folder path is stored exactly as typed, with no parsing or checking here.
            If Me.txtReportingLIMSDownloadFolder.Tag = CommonTBD + 9 Then .LimsExportFolder = Me.txtReportingLIMSDownloadFolder.Text
            ' CInt rounds the spinner's Decimal value to the nearest whole number, with halves
            ' going to even: 2.5 becomes 2 and 3.5 becomes 4.
            If Me.numReportingReportPrecision.Tag = CommonTBD + 13 Then .ReportPrecision = CInt(Me.numReportingReportPrecision.Value)
            If Me.numReportingTempPrecision.Tag = CommonTBD + 13 Then .TempPrecision = CInt(Me.numReportingTempPrecision.Value)
            'QC Reporting Printing Options
            If Me.chkReportingQCPrintBlank.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingQCPrintBlank.CheckState), .BlankQc)
            ' The QC print flags follow the same 0, 1 or 2 byte scheme as the other check boxes.
            If Me.chkReportingQCPrintRGO.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingQCPrintRGO.CheckState), .ReferenceQc)
            If Me.chkReportingQCPrintRTMix.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingQCPrintRTMix.CheckState), .RtQc)
            If Me.chkReportingQCPrintESTD.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingQCPrintESTD.CheckState), .EstdQc)
            'Distillation Curves
            If Me.chkReportingDistillationCurvesReport.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingDistillationCurvesReport.CheckState), .PrintDistillationCurvesReport)
            If Me.chkReportingTempsFandC.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingTempsFandC.CheckState), .ReportTempFandC)
            ' This check box state is stored into CarbonNumberDistributionWeight as the same 0, 1
            ' or 2 byte.
            If Me.chkReportingCutPointsByCarbonNumber.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingCutPointsByCarbonNumber.CheckState), .CarbonNumberDistributionWeight)
            If Me.chkReportingOutputStripCommaFromDateTimeFields.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingOutputStripCommaFromDateTimeFields.CheckState), .StripCommaFromDateTimeFields)
        End With
        ' SelectionChanged is set by PercentOffsetDialog. Without it, the cached custom list is
        ' left as it is.
        If My.Forms.PercentOffsetDialog.SelectionChanged Then
            ReportSettingsCache.SavedCustomBps = Nothing
            ' The whole saved list is replaced by the dialog's current selection, not merged with
            ' it.
            ReportSettingsCache.SavedCustomBps = My.Forms.PercentOffsetDialog.GetSelectedItems()
            ' Clearing the flag means a later call with no new edits in the dialog keeps the list
            ' just saved.
            My.Forms.PercentOffsetDialog.SelectionChanged = False
        End If
        ' The resolution is stored as the position of the selected entry, 0 to 2, as
        ' LoadPercentOffResolutions selects it.
        If Me.cboReportingOutputPercentOffResolution.Tag = CommonTBD + 5 Then ReportSettingsCache.SavedSettings.OutputFilePctOffResolution = Me.cboReportingOutputPercentOffResolution.SelectedIndex
        ' This line is outside the With block but writes to the same SavedSettings object, using
        ' the same byte scheme.
        If Me.chkReportingOutputSaveReversePercentOffsToDetailedCSV.Tag = CommonTBD + 1 Then Byte.TryParse(CStr(Me.chkReportingOutputSaveReversePercentOffsToDetailedCSV.CheckState), ReportSettingsCache.SavedSettings.OutputFileSaveReversePctOffs)
        ' This setting goes through an IniFile made from AnalysisForm.ActiveTitle, so where it
        ' lands depends on which title is active when this runs.
        If Me.cboReportingLegacyOutputFormat.Tag = CommonTBD + 5 Then ReportSettingsCache.OutputFormatMethod(New IniFile(My.Forms.AnalysisForm.ActiveTitle)) = Me.cboReportingLegacyOutputFormat.Text
        ' Only this radio button's own Tag is tested. When it is checked the setting becomes
        ' SetBit.On, and otherwise SetBit.Off.
        If Me.rdoReportingDownloadCSVtoLIMS.Tag = CommonTBD + 17 Then ReportSettingsCache.DownloadCsvFormat(New IniFile(My.Forms.AnalysisForm.ActiveTitle)) = If(Me.rdoReportingDownloadCSVtoLIMS.Checked, SetBit.On, SetBit.Off)
    End Sub
End Class
