Partial Public NotInheritable Class AppSettings

    ''' <summary>
    ''' The analysis method: the Analysis* fields hold the applied settings (read from the
    ''' procedure or taken from the settings page), the CurrAnalysis* fields what the page shows.
    ''' The other names read the applied settings under the names the calculations use.
    ''' </summary>
    Public NotInheritable Class MethodSettings
        Public SourceName As String
        ''' <summary>
        ''' The applied fields are plain public fields with no change notice: every property below
        ''' reads them at the moment it is called, so a write here is seen by the next read of any
        ''' alias.
        ''' </summary>
        Public AnalysisProcName, AnalysisProcDescription, AnalysisOperator As String
        ''' <summary>
        ''' AnalysisUseCelcius alone drives a long list of aliases below. ZuluTime, UseBpc,
        ''' IsMetric, DisplayDegC and others return it, and UseFahrenheit and ReverseColumns return
        ''' its negation, so changing its meaning changes all of them at once.
        ''' </summary>
        Public AnalysisUseCelcius, AnalysisCalculateBaslineZeroAndSubtract, AnalysisUsePeakAreas, AnalysisSaveExpectedIBPandFBP As Boolean
        ''' <summary>
        ''' The four SOM flags pair with the SOM* properties by position, not by name: ToTemp is
        ''' SOMRestrictTemp, ToVapPress is SOMRestrictTime, ToEnergyTotal is SOMForceTemp and
        ''' ToEnergySpecific is SOMForceTime. The last two decide whether LowerBound takes the force
        ''' value.
        ''' </summary>
        Public AnalysisSOMRestrictToTemp, AnalysisSOMRestrictToVapPress, AnalysisSOMRestrictToEnergyTotal, AnalysisSOMRestrictToEnergySpecific As Boolean
        ''' <summary>
        ''' Same pairing for the EOM: ToEnergyTotal and ToEnergySpecific are EOMForceTemp and
        ''' EOMForceTime, and either of them being True makes UpperBound take EOMForceValue.
        ''' </summary>
        Public AnalysisEOMRestrictToTemp, AnalysisEOMRestrictToVapPress, AnalysisEOMRestrictToEnergyTotal, AnalysisEOMRestrictToEnergySpecific As Boolean
        ''' <summary>
        ''' An Integer slice count; CheckWindow and PointCount return it as is, while MaxValue
        ''' widens it to Double, so 10 reads as 10.0 there.
        ''' </summary>
        Public AnalysisCompareLastNumberOfSlices As Integer
        ''' <summary>
        ''' The restrict and force values are kept side by side; the value aliases return each one
        ''' directly, and only LowerBound and UpperBound choose between them by the force flags.
        ''' </summary>
        Public AnalysisMaxPercentDiifFromBlank, AnalysisSOMRestrictValue, AnalysisSOMForceValue, AnalysisEOMRestrictValue, AnalysisEOMForceValue As Double
        Public AnalysisBaselineExpectedIBP, AnalysisBaselineIBPWindow, AnalysisBaselineExpectedFBP, AnalysisBaselineFBPWindow As Double
        ''' <summary>
        ''' The IBP and FBP definitions are read under many names (StartTime, InitialPercent,
        ''' InitialCut, RangeStart; EndTime, StopTime, TargetValue, RangeLimit, FinalPercent,
        ''' FinalCut, RangeEnd), while the slope percents are read only as IbpThreshold and
        ''' FbpThreshold.
        ''' </summary>
        Public AnalysisSlopeStartPercent, AnalysisSlopeEndPercent, AnalysisMinValidSampleArea, AnalysisIBPDefinition, AnalysisFBPDefinition As Double

        ''' <summary>
        ''' No property of this class reads a CurrAnalysis* field, so every alias keeps returning
        ''' the applied Analysis* values whatever these fields hold.
        ''' </summary>
        Public CurrAnalysisMethodName, CurrAnalysisMethodDescription, CurrAnalysisOperator As String
        Public CurrAnalysisTemperatureCelciusEnabled, CurrAnalysisCalcBaselineZeroAndSubtractEnabled, CurrAnalysisUsePeakAreas As Boolean
        Public CurrAnalysisLastSliceDefault As Integer
        ''' <summary>
        ''' Only CurrAnalysisMaxPercentUpdate is nullable here; the four SOM/EOM values after it
        ''' take the plain Double at the end of the line and start at 0, not Nothing.
        ''' </summary>
        Public CurrAnalysisMaxPercentUpdate As Double?, CurrAnalysisSOMRestrictValue, CurrAnalysisSOMForceValue, CurrAnalysisEOMRestrictValue, CurrAnalysisEOMForceValue As Double
        Public CurrAnalysisProcExpectedIBP, CurrAnalysisProcIBPWindow, CurrAnalysisProcExpectedFBP, CurrAnalysisProcFBPWindow As Double
        ''' <summary>
        ''' Here the two slope percents are plain Double and only CurrAnalysisProcMinValidSampleArea
        ''' is Double?, so the area alone can hold Nothing.
        ''' </summary>
        Public CurrAnalysisSlopeStartPercent, CurrAnalysisSlopeEndPercent As Double, CurrAnalysisProcMinValidSampleArea As Double?
        Public CurrAnalysisResultsIbpDefinition, CurrAnalysisResultsFbpDefinition As Double

        ' Options of the method that the procedure does not hold.
        Public ScaleFactor, OptionalValue, Threshold As Double
        ''' <summary>
        ''' DT_F and DT_C are separate fields; nothing in this class derives one from the other, so
        ''' each must be set on its own.
        ''' </summary>
        Public RatioValue, DT_F, DT_C As Double

        ' The names of the detailed report (ReportWriter.9) and of the process dump
        ' (ReportWriter.16), read as their twins read the applied settings: ZuluTime picks the
        ' unit heading as AnalysisUseCelcius does in ReportWriter.8, StopTime and TargetValue are the FBP definition
        ' (AnalysisFBPDefinition in ReportWriter.8 and CollectBreakpointLinesDetailed); IsEnabled, MaxValue and the
        ' Depth/Range/Load/Count values are what WriteReport2 shows in their places (IncludeBaseline,
        ' PointCount, LowerBound, UpperBound, StartValue, EndValue).
        Public ReadOnly Property ZuluTime As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        Public ReadOnly Property IsEnabled As Boolean
            Get
                Return AnalysisCalculateBaslineZeroAndSubtract
            End Get
        End Property
        ''' <summary>
        ''' StopTime and TargetValue both return the FBP definition, the same number that EndTime,
        ''' RangeLimit and RangeEnd give below.
        ''' </summary>
        Public ReadOnly Property StopTime As Double
            Get
                Return AnalysisFBPDefinition
            End Get
        End Property
        Public ReadOnly Property TargetValue As Double
            Get
                Return AnalysisFBPDefinition
            End Get
        End Property
        ''' <summary>
        ''' The slice count widened to Double: with AnalysisCompareLastNumberOfSlices = 10 this
        ''' returns 10.0.
        ''' </summary>
        Public ReadOnly Property MaxValue As Double
            Get
                Return AnalysisCompareLastNumberOfSlices
            End Get
        End Property
        ''' <summary>
        ''' DepthValue follows LowerBound, so it reports the SOM force value when either SOM force
        ''' flag is set and the restrict value otherwise; RangeValue does the same through
        ''' UpperBound for the EOM.
        ''' </summary>
        Public ReadOnly Property DepthValue As Double
            Get
                Return LowerBound
            End Get
        End Property
        Public ReadOnly Property RangeValue As Double
            Get
                Return UpperBound
            End Get
        End Property
        ''' <summary>
        ''' LoadValue and CountValue give the expected baseline IBP and FBP, the same numbers that
        ''' StartValue and EndValue return.
        ''' </summary>
        Public ReadOnly Property LoadValue As Double
            Get
                Return AnalysisBaselineExpectedIBP
            End Get
        End Property
        Public ReadOnly Property CountValue As Double
            Get
                Return AnalysisBaselineExpectedFBP
            End Get
        End Property

        ' The applied settings under the names the calculations read: UseSignalCheck the
        ' baseline-zero subtraction with its check of the last slices (CheckWindow) against the
        ' blank (SignalFactor, the maximum percent difference); UseBpc, UseCorrectedSeries and
        ' DataIsTiming the Celsius unit; StartTime and EndTime
        ' the IBP and FBP definitions (percent off) that the curve runs between, RangeLimit the
        ' last of them.
        Public ReadOnly Property UseSignalCheck As Boolean
            Get
                Return AnalysisCalculateBaslineZeroAndSubtract
            End Get
        End Property
        Public ReadOnly Property CheckWindow As Integer
            Get
                Return AnalysisCompareLastNumberOfSlices
            End Get
        End Property
        Public ReadOnly Property SignalFactor As Double
            Get
                Return AnalysisMaxPercentDiifFromBlank
            End Get
        End Property
        Public ReadOnly Property UseBpc As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        Public ReadOnly Property UseCorrectedSeries As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        Public ReadOnly Property DataIsTiming As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        Public ReadOnly Property StartTime As Double
            Get
                Return AnalysisIBPDefinition
            End Get
        End Property
        Public ReadOnly Property EndTime As Double
            Get
                Return AnalysisFBPDefinition
            End Get
        End Property
        Public ReadOnly Property RangeLimit As Double
            Get
                Return AnalysisFBPDefinition
            End Get
        End Property

        ''' <summary>
        ''' The SOM and EOM flag aliases keep the positional pairing noted at the flag fields:
        ''' Restrict*Temp and Restrict*Time map to the Temp and VapPress flags, and Force*Temp and
        ''' Force*Time map to EnergyTotal and EnergySpecific.
        ''' </summary>
        Public ReadOnly Property SOMRestrictTemp As Boolean
            Get
                Return AnalysisSOMRestrictToTemp
            End Get
        End Property
        Public ReadOnly Property SOMRestrictTime As Boolean
            Get
                Return AnalysisSOMRestrictToVapPress
            End Get
        End Property
        Public ReadOnly Property SOMForceTemp As Boolean
            Get
                Return AnalysisSOMRestrictToEnergyTotal
            End Get
        End Property
        Public ReadOnly Property SOMForceTime As Boolean
            Get
                Return AnalysisSOMRestrictToEnergySpecific
            End Get
        End Property
        ''' <summary>
        ''' The value aliases pass the doubles straight through; no unit conversion happens here,
        ''' whatever AnalysisUseCelcius says.
        ''' </summary>
        Public ReadOnly Property SOMRestrictValue As Double
            Get
                Return AnalysisSOMRestrictValue
            End Get
        End Property
        Public ReadOnly Property SOMForceValue As Double
            Get
                Return AnalysisSOMForceValue
            End Get
        End Property
        Public ReadOnly Property EOMRestrictTemp As Boolean
            Get
                Return AnalysisEOMRestrictToTemp
            End Get
        End Property
        Public ReadOnly Property EOMRestrictTime As Boolean
            Get
                Return AnalysisEOMRestrictToVapPress
            End Get
        End Property
        Public ReadOnly Property EOMForceTemp As Boolean
            Get
                Return AnalysisEOMRestrictToEnergyTotal
            End Get
        End Property
        Public ReadOnly Property EOMForceTime As Boolean
            Get
                Return AnalysisEOMRestrictToEnergySpecific
            End Get
        End Property
        Public ReadOnly Property EOMRestrictValue As Double
            Get
                Return AnalysisEOMRestrictValue
            End Get
        End Property
        Public ReadOnly Property EOMForceValue As Double
            Get
                Return AnalysisEOMForceValue
            End Get
        End Property
        ''' <summary>
        ''' IbpValue, Ibp, FbpValue and Fbp give the force values, and LowerLimit, Fq, UpperLimit
        ''' and Range give the restrict values, regardless of the flags; only LowerBound and
        ''' UpperBound choose between them.
        ''' </summary>
        Public ReadOnly Property IbpValue As Double
            Get
                Return SOMForceValue
            End Get
        End Property
        Public ReadOnly Property FbpValue As Double
            Get
                Return EOMForceValue
            End Get
        End Property
        Public ReadOnly Property LowerLimit As Double
            Get
                Return SOMRestrictValue
            End Get
        End Property
        Public ReadOnly Property UpperLimit As Double
            Get
                Return EOMRestrictValue
            End Get
        End Property
        Public ReadOnly Property Ibp As Double
            Get
                Return SOMForceValue
            End Get
        End Property
        Public ReadOnly Property Fq As Double
            Get
                Return SOMRestrictValue
            End Get
        End Property
        Public ReadOnly Property Fbp As Double
            Get
                Return EOMForceValue
            End Get
        End Property
        Public ReadOnly Property Range As Double
            Get
                Return EOMRestrictValue
            End Get
        End Property
        ''' <summary>
        ''' The SOM value in use. With AnalysisSOMRestrictToEnergySpecific = True,
        ''' AnalysisSOMForceValue = 2.5 and AnalysisSOMRestrictValue = 1.0, it returns 2.5. With
        ''' both the EnergyTotal and EnergySpecific flags False, it returns 1.0, whatever the
        ''' restrict flags are.
        ''' </summary>
        Public ReadOnly Property LowerBound As Double
            Get
                Return If(SOMForceTime Or SOMForceTemp, SOMForceValue, SOMRestrictValue)
            End Get
        End Property
        ''' <summary>
        ''' Same choice for the EOM: either EOM force flag set gives EOMForceValue, otherwise
        ''' EOMRestrictValue is returned even when no restrict flag is set.
        ''' </summary>
        Public ReadOnly Property UpperBound As Double
            Get
                Return If(EOMForceTime Or EOMForceTemp, EOMForceValue, EOMRestrictValue)
            End Get
        End Property
        Public ReadOnly Property StartValue As Double
            Get
                Return AnalysisBaselineExpectedIBP
            End Get
        End Property
        Public ReadOnly Property EndValue As Double
            Get
                Return AnalysisBaselineExpectedFBP
            End Get
        End Property
        ''' <summary>
        ''' These seven names return AnalysisUseCelcius unchanged; a caller wanting the Fahrenheit
        ''' case reads UseFahrenheit, its negation.
        ''' </summary>
        Public ReadOnly Property TemperatureFlag As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        Public ReadOnly Property UseSecondaryUnit As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        Public ReadOnly Property UsePrimaryUnits As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        Public ReadOnly Property ShowSecondaryUnits As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        Public ReadOnly Property UseLabelHighlight As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        Public ReadOnly Property IsMetric As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        Public ReadOnly Property DisplayDegC As Boolean
            Get
                Return AnalysisUseCelcius
            End Get
        End Property
        ''' <summary>
        ''' True exactly when AnalysisUseCelcius is False, so UseFahrenheit and DisplayDegC are
        ''' never both True or both False.
        ''' </summary>
        Public ReadOnly Property UseFahrenheit As Boolean
            Get
                Return Not AnalysisUseCelcius
            End Get
        End Property
        ' The report tables take the Fahrenheit header pair where UseFahrenheit shows Fahrenheit.
        Public ReadOnly Property ReverseColumns As Boolean
            Get
                Return Not AnalysisUseCelcius
            End Get
        End Property
        ''' <summary>
        ''' The three IBP names here (InitialPercent, InitialCut, RangeStart) and the three FBP
        ''' names below return the definitions unchanged.
        ''' </summary>
        Public ReadOnly Property InitialPercent As Double
            Get
                Return AnalysisIBPDefinition
            End Get
        End Property
        Public ReadOnly Property InitialCut As Double
            Get
                Return AnalysisIBPDefinition
            End Get
        End Property
        Public ReadOnly Property RangeStart As Double
            Get
                Return AnalysisIBPDefinition
            End Get
        End Property
        Public ReadOnly Property FinalPercent As Double
            Get
                Return AnalysisFBPDefinition
            End Get
        End Property
        Public ReadOnly Property FinalCut As Double
            Get
                Return AnalysisFBPDefinition
            End Get
        End Property
        Public ReadOnly Property RangeEnd As Double
            Get
                Return AnalysisFBPDefinition
            End Get
        End Property
        ''' <summary>
        ''' IbpThreshold and FbpThreshold are the only readers of the slope start and end percents
        ''' in this class.
        ''' </summary>
        Public ReadOnly Property IbpThreshold As Double
            Get
                Return AnalysisSlopeStartPercent
            End Get
        End Property
        Public ReadOnly Property FbpThreshold As Double
            Get
                Return AnalysisSlopeEndPercent
            End Get
        End Property
        Public ReadOnly Property UsePeakDetection As Boolean
            Get
                Return AnalysisUsePeakAreas
            End Get
        End Property
        ''' <summary>
        ''' Three more names for the baseline-zero switch, alongside IsEnabled and UseSignalCheck;
        ''' all five always return the same value.
        ''' </summary>
        Public ReadOnly Property IncludeBaseline As Boolean
            Get
                Return AnalysisCalculateBaslineZeroAndSubtract
            End Get
        End Property
        Public ReadOnly Property SubtractBaseline As Boolean
            Get
                Return AnalysisCalculateBaslineZeroAndSubtract
            End Get
        End Property
        Public ReadOnly Property ShowBaseline As Boolean
            Get
                Return AnalysisCalculateBaslineZeroAndSubtract
            End Get
        End Property
        ''' <summary>
        ''' Integer twin of MaxValue and CheckWindow, returning the same slice count.
        ''' </summary>
        Public ReadOnly Property PointCount As Integer
            Get
                Return AnalysisCompareLastNumberOfSlices
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The blank settings of the procedure under the names the blank page uses: ShowFooter
    ''' subtract-blank, ShowHeader auto-replace, PageWidth the maximum peak count, TopMargin the
    ''' maximum area, ShowTotals abort-auto-replace; PageHeight, LeftMargin, ShowSummary and
    ''' ShowDetails hold the blank run's peak count, area and their pass flags.
    ''' </summary>
    Public NotInheritable Class BlankSettings
        ''' <summary>
        ''' Plain fields with no logic; the summary above maps each display-style name to its blank
        ''' meaning, so a field added here needs the same mapping to be read correctly.
        ''' </summary>
        Public BlankFileName, SourceName As String
        Public ShowFooter, ShowHeader, ShowTotals, PrintQcReport, ShowSummary, ShowDetails As Boolean
        ''' <summary>
        ''' PageWidth (the maximum peak count) and PageHeight (the blank run's peak count) are
        ''' Integers, while TopMargin and LeftMargin hold the matching areas as Double.
        ''' </summary>
        Public PageWidth, PageHeight As Integer
        Public TopMargin, LeftMargin As Double
    End Class

    ''' <summary>The external standard settings; the lettered values are results of the ESTD run.</summary>
    Public NotInheritable Class EstdSettings
        ''' <summary>
        ''' SourcePath returns LoadedFileName; FileName is a separate field that no property here
        ''' reads.
        ''' </summary>
        Public FileName, LoadedFileName As String
        Public SampleWeight, SolventWeight, ResponseFactor, StartOfMaterial, EndOfMaterial, TotalArea As Double
        ''' <summary>
        ''' BPDistributionLimit is read twice, as MinimumBpf and TargetValue;
        ''' ForceMatBalTo100IfMatBalGreaterThan is read as BalanceLimit.
        ''' </summary>
        Public StartSearchTime, ForceMatBalTo100IfMatBalGreaterThan, BPDistributionLimit As Double
        Public AutoCalculateandReplaceAutoRF, LockStartOfMaterial, LockEndOfMaterial As Boolean
        Public CalculateCumCondDistWith_MaterialBalance, UseExternalStandard As Boolean
        ''' <summary>
        ''' The lettered results have no aliases; RValue, which sits among them by name, returns
        ''' ResponseFactor instead.
        ''' </summary>
        Public DValue, FValue, LValue, NValue, OValue As Double

        ' The boiling point up to which the distribution is calculated ends the ESTD curve.
        Public ReadOnly Property MinimumBpf As Double
            Get
                Return BPDistributionLimit
            End Get
        End Property
        Public ReadOnly Property RValue As Double
            Get
                Return ResponseFactor
            End Get
        End Property
        Public ReadOnly Property TargetValue As Double
            Get
                Return BPDistributionLimit
            End Get
        End Property
        Public ReadOnly Property BalanceLimit As Double
            Get
                Return ForceMatBalTo100IfMatBalGreaterThan
            End Get
        End Property
        Public ReadOnly Property SourcePath As String
            Get
                Return LoadedFileName
            End Get
        End Property
    End Class

    ''' <summary>The automatic quench: on when AutoQuench is not 0, over a time window above a threshold.</summary>
    Public NotInheritable Class QuenchState
        Public AutoQuench As Integer
        Public AutoStartTime, AutoEndTime, AutoThreshold, AutoFactor As Double

        ''' <summary>
        ''' Any non-zero AutoQuench turns it on: 1, 2 or -1 all give True and only 0 gives False.
        ''' Enabled repeats the same test.
        ''' </summary>
        Public ReadOnly Property AutoEnabled As Boolean
            Get
                Return AutoQuench <> 0
            End Get
        End Property
        Public ReadOnly Property Enabled As Boolean
            Get
                Return AutoQuench <> 0
            End Get
        End Property
        ''' <summary>
        ''' StartTime, EndTime, MinLevel and Factor only rename the Auto* fields and apply no range
        ''' check, so a start after the end comes through as stored.
        ''' </summary>
        Public ReadOnly Property StartTime As Double
            Get
                Return AutoStartTime
            End Get
        End Property
        Public ReadOnly Property EndTime As Double
            Get
                Return AutoEndTime
            End Get
        End Property
        Public ReadOnly Property MinLevel As Double
            Get
                Return AutoThreshold
            End Get
        End Property
        Public ReadOnly Property Factor As Double
            Get
                Return AutoFactor
            End Get
        End Property
    End Class

    ''' <summary>
    ''' File codes ("^"-separated) and run flags of the settings file; BlankSamplePointDifference
    ''' is the allowed point count difference between blank and sample.
    ''' </summary>
    Public NotInheritable Class FileCodes
        ''' <summary>
        ''' Each list is a single string with codes separated by '^'; nothing in this class splits
        ''' or checks it.
        ''' </summary>
        Public ReferenceCodes, BlankCodes, RTMixCodes, ESTDCodes As String
        ''' <summary>
        ''' Switches kept as Byte, as stored in the settings file; ModeInfo and MatrixDefinition
        ''' read SetEOMatFET, IncludeFBP and ShowWarningsByDefault from here.
        ''' </summary>
        Public SetEOMatFET, IncludeFBP, ShowWarningsByDefault As Byte
        Public BlankSamplePointDifference As Integer
    End Class

    Public NotInheritable Class RunSettings
        ''' <summary>
        ''' Filled by LoadRunSettings: CalculationMode comes from the AutoCalc entry,
        ''' MinimumRunMinutes from MinimumRunTime, and ResultsTableMode is derived from
        ''' ShowWarningsByDefault.
        ''' </summary>
        Public CalculationMode As Byte
        Public MinimumRunMinutes As Double
        Public ResultsTableMode As ENUM_RESULTSTABLEVISIBLE_T
    End Class

    ''' <summary>
    ''' The fields match one for one the per-entry readers in AppSettings.vb
    ''' (AnalysisSOMForceValue(ini) and the rest), so each can be filled from the processing section
    ''' of a settings file.
    ''' </summary>
    Public NotInheritable Class AnalysisSnapshot
        Public AnalysisProcName, AnalysisProcDescription, AnalysisOperator As String
        Public AnalysisUsePeakAreas, AnalysisSaveExpectedIBPandFBP, AnalysisCalculateBaslineZeroAndSubtract As Boolean
        Public AnalysisCompareLastNumberOfSlices As Integer
        Public AnalysisSOMForceValue, AnalysisSOMRestrictValue, AnalysisBaselineExpectedIBP, AnalysisBaselineExpectedFBP As Double
        Public AnalysisMinValidSampleArea, AnalysisIBPDefinition, AnalysisBaselineFBPWindow As Double
    End Class

    Public NotInheritable Class RgoInfo
        Public SelectedName As String
    End Class

    ''' <summary>
    ''' Level is read from ConfigStore on each get and not cached, so a change there is seen at
    ''' once; CurrentMethod uses this same class and so returns the same level as UserAccess.
    ''' </summary>
    Public NotInheritable Class AccessInfo
        ' The user's access level: the technician analysis mode of the settings file.
        Public ReadOnly Property Level As Integer
            Get
                Return ConfigStore.TechnicianAnalysisMode
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Kind reads ConfigStore.BuildType on every get; the instance stores nothing.
    ''' </summary>
    Public NotInheritable Class InstrumentInfo
        ' The instrument's kind: the build type of the settings file.
        Public ReadOnly Property Kind As Integer
            Get
                Return ConfigStore.BuildType
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a delegate rather than a value, so Mode runs it on each read and returns what it
    ''' yields at that moment, with the Byte widened to Integer.
    ''' </summary>
    Public NotInheritable Class ModeInfo
        Private ReadOnly _mode As Func(Of Byte)
        ''' <summary>
        ''' Mode calls the stored delegate without a check, so it must not be Nothing.
        ''' </summary>
        Public Sub New(ByVal mode As Func(Of Byte))
            _mode = mode
        End Sub
        Public ReadOnly Property Mode As Integer
            Get
                ' An exception thrown by the delegate passes straight to the reader of Mode.
                Return _mode()
            End Get
        End Property
    End Class

    ''' <summary>The results view shows the warnings (NoB, the switch at 0) by the settings file's show-warnings
    ''' switch, as RefreshResultsView reads it.</summary>
    Public NotInheritable Class MatrixDefinition
        ''' <summary>
        ''' Each read goes through FileCodeSettings, which rereads the settings file. The stored
        ''' Byte is cast straight to MatrixTypes, so a stored 0 gives the member numbered 0.
        ''' </summary>
        Public ReadOnly Property MatrixTypeToUse As MatrixTypes
            Get
                Return CType(AppSettings.FileCodeSettings.ShowWarningsByDefault, MatrixTypes)
            End Get
        End Property
    End Class

    Public NotInheritable Class ObjectiveInfo
        Public ParentObjectiveID As Integer
    End Class

End Class
