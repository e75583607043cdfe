' Builds and writes the report files for the active analysis. ExportReport reads a model name and
' a number length from the INI file of the active title. It may stop early with a message box.
' Otherwise it runs up to three export blocks, one for each saved export flag. Each writer
' (WriteSummaryFile, WriteDetailedFile, WriteCalibrationReport) works in the same order: it sets
' the form's busy state, builds a header record and text sections from the procedure file,
' AppSettings and CurveCalculations, and picks a file path. It then hands every piece to a write
' routine, clears the busy state and reports success through a ByRef flag that depends only on
' whether the file now exists. The forExport flag chooses between quoted export lines and plain
' display text, and it also decides which shared module field receives the chosen path.
Imports System.Text

Partial Module ReportWriter

#Region "   Export Report Files"

	''' <summary>
	''' When showMessages is False, no message box is ever shown and the early-exit checks below
	''' cannot match. A silent call therefore always goes on to the export blocks. VB's And does not
	''' short-circuit, so every operand in those checks is still evaluated.
	''' </summary>
	Public Sub ExportReport(ByVal showMessages As Boolean)

		' A debug entry is written only when the current debug level equals a stored level. The
		' second argument is a Boolean made from a stored number, a pattern used for every log
		' call in this module.
		If LogWriter.DebugLogLevel = ResourceData.ReadInt32(151368) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(197150), ResourceData.ReadInt32(151372) <> 0)

		' This flag is seeded here, then re-seeded at the start of each export block before it is
		' passed ByRef to a writer. After each block it therefore describes only the file written
		' by that block.
		Dim mExpDpCreated As Boolean = ResourceData.ReadInt32(151376) <> 0

		' The INI file is opened for the analysis form's active title. The model name and number
		' length below are read from it through ReportSettingsCache.
		Dim mExpIniFile As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)

		Dim mExpModelName As String = ReportSettingsCache.ModelName(mExpIniFile)

		' When the INI gives no model name, the name of a Codes.ReferenceModel member picked by a
		' stored number is used instead. The Select Case blocks below therefore always compare
		' against an enum member name.
		If String.IsNullOrEmpty(mExpModelName) Then mExpModelName = CType(ResourceData.ReadInt32(151380), Codes.ReferenceModel).ToString

		' The number length is read as a Byte and is used only in the two early-exit checks.
		Dim mExpDpNumberLength As Byte = ReportSettingsCache.NumberLength(mExpIniFile)

		' The prefix's Nothing test, written as 1 or 0, is compared with a stored value. Only
		' inside this block do the checks read ExportPrefix.Length.
		If If(IsNothing(ReportSettingsCache.SavedSettings.ExportPrefix), 1, 0) = ResourceData.ReadInt32(151384) Then
			' All four parts (showMessages, the summary flag, the number length and the prefix
			' length) must match their stored values. When they do, one message is shown and the
			' method returns before any file is written.
			If showMessages And If(ReportSettingsCache.SavedSettings.ExportSummary, 1, 0) = ResourceData.ReadInt32(151388) And mExpDpNumberLength = ResourceData.ReadInt32(151392) And ReportSettingsCache.SavedSettings.ExportPrefix.Length > ResourceData.ReadInt32(151396) Then
				AppContext.AppContext.AnalysisForm.ShowMessage(ResourceStrings.GetString(197239), CType(ResourceData.ReadInt32(151400), MessageBoxButtons), CType(ResourceData.ReadInt32(151404), MessageBoxIcon))
				Exit Sub
			ElseIf showMessages And If(ReportSettingsCache.SavedSettings.ExportDetailed, 1, 0) = ResourceData.ReadInt32(151408) And mExpDpNumberLength = ResourceData.ReadInt32(151412) And ReportSettingsCache.SavedSettings.ExportPrefix.Length > ResourceData.ReadInt32(151416) Then
				' This check is reached only when the summary check above did not match, so at
				' most one of the two warning messages appears per call.
				AppContext.AppContext.AnalysisForm.ShowMessage(ResourceStrings.GetString(197487), CType(ResourceData.ReadInt32(151420), MessageBoxButtons), CType(ResourceData.ReadInt32(151424), MessageBoxIcon))
				Exit Sub
			End If
		End If

		' The three export blocks are independent, and any combination can run in one call. They
		' always run in the order detailed, summary, calibration.
		If ReportSettingsCache.SavedSettings.ExportDetailed Then

			If LogWriter.DebugLogLevel = ResourceData.ReadInt32(151428) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(197729), ResourceData.ReadInt32(151432) <> 0)

			mExpDpCreated = ResourceData.ReadInt32(151436) <> 0

			' The writer is chosen by model name. One reference model gets WriteDetailedFile, one
			' gets no file and leaves mExpDpCreated at its seed value, and every other name gets
			' WriteSummaryFile. The summary block below repeats the same dispatch.
			Select Case mExpModelName
				Case CType(ResourceData.ReadInt32(151440), Codes.ReferenceModel).ToString
					' The Boolean argument is the writer's forExport flag, made from a stored
					' number. It controls quoting, row layout and which shared field receives the
					' file path.
					WriteDetailedFile(ResourceData.ReadInt32(151452) <> 0, mExpDpCreated)
				Case CType(ResourceData.ReadInt32(151456), Codes.ReferenceModel).ToString
					'No file for this model
				Case Else
					WriteSummaryFile(ResourceData.ReadInt32(151468) <> 0, mExpDpCreated)
			End Select

			If If(mExpDpCreated, 1, 0) = ResourceData.ReadInt32(151472) And showMessages Then AppContext.AppContext.AnalysisForm.ShowMessage(ResourceStrings.GetString(197826), CType(ResourceData.ReadInt32(151476), MessageBoxButtons), CType(ResourceData.ReadInt32(151480), MessageBoxIcon))
		End If

		' This block mirrors the detailed block with its own stored arguments. If both flags are
		' set, the writer picked by model name runs a second time with this block's forExport
		' value.
		If ReportSettingsCache.SavedSettings.ExportSummary Then

			If LogWriter.DebugLogLevel = ResourceData.ReadInt32(151484) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(197945), ResourceData.ReadInt32(151488) <> 0)

			mExpDpCreated = ResourceData.ReadInt32(151492) <> 0

			Select Case mExpModelName
				Case CType(ResourceData.ReadInt32(151496), Codes.ReferenceModel).ToString
					WriteDetailedFile(ResourceData.ReadInt32(151508) <> 0, mExpDpCreated)
				Case CType(ResourceData.ReadInt32(151512), Codes.ReferenceModel).ToString
					'No file for this model
				Case Else
					WriteSummaryFile(ResourceData.ReadInt32(151524) <> 0, mExpDpCreated)
			End Select

			If If(mExpDpCreated, 1, 0) = ResourceData.ReadInt32(151528) And showMessages Then AppContext.AppContext.AnalysisForm.ShowMessage(ResourceStrings.GetString(198046), CType(ResourceData.ReadInt32(151532), MessageBoxButtons), CType(ResourceData.ReadInt32(151536), MessageBoxIcon))
		End If

		' The calibration export ignores the model name and always uses WriteCalibrationReport.
		If ReportSettingsCache.SavedSettings.ExportCalibration Then

			If LogWriter.DebugLogLevel = ResourceData.ReadInt32(151540) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(198169), ResourceData.ReadInt32(151544) <> 0)

			mExpDpCreated = ResourceData.ReadInt32(151548) <> 0

			WriteCalibrationReport(mExpDpCreated)
			If If(mExpDpCreated, 1, 0) = ResourceData.ReadInt32(151552) And showMessages Then AppContext.AppContext.AnalysisForm.ShowMessage(ResourceStrings.GetString(198266), CType(ResourceData.ReadInt32(151556), MessageBoxButtons), CType(ResourceData.ReadInt32(151560), MessageBoxIcon))
		End If

		' This closing debug entry is skipped only when one of the early exits returned first.
		If LogWriter.DebugLogLevel = ResourceData.ReadInt32(151564) Then LogWriter.WriteDebugLog(ResourceStrings.GetString(198385), ResourceData.ReadInt32(151568) <> 0)
	End Sub

	''' <summary>
	''' Produces one report file from the full header and the section builders through WriteReport.
	''' The caller's fileCreated variable is overwritten at entry and changed again only if the file
	''' exists at the end.
	''' </summary>
	Public Sub WriteSummaryFile(ByVal forExport As Boolean, ByRef fileCreated As Boolean)

		' The caller's previous value never survives this call. The only later assignment is the
		' existence check at the end.
		fileCreated = ResourceData.ReadInt32(151572) <> 0

		' The busy state is set before any section is built, and the matching call after
		' WriteReport resets it.
		AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(151576) <> 0, Nothing)

		'Write Header
		Dim mExpDpHeader As ReportData = BuildHeader(forExport)

		' The same row list feeds both layouts. The export path pads label columns as text lines,
		' while the display path builds a column grid.
		Dim mExpRows As List(Of String) = BuildSummaryRows(forExport)

		Dim mExpRowsCommand As String = Nothing
		If forExport Then mExpRowsCommand = FormatPaddedLines(mExpRows, ResourceData.ReadInt32(151580) <> 0)
		' This test compares forExport, written as 1 or 0, with a stored value. If both this test
		' and the one above pass, the grid text wins because it is assigned last.
		If If(forExport, 1, 0) = ResourceData.ReadInt32(151584) Then mExpRowsCommand = BuildColumnGrid(mExpRows)

		Dim mExpCutPointsCommand As String = Nothing
		' Every section builder gets the same forExport flag, so all sections of one file share
		' one formatting style.
		mExpCutPointsCommand = FormatCutPointRows(forExport)

		Dim mExpReportCommand As String = Nothing
		mExpReportCommand = BuildReport(forExport)

		Dim mExpDistributionCommand As String = Nothing
		mExpDistributionCommand = BuildDistributionSection(forExport)

		Dim mExpYieldCommand As String = Nothing
		mExpYieldCommand = BuildYieldSection(forExport)

		Dim mExpTemperatureCommand As String = Nothing
		mExpTemperatureCommand = BuildTemperatureSection(forExport)

		Dim mExpRecoveryCommand As String = Nothing
		mExpRecoveryCommand = BuildRecoverySection(forExport)

		Dim mExpCommentCommand As String = Nothing
		mExpCommentCommand = BuildCommentSection(forExport)

		Dim mExpFooterCommand As String = Nothing
		mExpFooterCommand = BuildFooterSection(forExport)

		Dim mExpFileName As String = Nothing
		If forExport Then
			' The export path comes from one stored file-name string and is kept in the
			' module-level TitleText field. The display path below uses a different stored name
			' and is kept in ExportHeader.
			mExpFileName = GetReportFilePath(ResourceStrings.GetString(198470), ResourceData.ReadInt32(151588) <> 0)
			TitleText = mExpFileName
		Else
			mExpFileName = GetReportFilePath(ResourceStrings.GetString(198477), ResourceData.ReadInt32(151592) <> 0)
			ExportHeader = mExpFileName
		End If

		' Sections are passed by position, so their order must match WriteReport's parameter list.
		' Adding a section means changing both places.
		WriteReport(mExpFileName, mExpDpHeader, mExpRowsCommand, mExpCutPointsCommand, mExpReportCommand, mExpDistributionCommand, mExpYieldCommand, mExpTemperatureCommand, mExpRecoveryCommand, mExpCommentCommand, mExpFooterCommand, forExport)

		' The busy state is reset with a stored flag once the write routine has returned.
		AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(151596) <> 0, Nothing)

		' Success is judged only by the file existing at this path. A file left at the same path
		' by an earlier run also counts.
		If IO.File.Exists(mExpFileName) Then fileCreated = ResourceData.ReadInt32(151600) <> 0

	End Sub

	''' <summary>
	''' Follows the same pattern as WriteSummaryFile but with a shorter header, differently
	''' formatted rows and cut points, and an optional summary line, all written through
	''' WriteSummaryReport.
	''' </summary>
	Public Sub WriteDetailedFile(ByVal forExport As Boolean, ByRef fileCreated As Boolean)

		fileCreated = ResourceData.ReadInt32(151604) <> 0
		AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(151608) <> 0, Nothing)

		'Write Header
		Dim mExpDpHeader As ReportData = BuildShortHeader(forExport)

		Dim mExpRows As List(Of String) = BuildSummaryRows(forExport)

		Dim mExpRowsCommand As String = Nothing
		' Export rows go through FormatAlignedRows, which drops some rows and quotes the labels.
		' Display rows go to BuildTextGrid on the next line, with the same last-assignment-wins
		' rule as in WriteSummaryFile.
		If forExport Then mExpRowsCommand = FormatAlignedRows(mExpRows)
		If If(forExport, 1, 0) = ResourceData.ReadInt32(151612) Then mExpRowsCommand = BuildTextGrid(mExpRows)
		' Every occurrence of one stored string in the row text is replaced by another. This calls
		' Contains on mExpRowsCommand, so it relies on one of the two assignments above having set
		' it.
		If mExpRowsCommand.Contains(ResourceStrings.GetString(71452)) Then mExpRowsCommand = mExpRowsCommand.Replace(ResourceStrings.GetString(71452), ResourceStrings.GetString(198484))

		Dim mExpCutPointsCommand As String = Nothing
		' This writer formats cut points with FormatCutPointLines, while WriteSummaryFile uses
		' FormatCutPointRows.
		mExpCutPointsCommand = FormatCutPointLines(forExport)

		Dim mExpReportCommand As String = Nothing
		mExpReportCommand = BuildReport(forExport)

		Dim mExpDistributionCommand As String = Nothing
		mExpDistributionCommand = BuildDistributionSection(forExport)

		Dim mExpYieldCommand As String = Nothing
		mExpYieldCommand = BuildYieldSection(forExport)

		Dim mExpTemperatureCommand As String = Nothing
		mExpTemperatureCommand = BuildTemperatureSection(forExport)

		Dim mExpRecoveryCommand As String = Nothing
		mExpRecoveryCommand = BuildRecoverySection(forExport)

		Dim mExpCommentCommand As String = Nothing
		mExpCommentCommand = BuildCommentSection(forExport)

		Dim mExpFooterCommand As String = Nothing
		mExpFooterCommand = BuildFooterSection(forExport)

		Dim mExpSummaryCommand As String = Nothing
		' A summary line is built only for two specific source names. For any other source it
		' stays Nothing and is passed on as Nothing. With Or, both comparisons are always
		' evaluated.
		If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Then mExpSummaryCommand = BuildSummaryLine(forExport)

		Dim mExpFileName As String = Nothing
		If forExport Then
			' Path selection and storage into TitleText or ExportHeader use the same stored file
			' names as WriteSummaryFile, so both writers target the same paths.
			mExpFileName = GetReportFilePath(ResourceStrings.GetString(198470), ResourceData.ReadInt32(151632) <> 0)
			TitleText = mExpFileName
		Else
			mExpFileName = GetReportFilePath(ResourceStrings.GetString(198477), ResourceData.ReadInt32(151636) <> 0)
			ExportHeader = mExpFileName
		End If

		' WriteSummaryReport takes the summary line as an extra argument after the footer,
		' followed by forExport.
		WriteSummaryReport(mExpFileName, mExpDpHeader, mExpRowsCommand, mExpCutPointsCommand, mExpReportCommand, mExpDistributionCommand, mExpYieldCommand, mExpTemperatureCommand, mExpRecoveryCommand, mExpCommentCommand, mExpFooterCommand, mExpSummaryCommand, forExport)

		AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(151640) <> 0, Nothing)

		' As in WriteSummaryFile, fileCreated changes only when the file is found on disk.
		If IO.File.Exists(mExpFileName) Then fileCreated = ResourceData.ReadInt32(151644) <> 0

	End Sub

	''' <summary>
	''' Builds the calibration report from the full summary header, padded series labels, optional
	''' cut points and an optional curve, and writes it through WriteDetailedReport. It has no
	''' forExport parameter; each section builder gets its own stored flag instead.
	''' </summary>
	Public Sub WriteCalibrationReport(ByRef fileCreated As Boolean)

		fileCreated = ResourceData.ReadInt32(151648) <> 0

		AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(151652) <> 0, Nothing)

		'Write Header
		Dim mExpDpHeader As DetailedReportData = BuildFullSummary()

		' Series labels follow the corrected-or-raw choice in UseCorrectedSeries, along with two
		' stored flags and the saved start value and decimals.
		Dim mExpLabels As List(Of String) = BuildSeriesLabels(AppSettings.ActiveOptions.UseCorrectedSeries, ResourceData.ReadInt32(151656) <> 0, ResourceData.ReadInt32(151660) <> 0, ReportSettingsCache.SavedSettings.StartValue, ReportSettingsCache.SavedSettings.Decimals)

		' Extra labels are appended only for one stored source name. These are a target-value
		' line, when the view mode matches, and initial and final point lines.
		If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
			If AppSettings.ViewOptions.Mode = ResourceData.ReadInt32(151672) Then
				Dim mExpTargetValue As Double = AppSettings.ActiveOptions.TargetValue
				' The target's position in the sample's Times is returned as a Double. The line is
				' added only when that position is greater than a stored threshold, and the
				' position is then converted with CInt to index the value series.
				Dim mExpTargetIndex As Double = IndexOfValue(CurveCalculations.CurrentSample.Times, mExpTargetValue)
				If mExpTargetIndex > ResourceData.ReadDouble(151676) Then
					Dim mExpTargetText As String = ""
					' The corrected or raw series is chosen with the same flag passed to
					' BuildSeriesLabels, so the target value matches the other labels.
					If AppSettings.ActiveOptions.UseCorrectedSeries Then
						mExpTargetText = FormatRounded(CurveCalculations.CurrentSample.CorrectedValues(CInt(mExpTargetIndex)), ReportSettingsCache.SavedSettings.Decimals, ResourceData.ReadInt32(151684) <> 0)
					Else
						mExpTargetText = FormatRounded(CurveCalculations.CurrentSample.RawValues(CInt(mExpTargetIndex)), ReportSettingsCache.SavedSettings.Decimals, ResourceData.ReadInt32(151688) <> 0)
					End If
					' The label text is stored string 71452, the same string that
					' WriteDetailedFile replaces in its row text.
					mExpLabels.Add(FormatLine(ResourceStrings.GetString(71452), mExpTargetText, ResourceData.ReadInt32(151692) <> 0))
				End If
			End If
			' Initial and final points use the same stored format string as the initial-point line
			' in the header builders.
			mExpLabels.Add(FormatLine(ResourceStrings.GetString(196616), CurveCalculations.CurrentSample.InitialPoint.ToString(ResourceStrings.GetString(18093)), ResourceData.ReadInt32(151696) <> 0))
			mExpLabels.Add(FormatLine(ResourceStrings.GetString(170651), CurveCalculations.CurrentSample.FinalPoint.ToString(ResourceStrings.GetString(18093)), ResourceData.ReadInt32(151700) <> 0))
		End If

		' All labels pass through FormatPaddedLines, which right-pads numeric labels so their
		' decimal parts line up with the saved decimal column.
		Dim mExpLabelsCommand As String = FormatPaddedLines(mExpLabels, ResourceData.ReadInt32(151704) <> 0)

		Dim mExpCutPoints As List(Of String) = Nothing
		Dim mExpCutPointsCommand As String = Nothing
		' Without the reverse percent offs both cut-point values stay Nothing and are passed on as
		' Nothing.
		If ReportSettingsCache.SavedSettings.OutputFileSaveReversePctOffs Then
			mExpCutPoints = BuildCutPointLines(AppSettings.ActiveOptions.UseCorrectedSeries, ReportSettingsCache.SavedSettings.Decimals, ResourceData.ReadInt32(151708) <> 0)
			' BuildParsedRows turns the cut-point lines into one text block. Both values stay
			' Nothing when the setting is off.
			mExpCutPointsCommand = BuildParsedRows(mExpCutPoints)
		End If

		' The formatted cut-point rows are always built, whatever the reverse percent-off setting
		' says.
		Dim mExpCutPointRowsCommand As String = FormatCutPointRows(ResourceData.ReadInt32(151712) <> 0)

		Dim mExpReportCommand As String = Nothing
		mExpReportCommand = BuildReport(ResourceData.ReadInt32(151716) <> 0)

		Dim mExpDistributionCommand As String = Nothing
		mExpDistributionCommand = BuildDistributionSection(ResourceData.ReadInt32(151720) <> 0)

		Dim mExpYieldCommand As String = Nothing
		mExpYieldCommand = BuildYieldSection(ResourceData.ReadInt32(151724) <> 0)

		Dim mExpTemperatureCommand As String = Nothing
		mExpTemperatureCommand = BuildTemperatureSection(ResourceData.ReadInt32(151728) <> 0)

		Dim mExpRecoveryCommand As String = Nothing
		mExpRecoveryCommand = BuildRecoverySection(ResourceData.ReadInt32(151732) <> 0)

		Dim mExpCommentCommand As String = Nothing
		mExpCommentCommand = BuildCommentSection(ResourceData.ReadInt32(151736) <> 0)

		Dim mExpFooterCommand As String = Nothing
		mExpFooterCommand = BuildFooterSection(ResourceData.ReadInt32(151740) <> 0)

		Dim mExpCurveCommand As String = Nothing
		Dim mExpCurveDataCommand As String = Nothing
		' BuildCurveData fills both strings through its ByRef parameters, and only when
		' IncludeCurve is set. Otherwise both are passed to the writer as Nothing.
		If ReportSettingsCache.SavedSettings.IncludeCurve Then BuildCurveData(mExpCurveCommand, mExpCurveDataCommand)

		' This always uses the same stored file name as the export branch of the other writers.
		' The path is kept in GroupLabel rather than TitleText.
		Dim mExpFileName As String = GetReportFilePath(ResourceStrings.GetString(198470), ResourceData.ReadInt32(151744) <> 0)
		GroupLabel = mExpFileName

		' Arguments are positional and must match WriteDetailedReport's parameter order.
		WriteDetailedReport(mExpFileName, mExpDpHeader, mExpLabelsCommand, mExpCutPointsCommand, mExpCutPointRowsCommand, mExpReportCommand, mExpDistributionCommand, mExpYieldCommand, mExpTemperatureCommand, mExpRecoveryCommand, mExpCommentCommand, mExpFooterCommand, mExpCurveCommand, mExpCurveDataCommand)

		AppContext.AppContext.AnalysisForm.SetBusyStateTimed(ResourceData.ReadInt32(151748) <> 0, Nothing)

		' fileCreated changes only if the file exists after writing.
		If IO.File.Exists(mExpFileName) Then fileCreated = ResourceData.ReadInt32(151752) <> 0

	End Sub

	''' <summary>
	''' Fills a ReportData record field by field through FormatField, passing the same forExport
	''' flag to every field. Fields are read from the procedure file, the current procedure,
	''' AppSettings and CurveCalculations at the moment of the call.
	''' </summary>
	Public Function BuildHeader(ByVal forExport As Boolean) As ReportData

		Dim mExpHeader As ReportData
		With mExpHeader

			.SourceLine = FormatField(ResourceStrings.GetString(198497), AppSettings.ActiveOptions.SourceName, forExport)
			.SampleLine = FormatField(ResourceStrings.GetString(198514), AppContext.AppContext.AnalysisForm.ProcedureFile.SampleName, forExport)

			Dim mExpDataProcTime As String = AppContext.AppContext.AnalysisForm.ProcedureFile.Acquisition_Time
			' With NormalizeTime, every occurrence of stored string 66361 in the acquisition time
			' is replaced with stored string 112263. These are the same two strings FormatField
			' uses as its export and display separators.
			If ReportSettingsCache.SavedSettings.NormalizeTime Then mExpDataProcTime = mExpDataProcTime.Replace(ResourceStrings.GetString(66361), ResourceStrings.GetString(112263))
			.AcquisitionLine = FormatField(ResourceStrings.GetString(198533), mExpDataProcTime, forExport)

			.OperatorLine = FormatField(ResourceStrings.GetString(198558), AppContext.AppContext.AnalysisForm.ProcedureFile.Operator, forExport)
			.InstrumentLine = FormatField(ResourceStrings.GetString(198577), AppContext.AppContext.AnalysisForm.ProcedureFile.InstrumentID, forExport)
			.FirmwareLine = FormatField(ResourceStrings.GetString(198606), AppContext.AppContext.AnalysisForm.ProcedureFile.FirmwareRev, forExport)

			If forExport Then
				' The caption is a fixed stored string that differs between export and display,
				' and it does not pass through FormatField.
				.Caption = ResourceStrings.GetString(198633)
			Else
				.Caption = ResourceStrings.GetString(198672)
			End If

			.MethodLine = FormatField(ResourceStrings.GetString(198701), AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName, forExport)
			.DataFileLine = FormatField(ResourceStrings.GetString(198732), AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, forExport)

			Dim mExpReferenceName As String = GetFileNameOrEmpty()
			.ReferenceFileLine = FormatField(ResourceStrings.GetString(178028), mExpReferenceName, forExport)

			' The null test of ActiveRTMixFile, written as 1 or 0, is compared with a stored value
			' to choose it or NewRTMixFile. BuildShortHeader and BuildFullSummary make the same
			' choice.
			If If(IsNothing(AppContext.AppContext.AnalysisForm.ActiveRTMixFile), 1, 0) = ResourceData.ReadInt32(151756) Then
				.CalibrationLine = FormatField(ResourceStrings.GetString(198753), AppContext.AppContext.AnalysisForm.ActiveRTMixFile.FileName, forExport)
			Else
				.CalibrationLine = FormatField(ResourceStrings.GetString(198753), AppContext.AppContext.AnalysisForm.NewRTMixFile.FileName, forExport)
			End If

			Dim mExpPrimaryValue As String = GetPrimaryValue()
			' When the primary value equals a stored sentinel string, the line becomes a fixed
			' stored text with no FormatField quoting. Otherwise GetPrimaryValue is called again
			' and a stored suffix is appended.
			If mExpPrimaryValue = ResourceStrings.GetString(26761) Then
				.PrimaryValueLine = ResourceStrings.GetString(198776)
			Else
				.PrimaryValueLine = FormatField(ResourceStrings.GetString(198829), GetPrimaryValue() & ResourceStrings.GetString(198868), forExport)
			End If

			' Lower and upper bounds share one stored format string, so the two lines show the
			' same precision.
			.LowerLimitLine = FormatField(ResourceStrings.GetString(198877), CurveCalculations.Limits.LowerBound.ToString(ResourceStrings.GetString(17194)), forExport)
			.UpperLimitLine = FormatField(ResourceStrings.GetString(198934), CurveCalculations.Limits.UpperBound.ToString(ResourceStrings.GetString(17194)), forExport)
			' The IBP, FQ, FBP and range texts come from helper builders. Any Nothing they return
			' is handled by FormatField's Nothing branch.
			.IbpLine = FormatField(ResourceStrings.GetString(198993), BuildExpectedIbpLine(), forExport)
			.FqLine = FormatField(ResourceStrings.GetString(199016), BuildPrimaryFqLine(), forExport)
			.FbpLine = FormatField(ResourceStrings.GetString(199037), BuildExpectedFbpLine(), forExport)
			.RangeLine = FormatField(ResourceStrings.GetString(199060), BuildRangeSummary(), forExport)
			.SeriesStartLine = FormatField(ResourceStrings.GetString(199081), CurveCalculations.Series.StartValue.ToString(ResourceStrings.GetString(199104)), forExport)
			.SeriesEndLine = FormatField(ResourceStrings.GetString(199109), CurveCalculations.Series.EndValue.ToString(ResourceStrings.GetString(199104)), forExport)
			.StartTimeLine = FormatField(ResourceStrings.GetString(18528), CurveCalculations.Limits.StartTime.ToString(ResourceStrings.GetString(199152)), forExport)
			.EndTimeLine = FormatField(ResourceStrings.GetString(18557), CurveCalculations.Limits.EndTime.ToString(ResourceStrings.GetString(199152)), forExport)
			.UnitsLine = FormatField(ResourceStrings.GetString(199157), ResourceStrings.GetString(199182), forExport)
			.ModeLine = FormatField(ResourceStrings.GetString(199199), ResourceStrings.GetString(199232), forExport)
			.FactorLine = FormatField(ResourceStrings.GetString(199249), CurveCalculations.Coefficients.Factor.ToString(ResourceStrings.GetString(199282)), forExport)
			.ThresholdLine = FormatField(ResourceStrings.GetString(199301), AppSettings.ActiveOptions.Threshold.ToString(ResourceStrings.GetString(199152)), forExport)

			' Only for the stored source name is CurrentSample.InitialPoint read. Every other
			' source shows a fixed stored text.
			If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
				.InitialPointLine = FormatField(ResourceStrings.GetString(199326), ResourceStrings.GetString(199361), forExport)
			Else
				.InitialPointLine = FormatField(ResourceStrings.GetString(199326), CurveCalculations.CurrentSample.InitialPoint.ToString(ResourceStrings.GetString(18093)), forExport)
			End If

			' The cut-point text is built once per call, by the same BuildCutPointText used in the
			' other two header builders.
			.CutPointLine = FormatField(ResourceStrings.GetString(199374), BuildCutPointText(), forExport)

		End With

		Return mExpHeader

	End Function

	''' <summary>
	''' Builds a smaller ReportData than BuildHeader. It leaves InstrumentLine, FirmwareLine,
	''' Caption, FqLine, FbpLine and the series start and end lines unassigned, and fills
	''' AcquiredLine instead of AcquisitionLine.
	''' </summary>
	Public Function BuildShortHeader(ByVal forExport As Boolean) As ReportData

		Dim mExpHeader As ReportData
		With mExpHeader

			.SourceLine = FormatField(ResourceStrings.GetString(198497), AppSettings.ActiveOptions.SourceName, forExport)
			.SampleLine = FormatField(ResourceStrings.GetString(198514), AppContext.AppContext.AnalysisForm.ProcedureFile.SampleName, forExport)
			' The acquisition time is passed through as is. Unlike BuildHeader, no NormalizeTime
			' replacement is applied here.
			.AcquiredLine = FormatField(ResourceStrings.GetString(199393), AppContext.AppContext.AnalysisForm.ProcedureFile.Acquisition_Time, forExport)
			.OperatorLine = FormatField(ResourceStrings.GetString(198558), AppContext.AppContext.AnalysisForm.ProcedureFile.Operator, forExport)
			.MethodLine = FormatField(ResourceStrings.GetString(198701), AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName, forExport)
			.DataFileLine = FormatField(ResourceStrings.GetString(198732), AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, forExport)

			Dim mExpReferenceName As String = GetFileNameOrEmpty()
			.ReferenceFileLine = FormatField(ResourceStrings.GetString(178028), mExpReferenceName, forExport)

			If If(IsNothing(AppContext.AppContext.AnalysisForm.ActiveRTMixFile), 1, 0) = ResourceData.ReadInt32(151776) Then
				.CalibrationLine = FormatField(ResourceStrings.GetString(198753), AppContext.AppContext.AnalysisForm.ActiveRTMixFile.FileName, forExport)
			Else
				.CalibrationLine = FormatField(ResourceStrings.GetString(198753), AppContext.AppContext.AnalysisForm.NewRTMixFile.FileName, forExport)
			End If

			Dim mExpPrimaryValue As String = GetPrimaryValue()
			If mExpPrimaryValue = ResourceStrings.GetString(26761) Then
				' Unlike BuildHeader, the sentinel case still goes through FormatField, with only
				' the stored suffix as its value.
				.PrimaryValueLine = FormatField(ResourceStrings.GetString(198829), ResourceStrings.GetString(198868), forExport)
			Else
				.PrimaryValueLine = FormatField(ResourceStrings.GetString(198829), GetPrimaryValue() & ResourceStrings.GetString(198868), forExport)
			End If

			' The lower-limit, IBP and range lines use their own label strings, which differ from
			' those in BuildHeader.
			.LowerLimitLine = FormatField(ResourceStrings.GetString(199418), CurveCalculations.Limits.LowerBound.ToString(ResourceStrings.GetString(17194)), forExport)
			.UpperLimitLine = FormatField(ResourceStrings.GetString(198934), CurveCalculations.Limits.UpperBound.ToString(ResourceStrings.GetString(17194)), forExport)
			.IbpLine = FormatField(ResourceStrings.GetString(199479), BuildExpectedIbpLine(), forExport)
			.RangeLine = FormatField(ResourceStrings.GetString(199540), BuildRangeSummary(), forExport)
			.StartTimeLine = FormatField(ResourceStrings.GetString(18528), CurveCalculations.Limits.StartTime.ToString(ResourceStrings.GetString(199152)), forExport)
			.EndTimeLine = FormatField(ResourceStrings.GetString(18557), CurveCalculations.Limits.EndTime.ToString(ResourceStrings.GetString(199152)), forExport)
			.UnitsLine = FormatField(ResourceStrings.GetString(199157), ResourceStrings.GetString(199182), forExport)
			.ModeLine = FormatField(ResourceStrings.GetString(199199), ResourceStrings.GetString(199232), forExport)

			If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
				' For sources other than the stored one, both the factor and the initial point
				' show the same fixed stored text.
				.FactorLine = FormatField(ResourceStrings.GetString(199249), ResourceStrings.GetString(16504), forExport)
			Else
				.FactorLine = FormatField(ResourceStrings.GetString(199249), CurveCalculations.Coefficients.Factor.ToString(ResourceStrings.GetString(199282)), forExport)
			End If

			.ThresholdLine = FormatField(ResourceStrings.GetString(199301), AppSettings.ActiveOptions.Threshold.ToString(ResourceStrings.GetString(199152)), forExport)

			If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
				.InitialPointLine = FormatField(ResourceStrings.GetString(199326), ResourceStrings.GetString(16504), forExport)
			Else
				' The initial point here gets an extra stored suffix that BuildHeader does not
				' add.
				.InitialPointLine = FormatField(ResourceStrings.GetString(199326), CurveCalculations.CurrentSample.InitialPoint.ToString(ResourceStrings.GetString(18093)) & ResourceStrings.GetString(199587), forExport)
			End If

			.CutPointLine = FormatField(ResourceStrings.GetString(199374), BuildCutPointText(), forExport)

		End With

		Return mExpHeader

	End Function

	''' <summary>
	''' Builds a DetailedReportData as plain text. Each line is a stored prefix, a value and a
	''' stored suffix joined directly, with no FormatField and no export quoting. Lines that do not
	''' apply are set to Nothing on purpose.
	''' </summary>
	Public Function BuildFullSummary() As DetailedReportData

		Dim mExpSummary As DetailedReportData
		With mExpSummary

			.Title = ResourceStrings.GetString(199596)

			If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
				' Both branches use the same prefix, but the closing text differs depending on
				' whether the source is the stored source name.
				.SourceLine = ResourceStrings.GetString(199693) & AppSettings.ActiveOptions.SourceName & ResourceStrings.GetString(199730)
			Else
				.SourceLine = ResourceStrings.GetString(199693) & AppSettings.ActiveOptions.SourceName & ResourceStrings.GetString(199857)
			End If

			.SampleLine = ResourceStrings.GetString(199920) & AppContext.AppContext.AnalysisForm.ProcedureFile.SampleName & ResourceStrings.GetString(199951)

			Dim mExpDataProcTime As String = AppContext.AppContext.AnalysisForm.ProcedureFile.Acquisition_Time
			If ReportSettingsCache.SavedSettings.NormalizeTime Then mExpDataProcTime = mExpDataProcTime.Replace(ResourceStrings.GetString(66361), ResourceStrings.GetString(112263))
			.AcquisitionLine = ResourceStrings.GetString(199958) & mExpDataProcTime & ResourceStrings.GetString(199951)

			.OperatorLine = ResourceStrings.GetString(199993) & AppContext.AppContext.AnalysisForm.ProcedureFile.Operator & ResourceStrings.GetString(199951)
			.InstrumentLine = ResourceStrings.GetString(200022) & AppContext.AppContext.AnalysisForm.ProcedureFile.InstrumentID & ResourceStrings.GetString(199951)
			.FirmwareLine = ResourceStrings.GetString(200061) & AppContext.AppContext.AnalysisForm.ProcedureFile.FirmwareRev & ResourceStrings.GetString(199951)
			.MethodLine = ResourceStrings.GetString(200098) & AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName & ResourceStrings.GetString(199951)
			.DataFileLine = ResourceStrings.GetString(200137) & AppContext.AppContext.AnalysisForm.ProcedureFile.FileName & ResourceStrings.GetString(199951)

			Dim mExpReferenceName As String = GetFileNameOrEmpty()
			.ReferenceFileLine = ResourceStrings.GetString(200182) & mExpReferenceName & ResourceStrings.GetString(199951)

			If If(IsNothing(AppContext.AppContext.AnalysisForm.ActiveRTMixFile), 1, 0) = ResourceData.ReadInt32(151812) Then
				.CalibrationLine = ResourceStrings.GetString(200215) & AppContext.AppContext.AnalysisForm.ActiveRTMixFile.FileName & ResourceStrings.GetString(199951)
			Else
				.CalibrationLine = ResourceStrings.GetString(200215) & AppContext.AppContext.AnalysisForm.NewRTMixFile.FileName & ResourceStrings.GetString(199951)
			End If

			' The calibration count is the current row count of the form's calibration grid at the
			' moment of the call.
			.CalibrationCountLine = ResourceStrings.GetString(200248) & CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount) & ResourceStrings.GetString(62650)
			.CalibrationHeader = ResourceStrings.GetString(200305)
			.CalibrationTable = BuildCalibrationTableText()
			.StartTimeLine = ResourceStrings.GetString(200432) & CurveCalculations.Limits.StartTime.ToString(ResourceStrings.GetString(199152)) & ResourceStrings.GetString(62650)
			.StartTimeNote = ResourceStrings.GetString(200461)
			.EndTimeLine = ResourceStrings.GetString(200506) & CurveCalculations.Limits.EndTime.ToString(ResourceStrings.GetString(199152)) & ResourceStrings.GetString(62650)
			.EndTimeNote = ResourceStrings.GetString(200537)

			' The external standard and factor lines exist only for the stored source name. For
			' any other source they are set to Nothing.
			If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
				.ExternalStandardLine = ResourceStrings.GetString(200598) & AppContext.AppContext.AnalysisForm.Host.CurrProc.ExtStdFileName & ResourceStrings.GetString(199951)
				.FactorLine = ResourceStrings.GetString(200647) & CurveCalculations.Coefficients.Factor.ToString(ResourceStrings.GetString(200720)) & ResourceStrings.GetString(62650)
			Else
				.ExternalStandardLine = Nothing
				.FactorLine = Nothing
			End If

			.SampleRateLine = ResourceStrings.GetString(200727) & AppContext.AppContext.AnalysisForm.ProcedureFile.SampleRate.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(62650)
			.RunTimeLine = ResourceStrings.GetString(200790) & AppContext.AppContext.AnalysisForm.GetSampleDuration().ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(62650)
			.PointCountLine = ResourceStrings.GetString(200831) & CurveCalculations.Series.PointCount.ToString & ResourceStrings.GetString(79443)
			.MethodNote = ResourceStrings.GetString(200866)

			If AppSettings.ActiveOptions.ShowBaseline Then
				.BaselineNote = ResourceStrings.GetString(200951)
			Else
				.BaselineNote = ResourceStrings.GetString(201066)
			End If

			.ProcessingNote = ResourceStrings.GetString(201204)
			.IntegrationNote = ResourceStrings.GetString(201356)
			' The interval is a stored numerator divided by SampleRate using floating-point
			' division. A rate of 4, for example, gives a quarter of that numerator. A zero rate
			' yields an infinite or NaN value rather than an exception.
			.SampleIntervalLine = ResourceStrings.GetString(201433) & (ResourceData.ReadDouble(151824) / AppContext.AppContext.AnalysisForm.ProcedureFile.SampleRate).ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(62650)

			Dim mExpPrimaryValue As String = GetPrimaryValue()
			' The same sentinel test as in the header builders decides between a fixed stored text
			' and the prefix, value and suffix form.
			If mExpPrimaryValue = ResourceStrings.GetString(26761) Then
				.PrimaryValueLine = ResourceStrings.GetString(201500)
			Else
				.PrimaryValueLine = ResourceStrings.GetString(201567) & mExpPrimaryValue & ResourceStrings.GetString(199951)
			End If

			Dim mExpSecondaryValue As String = GetSecondaryValue()
			' The secondary value follows the same sentinel pattern but reuses the value already
			' fetched, without a second call.
			If mExpSecondaryValue = ResourceStrings.GetString(26761) Then
				.SecondaryValueLine = ResourceStrings.GetString(201628)
			Else
				.SecondaryValueLine = ResourceStrings.GetString(201725) & mExpSecondaryValue & ResourceStrings.GetString(201780)
			End If

			' The optional value line is written only when AppSettings reports that an optional
			' value exists. Otherwise it is Nothing.
			If AppSettings.HasOptionalValue() Then
				.OptionalValueLine = ResourceStrings.GetString(201789) & AppSettings.ActiveOptions.OptionalValue.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(62650)
			Else
				.OptionalValueLine = Nothing
			End If

			.LowerLimitLine = ResourceStrings.GetString(201872) & CurveCalculations.Limits.LowerBound.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(62650)
			.UpperLimitLine = ResourceStrings.GetString(201927) & CurveCalculations.Limits.UpperBound.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(62650)
			.SeriesStartLine = ResourceStrings.GetString(201978) & CurveCalculations.Series.StartValue.ToString(ResourceStrings.GetString(199104)) & ResourceStrings.GetString(62650)
			.SeriesEndLine = ResourceStrings.GetString(202033) & CurveCalculations.Series.EndValue.ToString(ResourceStrings.GetString(199104)) & ResourceStrings.GetString(62650)

			If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
				' Initial and final points use stored format string 16516 here. The header
				' builders use 18093 for the initial point.
				.InitialPointLine = ResourceStrings.GetString(202084) & CurveCalculations.CurrentSample.InitialPoint.ToString(ResourceStrings.GetString(16516)) & ResourceStrings.GetString(62650)
				.FinalPointLine = ResourceStrings.GetString(202135) & CurveCalculations.CurrentSample.FinalPoint.ToString(ResourceStrings.GetString(16516)) & ResourceStrings.GetString(62650)
			Else
				.InitialPointLine = Nothing
				.FinalPointLine = Nothing
			End If

			Dim mExpCutPointText As String = BuildCutPointText()
			' The cut-point line takes the cut-point text between a stored prefix and the common
			' closing string.
			.CutPointLine = ResourceStrings.GetString(202168) & mExpCutPointText & ResourceStrings.GetString(62650)

		End With

		Return mExpSummary

	End Function

	''' <summary>
	''' Returns one label-value line. For export, label and value are wrapped in the quote string
	''' and joined by one stored separator; for display they are joined by another. With
	''' placeholders L and V, an export line is quote, L, quote, separator, quote, V, quote,
	''' terminator. A display line is L, separator, V, terminator. When no condition matches, the
	''' result is Nothing.
	''' </summary>
	Private Function FormatField(ByVal label As String, ByVal value As String, ByVal forExport As Boolean) As String

		Dim mExpResult As String = Nothing
		Dim mExpLine As String = Nothing
		Dim mExpQuote As String = ResourceStrings.GetString(22168)
		Dim mExpSeparator As String = ResourceStrings.GetString(112263)

		If IsNothing(value) Then
			' A Nothing value still produces a line. For export, the quoted label is followed by a
			' stored ending. The next test may replace that with the bare label and terminator.
			If forExport Then mExpLine = mExpQuote & label & mExpQuote & ResourceStrings.GetString(202195)
			If If(forExport, 1, 0) = ResourceData.ReadInt32(151856) Then mExpLine = label & ResourceStrings.GetString(62650)
			mExpResult = mExpLine
		Else
			' Inside the Else branch, the value's Nothing test, written as 1 or 0, is compared
			' with a stored value. When it does not match, the result stays Nothing.
			If If(IsNothing(value), 1, 0) = ResourceData.ReadInt32(151860) Then
				' The four tests split the value by export flag and by length against stored
				' limits. Because they run in sequence, the last matching assignment sets the
				' line.
				If forExport And value.Length > ResourceData.ReadInt32(151864) Then
					mExpLine = mExpQuote & label & mExpQuote & ResourceStrings.GetString(66361) & mExpQuote & value & mExpQuote & ResourceStrings.GetString(62650)
				End If
				If forExport And value.Length = ResourceData.ReadInt32(151904) Then
					' When the value length equals a stored count, the export line keeps the
					' quoted label and separator but puts only the quote string and terminator
					' after them.
					mExpLine = mExpQuote & label & mExpQuote & ResourceStrings.GetString(66361) & mExpQuote & ResourceStrings.GetString(62650)
				End If
				If If(forExport, 1, 0) = ResourceData.ReadInt32(151936) And value.Length > ResourceData.ReadInt32(151940) Then mExpLine = label & mExpSeparator & value & ResourceStrings.GetString(62650)
				If If(forExport, 1, 0) = ResourceData.ReadInt32(151944) And value.Length = ResourceData.ReadInt32(151948) Then mExpLine = label & ResourceStrings.GetString(62650)
				mExpResult = mExpLine
			End If
		End If

		Return mExpResult

	End Function

	''' <summary>
	''' Turns label-value lines into aligned text. Each line is trimmed at both ends and split on a
	''' stored character. The part at a stored index is the label and the last part is the value.
	''' Numeric labels are right-padded so that their decimal parts end at the saved decimal column.
	''' </summary>
	Private Function FormatPaddedLines(ByVal lines As List(Of String), ByVal forExport As Boolean) As String

		Dim mExpLabel As String = Nothing
		Dim mExpValue As String = Nothing
		Dim mExpParts As String() = Nothing
		Dim mExpBuilder As New StringBuilder
		' This starting count is overwritten for each numeric line and is not used by the
		' non-numeric branch.
		Dim mExpDecimals As Integer = ResourceData.ReadInt32(151952)

		For Each mExpLine As String In lines
			mExpLine = mExpLine.TrimStart(ChrW(ResourceData.ReadInt32(151964)))
			mExpLine = mExpLine.TrimEnd(ChrW(ResourceData.ReadInt32(151976)))
			mExpParts = mExpLine.Split(ChrW(ResourceData.ReadInt32(151988)))
			mExpLabel = mExpParts(ResourceData.ReadInt32(151992))
			' GetUpperBound picks the last split part as the value. A line with no separator
			' therefore yields the same text for both label and value.
			mExpValue = mExpParts(mExpParts.GetUpperBound(ResourceData.ReadInt32(151996)))

			' Substring needs the label to be long enough for the stored start and length. A
			' shorter label throws ArgumentOutOfRangeException.
			If IsNumeric(mExpLabel.Substring(ResourceData.ReadInt32(152000), ResourceData.ReadInt32(152004))) Then
				mExpLabel = mExpLabel.TrimEnd(ChrW(ResourceData.ReadInt32(152016)))
				' The digit count is the label length minus the position of stored decimal string
				' 112476, minus a stored offset. If that string is missing, IndexOf returns −1, so
				' the count grows by one.
				mExpDecimals = mExpLabel.Length - mExpLabel.IndexOf(ResourceStrings.GetString(112476)) - ResourceData.ReadInt32(152020)
				' Padding is the saved decimal column minus this label's digit count. For two
				' labels whose digit counts differ by one, the padding differs by one the other
				' way, so both reach the same width.
				mExpLabel = mExpLabel.PadRight(mExpLabel.Length + ReportSettingsCache.SavedSettings.DecimalColumn - mExpDecimals, ChrW(ResourceData.ReadInt32(152024)))
				mExpBuilder.AppendLine(mExpLabel & ResourceStrings.GetString(66361) & mExpValue)
			Else
				' Every occurrence of the value text in the line is replaced by the separator,
				' including any inside the label, and the value is then appended once at the end.
				Dim mExpText As String = mExpLine.Replace(mExpValue, ResourceStrings.GetString(66361)) & mExpValue
				mExpBuilder.AppendLine(mExpText)
				mExpText = Nothing
			End If

			mExpParts = Nothing
		Next

		Return mExpBuilder.ToString

	End Function

	''' <summary>
	''' Formats rows for export as quoted label-value lines. It drops rows whose upper-cased label
	''' contains either of two stored strings, and any row whose label equals one stored string.
	''' Numeric labels are normalised through FormatNumberText before quoting.
	''' </summary>
	Private Function FormatAlignedRows(ByVal rows As List(Of String)) As String

		Dim mExpLabel As String = Nothing
		Dim mExpValue As String = Nothing
		Dim mExpParts As String() = Nothing
		Dim mExpBuilder As New StringBuilder
		Dim mExpDecimals As Integer = ResourceData.ReadInt32(152028)

		For Each mExpLine As String In rows
			mExpLine = mExpLine.TrimStart(ChrW(ResourceData.ReadInt32(152040)))
			mExpLine = mExpLine.TrimEnd(ChrW(ResourceData.ReadInt32(152052)))
			mExpParts = mExpLine.Split(ChrW(ResourceData.ReadInt32(152064)))
			mExpLabel = mExpParts(ResourceData.ReadInt32(152068))
			' The row is split the same way as in FormatPaddedLines: the label is at a stored
			' index and the value is the last part.
			mExpValue = mExpParts(mExpParts.GetUpperBound(ResourceData.ReadInt32(152072)))

			' The label is matched in upper case, so the test does not depend on its case.
			If mExpLabel.ToUpper.Contains(ResourceStrings.GetString(202206)) Then
				'Row is not exported
			ElseIf mExpLabel.ToUpper.Contains(ResourceStrings.GetString(159090)) Then
				'Row is not exported
			Else
				' The same Substring length rule as in FormatPaddedLines applies here: short
				' labels throw before any output is written for the row.
				If IsNumeric(mExpLabel.Substring(ResourceData.ReadInt32(152076), ResourceData.ReadInt32(152080))) Then
					mExpLabel = FormatNumberText(mExpLabel)
					' Numeric labels get an opening quote and a stored closing text in front of
					' the value. The label never receives a second plain quote.
					mExpBuilder.AppendLine(ResourceStrings.GetString(22168) & mExpLabel & ResourceStrings.GetString(202217) & mExpValue)
				Else
					' A label equal to stored string 66841 is skipped with Continue For. That same
					' string is one of the suffixes FormatNumberText appends.
					If mExpLabel = ResourceStrings.GetString(66841) Then Continue For
					mExpLabel = ResourceStrings.GetString(22168) & mExpLabel & ResourceStrings.GetString(22168)
					mExpBuilder.AppendLine(mExpLabel & ResourceStrings.GetString(66361) & mExpValue)
				End If
				mExpParts = Nothing
			End If
		Next

		Return mExpBuilder.ToString

	End Function

	''' <summary>
	''' Rewrites a numeric label to a fixed number of decimals by appending stored suffixes or
	''' cutting characters. Nothing or an empty input returns a stored string straight away. Any
	''' case not matched at the end falls through to a different stored string.
	''' </summary>
	Private Function FormatNumberText(ByVal value As String) As String

		If String.IsNullOrEmpty(value) Then
			Return ResourceStrings.GetString(202222)
		Else
			' Trailing characters of one stored character code are removed before the decimal
			' string is searched for.
			value = value.TrimEnd(ChrW(ResourceData.ReadInt32(152100)))

			Dim mExpHasDecimal As Boolean = ResourceData.ReadInt32(152104) <> 0
			' The decimal flag starts from one stored value and is changed to another only when
			' the decimal string is present.
			If value.Contains(ResourceStrings.GetString(112476)) Then mExpHasDecimal = ResourceData.ReadInt32(152108) <> 0

			If mExpHasDecimal Then
				If If(mExpHasDecimal, 1, 0) = ResourceData.ReadInt32(152112) Then
					' The digit count is computed the same way as in FormatPaddedLines: the length
					' minus the decimal position minus a stored offset.
					Dim mExpDecimals As Integer = value.Length - value.IndexOf(ResourceStrings.GetString(112476)) - ResourceData.ReadInt32(152116)
					' The three exact counts are tested in order, and each returns the value with
					' its own stored suffix. The first match wins.
					If mExpDecimals = ResourceData.ReadInt32(152120) Then Return value & ResourceStrings.GetString(202236)
					If mExpDecimals = ResourceData.ReadInt32(152124) Then Return value & ResourceStrings.GetString(202243)
					If mExpDecimals = ResourceData.ReadInt32(152128) Then Return value & ResourceStrings.GetString(66841)
					' For a count below a stored limit (the comparison written as 1 or 0 against a
					' stored value), the value is cut by Substring and given the same suffix as
					' the third exact count.
					If If(mExpDecimals < ResourceData.ReadInt32(152132), 1, 0) = ResourceData.ReadInt32(152136) Then
						' Substring keeps the text from a stored start and drops a stored number
						' of characters from its length. A value shorter than that number throws.
						value = value.Substring(ResourceData.ReadInt32(152140), value.Length - ResourceData.ReadInt32(152144))
						Return value & ResourceStrings.GetString(66841)
					End If
				End If
			Else
				' With no decimal string found, the value is returned with a stored suffix
				' appended.
				Return value & ResourceStrings.GetString(202227)
			End If

			' This is reached when the decimal flag is set but no count test returned, and the
			' stored string is returned in place of the input.
			Return ResourceStrings.GetString(52716)
		End If

	End Function

#End Region

End Module
