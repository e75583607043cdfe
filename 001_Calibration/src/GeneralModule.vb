' Builds a plain-text dump of the current calibration state and writes it to a file beside the
' executable. It also works out where the help files are and opens context help for each form.
' WriteReport2 reads shared state from AnalysisForm, AppSettings and CurveCalculations, appends it
' section by section into one StringBuilder, and writes it out in a single call at the end. The
' help code builds two full paths lazily, on the first call to ShowHelp or ShowHelpForTab.
' LookupTopic only checks those paths, so it returns an empty string until they exist, and
' otherwise reads topic ids from an INI file at the CHM path. ProjectSetup.Initialize sets
' AnalysisForm.ActiveTitle, which the help path builder later opens as an INI file.
Imports System.IO

Partial Friend Module ReportWriter

    ''' <summary>
    ''' Leaves without output in three cases: the debug level equals a configured value, Series is
    ''' Nothing, or Host is Nothing. Series is used everywhere below, so its check guards all later
    ''' reads of it. CurveCalculations.Limits is read without a check and must already be set.
    ''' </summary>
    Public Sub WriteReport2()
        ' This exit comes before the log call, so only runs that pass the level check leave a
        ' debug log entry.
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(160872) Then Exit Sub
        LogWriter.WriteDebugLog(ResourceStrings.GetString(222370), ResourceData.ReadInt32(160876) <> 0)
        If IsNothing(CurveCalculations.Series) Then Exit Sub
        If IsNothing(AnalysisForm.Host) Then Exit Sub
        Dim ProcessInfo As New Text.StringBuilder

        Dim Interval As Integer
        ' Each of the six file slots adds one labelled line with FileName when loaded, else a
        ' fixed text. The header therefore keeps the same shape whichever files are open.
        If IsNothing(AnalysisForm.Host.CurrProc) = False Then
            ProcessInfo.Append(ResourceStrings.GetString(220444) & AnalysisForm.Host.CurrProc.FileName)
        Else
            ProcessInfo.Append(ResourceStrings.GetString(220467))
        End If
        ProcessInfo.AppendLine()
        If IsNothing(AnalysisForm.ActiveRTMixFile) = False Then
            ProcessInfo.Append(ResourceStrings.GetString(220488) & AnalysisForm.ActiveRTMixFile.FileName)
        Else
            ProcessInfo.Append(ResourceStrings.GetString(220527))
        End If
        ProcessInfo.AppendLine()
        If IsNothing(AnalysisForm.NewRTMixFile) = False Then
            ProcessInfo.Append(ResourceStrings.GetString(220564) & AnalysisForm.NewRTMixFile.FileName)
        Else
            ProcessInfo.Append(ResourceStrings.GetString(220597))
        End If
        ProcessInfo.AppendLine()
        If IsNothing(AnalysisForm.ProcedureFile) = False Then
            ProcessInfo.Append(ResourceStrings.GetString(220628) & AnalysisForm.ProcedureFile.FileName)
        Else
            ProcessInfo.Append(ResourceStrings.GetString(220655))
        End If
        ProcessInfo.AppendLine()
        If IsNothing(AnalysisForm.OutputFile) = False Then
            ProcessInfo.Append(ResourceStrings.GetString(222435) & AnalysisForm.OutputFile.FileName)
        Else
            ProcessInfo.Append(ResourceStrings.GetString(222472))
        End If
        ProcessInfo.AppendLine("")
        If IsNothing(AnalysisForm.LogFile) = False Then
            ProcessInfo.Append(ResourceStrings.GetString(222507) & AnalysisForm.LogFile.FileName)
        Else
            ProcessInfo.Append(ResourceStrings.GetString(222538))
        End If

        ProcessInfo.AppendLine()
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(220732))
        ProcessInfo.AppendLine()

        ' Each excluded interval becomes one "start, separator, end" line. An empty array has
        ' upper bound -1, so the loop adds nothing. When the array is Nothing, a single blank line
        ' stands in for the list.
        If IsNothing(AppSettings.ExcludedIntervals) = False Then
            Dim ex_interval, ex_interval2 As String
            ex_interval = ""
            ex_interval2 = ""
            For Interval = 0 To AppSettings.ExcludedIntervals.GetUpperBound(0)
                ex_interval = AppSettings.ExcludedIntervals(Interval).ExStart
                ex_interval2 = AppSettings.ExcludedIntervals(Interval).ExEnd
                ProcessInfo.Append(ex_interval & ResourceStrings.GetString(4942) & ex_interval2)
                ProcessInfo.AppendLine()
            Next
        Else
            ProcessInfo.AppendLine()
        End If

        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(220769))
        ProcessInfo.AppendLine()
        ProcessInfo.AppendLine()
        ' Weight is rounded here to a digit count read from resource data. The same Weight is
        ' printed unrounded further down.
        ProcessInfo.Append(ResourceStrings.GetString(220798) & Math.Round(CurveCalculations.Series.Weight, ResourceData.ReadInt32(160920)))
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(220829) & CurveCalculations.Series.Gap)
        ProcessInfo.AppendLine()
        ' Coefficients is checked separately because it can be Nothing while Series is set.
        If IsNothing(CurveCalculations.Coefficients) = False Then
            ProcessInfo.Append(ResourceStrings.GetString(220892) & CurveCalculations.Coefficients.Value)
        Else
            ProcessInfo.Append(ResourceStrings.GetString(222567))
        End If
        ProcessInfo.AppendLine()
        If AppSettings.ActiveOptions.IncludeBaseline Then
            ProcessInfo.Append(ResourceStrings.GetString(220951))
        Else
            ProcessInfo.Append(ResourceStrings.GetString(220988))
        End If
        ProcessInfo.AppendLine()
        If AppSettings.DisplayOptions.ShowFooter Then
            ProcessInfo.Append(ResourceStrings.GetString(221023))
        Else
            ProcessInfo.Append(ResourceStrings.GetString(221064))
        End If
        ProcessInfo.AppendLine()
        ProcessInfo.AppendLine()
        ' With no Valleys (neither run file loaded) the sum is 0. For example, valleys {3, 5} with
        ' ScaleFactor 2 give 16, which is then divided by the configured divisor.
        ProcessInfo.Append(ResourceStrings.GetString(222628) & If(IsNothing(CurveCalculations.Series.Valleys), 0, CurveCalculations.Series.Valleys.Sum()) * AppSettings.ActiveOptions.ScaleFactor / ResourceData.ReadDouble(160928))
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(221103) & Math.Round(CurveCalculations.Limits.Minimum, ResourceData.ReadInt32(160936)))
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(221128) & AppSettings.ActiveOptions.PointCount)
        ProcessInfo.AppendLine()
        ' Each bound has three exclusive cases: fixed only, calculated only, or neither. When both
        ' IsLowerFixed and IsLowerCalculated are true, none matches and only the line break below
        ' is written.
        If AppSettings.IsLowerFixed() And AppSettings.IsLowerCalculated() = False Then ProcessInfo.Append(ResourceStrings.GetString(221159) & AppSettings.ActiveOptions.LowerBound)
        If AppSettings.IsLowerFixed() = False And AppSettings.IsLowerCalculated() Then ProcessInfo.Append(ResourceStrings.GetString(221220) & AppSettings.ActiveOptions.LowerBound)
        If AppSettings.IsLowerFixed() = False And AppSettings.IsLowerCalculated() = False Then ProcessInfo.Append(ResourceStrings.GetString(221281))
        ProcessInfo.AppendLine()
        ' Uses the same three-way choice as the lower bound, with UpperBound printed in the
        ' fixed-only and calculated-only cases.
        If AppSettings.IsUpperFixed() And AppSettings.IsUpperCalculated() = False Then ProcessInfo.Append(ResourceStrings.GetString(221340) & AppSettings.ActiveOptions.UpperBound)
        If AppSettings.IsUpperFixed() = False And AppSettings.IsUpperCalculated() Then ProcessInfo.Append(ResourceStrings.GetString(221375) & AppSettings.ActiveOptions.UpperBound)
        If AppSettings.IsUpperFixed() = False And AppSettings.IsUpperCalculated() = False Then ProcessInfo.Append(ResourceStrings.GetString(221410))
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(221445) & Math.Round(CurveCalculations.Limits.Maximum, ResourceData.ReadInt32(160972)))
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(221470) & AppSettings.ActiveOptions.ScaleFactor)
        ProcessInfo.AppendLine()
        ' StartValue and, below, EndValue follow the same fixed/calculated/neither pattern as the
        ' bounds.
        If AppSettings.IsStartFixed() And AppSettings.IsStartCalculated() = False Then ProcessInfo.Append(ResourceStrings.GetString(221501) & AppSettings.ActiveOptions.StartValue)
        If AppSettings.IsStartFixed() = False And AppSettings.IsStartCalculated() Then ProcessInfo.Append(ResourceStrings.GetString(221562) & AppSettings.ActiveOptions.StartValue)
        If AppSettings.IsStartFixed() = False And AppSettings.IsStartCalculated() = False Then ProcessInfo.Append(ResourceStrings.GetString(221623))
        ProcessInfo.AppendLine()
        If AppSettings.IsEndFixed() And AppSettings.IsEndCalculated() = False Then ProcessInfo.Append(ResourceStrings.GetString(221692) & AppSettings.ActiveOptions.EndValue)
        If AppSettings.IsEndFixed() = False And AppSettings.IsEndCalculated() Then ProcessInfo.Append(ResourceStrings.GetString(221727) & AppSettings.ActiveOptions.EndValue)
        If AppSettings.IsEndFixed() = False And AppSettings.IsEndCalculated() = False Then ProcessInfo.Append(ResourceStrings.GetString(221762))
        ProcessInfo.AppendLine()
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(221797) & CurveCalculations.Series.Length)
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(221826) & CurveCalculations.Series.Offset)
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(222673))
        ProcessInfo.AppendLine()

        ' sampleRate takes a run file's SampleRate only when exactly one of NewRTMixFile and
        ' ActiveRTMixFile is loaded. With both or neither loaded it keeps the resource value. It
        ' then serves as the loop's inclusive upper bound.
        Dim sampleRate As Double
        sampleRate = ResourceData.ReadDouble(161008)
        If IsNothing(AnalysisForm.NewRTMixFile) And IsNothing(AnalysisForm.ActiveRTMixFile) = False Then sampleRate = AnalysisForm.ActiveRTMixFile.SampleRate
        If IsNothing(AnalysisForm.NewRTMixFile) = False And IsNothing(AnalysisForm.ActiveRTMixFile) Then sampleRate = AnalysisForm.NewRTMixFile.SampleRate
        If IsNothing(CurveCalculations.Series.Secondary) = False Then
            ' CInt rounds to the nearest integer, with halves going to even, so a rate of 10.5
            ' stops at 10 and 11.5 at 12. ElementAtOrDefault returns the element type's default
            ' for indices outside the sequence instead of throwing. A rate longer than the series
            ' therefore yields default-valued rows.
            For i As Integer = ResourceData.ReadInt32(161028) To CInt(sampleRate) Step ResourceData.ReadInt32(161032)
                ' Only Secondary is tested before this loop, so Primary must be set whenever
                ' Secondary is. ElementAtOrDefault throws ArgumentNullException on a Nothing
                ' source.
                ProcessInfo.Append(CurveCalculations.Series.Primary.ElementAtOrDefault(i) & ResourceStrings.GetString(66361) & CurveCalculations.Series.Secondary.ElementAtOrDefault(i))
                ProcessInfo.AppendLine()
            Next
        End If
        ProcessInfo.AppendLine()
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(222706) & CurveCalculations.Series.Rank)
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(222735) & CurveCalculations.Series.Weight)
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(222754))
        ProcessInfo.AppendLine()

        ' The value read here is replaced by LogFile's rate, else OutputFile's. With neither
        ' loaded it stays, and the lines below are left out.
        sampleRate = ResourceData.ReadDouble(161036)
        If IsNothing(AnalysisForm.LogFile) = False Then
            sampleRate = AnalysisForm.LogFile.SampleRate
        ElseIf IsNothing(AnalysisForm.OutputFile) = False Then
            sampleRate = AnalysisForm.OutputFile.SampleRate
        End If
        ' Intervals and Deltas are set together, from one of those two files.
        If IsNothing(CurveCalculations.Series.Intervals) = False Then
            ' Same index scheme as the Primary/Secondary loop, bounded by the log or output file's
            ' rate chosen above.
            For j As Integer = ResourceData.ReadInt32(161048) To CInt(sampleRate) Step ResourceData.ReadInt32(161052)
                ProcessInfo.Append(CurveCalculations.Series.Intervals.ElementAtOrDefault(j) & ResourceStrings.GetString(66361) & CurveCalculations.Series.Deltas.ElementAtOrDefault(j))
                ProcessInfo.AppendLine()
            Next
        End If
        ProcessInfo.AppendLine()
        ProcessInfo.AppendLine()

        ' Each total starts from a resource value and is replaced by the real sum only when its
        ' series exists. A missing series therefore prints that starting value, not an error.
        Dim secondarySum, weightSum, deltaSum, peakSum, valleySum, shadowSum As Double
        secondarySum = ResourceData.ReadDouble(161056)
        weightSum = ResourceData.ReadDouble(161064)
        deltaSum = ResourceData.ReadDouble(161072)
        peakSum = ResourceData.ReadDouble(161080)
        valleySum = ResourceData.ReadDouble(161088)
        shadowSum = ResourceData.ReadDouble(161096)
        If IsNothing(CurveCalculations.Series.Secondary) = False Then secondarySum = CurveCalculations.Series.Secondary.Sum()
        If IsNothing(CurveCalculations.Series.Weights) = False Then weightSum = CurveCalculations.Series.Weights.Sum()
        If IsNothing(CurveCalculations.Series.Deltas) = False Then deltaSum = CurveCalculations.Series.Deltas.Sum()
        If IsNothing(CurveCalculations.Series.Peaks) = False Then peakSum = CurveCalculations.Series.Peaks.Sum()
        If IsNothing(CurveCalculations.Series.Valleys) = False Then valleySum = CurveCalculations.Series.Valleys.Sum()
        If IsNothing(CurveCalculations.Series.Shadows) = False Then shadowSum = CurveCalculations.Series.Shadows.Sum()
        ' Whether Secondary exists selects the layout. With it, six totals print in two groups of
        ' three. Without it, only the delta, peak, valley and shadow totals print, after a
        ' different label.
        If IsNothing(CurveCalculations.Series.Secondary) = False Then
            ProcessInfo.Append(ResourceStrings.GetString(221893) & secondarySum & ResourceStrings.GetString(66361) & weightSum & ResourceStrings.GetString(221924) & deltaSum & ResourceStrings.GetString(66361) & peakSum & ResourceStrings.GetString(66361) & valleySum & ResourceStrings.GetString(221924) & shadowSum)
        Else
            ProcessInfo.Append(ResourceStrings.GetString(221929) & deltaSum & ResourceStrings.GetString(66361) & peakSum & ResourceStrings.GetString(66361) & valleySum & ResourceStrings.GetString(221924) & shadowSum)
        End If
        ProcessInfo.AppendLine()
        ProcessInfo.AppendLine()
        ProcessInfo.Append(ResourceStrings.GetString(222787))
        ProcessInfo.AppendLine()

        Dim lastIndex As Integer
        Dim rowText As String
        ' lastIndex is the larger of Length and Rank and is inclusive. For example, Length 120 and
        ' Rank 80 give rows up to index 120, and arrays shorter than that print defaults past
        ' their end.
        If CurveCalculations.Series.Length > CurveCalculations.Series.Rank Then
            lastIndex = CurveCalculations.Series.Length
        Else
            lastIndex = CurveCalculations.Series.Rank
        End If
        For k As Integer = ResourceData.ReadInt32(161228) To lastIndex Step ResourceData.ReadInt32(161344)
            With CurveCalculations.Series
                ' Without Secondary, each row has a distinct prefix and five columns. With it, a
                ' row has eight columns headed by Primary, Secondary and Weights. Intervals,
                ' Deltas, Peaks, Valleys and Ranges are read here with no Nothing check, so they
                ' must be set before this section runs.
                If IsNothing(CurveCalculations.Series.Secondary) Then
                    rowText = ResourceStrings.GetString(222318) & .Intervals.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Deltas.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Peaks.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Valleys.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Ranges.ElementAtOrDefault(k)
                Else
                    rowText = ResourceStrings.GetString(66361) & .Primary.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Secondary.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Weights.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Intervals.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Deltas.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Peaks.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Valleys.ElementAtOrDefault(k) & ResourceStrings.GetString(66361) & .Ranges.ElementAtOrDefault(k)
                End If
            End With
            ProcessInfo.Append(rowText)
            ProcessInfo.AppendLine()
        Next

        Try
            ' The path is StartupPath joined directly to the resource string, so any directory
            ' separator must come from that string. Each call replaces the whole file. The builder
            ' reference is dropped in Finally whether or not the write succeeded.
            File.WriteAllText(Application.StartupPath & ResourceStrings.GetString(223061), ProcessInfo.ToString)
        Catch ex As Exception
        Finally
            ProcessInfo = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Holds three Double values. As a structure, each assignment copies all of them.
    ''' </summary>
    Public Structure ResultRow
        Public Level As Double
        Public Value As Double
        Public Position As Double
    End Structure

    Private Structure Sample2
        Public Time As Double
        Public Upper As Double
        Public Lower As Double
    End Structure

    ''' <summary>
    ''' Explicit values 0 and 1 let an Integer convert straight to a member with CType.
    ''' </summary>
    Public Enum DataSource As Integer
        Primary = 0
        Secondary = 1
    End Enum

    ''' <summary>
    ''' Every field is a String, so numbers are formatted before they are stored. Assigning the
    ''' structure copies all the fields.
    ''' </summary>
    Public Structure DetailedReportData
        Public Title As String
        Public SourceLine As String
        Public SampleLine As String
        Public AcquisitionLine As String
        Public OperatorLine As String
        Public InstrumentLine As String
        Public FirmwareLine As String
        Public MethodLine As String
        Public DataFileLine As String
        Public ReferenceFileLine As String
        Public CalibrationLine As String
        Public CalibrationCountLine As String
        Public CalibrationHeader As String
        Public CalibrationTable As String
        Public StartTimeLine As String
        Public StartTimeNote As String
        Public EndTimeLine As String
        Public EndTimeNote As String
        Public ExternalStandardLine As String
        Public FactorLine As String
        Public SampleRateLine As String
        Public RunTimeLine As String
        Public PointCountLine As String
        Public MethodNote As String
        Public BaselineNote As String
        Public ProcessingNote As String
        Public IntegrationNote As String
        Public SampleIntervalLine As String
        Public PrimaryValueLine As String
        Public SecondaryValueLine As String
        Public OptionalValueLine As String
        Public LowerLimitLine As String
        Public UpperLimitLine As String
        Public SeriesStartLine As String
        Public SeriesEndLine As String
        Public InitialPointLine As String
        Public FinalPointLine As String
        Public CutPointLine As String
        Public Column1 As String
        Public Column2 As String
        Public Column3 As String
        Public Column4 As String
        Public Column5 As String
        Public Column6 As String
        Public Column7 As String
        Public Column8 As String
        Public Column9 As String
        Public Column10 As String
        Public Column11 As String
        Public Column12 As String
        Public Column13 As String
        Public Column14 As String
        Public Column15 As String
        Public Column16 As String
        Public Column17 As String
        Public Column18 As String
        Public Column19 As String
        Public Column20 As String
        Public Column21 As String
        Public Column22 As String
        Public Column23 As String
        Public Column24 As String
        Public Column25 As String
        Public Column26 As String
        Public Column27 As String
        Public Column28 As String
        Public Column29 As String
        Public Column30 As String
        Public Column31 As String
        Public Column32 As String
        Public Column33 As String
        Public Column34 As String
        Public Column35 As String
        Public Column36 As String
        Public Column37 As String
        Public Column38 As String
    End Structure

    ''' <summary>
    ''' Pairs a line of text with a key string. Both fields start as Nothing in a new instance.
    ''' </summary>
    Public Structure Candidate
        Public Line As String
        Public Key As String
    End Structure

    Private Structure RawRecord
        Public Value1 As Double
        Public Value2 As Double
        Public Value3 As Double
        Public Value4 As Double
        Public Value5 As Double
    End Structure

    ''' <summary>
    ''' Like DetailedReportData, this holds preformatted text lines and numbered columns, all as
    ''' strings, copied as a whole on assignment.
    ''' </summary>
    Public Structure ReportData
        Public SourceLine As String
        Public SampleLine As String
        Public AcquisitionLine As String
        Public AcquiredLine As String
        Public OperatorLine As String
        Public InstrumentLine As String
        Public FirmwareLine As String
        Public Caption As String
        Public MethodLine As String
        Public DataFileLine As String
        Public ReferenceFileLine As String
        Public CalibrationLine As String
        Public PrimaryValueLine As String
        Public LowerLimitLine As String
        Public UpperLimitLine As String
        Public IbpLine As String
        Public FqLine As String
        Public FbpLine As String
        Public RangeLine As String
        Public SeriesStartLine As String
        Public SeriesEndLine As String
        Public StartTimeLine As String
        Public EndTimeLine As String
        Public UnitsLine As String
        Public ModeLine As String
        Public FactorLine As String
        Public ThresholdLine As String
        Public InitialPointLine As String
        Public CutPointLine As String
        Public Column1 As String
        Public Column2 As String
        Public Column3 As String
        Public Column4 As String
        Public Column5 As String
        Public Column6 As String
        Public Column7 As String
        Public Column8 As String
        Public Column9 As String
        Public Column10 As String
        Public Column11 As String
        Public Column12 As String
        Public Column13 As String
        Public Column14 As String
        Public Column15 As String
        Public Column16 As String
        Public Column17 As String
        Public Column18 As String
        Public Column19 As String
        Public Column20 As String
        Public Column21 As String
        Public Column22 As String
        Public Column23 As String
        Public Column24 As String
        Public Column25 As String
        Public Column26 As String
        Public Column27 As String
        Public Column28 As String
        Public Column29 As String
    End Structure
End Module

Friend Module ProjectSetup
    ''' <summary>
    ''' ActiveTitle is built from the startup folder plus a resource string. The help path builder
    ''' opens it as an INI file, so Initialize must run before any help is shown.
    ''' </summary>
    Public Sub Initialize()
        AnalysisForm.ActiveTitle = (System.Windows.Forms.Application.StartupPath) & ResourceStrings.GetString(223112)
        LogWriter.LoadDebugLogEnabled()
    End Sub
End Module

Friend Module HelpLauncher
    ''' <summary>
    ''' The ControlTracker is local to this call, so nothing here keeps it after Refresh returns.
    ''' </summary>
    Public Sub OpenHelp(ctl As Control)
        Dim handler As New ControlTracker(ctl)
        handler.Refresh()
    End Sub
End Module

Friend Module HelpManager

    ''' <summary>
    ''' These initializers run on first access to the module, so ResourceStrings must already be
    ''' usable by then.
    ''' </summary>
    Private HelpAddress1 As String = System.AppDomain.CurrentDomain.BaseDirectory & ResourceStrings.GetString(223163)
    Private HelpAddress As String = ResourceStrings.GetString(223172)
    Private CHMAddress As String = ResourceStrings.GetString(223201)
    Public HelpSubfolder As String = ResourceStrings.GetString(223230)
    ''' <summary>
    ''' Both complete paths stay Nothing until GenerateCompleteHelpAddresses runs. Callers test them
    ''' with IsNullOrEmpty to decide whether to build them.
    ''' </summary>
    Private CompleteHelpAddress As String
    Private CompleteCHMAddress As String
    Public Sub ClearTopic(ByVal Topic As String)
    End Sub
    ''' <summary>
    ''' Both paths are built as base directory, a separator string, and a file name. When
    ''' IsBaseDirectoryMatch is true, only the help path is replaced, by an INI value read from
    ''' ActiveTitle. If that file does not exist, which includes an empty or Nothing value since
    ''' File.Exists returns False for those, the help path falls back to the base directory with an
    ''' upper-cased, substituted name.
    ''' </summary>
    Private Sub GenerateCompleteHelpAddresses()
        CompleteHelpAddress = HelpAddress1 & ResourceStrings.GetString(64726) & HelpAddress
        CompleteCHMAddress = HelpAddress1 & ResourceStrings.GetString(64726) & CHMAddress

        If GeneralHelpers.IsBaseDirectoryMatch() Then
            Dim SP As New IniFile(AnalysisForm.ActiveTitle)
            CompleteHelpAddress = SettingsStore.GetDefaultStringOrNone(ResourceStrings.GetString(223145), SP)
            If File.Exists(CompleteHelpAddress) = False Then
                CompleteHelpAddress = HelpAddress1 & ResourceStrings.GetString(64726) & HelpAddress.ToUpper.Replace(ResourceStrings.GetString(223154), ResourceStrings.GetString(205318))
            End If
        End If
    End Sub
    Public Sub ShowHelpForTab(ByVal FormName As String)
        ' Or evaluates both tests. If the INI lookup leaves an empty help path, the paths are
        ' rebuilt on every call rather than once.
        If String.IsNullOrEmpty(CompleteHelpAddress) Or String.IsNullOrEmpty(CompleteCHMAddress) Then
            GenerateCompleteHelpAddresses()
        End If

        If String.IsNullOrEmpty(FormName) Then
            Exit Sub
        End If

        ' No help opens unless the help file exists. This also covers a path that came back empty
        ' from the INI lookup.
        If File.Exists(CompleteHelpAddress) = False Then Exit Sub

        Select Case FormName
            Case AnalysisForm.Name

                ' For the main form, the topic depends on HelpActive, then on whether the
                ' dashboard tab is visible. Because the last two branches test Visible for True
                ' and False, one of the three always runs.
                If AnalysisForm.HelpActive = True Then
                    ShowHelp(AnalysisForm, LookupTopic(SettingsStore.ScreenId.MainFormHelp))
                ElseIf AnalysisForm.tabDashboard.Visible = True Then
                    ' This topic string comes from the dashboard tab mapping and goes to ShowHelp
                    ' as is, bypassing LookupTopic.
                    Dim TabNumbers As String = DashboardTabs.MapDashboardTab()
                    ShowHelp(AnalysisForm, TabNumbers)
                ElseIf AnalysisForm.tabDashboard.Visible = False Then
                    ShowHelp(AnalysisForm, LookupTopic(SettingsStore.ScreenId.MainForm))
                End If
            Case OptionsForm.Name
                Dim TabNumbers As String = OptionsTabs.MapOptionsTab()
                ShowHelp(OptionsForm, TabNumbers)
            Case AnalysisForm.Name
                ShowHelp(AnalysisForm, LookupTopic(SettingsStore.ScreenId.Processing))
            ' Several forms open their help with AnalysisForm as the parent window instead of the
            ' form itself.
            Case QcReportForm.Name
                ShowHelp(AnalysisForm, LookupTopic(SettingsStore.ScreenId.Results))
            Case ChartForm.Name
                ShowHelp(ChartForm, LookupTopic(SettingsStore.ScreenId.Chart))
            Case ReportForm.Name
                ShowHelp(AnalysisForm, LookupTopic(SettingsStore.ScreenId.Report))
            Case OptionsForm.Name
                ShowHelp(AnalysisForm, LookupTopic(SettingsStore.ScreenId.Settings))
            Case SampleTypeForm.Name
                ShowHelp(AnalysisForm, LookupTopic(SettingsStore.ScreenId.Sample))
            Case MethodPickerDialog.Name
                ShowHelp(AnalysisForm, LookupTopic(SettingsStore.ScreenId.Method))
            Case CorrelationModelForm.Name
                ShowHelp(AnalysisForm, LookupTopic(SettingsStore.ScreenId.Export))
        End Select
    End Sub
    Public Sub ShowFormHelp(ByVal frm As System.Windows.Forms.Form, ByVal HelpTopic As String)
    End Sub
    ''' <summary>
    ''' An empty topic falls back to the General topic. LookupTopic returns an empty string when the
    ''' help file is missing, so in that case nothing opens. A non-empty topic is passed to
    ''' Help.ShowHelp with HelpNavigator.Topic without checking the file here.
    ''' </summary>
    Public Sub ShowHelp(ByVal frm As System.Windows.Forms.Form, ByVal HelpTopic As String)
        If String.IsNullOrEmpty(CompleteHelpAddress) Or String.IsNullOrEmpty(CompleteCHMAddress) Then
            GenerateCompleteHelpAddresses()
        End If

        ' A Nothing topic is treated the same as an empty one, because IsNullOrEmpty accepts both.
        If String.IsNullOrEmpty(HelpTopic) Then
            HelpTopic = LookupTopic(SettingsStore.ScreenId.General)
        End If

        If String.IsNullOrEmpty(HelpTopic) Then
            Exit Sub
        Else
            Help.ShowHelp(frm, CompleteHelpAddress, HelpNavigator.Topic, HelpTopic)
        End If
    End Sub
    Public Function GetTopicText(Topic As SettingsStore.ScreenId) As String
    End Function
    ''' <summary>
    ''' Returns an empty string until the help paths are built and the help file exists. Called
    ''' before ShowHelp or ShowHelpForTab, it therefore always returns empty. The key is the enum
    ''' member's name from ToString, such as "Chart" for ScreenId.Chart. Existence is checked on the
    ''' help path, while the topic table is read from the INI file at the CHM path.
    ''' </summary>
    Public Function LookupTopic(StringID As SettingsStore.ScreenId) As String
        If String.IsNullOrEmpty(CompleteHelpAddress) Then
            Return ""
        Else
            If File.Exists(CompleteHelpAddress) Then
            Else
                Return ""
            End If
        End If
        Dim sp As New IniFile(CompleteCHMAddress)
        Dim HelpString As String

        HelpString = SettingsStore.GetDefaultString(StringID.ToString, sp)
        sp = Nothing

        Return HelpString
    End Function
End Module
