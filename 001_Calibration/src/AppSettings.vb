Imports System.Globalization

''' <summary>
''' Settings of the analysis, the procedure and the reports. The working copies (ActiveOptions,
''' DisplayOptions, ReportTarget, ExclusionItems, QuenchRanges, OptionState, SavedCutPoints,
''' ReportSelection) are filled from and stored back into the current procedure; the entries
''' taking an IniFile read and write the settings file through SettingsStore.
''' </summary>
Partial Public NotInheritable Class AppSettings

#Region "Defaults"
    ''' <summary>
    ''' The public constants below are aliases of the Default* values, so changing a Default*
    ''' changes its alias too; CompareLastNumberOfSlices is 10 through this one.
    ''' </summary>
    Public Const DefaultAnalysisMethodSliceFactor As Integer = 10
    Public Const CompareLastNumberOfSlices As Integer = DefaultAnalysisMethodSliceFactor
    ''' <summary>
    ''' A 5 percent maximum difference from the blank by default, also published as
    ''' MaxPercentDiffFromBlank.
    ''' </summary>
    Public Const DefaultAnalysisMethodBlankMaxPerDiff As Double = 5
    Public Const MaxPercentDiffFromBlank As Double = DefaultAnalysisMethodBlankMaxPerDiff
    ''' <summary>
    ''' All four IBP and FBP restrict and over-material defaults are 0.
    ''' </summary>
    Public Const DefaultAnalysisMethodIBPRestrictVal As Double = 0
    Public Const DefaultAnalysisMethodIBPOverMaterialValue As Double = 0
    Public Const DefaultAnalysisMethodFBPRestrictVal As Double = 0
    Public Const DefaultAnalysisMethodFBPOverMaterialValue As Double = 0
    ''' <summary>
    ''' Start and end slope factors are both 0.0001, and each carries three alias names below.
    ''' </summary>
    Public Const DefaultASTMStartSlopeFactor As Double = 0.0001
    Public Const DefaultASTMEndSlopeFactor As Double = 0.0001
    Public Const RestrictStartSlopePercent As Double = DefaultASTMStartSlopeFactor
    Public Const RestrictEndSlopePercent As Double = DefaultASTMEndSlopeFactor
    Public Const SlopeStartPercent As Double = DefaultASTMStartSlopeFactor
    Public Const SlopeEndPercent As Double = DefaultASTMEndSlopeFactor
    Public Const DefaultAnalysisMethodValidArea As Double = 0
    Public Const MinimumValidSampleArea As Double = DefaultAnalysisMethodValidArea
    ''' <summary>
    ''' 0.5 and 99.5 are the IBP and FBP definitions as percent off, the values that MethodSettings
    ''' exposes as StartTime and EndTime when set to them; being Private, they are visible only
    ''' inside AppSettings.
    ''' </summary>
    Private Const DefaultIbpDefinition As Double = 0.5
    Private Const DefaultFbpDefinition As Double = 99.5
    ' Lowest and highest temperature a limit may take.
    Public Const LowestLimitTemperature As Double = -100
    Public Const HighestLimitTemperature As Double = 1400
    ''' <summary>
    ''' The baseline load time bounds reuse the temperature limits, so they are -100 and 1400 as
    ''' well and move with them.
    ''' </summary>
    Public Const BaselineLoadTimeMin As Double = LowestLimitTemperature
    Public Const BaselineLoadTimeMax As Double = HighestLimitTemperature
#End Region

#Region "Working copies"
    ''' <summary>
    ''' Working copies declared without New are Nothing until filled; ReportSelection, OptionState
    ''' and the info objects below are created with the class.
    ''' </summary>
    Public Shared ActiveOptions As MethodSettings
    Public Shared DisplayOptions As BlankSettings
    Public Shared ReportTarget As EstdSettings
    Public Shared CurrentSnapshot As AnalysisSnapshot
    Public Shared ReportSelection As New RgoInfo
    ''' <summary>
    ''' NoiseWindows returns this array itself, slot 0 included, while ExcludedIntervals and
    ''' Exclusions return a filtered copy.
    ''' </summary>
    Public Shared ExclusionItems As SDProcLib.ExclusionItem()
    Public Shared QuenchRanges As SDProcLib.QuenchItem()
    Public Shared OptionState As New QuenchState
    Public Shared SavedCutPoints As SDProcLib.CutPointItem()
    Public Shared UserAccess As New AccessInfo
    ''' <summary>
    ''' CurrentMethod is an AccessInfo, so its Level is the same technician analysis mode as
    ''' UserAccess.Level.
    ''' </summary>
    Public Shared CurrentMethod As New AccessInfo
    Public Shared Instrument As New InstrumentInfo
    ' The set-EOM-at-FET switch (FileCodeSettings.SetEOMatFET) and the include-FBP switch (FileCodeSettings.IncludeFBP) under the names the EOM
    ' button and the calibration report read.
    Public Shared MethodOptions As New ModeInfo(Function() FileCodeSettings.SetEOMatFET)
    ''' <summary>
    ''' Both lambdas go through FileCodeSettings, so every read of Mode reloads the settings file
    ''' named by the main form.
    ''' </summary>
    Public Shared ViewOptions As New ModeInfo(Function() FileCodeSettings.IncludeFBP)
    Public Shared Definition As New MatrixDefinition
    Public Shared oglb_TrajObjective As New ObjectiveInfo
    ' The fixed and calculated flags of the SOM, EOM, expected IBP and expected FBP under the
    ' names that the process dump (ReportWriter.ProcessDump.vb) and its twin WriteReport2 read.
    Public Shared ReadOnly Property HasDepth As Boolean
        Get
            Return IsLowerFixed()
        End Get
    End Property
    Public Shared ReadOnly Property HasDepthOverride As Boolean
        Get
            Return IsLowerCalculated()
        End Get
    End Property
    Public Shared ReadOnly Property HasRange As Boolean
        Get
            Return IsUpperFixed()
        End Get
    End Property
    Public Shared ReadOnly Property HasRangeOverride As Boolean
        Get
            Return IsUpperCalculated()
        End Get
    End Property
    Public Shared ReadOnly Property HasLoad As Boolean
        Get
            Return IsStartFixed()
        End Get
    End Property
    Public Shared ReadOnly Property HasLoadOverride As Boolean
        Get
            Return IsStartCalculated()
        End Get
    End Property
    Public Shared ReadOnly Property HasCount As Boolean
        Get
            Return IsEndFixed()
        End Get
    End Property
    Public Shared ReadOnly Property HasCountOverride As Boolean
        Get
            Return IsEndCalculated()
        End Get
    End Property
    ''' <summary>
    ''' Filled by LoadRunSettings, which replaces both with new objects on every load rather than
    ''' updating them in place.
    ''' </summary>
    Private Shared _codes As FileCodes
    Private Shared _runLimits As RunSettings

    ''' <summary>
    ''' File code lists and run flags of the settings file, read anew on each use like the other
    ''' settings entries, so a save from the Options dialog is seen at once.
    ''' </summary>
    Public Shared ReadOnly Property FileCodeSettings As FileCodes
        Get
            ' A new FileCodes comes back on each read, so a reference kept from an earlier read
            ' keeps the old values, and reading two fields in one expression loads the file twice.
            ' With no settings path, the strings are Nothing and the flags are 0.
            LoadRunSettings()
            Return _codes
        End Get
    End Property

    Public Shared ReadOnly Property RunLimits As RunSettings
        Get
            ' Goes through the same reload as FileCodeSettings and so also replaces _codes. With
            ' no settings path, MinimumRunMinutes is 0 and ResultsTableMode is 0.
            LoadRunSettings()
            Return _runLimits
        End Get
    End Property

    ' The exclusion and quench ranges under the names the calculations use.
    Public Shared ReadOnly Property NoiseWindows As SDProcLib.ExclusionItem()
        Get
            Return ExclusionItems
        End Get
    End Property

    Public Shared ReadOnly Property GainProfile As SDProcLib.QuenchItem()
        Get
            Return QuenchRanges
        End Get
    End Property

    ''' <summary>ExclusionItems without its unused slot 0, indexed from 0.</summary>
    Public Shared ReadOnly Property ExcludedIntervals As SDProcLib.ExclusionItem()
        Get
            ' Drops every Nothing slot, not only slot 0, so {Nothing, a, Nothing, b} gives {a, b}.
            ' Each call builds a new array, so writes to it do not reach ExclusionItems. An array
            ' of only Nothing gives an empty array, and a Nothing field gives Nothing.
            If ExclusionItems Is Nothing Then Return Nothing
            Return ExclusionItems.Where(Function(x) x IsNot Nothing).ToArray()
        End Get
    End Property

    Public Shared ReadOnly Property Exclusions As SDProcLib.ExclusionItem()
        Get
            Return ExcludedIntervals
        End Get
    End Property
#End Region

#Region "Settings file entries"
    ''' <summary>
    ''' Thin forwarder so the entries below name only the setting; ini is passed through unchanged.
    ''' </summary>
    Private Shared Function ProcByte(ByVal setting As SettingsStore.ProcessingSetting, ByVal ini As IniFile) As Byte
        Return SettingsStore.GetProcessingByte(setting, ini)
    End Function

    ''' <summary>
    ''' The succeeded flag that SettingsStore sets stays local, so a setter gives its caller no sign
    ''' of whether the write took.
    ''' </summary>
    Private Shared Sub SetProc(ByVal setting As SettingsStore.ProcessingSetting, ByVal value As String, ByVal ini As IniFile)
        Dim succeeded As Boolean
        SettingsStore.SetProcessingValue(setting, value, succeeded, ini)
    End Sub

    Public Shared Property DefaultProcedureFilePath(ByVal settingsFile As IniFile) As String
        Get
            Return SettingsStore.GetProcessingString(SettingsStore.ProcessingSetting.DefaultPRCFile, settingsFile)
        End Get
        Set(ByVal value As String)
            SetProc(SettingsStore.ProcessingSetting.DefaultPRCFile, value, settingsFile)
        End Set
    End Property

    ''' <summary>
    ''' Second name for DefaultProcedureFilePath; both read and write the same DefaultPRCFile entry.
    ''' </summary>
    Public Shared Property DefaultProcedureFile(ByVal settingsFile As IniFile) As String
        Get
            Return DefaultProcedureFilePath(settingsFile)
        End Get
        Set(ByVal value As String)
            DefaultProcedureFilePath(settingsFile) = value
        End Set
    End Property

    Public Shared Property AutoLoadDefaultProcedure(ByVal settingsFile As IniFile) As Byte
        Get
            Return ProcByte(SettingsStore.ProcessingSetting.AutoLoad, settingsFile)
        End Get
        Set(ByVal value As Byte)
            SetProc(SettingsStore.ProcessingSetting.AutoLoad, CStr(value), settingsFile)
        End Set
    End Property

    ''' <summary>
    ''' Returns the same value as AutoLoadDefaultProcedure, read only.
    ''' </summary>
    Public Shared Function StartupAction(ByVal settingsFile As IniFile) As Byte
        Return AutoLoadDefaultProcedure(settingsFile)
    End Function

    Public Shared Property MinimumRunTime(ByVal settingsFile As IniFile) As Double
        Get
            Return SettingsStore.GetProcessingDouble(SettingsStore.ProcessingSetting.MinimumRunTime, settingsFile)
        End Get
        Set(ByVal value As Double)
            ' Written with the invariant culture, so 2.5 is stored as "2.5" whatever the machine's
            ' locale.
            SetProc(SettingsStore.ProcessingSetting.MinimumRunTime, value.ToString(CultureInfo.InvariantCulture), settingsFile)
        End Set
    End Property

    ''' <summary>
    ''' The key is BlankSamplePointOffset; LoadRunSettings copies its value into
    ''' FileCodes.BlankSamplePointDifference.
    ''' </summary>
    Public Shared Property BlankAndSamplePointCountDifference(ByVal settingsFile As IniFile) As Integer
        Get
            Return SettingsStore.GetProcessingInt(SettingsStore.ProcessingSetting.BlankSamplePointOffset, settingsFile)
        End Get
        Set(ByVal value As Integer)
            SetProc(SettingsStore.ProcessingSetting.BlankSamplePointOffset, CStr(value), settingsFile)
        End Set
    End Property

    Public Shared Property DoNotAllowManualSOMandEOMAdjustment(ByVal settingsFile As IniFile) As Byte
        Get
            Return ProcByte(SettingsStore.ProcessingSetting.ForbidManualMoves, settingsFile)
        End Get
        Set(ByVal value As Byte)
            SetProc(SettingsStore.ProcessingSetting.ForbidManualMoves, CStr(value), settingsFile)
        End Set
    End Property

    ''' <summary>
    ''' The stored switch ends up in FileCodes.ShowWarningsByDefault, and from there it decides
    ''' ResultsTableMode and MatrixDefinition.MatrixTypeToUse.
    ''' </summary>
    Public Shared Property ShowWarningsByDefault(ByVal settingsFile As IniFile) As Byte
        Get
            Return ProcByte(SettingsStore.ProcessingSetting.ShowWarningsByDefault, settingsFile)
        End Get
        Set(ByVal value As Byte)
            SetProc(SettingsStore.ProcessingSetting.ShowWarningsByDefault, CStr(value), settingsFile)
        End Set
    End Property

    Public Shared Property ManuallyRecalculateResultsAfterSOMandEOMAdjustment(ByVal settingsFile As IniFile) As Byte
        Get
            Return ProcByte(SettingsStore.ProcessingSetting.ManualRecalc, settingsFile)
        End Get
        Set(ByVal value As Byte)
            SetProc(SettingsStore.ProcessingSetting.ManualRecalc, CStr(value), settingsFile)
        End Set
    End Property

    Public Shared Property DefaultTemperatureIsCelsius(ByVal settingsFile As IniFile) As Byte
        Get
            Return ProcByte(SettingsStore.ProcessingSetting.AlwaysCelsius, settingsFile)
        End Get
        Set(ByVal value As Byte)
            SetProc(SettingsStore.ProcessingSetting.AlwaysCelsius, CStr(value), settingsFile)
        End Set
    End Property

    ''' <summary>0 for Celsius, any other value for Fahrenheit: the stored default unit
    ''' (AlwaysCelsius, the options page's Celsius box, 1 when checked) turned round.</summary>
    Public Shared Function TemperatureUnit(ByVal settingsFile As IniFile) As Byte
        ' A stored 1 gives 0 (Celsius) and a stored 0 gives 1. Any other stored value, such as 2,
        ' also gives 0, because only 0 is tested.
        Return CByte(If(DefaultTemperatureIsCelsius(settingsFile) = 0, 1, 0))
    End Function

    ''' <summary>
    ''' Read into FileCodes.SetEOMatFET and shown through MethodOptions.Mode.
    ''' </summary>
    Public Shared Property D7169SetEOMatFEt(ByVal settingsFile As IniFile) As Byte
        Get
            Return ProcByte(SettingsStore.ProcessingSetting.D7169SetEOMatFET, settingsFile)
        End Get
        Set(ByVal value As Byte)
            SetProc(SettingsStore.ProcessingSetting.D7169SetEOMatFET, CStr(value), settingsFile)
        End Set
    End Property

    ''' <summary>
    ''' Read into FileCodes.IncludeFBP and shown through ViewOptions.Mode.
    ''' </summary>
    Public Shared Property D7169IncludeFBP(ByVal settingsFile As IniFile) As Byte
        Get
            Return ProcByte(SettingsStore.ProcessingSetting.D7169IncludeFBP, settingsFile)
        End Get
        Set(ByVal value As Byte)
            SetProc(SettingsStore.ProcessingSetting.D7169IncludeFBP, CStr(value), settingsFile)
        End Set
    End Property

    ''' <summary>
    ''' The four code lists are read and written as whole strings; nothing here checks the '^'
    ''' separators.
    ''' </summary>
    Public Shared Property BlankCodes(ByVal settingsFile As IniFile) As String
        Get
            Return SettingsStore.GetProcessingString(SettingsStore.ProcessingSetting.BlankCodes, settingsFile)
        End Get
        Set(ByVal value As String)
            SetProc(SettingsStore.ProcessingSetting.BlankCodes, value, settingsFile)
        End Set
    End Property

    Public Shared Property RTMixCodes(ByVal settingsFile As IniFile) As String
        Get
            Return SettingsStore.GetProcessingString(SettingsStore.ProcessingSetting.RTMixCodes, settingsFile)
        End Get
        Set(ByVal value As String)
            SetProc(SettingsStore.ProcessingSetting.RTMixCodes, value, settingsFile)
        End Set
    End Property

    Public Shared Property ReferenceCodes(ByVal settingsFile As IniFile) As String
        Get
            Return SettingsStore.GetProcessingString(SettingsStore.ProcessingSetting.ReferenceCodes, settingsFile)
        End Get
        Set(ByVal value As String)
            SetProc(SettingsStore.ProcessingSetting.ReferenceCodes, value, settingsFile)
        End Set
    End Property

    Public Shared Property ESTDCodes(ByVal settingsFile As IniFile) As String
        Get
            Return SettingsStore.GetProcessingString(SettingsStore.ProcessingSetting.ESTDCodes, settingsFile)
        End Get
        Set(ByVal value As String)
            SetProc(SettingsStore.ProcessingSetting.ESTDCodes, value, settingsFile)
        End Set
    End Property

    ''' <summary>Reads the file code lists and run limits from the settings file of the main form.</summary>
    Private Shared Sub LoadRunSettings()
        ' The objects are created first, so when there is no settings path the method returns with
        ' empty defaults rather than values from an earlier load.
        _codes = New FileCodes
        _runLimits = New RunSettings
        Dim path As String = AppContext.AppContext.AnalysisForm.ActiveTitle
        ' A Nothing or empty ActiveTitle stops the load right after the reset.
        If String.IsNullOrEmpty(path) Then Return
        ' One IniFile serves every read of this load.
        Dim ini As New IniFile(path)
        _codes.ReferenceCodes = ReferenceCodes(ini)
        _codes.BlankCodes = BlankCodes(ini)
        _codes.RTMixCodes = RTMixCodes(ini)
        _codes.ESTDCodes = ESTDCodes(ini)
        _codes.SetEOMatFET = D7169SetEOMatFEt(ini)
        _codes.IncludeFBP = D7169IncludeFBP(ini)
        _codes.ShowWarningsByDefault = ShowWarningsByDefault(ini)
        _codes.BlankSamplePointDifference = BlankAndSamplePointCountDifference(ini)
        _runLimits.MinimumRunMinutes = MinimumRunTime(ini)
        ' AutoCalc has no named property, so it is read through ProcByte directly.
        _runLimits.CalculationMode = ProcByte(SettingsStore.ProcessingSetting.AutoCalc, ini)
        ' The page after a load follows the switch as RefreshResultsView reads it: with ShowWarningsByDefault = 0 the
        ' warnings page when there are warnings (LoadFileAndRefresh's first page, under e_ResultsTable).
        _runLimits.ResultsTableMode = CType(If(_codes.ShowWarningsByDefault = 0, ENUM_RESULTSTABLEVISIBLE_T.e_ResultsTable, 0), ENUM_RESULTSTABLEVISIBLE_T)
    End Sub

    ''' <summary>Rereads the start-up settings (file codes and run limits).</summary>
    Public Shared Sub RunStartupAction()
        ' Same reload as any read of FileCodeSettings or RunLimits, without returning a value.
        LoadRunSettings()
    End Sub

    ' Entries of the analysis snapshot: the key is the entry's own name, in the processing section.
    Private Shared Function Entry(ByVal ini As IniFile, ByVal key As String) As String
        ' The section name comes from resource 194401. A missing key gives the empty string, which
        ' the readers below turn into 0, False or "".
        Return ini.ReadString(ResourceStrings.GetString(194401), key, "")
    End Function

    Private Shared Function EntryDouble(ByVal ini As IniFile, ByVal key As String) As Double
        Dim ret As Double = 0
        ' TryParse leaves ret at 0 when the text is empty or not a number. With NumberStyles.Any
        ' under the invariant culture, a comma is a thousands separator, so "1,5" reads as 15 and
        ' "1.5" as 1.5.
        Double.TryParse(Entry(ini, key), NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    Private Shared Function EntryFlag(ByVal ini As IniFile, ByVal key As String) As Boolean
        Dim text As String = Entry(ini, key)
        Dim number As Double, flag As Boolean
        ' The number test runs first: "1" or "-2" give True and "0" gives False. Otherwise a
        ' Boolean text is tried, so "True" or "true" give True. Empty, "False" or any other text
        ' give False.
        Return (Double.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, number) AndAlso number <> 0) OrElse (Boolean.TryParse(text, flag) AndAlso flag)
    End Function

    ''' <summary>
    ''' Each reader below passes its own name as the key in the processing section, so a renamed
    ''' function must keep the old key text to find stored entries.
    ''' </summary>
    Public Shared Function AnalysisSOMForceValue(ByVal ini As IniFile) As Double
        Return EntryDouble(ini, "AnalysisSOMForceValue")
    End Function

    Public Shared Function AnalysisSOMRestrictValue(ByVal ini As IniFile) As Double
        Return EntryDouble(ini, "AnalysisSOMRestrictValue")
    End Function

    Public Shared Function AnalysisBaselineExpectedIBP(ByVal ini As IniFile) As Double
        Return EntryDouble(ini, "AnalysisBaselineExpectedIBP")
    End Function

    Public Shared Function AnalysisBaselineExpectedFBP(ByVal ini As IniFile) As Double
        Return EntryDouble(ini, "AnalysisBaselineExpectedFBP")
    End Function

    Public Shared Function AnalysisBaselineFBPWindow(ByVal ini As IniFile) As Double
        Return EntryDouble(ini, "AnalysisBaselineFBPWindow")
    End Function

    Public Shared Function AnalysisMinValidSampleArea(ByVal ini As IniFile) As Double
        Return EntryDouble(ini, "AnalysisMinValidSampleArea")
    End Function

    Public Shared Function AnalysisIBPDefinition(ByVal ini As IniFile) As Double
        Return EntryDouble(ini, "AnalysisIBPDefinition")
    End Function

    Public Shared Function AnalysisUsePeakAreas(ByVal ini As IniFile) As Boolean
        Return EntryFlag(ini, "AnalysisUsePeakAreas")
    End Function

    Public Shared Function AnalysisSaveExpectedIBPandFBP(ByVal ini As IniFile) As Boolean
        Return EntryFlag(ini, "AnalysisSaveExpectedIBPandFBP")
    End Function

    Public Shared Function AnalysisCalculateBaslineZeroAndSubtract(ByVal ini As IniFile) As Boolean
        Return EntryFlag(ini, "AnalysisCalculateBaslineZeroAndSubtract")
    End Function

    Public Shared Function AnalysisCompareLastNumberOfSlices(ByVal ini As IniFile) As Integer
        ' CInt rounds a tie to the nearest even number: 10.4 gives 10, 2.5 gives 2 and 3.5 gives
        ' 4. A missing entry gives 0, not the default slice count of 10, and a value beyond the
        ' Integer range throws OverflowException.
        Return CInt(EntryDouble(ini, "AnalysisCompareLastNumberOfSlices"))
    End Function

    ''' <summary>
    ''' Text entries come back as stored, with "" when the key is absent.
    ''' </summary>
    Public Shared Function AnalysisProcDescription(ByVal ini As IniFile) As String
        Return Entry(ini, "AnalysisProcDescription")
    End Function

    Public Shared Function AnalysisProcName(ByVal ini As IniFile) As String
        Return Entry(ini, "AnalysisProcName")
    End Function

    Public Shared Function AnalysisOperator(ByVal ini As IniFile) As String
        Return Entry(ini, "AnalysisOperator")
    End Function

    ' Temperature ranges of the reference methods, shown by the method picker.
    Private Shared Function Range(ByVal setting As SettingsStore.ReferenceMethodRange, ByVal ini As IniFile) As String
        Return SettingsStore.GetMethodRange(setting, ini)
    End Function

    ''' <summary>
    ''' Each reference method reader passes the ReferenceMethodRange member that carries its own
    ''' name.
    ''' </summary>
    Public Shared Function D7096MaxF(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7096MaxF, ini)
    End Function

    Public Shared Function D2887MaxF(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D2887MaxF, ini)
    End Function

    Public Shared Function D7798MaxF(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7798MaxF, ini)
    End Function

    Public Shared Function D7213MinF(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7213MinF, ini)
    End Function

    Public Shared Function D7213MaxF(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7213MaxF, ini)
    End Function

    Public Shared Function D7500MinF(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7500MinF, ini)
    End Function

    Public Shared Function D7500MaxF(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7500MaxF, ini)
    End Function

    Public Shared Function D6352MinF(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D6352MinF, ini)
    End Function

    Public Shared Function D6352MaxF(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D6352MaxF, ini)
    End Function

    Public Shared Function D7096MinComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7096MinComp, ini)
    End Function

    Public Shared Function D7096MaxComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7096MaxComp, ini)
    End Function

    Public Shared Function D2887MinComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D2887MinComp, ini)
    End Function

    Public Shared Function D2887MaxComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D2887MaxComp, ini)
    End Function

    Public Shared Function D7798MinComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7798MinComp, ini)
    End Function

    Public Shared Function D7798MaxComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7798MaxComp, ini)
    End Function

    Public Shared Function D7213MinComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7213MinComp, ini)
    End Function

    Public Shared Function D7213MaxComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7213MaxComp, ini)
    End Function

    Public Shared Function D7500MinComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7500MinComp, ini)
    End Function

    Public Shared Function D7500MaxComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7500MaxComp, ini)
    End Function

    Public Shared Function D6352MinComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D6352MinComp, ini)
    End Function

    Public Shared Function D6352MaxComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D6352MaxComp, ini)
    End Function

    Public Shared Function D7169MinComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7169MinComp, ini)
    End Function

    Public Shared Function D7169MaxComp(ByVal ini As IniFile) As String
        Return Range(SettingsStore.ReferenceMethodRange.D7169MaxComp, ini)
    End Function

    ' General entries of the main form's settings file, keyed by their own names.
    Private Shared Function GeneralEntry(ByVal key As String) As String
        ' Returns Nothing when no settings file is named and the empty string when the file lacks
        ' the key, so callers can tell the two apart.
        Dim path As String = AppContext.AppContext.AnalysisForm.ActiveTitle
        If String.IsNullOrEmpty(path) Then Return Nothing
        ' The section name comes from resource 194476, a different resource from the one Entry
        ' reads.
        Return New IniFile(path).ReadString(ResourceStrings.GetString(194476), key, "")
    End Function

    Public Shared Function GetCoordinateMode() As String
        Return GeneralEntry("CoordinateMode")
    End Function

    Public Shared Function GetSystemType() As String
        Return GeneralEntry("SystemType")
    End Function

    ''' <summary>The current procedure's file, which holds the procedure-level user applications;
    ''' Nothing when no procedure is loaded.</summary>
    Public Shared Function CurrentProcedureFile() As String
        Dim host As DragonSD_AX.SDMain = AppContext.AppContext.AnalysisForm.Host
        ' OrElse stops at a Nothing host, so CurrProc is read only on an existing host; either one
        ' being Nothing gives Nothing.
        If IsNothing(host) OrElse IsNothing(host.CurrProc) Then Return Nothing
        Return host.CurrProc.FileName
    End Function
#End Region

End Class
