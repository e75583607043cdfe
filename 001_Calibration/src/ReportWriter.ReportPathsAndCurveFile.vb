' Turns calibration results into report text and writes it to disk. BuildSummaryLine,
' BuildCalibrationTableText and BuildCurveData read shared state (AppSettings.ActiveOptions,
' CurveCalculations, the calibration grid and ReportSettingsCache.SavedSettings) and return text
' blocks. GetReportFilePath and GetTimestampedFilePath resolve an output folder the same way: a
' ConfigStore entry or a startup-path fallback, optionally with a time-named subfolder, creating
' it when missing. WriteReport joins header lines, curve sections and extra blocks in a fixed
' order, writes the file, records the path on AnalysisForm and may copy the file to the LIMS
' export folder. CurveCalculations.Series must hold data before BuildCurveData runs.
Imports System.Text

Partial Module ReportWriter
    ''' <summary>
    ''' Builds label, separator and value lines from the six strings that
    ''' CurveCalculations.BuildReportStrings fills, plus the margin limit. Lines always come in the
    ''' order value1, value2, value3, value5, value6, then limit. The detailed flag wraps each label
    ''' in the indent string and uses a different separator.
    ''' </summary>
    Private Function BuildSummaryLine(detailed As Boolean) As String
        ' This returns an empty summary unless the source name matches the first or the second
        ' resource string.
        If Not (AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194)) Then
            Return String.Empty
        End If
        Dim value1 As String = String.Empty
        Dim value2 As String = String.Empty
        Dim value3 As String = String.Empty
        Dim value4 As String = String.Empty
        Dim value5 As String = String.Empty
        Dim value6 As String = String.Empty
        ' Margin is a Double, so it is copied here, before BuildReportStrings runs.
        Dim limitValue As Double = CurveCalculations.Limits.Margin
        Dim summary As String = String.Empty
        Dim separator As String = ResourceStrings.GetString(66361)
        If detailed = False Then separator = ResourceStrings.GetString(160659)
        Dim indent As String = ResourceStrings.GetString(22168)

        ' BuildReportStrings fills the values by reference. Any value it leaves empty or Nothing
        ' adds no line below.
        CurveCalculations.BuildReportStrings(value1, value2, value3, value4, value5, value6)
        If detailed = True Then
            ' Detailed layout is indent, label, indent, separator, value, then the line terminator
            ' string.
            If String.IsNullOrEmpty(value1) = False Then summary += indent & ResourceStrings.GetString(205160) & indent & separator & value1 & ResourceStrings.GetString(62650)
            If String.IsNullOrEmpty(value2) = False Then summary += indent & ResourceStrings.GetString(205175) & indent & separator & value2 & ResourceStrings.GetString(62650)
            If String.IsNullOrEmpty(value3) = False Then summary += indent & ResourceStrings.GetString(205194) & indent & separator & value3 & ResourceStrings.GetString(62650)
            If String.IsNullOrEmpty(value5) = False Then summary += indent & ResourceStrings.GetString(205211) & indent & separator & value5 & ResourceStrings.GetString(62650)
            If String.IsNullOrEmpty(value6) = False Then summary += indent & ResourceStrings.GetString(205232) & indent & separator & value6 & ResourceStrings.GetString(62650)
            ' limitValue.ToString uses the current culture, so a margin of 2.5 can print as 2,5
            ' under a comma-decimal culture.
            If String.IsNullOrEmpty(CStr(limitValue)) = False Then summary += indent & ResourceStrings.GetString(205251) & indent & separator & limitValue.ToString & ResourceStrings.GetString(62650)
        End If

        If detailed = False Then
            ' Compact layout is the same as the detailed one without either indent.
            If String.IsNullOrEmpty(value1) = False Then summary += ResourceStrings.GetString(205160) & separator & value1 & ResourceStrings.GetString(62650)
            If String.IsNullOrEmpty(value2) = False Then summary += ResourceStrings.GetString(205175) & separator & value2 & ResourceStrings.GetString(62650)
            If String.IsNullOrEmpty(value3) = False Then summary += ResourceStrings.GetString(205194) & separator & value3 & ResourceStrings.GetString(62650)
            If String.IsNullOrEmpty(value5) = False Then summary += ResourceStrings.GetString(205211) & separator & value5 & ResourceStrings.GetString(62650)
            If String.IsNullOrEmpty(value6) = False Then summary += ResourceStrings.GetString(205232) & separator & value6 & ResourceStrings.GetString(62650)
            If String.IsNullOrEmpty(CStr(limitValue)) = False Then summary += ResourceStrings.GetString(205251) & separator & limitValue.ToString & ResourceStrings.GetString(62650)
        End If

        Return summary

    End Function
    ''' <summary>
    ''' Returns folder, separator string, sanitized export name, suffix and extension joined in that
    ''' order. The extension compared here must not be Nothing, because ToUpper is called on it.
    ''' When the extension matches the string tested below, or useStandardSuffix is True, the
    ''' standard suffix is used; only the remaining case uses the alternative suffix.
    ''' </summary>
    Public Function GetReportFilePath(extension As String, Optional useStandardSuffix As Boolean = True) As String
        ' The folder is looked up in ConfigStore by the current process's file name. Nothing means
        ' there is no entry, and then the startup path plus a fixed subpath is used.
        Dim folder As String = ConfigStore.GetValueByField(AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName, ConfigStore.EntryField.Path)
        If IsNothing(folder) Then folder = Application.StartupPath & ResourceStrings.GetString(205280)
        ' Now is read on every call, so two paths built moments apart can land in different
        ' subfolders when the formatted time changes between them.
        If ConfigStore.OutputFolderMode = FolderMode.EventTime Then
            Dim timeText As String
            Dim currentTime As Date = Now
            timeText = currentTime.ToString(ResourceStrings.GetString(140820))
            folder &= ResourceStrings.GetString(64726) & timeText
        End If
        ' CreateDirectory also creates any missing parent folders, so a nested time subfolder
        ' needs only this one call.
        If IO.Directory.Exists(folder) = False Then
            Try
                IO.Directory.CreateDirectory(folder)
            Catch ex As Exception
                ' Only an IOException or an access-denied error switches to the startup folder. Any
                ' other failure keeps the planned path, which may not exist.
                If TypeOf ex Is System.IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException Then
                    ' The fallback is the bare startup path, without the subpath added at the
                    ' ConfigStore fallback above.
                    folder = Application.StartupPath
                End If
            End Try
        End If
        Dim fileName As String = ReportWriter.BuildExportFileName
        ' Each invalid file-name character becomes a split point, and the parts are rejoined with
        ' the replacement string. For example, a:b?c splits into three parts, giving two
        ' replacements.
        fileName = String.Join(ResourceStrings.GetString(195120), fileName.Split(IO.Path.GetInvalidFileNameChars()))
        ' Upper-casing makes the letter comparison ignore case. This branch returns the same path
        ' as the standard-suffix branch, whatever useStandardSuffix is.
        If extension.ToUpper = ResourceStrings.GetString(138971) Then
            Return (folder & ResourceStrings.GetString(64726) & fileName & ResourceStrings.GetString(112476) & extension)
        End If
        If useStandardSuffix = True Then
            Return (folder & ResourceStrings.GetString(64726) & fileName & ResourceStrings.GetString(112476) & extension)
        Else
            Return (folder & ResourceStrings.GetString(64726) & fileName & ResourceStrings.GetString(205297) & extension)
        End If
    End Function

    ''' <summary>
    ''' Uses the same folder resolution as GetReportFilePath, then names the file baseName, a joiner
    ''' string, a time stamp and a fixed trailing string. baseName is used without the
    ''' invalid-character replacement, so callers must pass a name that is valid for a file.
    ''' </summary>
    Public Function GetTimestampedFilePath(baseName As String) As String

        Dim stamp As String
        Dim resultPath As String
        Dim folder As String = ConfigStore.GetValueByField(AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName, ConfigStore.EntryField.Path)
        If IsNothing(folder) Then folder = Application.StartupPath & ResourceStrings.GetString(205280)
        If ConfigStore.OutputFolderMode = FolderMode.EventTime Then
            Dim timeText As String = Now.ToString(ResourceStrings.GetString(140820))
            folder &= ResourceStrings.GetString(64726) & timeText
        End If
        If IO.Directory.Exists(folder) = False Then
            Try
                Dim createdFolder As IO.DirectoryInfo = IO.Directory.CreateDirectory(folder)
            Catch ex As Exception
                ' Only an IOException or an access-denied error switches to the startup folder. Any
                ' other failure keeps the planned path, which may not exist.
                If TypeOf ex Is System.IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException Then
                    folder = Application.StartupPath
                End If
            End Try
        End If
        ' VB Format with the current time. The stamp is taken after any folder creation, so it can
        ' differ from the subfolder's time text.
        stamp = Format(Now, ResourceStrings.GetString(193461))
        resultPath = folder & ResourceStrings.GetString(64726) & baseName & ResourceStrings.GetString(194126) & stamp & ResourceStrings.GetString(205318)
        Return resultPath

    End Function

    ''' <summary>
    ''' Emits one line per calibration grid row, read through CalibrationCalculator.ReadRow: name,
    ''' retention time, Bpf, Bpc and response factor, each with its own format string. The result
    ''' starts as Nothing, so a grid with zero rows returns Nothing rather than an empty string.
    ''' </summary>
    Private Function BuildCalibrationTableText() As String
        Dim tableText As String = Nothing
        Dim point As CalibrationCalculator.CalibrationPoint
        ' RowCount - 1 makes the loop skip entirely when the grid is empty.
        For row = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.RowCount - 1
            point = CalibrationCalculator.ReadRow(row)
            tableText &= ResourceStrings.GetString(22168) & point.Name & ResourceStrings.GetString(202217) & point.RetentionTime.ToString(ResourceStrings.GetString(16516)) & ResourceStrings.GetString(66361) & point.Bpf.ToString(ResourceStrings.GetString(18093)) & ResourceStrings.GetString(66361) & point.Bpc.ToString(ResourceStrings.GetString(18093)) & ResourceStrings.GetString(66361) & point.ResponseFactor.ToString(ResourceStrings.GetString(16516)) & ResourceStrings.GetString(62650)
        Next
        Return tableText
    End Function
    ''' <summary>
    ''' Fills both ByRef outputs with one row per series index from 0 through Series.Index. For
    ''' example, Index = 2 gives three rows in each output. For each row it interpolates at the
    ''' baseline x, keeps one of the two results, and rounds it to TempPrecision. Baselines,
    ''' Samples, Readings and Weights (when present) must each have at least Index + 1 entries.
    ''' </summary>
    Private Sub BuildCurveData(ByRef primaryText As String, ByRef secondaryText As String)
        Dim xValue As Double = 0.0
        Dim firstValue As Double = 0.0
        Dim secondValue As Double = 0.0
        Dim rounded As String = Nothing
        Dim index As Integer = 0
        Dim primaryBuilder As New StringBuilder
        Dim secondaryBuilder As New StringBuilder
        ' Without a Weights series the primary rows leave out the Weights column and use a different
        ' separator before Samples.
        If IsNothing(CurveCalculations.Series.Weights) Then
            ' The AnalysisUseCelcius option picks the second interpolated value, and the first otherwise.
            If AppSettings.ActiveOptions.AnalysisUseCelcius = True Then
                ' The loop includes Series.Index, so Index is the last index, not the count.
                For index = 0 To CurveCalculations.Series.Index
                    xValue = CurveCalculations.Series.Baselines(index)
                    ' InterpolateAt returns both values through ByRef arguments. Only one of them
                    ' is used per row.
                    CurveCalculations.InterpolateAt(xValue, firstValue, secondValue)
                    ' Math.Round uses banker's rounding, so 0.125 with 2 digits gives 0.12. TempPrecision
                    ' must be between 0 and 15 or Math.Round throws.
                    rounded = Math.Round(secondValue, ReportSettingsCache.SavedSettings.TempPrecision).ToString
                    ' Primary row without weights: x, separator, rounded value, a different
                    ' joiner, then the sample. AppendLine ends each row with Environment.NewLine.
                    primaryBuilder.AppendLine(xValue.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(66361) & rounded & ResourceStrings.GetString(205327) & CurveCalculations.Series.Samples(index).ToString(ResourceStrings.GetString(16516)))
                    ' The secondary row has the same layout in all four branches: x, rounded value
                    ' and reading, joined by the standard separator.
                    secondaryBuilder.AppendLine(xValue.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(66361) & rounded & ResourceStrings.GetString(66361) & CurveCalculations.Series.Readings(index).ToString(ResourceStrings.GetString(16516)))
                Next
            End If
            If AppSettings.ActiveOptions.AnalysisUseCelcius = False Then
                For index = 0 To CurveCalculations.Series.Index
                    xValue = CurveCalculations.Series.Baselines(index)
                    CurveCalculations.InterpolateAt(xValue, firstValue, secondValue)
                    rounded = Math.Round(firstValue, ReportSettingsCache.SavedSettings.TempPrecision).ToString
                    primaryBuilder.AppendLine(xValue.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(66361) & rounded & ResourceStrings.GetString(205327) & CurveCalculations.Series.Samples(index).ToString(ResourceStrings.GetString(16516)))
                    secondaryBuilder.AppendLine(xValue.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(66361) & rounded & ResourceStrings.GetString(66361) & CurveCalculations.Series.Readings(index).ToString(ResourceStrings.GetString(16516)))
                Next
            End If
        Else
            If AppSettings.ActiveOptions.AnalysisUseCelcius = True Then
                For index = 0 To CurveCalculations.Series.Index
                    xValue = CurveCalculations.Series.Baselines(index)
                    CurveCalculations.InterpolateAt(xValue, firstValue, secondValue)
                    rounded = Math.Round(secondValue, ReportSettingsCache.SavedSettings.TempPrecision).ToString
                    ' With weights, the weight sits between the rounded value and the sample, and
                    ' the standard separator replaces the joiner used in the no-weights rows.
                    primaryBuilder.AppendLine(xValue.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(66361) & rounded & ResourceStrings.GetString(66361) & CurveCalculations.Series.Weights(index).ToString(ResourceStrings.GetString(16516)) & ResourceStrings.GetString(66361) & CurveCalculations.Series.Samples(index).ToString(ResourceStrings.GetString(16516)))
                    secondaryBuilder.AppendLine(xValue.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(66361) & rounded & ResourceStrings.GetString(66361) & CurveCalculations.Series.Readings(index).ToString(ResourceStrings.GetString(16516)))
                Next
            End If
            If AppSettings.ActiveOptions.AnalysisUseCelcius = False Then
                For index = 0 To CurveCalculations.Series.Index
                    xValue = CurveCalculations.Series.Baselines(index)
                    CurveCalculations.InterpolateAt(xValue, firstValue, secondValue)
                    rounded = Math.Round(firstValue, ReportSettingsCache.SavedSettings.TempPrecision).ToString
                    primaryBuilder.AppendLine(xValue.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(66361) & rounded & ResourceStrings.GetString(66361) & CurveCalculations.Series.Weights(index).ToString(ResourceStrings.GetString(16516)) & ResourceStrings.GetString(66361) & CurveCalculations.Series.Samples(index).ToString(ResourceStrings.GetString(16516)))
                    secondaryBuilder.AppendLine(xValue.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(66361) & rounded & ResourceStrings.GetString(66361) & CurveCalculations.Series.Readings(index).ToString(ResourceStrings.GetString(16516)))
                Next
            End If
        End If

        ' The outputs are assigned only here, so an exception in any loop leaves the caller's
        ' strings unchanged.
        primaryText = primaryBuilder.ToString
        secondaryText = secondaryBuilder.ToString

    End Sub
    ''' <summary>
    ''' Assembles the report in a fixed order: the data lines (when data is given), the curve
    ''' section, the secondary curve section, then extraText1 to extraText7. isPrimaryMode chooses
    ''' the header strings for both curve sections and which report kind triggers the export copy. A
    ''' Nothing text skips its section, but an empty string still writes that section's headers.
    ''' </summary>
    Private Sub WriteReport(reportPath As String, data As ReportData, curveText As String, secondaryCurveText As String, extraText1 As String, extraText2 As String, extraText3 As String, extraText4 As String, extraText5 As String, extraText6 As String, extraText7 As String, isPrimaryMode As Boolean)
        Dim builder As New StringBuilder
        ' These lines are added with Append, so each ReportData property must carry its own line
        ' break.
        If IsNothing(data) = False Then
            builder.Append(data.SourceLine)
            builder.Append(data.SampleLine)
            builder.Append(data.AcquisitionLine)
            builder.Append(data.OperatorLine)
            builder.Append(data.InstrumentLine)
            builder.Append(data.FirmwareLine)
            builder.Append(data.Caption)
            builder.Append(data.MethodLine)
            builder.Append(data.DataFileLine)
            builder.Append(data.ReferenceFileLine)
            builder.Append(data.CalibrationLine)
            builder.Append(data.PrimaryValueLine)
            builder.Append(data.LowerLimitLine)
            builder.Append(data.UpperLimitLine)
            builder.Append(data.IbpLine)
            builder.Append(data.FqLine)
            builder.Append(data.FbpLine)
            builder.Append(data.RangeLine)
            builder.Append(data.SeriesStartLine)
            builder.Append(data.SeriesEndLine)
            builder.Append(data.StartTimeLine)
            builder.Append(data.EndTimeLine)
            builder.Append(data.UnitsLine)
            builder.Append(data.ModeLine)
            builder.Append(data.FactorLine)
            builder.Append(data.ThresholdLine)
            builder.Append(data.InitialPointLine)
            builder.Append(data.CutPointLine)
        End If

        ' Primary header: two fixed lines, the IBP and FBP definitions wrapped in fixed text, then
        ' a line chosen by AnalysisUseCelcius, then the curve rows.
        If IsNothing(curveText) = False And isPrimaryMode = True Then
            builder.AppendLine(ResourceStrings.GetString(199951))
            builder.AppendLine(ResourceStrings.GetString(205338))
            builder.AppendLine(ResourceStrings.GetString(205441) & AppSettings.ActiveOptions.AnalysisIBPDefinition.ToString & ResourceStrings.GetString(66841))
            builder.AppendLine(ResourceStrings.GetString(205454) & AppSettings.ActiveOptions.AnalysisFBPDefinition.ToString & ResourceStrings.GetString(66841))
            If AppSettings.ActiveOptions.AnalysisUseCelcius = True Then
                builder.AppendLine(ResourceStrings.GetString(205467))
            Else
                builder.AppendLine(ResourceStrings.GetString(205498))
            End If
            builder.Append(curveText)
        End If

        ' Secondary mode uses its own header lines and writes no AnalysisUseCelcius option line.
        If IsNothing(curveText) = False And isPrimaryMode = False Then
            builder.AppendLine(ResourceStrings.GetString(62650))
            builder.AppendLine(ResourceStrings.GetString(205529))
            builder.AppendLine(ResourceStrings.GetString(205582) & AppSettings.ActiveOptions.AnalysisIBPDefinition.ToString & ResourceStrings.GetString(66841))
            builder.AppendLine(ResourceStrings.GetString(205595) & AppSettings.ActiveOptions.AnalysisFBPDefinition.ToString & ResourceStrings.GetString(66841))
            builder.Append(curveText)
        End If

        ' Primary and secondary modes use different header lines before the secondary rows.
        If IsNothing(secondaryCurveText) = False And isPrimaryMode = True Then
            builder.AppendLine(ResourceStrings.GetString(112263))
            builder.AppendLine(ResourceStrings.GetString(205608))
            builder.AppendLine(ResourceStrings.GetString(205653))
            builder.Append(secondaryCurveText)
        End If
        If IsNothing(secondaryCurveText) = False And isPrimaryMode = False Then
            builder.AppendLine(ResourceStrings.GetString(112263))
            builder.AppendLine(ResourceStrings.GetString(205730))
            builder.Append(secondaryCurveText)
        End If
        ' extraText1 and extraText2 are added with Append, while extraText3 to extraText7 use
        ' AppendLine, so only the later five get a trailing line break added.
        If IsNothing(extraText1) = False Then
            ' AppendLine("") ends the current line, which gives a blank line when the previous
            ' text already ended with a line break.
            builder.AppendLine("")
            builder.Append(extraText1)
        End If

        If IsNothing(extraText2) = False Then
            builder.AppendLine("")
            builder.Append(extraText2)
        End If

        If IsNothing(extraText3) = False Then
            builder.AppendLine("")
            builder.AppendLine(extraText3)
        End If

        If IsNothing(extraText4) = False Then
            builder.AppendLine("")
            builder.AppendLine(extraText4)
        End If

        If IsNothing(extraText5) = False Then
            builder.AppendLine("")
            builder.AppendLine(extraText5)
        End If

        If IsNothing(extraText6) = False Then
            builder.AppendLine("")
            builder.AppendLine(extraText6)
        End If
        If IsNothing(extraText7) = False Then
            builder.AppendLine("")
            builder.AppendLine(extraText7)
        End If

        ' With no encoding argument, WriteAllText writes UTF-8 without its own byte order mark, so
        ' any preamble comes from the text built here.
        Dim reportText As String = GeneralHelpers.PrependUtf8Preamble(builder.ToString)
        ' Any exception in this block ends the remaining steps and shows its message, so a failed
        ' write also skips the export copy.
        Try
            ' WriteAllText overwrites an existing file at reportPath.
            IO.File.WriteAllText(reportPath, reportText)
            ' The result entry is recorded only after the file is confirmed to exist.
            If System.IO.File.Exists(reportPath) Then AppContext.AppContext.AnalysisForm.SaveResultsEntries(reportPath)
            ' The report kind is read from an IniFile named by the form's ActiveTitle.
            Dim settingsFile = New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            Dim reportKindValue As Byte = ReportSettingsCache.LegacyDownloadType(settingsFile)
            ' Primary mode copies only for the Ddp kind, and secondary mode only for TwoDp. Since
            ' isPrimaryMode takes one value, at most one copy is made per call. Both require the
            ' export folder to exist already.
            If IO.Directory.Exists(ReportSettingsCache.SavedSettings.LimsExportFolder) = True And isPrimaryMode = True And reportKindValue = CByte(ReportKind.Ddp) Then
                Dim primaryCopy As String = ReportSettingsCache.SavedSettings.LimsExportFolder & ResourceStrings.GetString(64726) & IO.Path.GetFileName(reportPath)
                ' The copy keeps the report's file name and overwrites any file of that name in
                ' the export folder.
                System.IO.File.Copy(reportPath, primaryCopy, True)
                If System.IO.File.Exists(primaryCopy) Then AppContext.AppContext.AnalysisForm.SaveResultsEntries(primaryCopy)
            End If
            If IO.Directory.Exists(ReportSettingsCache.SavedSettings.LimsExportFolder) = True And isPrimaryMode = False And reportKindValue = CByte(ReportKind.TwoDp) Then
                Dim secondaryCopy As String = ReportSettingsCache.SavedSettings.LimsExportFolder & ResourceStrings.GetString(64726) & IO.Path.GetFileName(reportPath)
                System.IO.File.Copy(reportPath, secondaryCopy, True)
                If System.IO.File.Exists(secondaryCopy) Then AppContext.AppContext.AnalysisForm.SaveResultsEntries(secondaryCopy)
            End If
        Catch ex As Exception
            ' The error is shown but not rethrown, so the caller cannot tell whether the write or
            ' the copy succeeded.
            AppContext.AppContext.AnalysisForm.ShowMessage(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            builder = Nothing
        End Try

    End Sub


End Module
