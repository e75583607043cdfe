''' <summary>
''' Holds a single snapshot; each SaveSettings call overwrites the previous one, and
''' ApplySavedSettings writes it to whichever procedure is current at that moment.
''' </summary>
Module ReportSettingsCache

    Public HasSavedSettings As Boolean
    Public HasPendingRestore As Boolean
    Public CurrentSlot As SettingSlot
    Public SavedSettings As ReportSettingsSnapshot
    Public SavedCustomBps As SDProcLib.CustomBPItem()

    ''' <summary>
    ''' The report settings that the options dialog and the reports work on: the saved snapshot
    ''' itself, which ApplySavedSettings writes to the procedure. A copy is returned, so writes go
    ''' to SavedSettings.
    ''' </summary>
    Public ReadOnly Property ActiveFilter As ReportSettingsSnapshot
        Get
            Return SavedSettings
        End Get
    End Property


    ''' <summary>
    ''' Returns without touching the snapshot when no procedure is loaded, so any earlier snapshot
    ''' stays in place.
    ''' </summary>
    Public Sub SaveSettings()
        If IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc) Then Return

        SavedCustomBps = Nothing
        SavedCustomBps = ReadCustomBpItems()
        ' SavedSettings is a structure, so assigning Nothing resets every field to its default
        ' (False, 0, Nothing) before the copy below.
        SavedSettings = Nothing

        With AppContext.AppContext.AnalysisForm.Host.CurrProc.ReportSettings
            SavedSettings.BlankQc = .BlankQC
            SavedSettings.CutPointsReport = .CutPointsReport
            SavedSettings.D1160Report = .D1160Report
            SavedSettings.D86Report = .D86Report
            SavedSettings.EstdQc = .ESTDQC
            SavedSettings.NoAck = .NOACK
            SavedSettings.MovD6417 = .MOV_D6417
            SavedSettings.FlashD56 = .FLASH_D56
            SavedSettings.FlashD93 = .FLASH_D93
            SavedSettings.FlashD3828 = .FLASH_D3828
            SavedSettings.PlotCalibrationCurve = .PlotCalibrationCurve
            SavedSettings.PrintDistillationCurvesReport = .PrintDistillationCurvesReport
            SavedSettings.PlotBp = .PlotBP
            SavedSettings.PlotGraph = .PlotGraph
            SavedSettings.PrintSimDis = .PrintSimDis
            SavedSettings.PrintSimDis2 = .PrintSimDis2
            SavedSettings.ReferenceQc = .ReferenceQC
            SavedSettings.ReportBpEveryOnePercent = .ReportBPEveryOnePercent
            SavedSettings.ReportBpForMerge = .ReportBPForMerge
            SavedSettings.RtQc = .RTQC
            SavedSettings.ShowFullPathNames = .ShowFullPathNames
            SavedSettings.ShowMaterialLines = .ShowMaterialLines
            SavedSettings.StoreSigBp = .StoreSigBP
            SavedSettings.StoreSigCsv = .StoreSigCSV
            SavedSettings.StoreToAscii = .StoreToASCII
            SavedSettings.StoreToDelim = .StoreToDelim
            SavedSettings.StripTextDateTime = .StripTextDateTime
            SavedSettings.CarbonNumberDistributionWeight = CBool(.CarbonNumberDistributionWeight)
            SavedSettings.StripCommaFromDateTimeFields = .StripCommaFromDateTimeFields
            SavedSettings.D1160Model = .D1160Model
            SavedSettings.D86Model = .D86Model
            SavedSettings.LimsExportFolder = .LIMSExportFolder
            SavedSettings.NumCopies = .NumCopies
            SavedSettings.ReportPercOff = .ReportPercOff
            SavedSettings.RevFinal = .RevFinal
            SavedSettings.RevInit = .RevInit
            SavedSettings.RevInterval = .RevInterval
            ' This also writes to the live procedure: SameAsReporting is replaced there by
            ' OneWtPct before the copy. A later restore therefore brings back OneWtPct, not
            ' SameAsReporting.
            If .OutputFilePctOffResolution = enuOutputFilePctOffResolution.SameAsReporting Then
                .OutputFilePctOffResolution = enuOutputFilePctOffResolution.OneWtPct
            End If
            SavedSettings.OutputFilePctOffResolution = .OutputFilePctOffResolution
            SavedSettings.TempPrecision = .TempPrecision
            SavedSettings.ReportPrecision = .ReportPrecision
            SavedSettings.OutputFileSaveCutpoints = .OutputFileSaveCutpoints
            SavedSettings.OutputFileSaveReversePctOffs = .OutputFileSaveReversePctOffs
            SavedSettings.ReportTempFandC = .ReportTempFandC 'Report Temps in F&C - Gas Processing Report ONLY
        End With
        SavedSettings.ShowTempsBelowCal = AppContext.AppContext.AnalysisForm.Host.CurrProc.ShowTempsBelowCal
    End Sub

    ''' <summary>
    ''' Returns Nothing when SimDis is missing or the list is empty. The list is read 1-based, so
    ''' positions map directly to array indices.
    ''' </summary>
    Public Function ReadCustomBpItems() As SDProcLib.CustomBPItem()
        If IsNothing(AppContext.AppContext.AnalysisForm.Host) Then Return Nothing
        Dim count As Int32 = 0
        count = AppContext.AppContext.AnalysisForm.Host.CurrProc.ReportSettings.CustomBPList.Get_Count
        Dim items As SDProcLib.CustomBPItem() = Nothing
        If count > 0 Then
            ' Upper bound count gives count + 1 slots. For example, 3 items give an array of 4
            ' with slots 1 to 3 filled and slot 0 left Nothing.
            ReDim items(count)

            Dim item As SDProcLib.CustomBPItem = Nothing

            For index As Int32 = 1 To count
                item = CType(AppContext.AppContext.AnalysisForm.Host.CurrProc.ReportSettings.CustomBPList.Get_Item(index), SDProcLib.CustomBPItem)
                items(index) = item
            Next index
            item = Nothing
        End If

        Return items
    End Function

    ''' <summary>
    ''' Clears the live list first, then adds the slots of SavedCustomBps from index 1 to the upper
    ''' bound, the items ReadCustomBpItems read; slot 0 stays out.
    ''' </summary>
    Public Sub RestoreCustomBps()
        If IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc) Then Return

        ClearCustomBpList()
        If IsNothing(SavedCustomBps) = False Then
            For index As Int32 = 1 To SavedCustomBps.GetUpperBound(0)
                Dim item As SDProcLib.CustomBPItem = SavedCustomBps(index)
                AppContext.AppContext.AnalysisForm.Host.CurrProc.ReportSettings.CustomBPList.Add(item)
            Next index
        End If
    End Sub

    Private Sub ClearCustomBpList()
        If IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc) Then Return

        ' The entry at position 1 is removed until the list is empty.
        Do While AppContext.AppContext.AnalysisForm.Host.CurrProc.ReportSettings.CustomBPList.Get_Count > 0
            AppContext.AppContext.AnalysisForm.Host.CurrProc.ReportSettings.CustomBPList.Remove(1)
        Loop
    End Sub

    ''' <summary>
    ''' Nothing here checks HasSavedSettings. Without an earlier SaveSettings the snapshot holds
    ''' defaults (False, 0, Nothing), and those are what get written.
    ''' </summary>
    Public Sub ApplySavedSettings()
        If IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc) Then Return
        RestoreCustomBps()

        With AppContext.AppContext.AnalysisForm.Host.CurrProc.ReportSettings
            .BlankQC = SavedSettings.BlankQc
            .CutPointsReport = SavedSettings.CutPointsReport
            .D1160Report = SavedSettings.D1160Report
            .D86Report = SavedSettings.D86Report
            .ESTDQC = SavedSettings.EstdQc
            .NOACK = SavedSettings.NoAck
            .MOV_D6417 = SavedSettings.MovD6417
            .FLASH_D56 = SavedSettings.FlashD56
            .FLASH_D93 = SavedSettings.FlashD93
            .FLASH_D3828 = SavedSettings.FlashD3828
            .PlotCalibrationCurve = SavedSettings.PlotCalibrationCurve
            .PrintDistillationCurvesReport = SavedSettings.PrintDistillationCurvesReport
            .PlotBP = SavedSettings.PlotBp
            .PlotGraph = SavedSettings.PlotGraph
            .PrintSimDis = SavedSettings.PrintSimDis
            .PrintSimDis2 = SavedSettings.PrintSimDis2
            .ReferenceQC = SavedSettings.ReferenceQc
            .ReportBPEveryOnePercent = SavedSettings.ReportBpEveryOnePercent
            .ReportBPForMerge = SavedSettings.ReportBpForMerge
            .RTQC = SavedSettings.RtQc
            .ShowFullPathNames = SavedSettings.ShowFullPathNames
            .ShowMaterialLines = SavedSettings.ShowMaterialLines
            .StoreSigBP = SavedSettings.StoreSigBp
            .StoreSigCSV = SavedSettings.StoreSigCsv
            .StoreToASCII = SavedSettings.StoreToAscii
            .StoreToDelim = SavedSettings.StoreToDelim
            .StripTextDateTime = SavedSettings.StripTextDateTime
            .OutputFileSaveReversePctOffs = SavedSettings.OutputFileSaveReversePctOffs
            .ReportTempFandC = SavedSettings.ReportTempFandC 'Report Temps in F&C - Gas Processing Report ONLY
            .CarbonNumberDistributionWeight = SavedSettings.CarbonNumberDistributionWeight
            .StripCommaFromDateTimeFields = SavedSettings.StripCommaFromDateTimeFields
            .D1160Model = SavedSettings.D1160Model
            .D86Model = SavedSettings.D86Model
            .LIMSExportFolder = SavedSettings.LimsExportFolder
            .NumCopies = SavedSettings.NumCopies
            .ReportPrecision = SavedSettings.ReportPrecision
            .TempPrecision = SavedSettings.TempPrecision
            .ReportPercOff = SavedSettings.ReportPercOff
            .RevFinal = SavedSettings.RevFinal
            .RevInit = SavedSettings.RevInit
            .RevInterval = SavedSettings.RevInterval
            .OutputFilePctOffResolution = SavedSettings.OutputFilePctOffResolution

        End With
        AppContext.AppContext.AnalysisForm.Host.CurrProc.ShowTempsBelowCal = SavedSettings.ShowTempsBelowCal
    End Sub

    ''' <summary>
    ''' Every get and set goes straight to the given settings file; this module caches nothing for
    ''' it.
    ''' </summary>
    Public Property OwnerLabel(ByVal settingsFile As IniFile) As String
        Get
            Return SettingsStore.GetOutputFormat(SettingsStore.OutputSetting.OwnerLabel, settingsFile)
        End Get
        Set(ByVal value As String)
            Dim succeeded As Boolean
            SettingsStore.SetOutputFormat(SettingsStore.OutputSetting.OwnerLabel, value, succeeded, settingsFile)
        End Set
    End Property

    Public Property OwnerIndex(ByVal settingsFile As IniFile) As Byte
        Get
            Return SettingsStore.GetOutputByte(SettingsStore.OutputSetting.OwnerIndex, settingsFile)
        End Get
        Set(ByVal value As Byte)
            Dim succeeded As Byte
            ' The byte is stored as text via CStr and read back through GetOutputByte.
            SettingsStore.SetOutputFormatValue(SettingsStore.OutputSetting.OwnerIndex, CStr(value), succeeded, settingsFile)
        End Set
    End Property

    ''' <summary>
    ''' The model name of the exports: the legacy output format that the options page writes.
    ''' </summary>
    Public Function ModelName(ByVal settingsFile As IniFile) As String
        Return LegacyOutputFormat(settingsFile)
    End Function

    Public Function NumberLength(ByVal settingsFile As IniFile) As Byte
        Return LegacyDownloadType(settingsFile)
    End Function

    ''' <summary>
    ''' The format of the legacy output file, one of the names GetOutputFormat accepts.
    ''' </summary>
    Public Function LegacyOutputFormat(ByVal settingsFile As IniFile) As String
        Return SettingsStore.GetOutputFormat(SettingsStore.OutputSetting.LegacyOutputFileFormat, settingsFile)
    End Function

    Public WriteOnly Property OutputFormatMethod(ByVal settingsFile As IniFile) As String
        Set(ByVal value As String)
            Dim succeeded As Boolean
            SettingsStore.SetOutputFormat(SettingsStore.OutputSetting.LegacyOutputFileFormat, value, succeeded, settingsFile)
        End Set
    End Property

    ''' <summary>
    ''' The format of the files downloaded to LIMS: SetBit.On (DownloadFileTypeCSV) for CSV.
    ''' </summary>
    Public Function LegacyDownloadType(ByVal settingsFile As IniFile) As Byte
        Return SettingsStore.GetOutputByte(SettingsStore.OutputSetting.DownloadCSVtoLIMS, settingsFile)
    End Function

    Public WriteOnly Property DownloadCsvFormat(ByVal settingsFile As IniFile) As Byte
        Set(ByVal value As Byte)
            Dim succeeded As Boolean
            SettingsStore.SetOutputFormatValue(SettingsStore.OutputSetting.DownloadCSVtoLIMS, CStr(value), succeeded, settingsFile)
        End Set
    End Property

    ''' <summary>
    ''' When a report is copied to the LIMS folder: the download type that the options page writes.
    ''' </summary>
    Public Function BackupMode(ByVal settingsFile As IniFile) As Byte
        Return LegacyDownloadType(settingsFile)
    End Function

    ''' <summary>
    ''' Members after the first take consecutive values 1 through 10, so inserting or reordering a
    ''' member renumbers everything after it.
    ''' </summary>
    Public Enum ReportNameFormat
        SampleName_mmddyyyy = 0
        SampleName_mmddyyyy_hhmm
        mmddyyyy_SampleName
        mmddyyyy_hhmm_SampleName
        GCFileName_mmddyyyy
        GCFileName_mmddyyyy_hhmm
        mmddyyyy_GCFileName
        mmddyyyy_hhmm_GCFileName
        yyyymmdd_hhmm_SampleName
        yyyymmdd_hhmm_GCFileName
        SampleName_GCFileName_mmddyyyy
    End Enum

    ''' <summary>
    ''' As a value type, it is copied field by field on assignment, so the snapshot does not change
    ''' when the live ReportSettings are edited afterwards.
    ''' </summary>
    Public Structure ReportSettingsSnapshot
        Public BlankQc As Boolean
        Public CutPointsReport As Boolean
        Public D1160Report As Boolean
        Public D86Report As Boolean
        Public EstdQc As Boolean
        Public NoAck As Boolean
        Public MovD6417 As Boolean
        Public FlashD56 As Boolean
        Public FlashD93 As Boolean
        Public FlashD3828 As Boolean
        Public PlotBp As Boolean
        Public PlotGraph As Boolean
        Public PrintSimDis As Boolean
        Public PrintSimDis2 As Boolean
        Public ReferenceQc As Boolean
        Public ReportBpEveryOnePercent As Boolean
        Public ReportBpForMerge As Boolean
        Public RtQc As Boolean
        Public ShowFullPathNames As Boolean
        Public ShowMaterialLines As Boolean
        Public StoreSigBp As Boolean
        Public StoreSigCsv As Boolean
        Public StoreToAscii As Boolean
        Public StoreToDelim As Boolean
        Public StripTextDateTime As Boolean
        Public ShowTempsBelowCal As Boolean
        Public OutputFileSaveCutpoints As Boolean
        Public OutputFileSaveReversePctOffs As Boolean
        Public PlotCalibrationCurve As Boolean
        Public PrintDistillationCurvesReport As Boolean
        Public ReportTempFandC As Boolean
        Public CarbonNumberDistributionWeight As Boolean
        Public StripCommaFromDateTimeFields As Boolean
        Public D1160Model As String
        Public D86Model As String
        Public LimsExportFolder As String
        Public NumCopies As Int32
        Public TempPrecision As Int32
        Public ReportPrecision As Int32
        Public ReportPercOff As Double
        Public RevFinal As Double
        Public RevInit As Double
        Public RevInterval As Double
        Public OutputFilePctOffResolution As Double
        ' Read by GetLogPrefix and GetBackupPrefix, which nothing calls, and by FormatRounded to
        ' choose its lower bound: no report setting holds these.
        Public BackupNumber, LogNumber As Integer
        Public UseLastCellBound As Boolean
        ' The names under which the reports, the main window and the output files read the
        ' settings above.
        ' DecimalPlaces, SeriesIndex, Decimals, AmountDecimals: the temperature precision: the rounding
        ' digits of the temperatures (degree C and F labels, ScaleRound/UnscaleRound, the BP and cut-point lines).
        Public ReadOnly Property DecimalPlaces As Integer
            Get
                Return TempPrecision
            End Get
        End Property
        Public ReadOnly Property SeriesIndex As Integer
            Get
                Return TempPrecision
            End Get
        End Property
        Public ReadOnly Property Decimals As Integer
            Get
                Return TempPrecision
            End Get
        End Property
        Public ReadOnly Property AmountDecimals As Integer
            Get
                Return TempPrecision
            End Get
        End Property
        ' TimeDecimals, DecimalColumn, LabelWidth: the report precision: the digits of the percent and
        ' amount columns, paired with the temperature digits.
        Public ReadOnly Property TimeDecimals As Integer
            Get
                Return ReportPrecision
            End Get
        End Property
        Public ReadOnly Property DecimalColumn As Integer
            Get
                Return ReportPrecision
            End Get
        End Property
        Public ReadOnly Property LabelWidth As Integer
            Get
                Return ReportPrecision
            End Get
        End Property
        ' CopyCount: the copies to print.
        Public ReadOnly Property CopyCount As Integer
            Get
                Return NumCopies
            End Get
        End Property
        ' LimitValue, StartValue: the percent-off increment of the BP listings.
        Public ReadOnly Property LimitValue As Double
            Get
                Return ReportPercOff
            End Get
        End Property
        Public ReadOnly Property StartValue As Double
            Get
                Return ReportPercOff
            End Get
        End Property
        ' ResultsSource: the D86 correlation model of the results table.
        Public ReadOnly Property ResultsSource As String
            Get
                Return D86Model
            End Get
        End Property
        ' ShortResultsSource: the D1160 correlation model of the short results table.
        Public ReadOnly Property ShortResultsSource As String
            Get
                Return D1160Model
            End Get
        End Property
        ' BackupDirectory, ExportPrefix: the LIMS download folder the reports are copied to.
        Public ReadOnly Property BackupDirectory As String
            Get
                Return LimsExportFolder
            End Get
        End Property
        Public ReadOnly Property ExportPrefix As String
            Get
                Return LimsExportFolder
            End Get
        End Property
        ' IncludeResults: the D86 correlation results.
        Public ReadOnly Property IncludeResults As Boolean
            Get
                Return D86Report
            End Get
        End Property
        ' IncludeShortResults: the D1160 correlation results.
        Public ReadOnly Property IncludeShortResults As Boolean
            Get
                Return D1160Report
            End Get
        End Property
        ' IncludeRangeCheck: the NOACK calculation.
        Public ReadOnly Property IncludeRangeCheck As Boolean
            Get
                Return NoAck
            End Get
        End Property
        ' IncludeLimitCheck: the MOV (D6417) calculation.
        Public ReadOnly Property IncludeLimitCheck As Boolean
            Get
                Return MovD6417
            End Get
        End Property
        ' IncludeModelHigh: the D56 flash point.
        Public ReadOnly Property IncludeModelHigh As Boolean
            Get
                Return FlashD56
            End Get
        End Property
        ' IncludeModelMax: the D93 flash point.
        Public ReadOnly Property IncludeModelMax As Boolean
            Get
                Return FlashD93
            End Get
        End Property
        ' IncludeModelSlope: the D3828 flash point.
        Public ReadOnly Property IncludeModelSlope As Boolean
            Get
                Return FlashD3828
            End Get
        End Property
        ' IncludeCharts: the percent off vs BP pages.
        Public ReadOnly Property IncludeCharts As Boolean
            Get
                Return PrintSimDis
            End Get
        End Property
        ' IncludeCutPoints: the BP vs percent off pages (the reverse percent offs).
        Public ReadOnly Property IncludeCutPoints As Boolean
            Get
                Return PrintSimDis2
            End Get
        End Property
        ' IncludeCutPointReport: the cut points.
        Public ReadOnly Property IncludeCutPointReport As Boolean
            Get
                Return CutPointsReport
            End Get
        End Property
        ' IncludeSecondaryReport: the cut points by carbon number.
        Public ReadOnly Property IncludeSecondaryReport As Boolean
            Get
                Return CarbonNumberDistributionWeight
            End Get
        End Property
        ' IncludeImages: the chromatogram image.
        Public ReadOnly Property IncludeImages As Boolean
            Get
                Return PlotGraph
            End Get
        End Property
        ' ShowBaseline: the material lines of the chart image.
        Public ReadOnly Property ShowBaseline As Boolean
            Get
                Return ShowMaterialLines
            End Get
        End Property
        ' ShowReference: the SimDis curve of the chart image.
        Public ReadOnly Property ShowReference As Boolean
            Get
                Return PlotBp
            End Get
        End Property
        ' ShowOverlay: the calibration curve overlaid on the chart image.
        Public ReadOnly Property ShowOverlay As Boolean
            Get
                Return PlotCalibrationCurve
            End Get
        End Property
        ' ReloadCurves: the distillation curves.
        Public ReadOnly Property ReloadCurves As Boolean
            Get
                Return PrintDistillationCurvesReport
            End Get
        End Property
        ' IsEnabled: the RT mix QC report.
        Public ReadOnly Property IsEnabled As Boolean
            Get
                Return RtQc
            End Get
        End Property
        ' AutoSave, HasSavedSettings: the blank QC report.
        Public ReadOnly Property AutoSave As Boolean
            Get
                Return BlankQc
            End Get
        End Property
        Public ReadOnly Property HasSavedSettings As Boolean
            Get
                Return BlankQc
            End Get
        End Property
        ' AutoCalculateWithDefault: the ESTD QC report.
        Public ReadOnly Property AutoCalculateWithDefault As Boolean
            Get
                Return EstdQc
            End Get
        End Property
        ' UseEdCheckSet, UseIonCheckSet: the reference (RGO) QC report.
        Public ReadOnly Property UseEdCheckSet As Boolean
            Get
                Return ReferenceQc
            End Get
        End Property
        Public ReadOnly Property UseIonCheckSet As Boolean
            Get
                Return ReferenceQc
            End Get
        End Property
        ' AuditEnabled: temperatures in F and C: the second report layout.
        Public ReadOnly Property AuditEnabled As Boolean
            Get
                Return ReportTempFandC
            End Get
        End Property
        ' NormalizeTime: the commas taken out of the date and time fields.
        Public ReadOnly Property NormalizeTime As Boolean
            Get
                Return StripCommaFromDateTimeFields
            End Get
        End Property
        ' ExportDetailed: the results saved to ASCII.
        Public ReadOnly Property ExportDetailed As Boolean
            Get
                Return StoreToAscii
            End Get
        End Property
        ' ExportSummary: the results saved to CSV.
        Public ReadOnly Property ExportSummary As Boolean
            Get
                Return StoreToDelim
            End Get
        End Property
        ' ExportCalibration: the results saved to the detailed CSV.
        Public ReadOnly Property ExportCalibration As Boolean
            Get
                Return StoreSigCsv
            End Get
        End Property
        ' IncludeCurve: the detector signal values in the detailed CSV.
        Public ReadOnly Property IncludeCurve As Boolean
            Get
                Return StoreSigBp
            End Get
        End Property
    End Structure

    Public Enum SettingSlot
        First = 0
        Second = 1
        Third = 2
        Fourth = 3
        Fifth = 4
        Sixth = 5
        Seventh = 6
    End Enum

End Module
