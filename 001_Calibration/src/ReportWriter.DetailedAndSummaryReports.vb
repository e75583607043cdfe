' Builds two kinds of text report in memory and writes each one to a file. The detailed report is
' built from a DetailedReportData header plus optional section strings. The summary report is
' built from a ReportData header plus sections whose headings depend on a posting flag. Both
' methods add the header parts in a fixed order, then add each section only when its string is not
' Nothing, with heading lines looked up by number from ResourceStrings. The finished text gets a
' UTF-8 preamble, is written, registered with the analysis form, and may be copied to the active
' filter's backup directory when the backup mode read from an INI file matches a stored number.
Imports System.IO
Imports System.Text

Partial Module ReportWriter

    ''' <summary>
    ''' Writes the detailed report to sFile, and any argument that is Nothing just leaves its part
    ''' out. Header parts are added with Append, which adds no line breaks, so any separation
    ''' between header lines comes from the property values themselves. Time headings use the start
    ''' time, stop time and ZuluTime option from AppSettings.ActiveOptions.
    ''' </summary>
    Private Sub WriteDetailedReport(ByVal sFile As String, _
                                   ByVal headerObj As DetailedReportData, _
                                   ByVal allReIA As String, _
                                   ByVal allReISSUE As String, _
                                   ByVal allReRESULTS As String, _
                                   ByVal musterResults As String, _
                                   ByVal jobOrderInfo As String, _
                                   ByVal postMission As String, _
                                   ByVal testEventName As String, _
                                   ByVal simdisName As String, _
                                   ByVal reconOverview As String, _
                                   ByVal pmUnits As String, _
                                   ByVal primaryBps As String, _
                                   ByVal secondaryBps As String)
        Dim sb As New StringBuilder
        ' A missing header object skips the whole header block, but the sections below are still
        ' written.
        If IsNothing(headerObj) = False Then

            sb.Append(headerObj.Title)
            sb.Append(headerObj.SourceLine)
            sb.Append(headerObj.SampleLine)
            sb.Append(headerObj.AcquisitionLine)
            sb.Append(headerObj.OperatorLine)
            sb.Append(headerObj.InstrumentLine)
            sb.Append(headerObj.FirmwareLine)
            sb.Append(headerObj.MethodLine)
            sb.Append(headerObj.DataFileLine)
            sb.Append(headerObj.ReferenceFileLine)
            sb.Append(headerObj.CalibrationLine)
            sb.Append(headerObj.CalibrationCountLine)
            sb.Append(headerObj.CalibrationHeader)
            sb.Append(headerObj.CalibrationTable)
            sb.Append(headerObj.StartTimeLine)
            sb.Append(headerObj.StartTimeNote)
            sb.Append(headerObj.EndTimeLine)
            sb.Append(headerObj.EndTimeNote)
            ' ExternalStandardLine, FactorLine, OptionalValueLine, InitialPointLine and
            ' FinalPointLine are the only header parts tested for Nothing; every other part is
            ' appended as it stands.
            If IsNothing(headerObj.ExternalStandardLine) = False Then
                sb.Append(headerObj.ExternalStandardLine)
            End If
            If IsNothing(headerObj.FactorLine) = False Then
                sb.Append(headerObj.FactorLine)
            End If
            sb.Append(headerObj.SampleRateLine)
            sb.Append(headerObj.RunTimeLine)
            sb.Append(headerObj.PointCountLine)
            sb.Append(headerObj.MethodNote)
            sb.Append(headerObj.BaselineNote)
            sb.Append(headerObj.ProcessingNote)
            sb.Append(headerObj.IntegrationNote)
            sb.Append(headerObj.SampleIntervalLine)
            sb.Append(headerObj.PrimaryValueLine)
            sb.Append(headerObj.SecondaryValueLine)
            If IsNothing(headerObj.OptionalValueLine) = False Then
                sb.Append(headerObj.OptionalValueLine)
            End If
            sb.Append(headerObj.LowerLimitLine)
            sb.Append(headerObj.UpperLimitLine)
            sb.Append(headerObj.SeriesStartLine)
            sb.Append(headerObj.SeriesEndLine)
            If IsNothing(headerObj.InitialPointLine) = False Then
                sb.Append(headerObj.InitialPointLine)
            End If
            If IsNothing(headerObj.FinalPointLine) = False Then
                sb.Append(headerObj.FinalPointLine)
            End If
            sb.Append(headerObj.CutPointLine)

        End If

        ' Each section starts with a blank line to set it apart from what came before. The heading
        ' lines then give the run's start and stop times from the active options, followed by one
        ' of two lines chosen by the ZuluTime flag.
        If IsNothing(allReIA) = False Then

            sb.AppendLine()
            sb.AppendLine(ResourceStrings.GetString(205338))
            sb.AppendLine(ResourceStrings.GetString(205441) & AppSettings.ActiveOptions.StartTime.ToString() & ResourceStrings.GetString(66841))
            sb.AppendLine(ResourceStrings.GetString(205454) & AppSettings.ActiveOptions.StopTime.ToString() & ResourceStrings.GetString(66841))
            If AppSettings.ActiveOptions.ZuluTime Then
                sb.AppendLine(ResourceStrings.GetString(205767))
            Else
                sb.AppendLine(ResourceStrings.GetString(205800))
            End If
            sb.Append(allReIA)
        End If
        If IsNothing(allReISSUE) = False Then

            sb.AppendLine()
            sb.AppendLine(ResourceStrings.GetString(205833))
            sb.AppendLine(ResourceStrings.GetString(205956))
            sb.Append(allReISSUE)
        End If
        If IsNothing(allReRESULTS) = False Then

            sb.AppendLine()
            sb.AppendLine(ResourceStrings.GetString(205608))
            sb.AppendLine(ResourceStrings.GetString(205653))
            sb.Append(allReRESULTS)
        End If
        ' From here on, sections have no heading of their own: the caller's string is written
        ' after a blank line. musterResults and jobOrderInfo use Append and so add no trailing
        ' newline, while the later ones use AppendLine and end with one.
        If IsNothing(musterResults) = False Then
            sb.AppendLine()
            sb.Append(musterResults)
        End If
        If IsNothing(jobOrderInfo) = False Then
            sb.AppendLine()
            sb.Append(jobOrderInfo)
        End If
        If IsNothing(postMission) = False Then
            sb.AppendLine()
            sb.AppendLine(postMission)
        End If
        If IsNothing(testEventName) = False Then
            sb.AppendLine()
            sb.AppendLine(testEventName)
        End If
        If IsNothing(simdisName) = False Then
            sb.AppendLine()
            sb.AppendLine(simdisName)
        End If
        If IsNothing(reconOverview) = False Then
            sb.AppendLine()
            sb.AppendLine(reconOverview)
        End If
        If IsNothing(pmUnits) = False Then
            sb.AppendLine()
            sb.AppendLine(pmUnits)
        End If
        ' The point-series block appears only when both primaryBps and secondaryBps are given, so
        ' if either is Nothing both are left out. Each half repeats the point count from
        ' CurveCalculations.Series, so both headings show the same count.
        If IsNothing(primaryBps) = False And IsNothing(secondaryBps) = False Then
            sb.AppendLine()
            sb.AppendLine(ResourceStrings.GetString(206009))
            sb.AppendLine(ResourceStrings.GetString(206102) & CurveCalculations.Series.PointCount.ToString())
            If AppSettings.ActiveOptions.ZuluTime Then
                sb.AppendLine(ResourceStrings.GetString(206145))
            Else
                sb.AppendLine(ResourceStrings.GetString(206248))
            End If
            sb.Append(primaryBps)
            sb.AppendLine()
            sb.AppendLine(ResourceStrings.GetString(206351))
            sb.AppendLine(ResourceStrings.GetString(206102) & CurveCalculations.Series.PointCount.ToString())
            If AppSettings.ActiveOptions.ZuluTime Then
                sb.AppendLine(ResourceStrings.GetString(206464))
            Else
                sb.AppendLine(ResourceStrings.GetString(206537))
            End If
            sb.Append(secondaryBps)
        End If


        ' The whole report is held in memory as one string, and the preamble is added to it before
        ' the single write.
        Dim tempStr As String = GeneralHelpers.PrependUtf8Preamble(sb.ToString())


        ' Any exception ends the remaining steps here and does not reach the caller; its message is
        ' shown. A failed write leaves nothing registered and no backup made.
        Try
            ' WriteAllText creates sFile or overwrites it. SaveResultsEntries registers the file
            ' only if it is then found on disk.
            System.IO.File.WriteAllText(sFile, tempStr)
            If System.IO.File.Exists(sFile) Then
                AppContext.AppContext.AnalysisForm.SaveResultsEntries(sFile)
            End If

            ' The INI file is named by the analysis form's active title. BackupMode reads from it
            ' the number that is compared below with a value stored in ResourceData.
            Dim objIni As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            Dim nControl As Byte = ReportSettingsCache.BackupMode(objIni)
            ' A backup is made only when the backup directory exists and the mode matches. The
            ' copy goes into that directory under the same file name, joined by a resource string.
            ' The third argument to File.Copy is set by whether a stored number is non-zero and
            ' decides whether an existing backup is overwritten. With overwriting off and the
            ' backup already present, File.Copy throws and the Catch shows the message.
            If System.IO.Directory.Exists(ReportSettingsCache.ActiveFilter.BackupDirectory) And nControl = ResourceData.ReadInt32(156696) Then
                Dim newSfsFile As String = ReportSettingsCache.ActiveFilter.BackupDirectory & ResourceStrings.GetString(64726) & Path.GetFileName(sFile)
                System.IO.File.Copy(sFile, newSfsFile, ResourceData.ReadInt32(156700) <> 0)
                If System.IO.File.Exists(newSfsFile) Then
                    AppContext.AppContext.AnalysisForm.SaveResultsEntries(newSfsFile)
                End If
            End If

        Catch ex As Exception
            AppContext.AppContext.AnalysisForm.ShowMessage(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Clearing sb in Finally happens whether the write succeeded or failed.
            sb = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Writes the summary report to sFile. bPosting chooses between two heading sets for the IA,
    ''' summary and issue sections, and also picks which stored backup mode value and overwrite flag
    ''' apply. Only the results and muster parts get a blank line before them.
    ''' </summary>
    Private Sub WriteSummaryReport(ByVal sFile As String, _
                                   ByVal headerObj As ReportData, _
                                   ByVal allReIA As String, _
                                   ByVal allReISSUE As String, _
                                   ByVal allReRESULTS As String, _
                                   ByVal musterResults As String, _
                                   ByVal jobOrderInfo As String, _
                                   ByVal postMission As String, _
                                   ByVal testEventName As String, _
                                   ByVal simdisName As String, _
                                   ByVal reconOverview As String, _
                                   ByVal StrSummary As String, _
                                   ByVal bPosting As Boolean)

        Dim sb As New StringBuilder
        ' The summary header uses a shorter set of parts than the detailed one and tests none of
        ' them for Nothing before appending.
        If IsNothing(headerObj) = False Then

            sb.Append(headerObj.SourceLine)
            sb.Append(headerObj.SampleLine)
            sb.Append(headerObj.AcquiredLine)
            sb.Append(headerObj.OperatorLine)
            sb.Append(headerObj.MethodLine)
            sb.Append(headerObj.DataFileLine)
            sb.Append(headerObj.ReferenceFileLine)
            sb.Append(headerObj.CalibrationLine)
            sb.Append(headerObj.PrimaryValueLine)
            sb.Append(headerObj.LowerLimitLine)
            sb.Append(headerObj.UpperLimitLine)
            sb.Append(headerObj.IbpLine)
            sb.Append(headerObj.RangeLine)
            sb.Append(headerObj.StartTimeLine)
            sb.Append(headerObj.EndTimeLine)
            sb.Append(headerObj.UnitsLine)
            sb.Append(headerObj.ModeLine)
            sb.Append(headerObj.FactorLine)
            sb.Append(headerObj.ThresholdLine)
            sb.Append(headerObj.InitialPointLine)
            sb.Append(headerObj.CutPointLine)

        End If

        ' The two IA tests are exclusive on bPosting, so at most one of them runs. The posting
        ' form has its own first heading and one of two lines picked by ZuluTime, while the
        ' non-posting form has no time line; both share the second heading line.
        If IsNothing(allReIA) = False And bPosting Then
            sb.AppendLine(ResourceStrings.GetString(199951))
            sb.AppendLine(ResourceStrings.GetString(205529))
            If AppSettings.ActiveOptions.ZuluTime Then
                sb.AppendLine(ResourceStrings.GetString(206610))
            Else
                sb.AppendLine(ResourceStrings.GetString(206641))
            End If
            sb.Append(allReIA)
        End If
        If IsNothing(allReIA) = False And bPosting = False Then
            sb.AppendLine(ResourceStrings.GetString(62650))
            sb.AppendLine(ResourceStrings.GetString(205529))
            sb.Append(allReIA)
        End If
        ' Summary text follows the IA section. The two branches differ only in the second heading
        ' line, and AppendLine ends StrSummary with a newline.
        If IsNothing(StrSummary) = False And bPosting Then
            sb.AppendLine(ResourceStrings.GetString(62650))
            sb.AppendLine(ResourceStrings.GetString(206672))
            sb.AppendLine(StrSummary)
        End If
        If IsNothing(StrSummary) = False And bPosting = False Then
            sb.AppendLine(ResourceStrings.GetString(62650))
            sb.AppendLine(ResourceStrings.GetString(206719))
            sb.AppendLine(StrSummary)
        End If
        ' In the issue section both branches share the first two heading lines and differ only in
        ' the third.
        If IsNothing(allReISSUE) = False And bPosting Then
            sb.AppendLine(ResourceStrings.GetString(112263))
            sb.AppendLine(ResourceStrings.GetString(205730))
            sb.AppendLine(ResourceStrings.GetString(205653))
            sb.Append(allReISSUE)
        End If
        If IsNothing(allReISSUE) = False And bPosting = False Then
            sb.AppendLine(ResourceStrings.GetString(112263))
            sb.AppendLine(ResourceStrings.GetString(205730))
            sb.AppendLine(ResourceStrings.GetString(206758))
            sb.Append(allReISSUE)
        End If
        If IsNothing(allReRESULTS) = False Then
            sb.AppendLine()
            sb.Append(allReRESULTS)
        End If
        If IsNothing(musterResults) = False Then
            sb.AppendLine()
            sb.Append(musterResults)
        End If

        ' As in the detailed report, the preamble is added before the single write.
        Dim tempStr As String = GeneralHelpers.PrependUtf8Preamble(sb.ToString())


        Try
            System.IO.File.WriteAllText(sFile, tempStr)
            If System.IO.File.Exists(sFile) Then
                AppContext.AppContext.AnalysisForm.SaveResultsEntries(sFile)
            End If

            Dim objIni As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            Dim nControl As Byte = ReportSettingsCache.BackupMode(objIni)
            ' Posting and non-posting reports each have their own backup mode value and overwrite
            ' flag in ResourceData. Because bPosting decides which of the two tests can pass, at
            ' most one backup copy is made per call.
            If System.IO.Directory.Exists(ReportSettingsCache.ActiveFilter.BackupDirectory) And bPosting And nControl = ResourceData.ReadInt32(156752) Then
                Dim newSfsFile As String = ReportSettingsCache.ActiveFilter.BackupDirectory & ResourceStrings.GetString(64726) & Path.GetFileName(sFile)
                System.IO.File.Copy(sFile, newSfsFile, ResourceData.ReadInt32(156756) <> 0)
                If System.IO.File.Exists(newSfsFile) Then
                    AppContext.AppContext.AnalysisForm.SaveResultsEntries(newSfsFile)
                End If
            End If
            If System.IO.Directory.Exists(ReportSettingsCache.ActiveFilter.BackupDirectory) And bPosting = False And nControl = ResourceData.ReadInt32(156764) Then
                Dim newSfsFile As String = ReportSettingsCache.ActiveFilter.BackupDirectory & ResourceStrings.GetString(64726) & Path.GetFileName(sFile)
                System.IO.File.Copy(sFile, newSfsFile, ResourceData.ReadInt32(156768) <> 0)
                If System.IO.File.Exists(newSfsFile) Then
                    AppContext.AppContext.AnalysisForm.SaveResultsEntries(newSfsFile)
                End If
            End If

        Catch ex As Exception
            AppContext.AppContext.AnalysisForm.ShowMessage(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            sb = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the shared resource prefix followed by the active filter's log number as text; for
    ''' example, a LogNumber of 7 adds "7" after the prefix.
    ''' </summary>
    Private Function GetLogPrefix() As String
        Return ResourceStrings.GetString(4387) & CStr(ReportSettingsCache.ActiveFilter.LogNumber)
    End Function

    ''' <summary>
    ''' Builds the same prefix as GetLogPrefix but ends it with the active filter's backup number
    ''' instead of the log number.
    ''' </summary>
    Private Function GetBackupPrefix() As String
        Return ResourceStrings.GetString(4387) & CStr(ReportSettingsCache.ActiveFilter.BackupNumber)
    End Function


End Module
