Partial Public NotInheritable Class AppSettings

#Region "Procedure load and store"
    ''' <summary>
    ''' Every load and save method below starts here. The procedure comes from the host on the
    ''' analysis form, so with no host attached each caller returns early and leaves its settings
    ''' and the procedure unchanged.
    ''' </summary>
    Private Shared Function Proc() As SDProcLib.ProcObj
        Dim host As DragonSD_AX.SDMain = AppContext.AppContext.AnalysisForm.Host
        If host Is Nothing Then Return Nothing
        Return host.CurrProc
    End Function

    ''' <summary>The method name as the method list shows it: the type name without its first three characters.</summary>
    Private Shared Function MethodName(ByVal type As SDProcLib.AnalysisTypes) As String
        ' The type name must have at least three characters, or the length passed to Strings.Right
        ' is negative. For example, an eight-character name keeps its last five characters.
        Dim name As String = type.ToString
        Return Strings.Right(name, name.Length - 3)
    End Function

    ''' <summary>
    ''' Reads the analysis and blank settings of the current procedure. The method keeps the name
    ''' given, else the active one, else the procedure's own analysis type.
    ''' </summary>
    Public Shared Sub LoadSettings(ByVal sourceName As String)
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing Then Return
        ' A Nothing argument keeps the name of the previous active settings. It has to be read on
        ' this line, because the next line replaces ActiveOptions with a new object.
        If sourceName Is Nothing AndAlso ActiveOptions IsNot Nothing Then sourceName = ActiveOptions.SourceName
        ActiveOptions = New MethodSettings
        With ActiveOptions
            ' When no name is given or kept, the name comes from the procedure's analysis type
            ' through MethodName. This is the same form that SaveMethodSettings compares against
            ' when it writes the type back.
            .SourceName = If(sourceName, MethodName(p.AnalysisType))
            .AnalysisProcName = p.Name
            .AnalysisProcDescription = p.Description
            .AnalysisOperator = p.OperatorID
            .AnalysisUseCelcius = p.IsCelsius
            .AnalysisCompareLastNumberOfSlices = p.LastSlices
            .AnalysisCalculateBaslineZeroAndSubtract = p.CalcBaselineZero
            .AnalysisMaxPercentDiifFromBlank = p.MaxBaselineDiff
            .AnalysisUsePeakAreas = p.UsePeaks
            .AnalysisSOMRestrictToTemp = p.SOMRestrictTemp
            .AnalysisSOMRestrictToVapPress = p.SOMRestrictTime
            .AnalysisSOMRestrictToEnergyTotal = p.SOMForceTemp
            .AnalysisSOMRestrictToEnergySpecific = p.SOMForceTime
            .AnalysisSOMRestrictValue = p.SOMRestrictValue
            .AnalysisSOMForceValue = p.SOMForceValue
            .AnalysisEOMRestrictToTemp = p.EOMRestrictTemp
            .AnalysisEOMRestrictToVapPress = p.EOMRestrictTime
            .AnalysisEOMRestrictToEnergyTotal = p.EOMForceTemp
            .AnalysisEOMRestrictToEnergySpecific = p.EOMForceTime
            .AnalysisEOMRestrictValue = p.EOMRestrictValue
            .AnalysisEOMForceValue = p.EOMForceValue
            .AnalysisBaselineExpectedIBP = p.ExpectedIBP
            .AnalysisBaselineIBPWindow = p.IBPWindow
            .AnalysisBaselineExpectedFBP = p.ExpectedFBP
            .AnalysisBaselineFBPWindow = p.FBPWindow
            .AnalysisSaveExpectedIBPandFBP = p.SaveExpected
            .AnalysisSlopeStartPercent = p.SlopeStartPercent
            .AnalysisSlopeEndPercent = p.SlopeEndPercent
            .AnalysisMinValidSampleArea = p.SampleMinimumArea
            ' The IBP and FBP definitions are read from the procedure's ReportSettings object
            ' rather than from the procedure itself, and SaveMethodSettings writes them back to
            ' the same place.
            .AnalysisIBPDefinition = p.ReportSettings.IBPDefinition
            .AnalysisFBPDefinition = p.ReportSettings.FBPDefinition
        End With
        ' The blank settings object is replaced on every load. Any values on the old object that
        ' are not copied below, such as the QC results that ResetLegends clears, go with it.
        DisplayOptions = New BlankSettings
        With DisplayOptions
            .BlankFileName = p.BlankFileName
            ' An empty or missing blank file name becomes Nothing for SourceName, while
            ' BlankFileName keeps the value exactly as read.
            .SourceName = If(String.IsNullOrEmpty(p.BlankFileName), Nothing, p.BlankFileName)
            .ShowFooter = p.SubtractBlank
            .ShowHeader = p.AutoReplaceBlank
            ' Blank values are held in BlankSettings members under other names, such as PageWidth
            ' and TopMargin. SaveBlankSettings writes the same pairs back in reverse, so a change
            ' to one pairing must be made in both methods.
            .PageWidth = p.BlankMaxPeakCount
            .TopMargin = p.BlankMaxPeakArea
            .ShowTotals = p.AbortReplaceOnInvalidBlank
            .PrintQcReport = p.PrintBlankQC
        End With
    End Sub

    ''' <summary>Makes the applied analysis settings the ones the settings page shows.</summary>
    Public Shared Sub ApplySettings()
        ' There is nothing to copy until LoadSettings has created the settings.
        If ActiveOptions Is Nothing Then Return
        With ActiveOptions
            ' Each Analysis value is copied into its Curr counterpart. Calling this after
            ' LoadRecommendedSettings overwrites the recommended Curr values with the loaded ones.
            .CurrAnalysisMethodName = .AnalysisProcName
            .CurrAnalysisMethodDescription = .AnalysisProcDescription
            .CurrAnalysisOperator = .AnalysisOperator
            .CurrAnalysisTemperatureCelciusEnabled = .AnalysisUseCelcius
            .CurrAnalysisCalcBaselineZeroAndSubtractEnabled = .AnalysisCalculateBaslineZeroAndSubtract
            .CurrAnalysisLastSliceDefault = .AnalysisCompareLastNumberOfSlices
            .CurrAnalysisMaxPercentUpdate = .AnalysisMaxPercentDiifFromBlank
            .CurrAnalysisUsePeakAreas = .AnalysisUsePeakAreas
            .CurrAnalysisSOMRestrictValue = .AnalysisSOMRestrictValue
            .CurrAnalysisSOMForceValue = .AnalysisSOMForceValue
            .CurrAnalysisEOMRestrictValue = .AnalysisEOMRestrictValue
            .CurrAnalysisEOMForceValue = .AnalysisEOMForceValue
            .CurrAnalysisProcExpectedIBP = .AnalysisBaselineExpectedIBP
            .CurrAnalysisProcIBPWindow = .AnalysisBaselineIBPWindow
            .CurrAnalysisProcExpectedFBP = .AnalysisBaselineExpectedFBP
            .CurrAnalysisProcFBPWindow = .AnalysisBaselineFBPWindow
            .CurrAnalysisSlopeStartPercent = .AnalysisSlopeStartPercent
            .CurrAnalysisSlopeEndPercent = .AnalysisSlopeEndPercent
            .CurrAnalysisProcMinValidSampleArea = .AnalysisMinValidSampleArea
            .CurrAnalysisResultsIbpDefinition = .AnalysisIBPDefinition
            .CurrAnalysisResultsFbpDefinition = .AnalysisFBPDefinition
        End With
    End Sub

    ''' <summary>
    ''' Shows the recommended values for a method on the settings page; they take effect only when
    ''' the page is applied. Names, operator and units stay as they are.
    ''' </summary>
    Public Shared Sub LoadRecommendedSettings(ByVal methodName As String)
        ' An empty settings object is created when none exists, so recommended values can be shown
        ' before any procedure has been loaded.
        If ActiveOptions Is Nothing Then ActiveOptions = New MethodSettings
        With ActiveOptions
            ' Setting SourceName to the chosen method means a later SaveMethodSettings stores that
            ' method's analysis type.
            .SourceName = methodName
            ' Only Curr fields change here. The Analysis fields, which SaveMethodSettings reads,
            ' keep their loaded values.
            .CurrAnalysisLastSliceDefault = DefaultAnalysisMethodSliceFactor
            .CurrAnalysisMaxPercentUpdate = DefaultAnalysisMethodBlankMaxPerDiff
            .CurrAnalysisSOMRestrictValue = DefaultAnalysisMethodIBPRestrictVal
            .CurrAnalysisSOMForceValue = DefaultAnalysisMethodIBPOverMaterialValue
            .CurrAnalysisEOMRestrictValue = DefaultAnalysisMethodFBPRestrictVal
            .CurrAnalysisEOMForceValue = DefaultAnalysisMethodFBPOverMaterialValue
            .CurrAnalysisSlopeStartPercent = DefaultASTMStartSlopeFactor
            .CurrAnalysisSlopeEndPercent = DefaultASTMEndSlopeFactor
            .CurrAnalysisProcMinValidSampleArea = DefaultAnalysisMethodValidArea
            .CurrAnalysisResultsIbpDefinition = DefaultIbpDefinition
            .CurrAnalysisResultsFbpDefinition = DefaultFbpDefinition
        End With
    End Sub

    ''' <summary>Stores the blank settings into the procedure.</summary>
    Public Shared Sub SaveBlankSettings()
        Dim p As SDProcLib.ProcObj = Proc()
        ' Both the procedure and the blank settings created by LoadSettings are required. Without
        ' either, nothing is written.
        If p Is Nothing OrElse DisplayOptions Is Nothing Then Return
        With DisplayOptions
            ' SourceName is not written back. Only the file name and the six blank options reach
            ' the procedure.
            p.BlankFileName = .BlankFileName
            p.SubtractBlank = .ShowFooter
            p.AutoReplaceBlank = .ShowHeader
            p.BlankMaxPeakCount = .PageWidth
            p.BlankMaxPeakArea = .TopMargin
            p.AbortReplaceOnInvalidBlank = .ShowTotals
            p.PrintBlankQC = .PrintQcReport
        End With
    End Sub

    ''' <summary>Stores the applied analysis settings into the procedure.</summary>
    Public Shared Sub SaveMethodSettings()
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing OrElse ActiveOptions Is Nothing Then Return
        With ActiveOptions
            ' Every analysis type is tried, and one whose trimmed name equals SourceName becomes
            ' the procedure's type. If no name matches, AnalysisType keeps its value; if several
            ' match, the last one in enum order is stored.
            For Each type As SDProcLib.AnalysisTypes In [Enum].GetValues(GetType(SDProcLib.AnalysisTypes))
                If MethodName(type) = .SourceName Then p.AnalysisType = type
            Next
            ' Only Analysis fields are stored. Curr values set by LoadRecommendedSettings are not
            ' written by this method.
            p.Name = .AnalysisProcName
            p.Description = .AnalysisProcDescription
            p.OperatorID = .AnalysisOperator
            p.IsCelsius = .AnalysisUseCelcius
            p.LastSlices = .AnalysisCompareLastNumberOfSlices
            p.CalcBaselineZero = .AnalysisCalculateBaslineZeroAndSubtract
            p.MaxBaselineDiff = .AnalysisMaxPercentDiifFromBlank
            p.UsePeaks = .AnalysisUsePeakAreas
            ' The start and end limit flags and values are taken from the SOM and EOM members, the
            ' same members the rule functions below test.
            p.SOMRestrictTemp = .SOMRestrictTemp
            p.SOMRestrictTime = .SOMRestrictTime
            p.SOMForceTemp = .SOMForceTemp
            p.SOMForceTime = .SOMForceTime
            p.SOMRestrictValue = .SOMRestrictValue
            p.SOMForceValue = .SOMForceValue
            p.EOMRestrictTemp = .EOMRestrictTemp
            p.EOMRestrictTime = .EOMRestrictTime
            p.EOMForceTemp = .EOMForceTemp
            p.EOMForceTime = .EOMForceTime
            p.EOMRestrictValue = .EOMRestrictValue
            p.EOMForceValue = .EOMForceValue
            p.ExpectedIBP = .AnalysisBaselineExpectedIBP
            p.IBPWindow = .AnalysisBaselineIBPWindow
            p.ExpectedFBP = .AnalysisBaselineExpectedFBP
            p.FBPWindow = .AnalysisBaselineFBPWindow
            p.SaveExpected = .AnalysisSaveExpectedIBPandFBP
            p.SlopeStartPercent = .AnalysisSlopeStartPercent
            p.SlopeEndPercent = .AnalysisSlopeEndPercent
            p.SampleMinimumArea = .AnalysisMinValidSampleArea
            p.ReportSettings.IBPDefinition = .AnalysisIBPDefinition
            p.ReportSettings.FBPDefinition = .AnalysisFBPDefinition
        End With
    End Sub

    ''' <summary>The procedure's exclusion ranges, filling slots 1 and up; Nothing when it has none.</summary>
    Public Shared Function LoadExclusionItems() As SDProcLib.ExclusionItem()
        Dim p As SDProcLib.ProcObj = Proc()
        ' No procedure, no collection and an empty collection all give Nothing, so callers handle
        ' each of these cases the same way.
        If p Is Nothing OrElse p.Exclusions Is Nothing OrElse p.Exclusions.Get_Count() = 0 Then Return Nothing
        ' The bound equals the count, which gives count plus one slots. The collection is read
        ' from index 1, so slot 0 stays Nothing. For example, three ranges fill slots 1 to 3 of a
        ' four-slot array.
        Dim items(p.Exclusions.Get_Count()) As SDProcLib.ExclusionItem
        For i As Integer = 1 To p.Exclusions.Get_Count()
            items(i) = CType(p.Exclusions.Get_Item(i), SDProcLib.ExclusionItem)
        Next
        Return items
    End Function

    ''' <summary>
    ''' This reloads the ranges from the procedure and discards any unsaved edits held in
    ''' ExclusionItems.
    ''' </summary>
    Public Shared Sub InitializeExclusionItems()
        ExclusionItems = LoadExclusionItems()
    End Sub

    ''' <summary>
    ''' Like InitializeExclusionItems, this only rereads the exclusion ranges from the procedure.
    ''' </summary>
    Public Shared Sub LoadSavedSettings()
        ExclusionItems = LoadExclusionItems()
    End Sub

    ''' <summary>Stores the exclusion ranges into the procedure.</summary>
    Public Shared Sub SaveExclusionItems()
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing Then Return
        ' The collection is replaced before the Nothing check, so when ExclusionItems is Nothing
        ' the procedure ends up with no ranges. Nothing entries, including slot 0, are skipped.
        p.Exclusions = New netCDF_AX.Collection
        If ExclusionItems Is Nothing Then Return
        For Each item As SDProcLib.ExclusionItem In ExclusionItems
            If item IsNot Nothing Then p.Exclusions.Add(item)
        Next
    End Sub

    ''' <summary>The ESTD settings of the procedure; the total area is that of the ESTD run's peaks.</summary>
    Public Shared Sub LoadEstdSettings()
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing Then Return
        ReportTarget = New EstdSettings
        With ReportTarget
            .FileName = p.ExtStdFileName
            .LoadedFileName = p.ExtStdFileName
            ' The external standard counts as used whenever a file name is set on the procedure.
            .UseExternalStandard = Not String.IsNullOrEmpty(p.ExtStdFileName)
            .SampleWeight = p.ESTDSampleWeight
            .SolventWeight = p.ESTDSolventWeight
            .ResponseFactor = p.ResponseFactor
            .StartOfMaterial = p.ESTDStartTime
            .EndOfMaterial = p.ESTDEndTime
            ' The total area is summed from the ESTD run at load time. LoadProcedureOptions does
            ' not write it back.
            .TotalArea = GetTotalPeakArea(p.ESTDObj)
            .AutoCalculateandReplaceAutoRF = p.CalcResponseFactor
            ' A lock is stored as a time, and any nonzero time means locked. Because
            ' LoadProcedureOptions writes 0 for an unlocked limit, a limit locked at exactly time
            ' 0 reads back as unlocked.
            .LockStartOfMaterial = p.ESTDLockStartTime <> 0
            .LockEndOfMaterial = p.ESTDLockEndTime <> 0
            .StartSearchTime = p.ESTDForcedStart
            .CalculateCumCondDistWith_MaterialBalance = p.UseCalcMatBalance
            .ForceMatBalTo100IfMatBalGreaterThan = p.ForceMatBalThreshold
            .BPDistributionLimit = p.TargetTemp
        End With
    End Sub

    ''' <summary>ESTD settings with the values a new procedure starts with.</summary>
    Public Shared Sub LoadDefaultSettings()
        ' This replaces any loaded ESTD settings. Nothing reaches the procedure until
        ' LoadProcedureOptions runs.
        ReportTarget = New EstdSettings
        With ReportTarget
            .SampleWeight = 1
            .SolventWeight = 1
            .CalculateCumCondDistWith_MaterialBalance = True
            .ForceMatBalTo100IfMatBalGreaterThan = 100
        End With
    End Sub

    ''' <summary>Stores the ESTD settings into the procedure; a locked limit keeps its time.</summary>
    Public Shared Sub LoadProcedureOptions()
        ' Despite its name, this method writes the ESTD settings into the procedure. It does
        ' nothing when LoadEstdSettings or LoadDefaultSettings has not run.
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing OrElse ReportTarget Is Nothing Then Return
        With ReportTarget
            p.ExtStdFileName = .FileName
            p.ESTDSampleWeight = .SampleWeight
            p.ESTDSolventWeight = .SolventWeight
            p.ResponseFactor = .ResponseFactor
            p.ESTDStartTime = .StartOfMaterial
            p.ESTDEndTime = .EndOfMaterial
            p.CalcResponseFactor = .AutoCalculateandReplaceAutoRF
            ' A locked start stores its own time, for example 2.5 when the start is 2.5. An
            ' unlocked start stores 0, the value LoadEstdSettings reads back as unlocked.
            p.ESTDLockStartTime = If(.LockStartOfMaterial, .StartOfMaterial, 0)
            p.ESTDLockEndTime = If(.LockEndOfMaterial, .EndOfMaterial, 0)
            p.ESTDForcedStart = .StartSearchTime
            p.UseCalcMatBalance = .CalculateCumCondDistWith_MaterialBalance
            p.ForceMatBalThreshold = .ForceMatBalTo100IfMatBalGreaterThan
            p.TargetTemp = .BPDistributionLimit
        End With
    End Sub

    ''' <summary>
    ''' Reads the procedure's reference oil name into the selection.
    ''' </summary>
    Public Shared Sub LoadRgoSettings()
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing Then Return
        ' An existing selection object is kept and only its name is replaced. An empty reference
        ' oil name becomes Nothing.
        If ReportSelection Is Nothing Then ReportSelection = New RgoInfo
        ReportSelection.SelectedName = If(String.IsNullOrEmpty(p.RefOilName), Nothing, p.RefOilName)
    End Sub

    ''' <summary>Stores the chosen reference oil; a selection without a name stores nothing.</summary>
    Public Shared Sub SaveRgoSettings()
        Dim p As SDProcLib.ProcObj = Proc()
        ' Because a selection without a name returns early, this method cannot clear a reference
        ' oil the procedure already has.
        If p Is Nothing OrElse ReportSelection Is Nothing OrElse ReportSelection.SelectedName Is Nothing Then Return
        p.RefOilName = ReportSelection.SelectedName
    End Sub

    ''' <summary>The procedure's quench ranges, filling slots 1 and up; Nothing when it has none.</summary>
    Public Shared Function GetQuenchItems() As SDProcLib.QuenchItem()
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing OrElse p.QuenchFactors Is Nothing OrElse p.QuenchFactors.Get_Count() = 0 Then Return Nothing
        ' As with the exclusion ranges, slot 0 stays Nothing and the ranges fill slots 1 to count.
        Dim items(p.QuenchFactors.Get_Count()) As SDProcLib.QuenchItem
        For i As Integer = 1 To p.QuenchFactors.Get_Count()
            items(i) = CType(p.QuenchFactors.Get_Item(i), SDProcLib.QuenchItem)
        Next
        Return items
    End Function

    Public Shared Sub LoadQuenchSettings()
        ' The ranges are read and OptionState is replaced before the procedure check. With no
        ' procedure, the ranges become Nothing and the new state gets none of the automatic values
        ' below.
        QuenchRanges = GetQuenchItems()
        OptionState = New QuenchState
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing Then Return
        ' The procedure's Boolean flag is held as 1 or 0.
        OptionState.AutoQuench = If(p.AutoQuench, 1, 0)
        OptionState.AutoStartTime = p.AutoQuenchStart
        OptionState.AutoEndTime = p.AutoQuenchEnd
        OptionState.AutoThreshold = p.AutoQuenchThreshhold
        OptionState.AutoFactor = p.AutoQuenchFactor
    End Sub

    ''' <summary>Stores the quench ranges and the automatic quench into the procedure.</summary>
    Public Shared Sub SaveQuenchSettings()
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing OrElse OptionState Is Nothing Then Return
        ' The ranges are cleared and rebuilt, skipping Nothing entries such as slot 0. The
        ' automatic quench values below are written even when QuenchRanges is Nothing.
        p.QuenchFactors = New netCDF_AX.Collection
        If QuenchRanges IsNot Nothing Then
            For Each item As SDProcLib.QuenchItem In QuenchRanges
                If item IsNot Nothing Then p.QuenchFactors.Add(item)
            Next
        End If
        p.AutoQuench = OptionState.AutoEnabled
        p.AutoQuenchStart = OptionState.AutoStartTime
        p.AutoQuenchEnd = OptionState.AutoEndTime
        p.AutoQuenchThreshhold = OptionState.AutoThreshold
        p.AutoQuenchFactor = OptionState.AutoFactor
    End Sub

    ''' <summary>The procedure's cut points from index 0; Nothing when it has none.</summary>
    Public Shared Function GetCutPoints() As SDProcLib.CutPointItem()
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing OrElse p.CutPoints Is Nothing OrElse p.CutPoints.Get_Count() = 0 Then Return Nothing
        ' Unlike the exclusion and quench arrays, this one is zero-based with exactly count slots.
        ' For example, three cut points fill indexes 0 to 2.
        Dim items(p.CutPoints.Get_Count() - 1) As SDProcLib.CutPointItem
        For i As Integer = 1 To p.CutPoints.Get_Count()
            items(i - 1) = CType(p.CutPoints.Get_Item(i), SDProcLib.CutPointItem)
        Next
        Return items
    End Function

    ''' <summary>
    ''' This rereads the saved cut points and discards applied changes that have not been saved.
    ''' </summary>
    Public Shared Sub UpdateCutPointTemps()
        SavedCutPoints = GetCutPoints()
    End Sub

    ''' <summary>Drops the applied cut points; the procedure keeps its saved ones, which a reload reads back.</summary>
    Public Shared Sub ResetCutPoints()
        ' A SaveCutPoints after this reset leaves the procedure with an empty cut point
        ' collection.
        SavedCutPoints = Nothing
    End Sub

    ''' <summary>Stores the applied cut points into the procedure.</summary>
    Public Shared Sub SaveCutPoints()
        Dim p As SDProcLib.ProcObj = Proc()
        If p Is Nothing Then Return
        ' The collection is replaced before the Nothing check, so Nothing cut points clear the
        ' procedure's cut points.
        p.CutPoints = New netCDF_AX.Collection
        If SavedCutPoints Is Nothing Then Return
        For Each item As SDProcLib.CutPointItem In SavedCutPoints
            If item IsNot Nothing Then p.CutPoints.Add(item)
        Next
    End Sub

    ''' <summary>Clears the blank QC results shown with the blank settings.</summary>
    Public Shared Sub ResetLegends()
        ' Only the QC result members are reset. The blank options that LoadSettings fills stay as
        ' they are.
        If DisplayOptions Is Nothing Then Return
        DisplayOptions.PageHeight = 0
        DisplayOptions.LeftMargin = 0
        DisplayOptions.ShowSummary = False
        DisplayOptions.ShowDetails = False
    End Sub
#End Region

#Region "Rules"
    ''' <summary>Sum of the peak areas of a run; 0 without a run.</summary>
    Public Shared Function GetTotalPeakArea(ByVal run As SDFileLib.FileObj) As Double
        ' No run gives a total of 0.
        If run Is Nothing Then Return 0
        Dim total As Double = 0
        ' Peaks are indexed from 0 to PeakCount minus 1, unlike the procedure collections above,
        ' which are read from 1. For example, three peaks of area 10, 20 and 5 give 35, and a run
        ' with no peaks gives 0.
        For i As Integer = 0 To run.PeakCount - 1
            total += CType(run.Peaks.Get_Item(i), SDFileLib.PeakItem).Area
        Next
        Return total
    End Function

    ''' <summary>
    ''' Gives the same sum as GetTotalPeakArea.
    ''' </summary>
    Public Shared Function GetPeakArea(ByVal run As SDFileLib.FileObj) As Double
        Return GetTotalPeakArea(run)
    End Function

    ''' <summary>True when the time lies in one of the exclusion ranges, ends included.</summary>
    Public Shared Function IsExcluded(ByVal time As Double) As Boolean
        ' With no ranges loaded, no time is excluded.
        If ExclusionItems Is Nothing Then Return False
        For Each item As SDProcLib.ExclusionItem In ExclusionItems
            ' Nothing entries, such as slot 0, are skipped. Both ends count, so for a range from
            ' 1.0 to 2.0 the time 2.0 is excluded and 2.01 is not.
            If item IsNot Nothing AndAlso time >= item.ExStart AndAlso time <= item.ExEnd Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Uses the same exclusion test.
    ''' </summary>
    Public Shared Function IsMasked(ByVal time As Double) As Boolean
        Return IsExcluded(time)
    End Function

    ''' <summary>
    ''' Ranges are searched in array order, so where ranges overlap the first one holding the time
    ''' wins. Nothing entries, including slot 0, are skipped.
    ''' </summary>
    Private Shared Function QuenchAt(ByVal time As Double) As SDProcLib.QuenchItem
        If QuenchRanges Is Nothing Then Return Nothing
        For Each item As SDProcLib.QuenchItem In QuenchRanges
            If item IsNot Nothing AndAlso time >= item.QStart AndAlso time <= item.QEnd Then Return item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' This is true whenever a quench range holds the time, whatever that range's factor is.
    ''' </summary>
    Public Shared Function IsInGainWindow(ByVal time As Double) As Boolean
        Return QuenchAt(time) IsNot Nothing
    End Function

    ''' <summary>The factor of the first quench range holding the time; 1 outside all ranges.</summary>
    Public Shared Function GetGainFactor(ByVal time As Double) As Double
        ' For example, with a range from 3 to 5 with factor 0.8, time 4 gives 0.8 and time 6 gives
        ' 1, so multiplying by the result leaves values outside the ranges unchanged.
        Dim item As SDProcLib.QuenchItem = QuenchAt(time)
        If item Is Nothing Then Return 1
        Return item.QFactor
    End Function

    ' Start (IBP) and end (FBP) limits: forced at a time or temperature, or restricted to one.
    Public Shared Function UseIbpTime() As Boolean
        ' This and the following seven flag tests return False until LoadSettings has created the
        ' settings, so no limit counts as forced or restricted before then.
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.SOMForceTime
    End Function

    Public Shared Function UseIbpTemperature() As Boolean
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.SOMForceTemp
    End Function

    Public Shared Function UseFbpTime() As Boolean
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.EOMForceTime
    End Function

    Public Shared Function UseFbpTemperature() As Boolean
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.EOMForceTemp
    End Function

    Public Shared Function UseLowerLimitTime() As Boolean
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.SOMRestrictTime
    End Function

    Public Shared Function UseLowerLimitTemperature() As Boolean
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.SOMRestrictTemp
    End Function

    Public Shared Function UseUpperLimitTime() As Boolean
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.EOMRestrictTime
    End Function

    Public Shared Function UseUpperLimitTemperature() As Boolean
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.EOMRestrictTemp
    End Function

    ''' <summary>An expected IBP with a window limits the IBP search to that window.</summary>
    Public Shared Function UseIbpWindow() As Boolean
        ' Both values must be positive. For example, an expected IBP of 36.2 with a window of 0
        ' gives False.
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.AnalysisBaselineExpectedIBP > 0 AndAlso ActiveOptions.AnalysisBaselineIBPWindow > 0
    End Function

    ''' <summary>
    ''' Same rule for the FBP: a positive expected value and a positive window are both required.
    ''' </summary>
    Public Shared Function UseFbpWindow() As Boolean
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.AnalysisBaselineExpectedFBP > 0 AndAlso ActiveOptions.AnalysisBaselineFBPWindow > 0
    End Function

    ''' <summary>
    ''' Expected values count as used exactly when the matching window is used.
    ''' </summary>
    Public Shared Function UseExpectedIbp() As Boolean
        Return UseIbpWindow()
    End Function

    Public Shared Function UseExpectedFbp() As Boolean
        Return UseFbpWindow()
    End Function

    ''' <summary>
    ''' By their bodies, the ax functions report the time flags and the ac functions report the
    ''' temperature flags.
    ''' </summary>
    Public Shared Function axSOMRestrictIBP() As Boolean
        Return UseLowerLimitTime()
    End Function

    Public Shared Function acSOMRestrictFBP() As Boolean
        Return UseLowerLimitTemperature()
    End Function

    Public Shared Function axSOMForceIBP() As Boolean
        Return UseIbpTime()
    End Function

    Public Shared Function acSOMForceIBP() As Boolean
        Return UseIbpTemperature()
    End Function

    Public Shared Function axEOMRestrictFBP() As Boolean
        Return UseUpperLimitTime()
    End Function

    Public Shared Function acEOMRestrictFBP() As Boolean
        Return UseUpperLimitTemperature()
    End Function

    Public Shared Function axEOMForceFBP() As Boolean
        Return UseFbpTime()
    End Function

    Public Shared Function acEOMForceFBP() As Boolean
        Return UseFbpTemperature()
    End Function

    ' Report lines: an absolute value is a temperature, a percent value is one set by time.
    Public Shared Function IsIbpAbsolute() As Boolean
        ' These report line tests pass through the same flags. The forced start and end map to IBP
        ' and FBP, the restricted lower limit maps to Fq, and the restricted upper limit maps to
        ' Range.
        Return UseIbpTemperature()
    End Function

    Public Shared Function IsIbpPercent() As Boolean
        Return UseIbpTime()
    End Function

    Public Shared Function IsFqAbsolute() As Boolean
        Return UseLowerLimitTemperature()
    End Function

    Public Shared Function IsFqPercent() As Boolean
        Return UseLowerLimitTime()
    End Function

    Public Shared Function IsFbpAbsolute() As Boolean
        Return UseFbpTemperature()
    End Function

    Public Shared Function IsFbpPercent() As Boolean
        Return UseFbpTime()
    End Function

    Public Shared Function IsRangeAbsolute() As Boolean
        Return UseUpperLimitTemperature()
    End Function

    Public Shared Function IsRangePercent() As Boolean
        Return UseUpperLimitTime()
    End Function

    ' Process summary: a limit is fixed when forced and calculated when only restricted.
    Public Shared Function IsLowerFixed() As Boolean
        ' Forcing by time or by temperature both count as fixed. Or evaluates both sides, which is
        ' harmless because the tests have no side effects.
        Return UseIbpTime() Or UseIbpTemperature()
    End Function

    Public Shared Function IsLowerCalculated() As Boolean
        Return UseLowerLimitTime() Or UseLowerLimitTemperature()
    End Function

    Public Shared Function IsUpperFixed() As Boolean
        Return UseFbpTime() Or UseFbpTemperature()
    End Function

    Public Shared Function IsUpperCalculated() As Boolean
        Return UseUpperLimitTime() Or UseUpperLimitTemperature()
    End Function

    ' The expected IBP and FBP are fixed when entered and calculated when taken from the run.
    Public Shared Function IsStartCalculated() As Boolean
        ' A single flag covers both the expected IBP and the expected FBP, so the start and end
        ' are always calculated together.
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.AnalysisSaveExpectedIBPandFBP
    End Function

    Public Shared Function IsStartFixed() As Boolean
        ' Fixed requires a positive expected value and the calculated flag switched off. With an
        ' expected IBP of 0 and the flag off, the start is neither fixed nor calculated.
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.AnalysisBaselineExpectedIBP > 0 AndAlso Not IsStartCalculated()
    End Function

    Public Shared Function IsEndCalculated() As Boolean
        Return IsStartCalculated()
    End Function

    Public Shared Function IsEndFixed() As Boolean
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.AnalysisBaselineExpectedFBP > 0 AndAlso Not IsEndCalculated()
    End Function

    ' Chart markers: the start and end markers can be dragged unless locked by the ESTD
    ' settings, and only within range when the limit is not forced.
    Public Shared Function StartMarkerLocked() As Boolean
        ' The locks come from the ESTD settings rather than the method settings. They read False
        ' until LoadEstdSettings or LoadDefaultSettings has run.
        Return ReportTarget IsNot Nothing AndAlso ReportTarget.LockStartOfMaterial
    End Function

    Public Shared Function EndMarkerLocked() As Boolean
        Return ReportTarget IsNot Nothing AndAlso ReportTarget.LockEndOfMaterial
    End Function

    Public Shared Function StartMarkerFixed() As Boolean
        Return IsLowerFixed()
    End Function

    Public Shared Function EndMarkerFixed() As Boolean
        Return IsUpperFixed()
    End Function

    ''' <summary>
    ''' Whether a marker can move depends only on its lock, while the in-range test depends only on
    ''' whether its limit is forced. A marker can therefore be movable without being kept in range.
    ''' </summary>
    Public Shared Function IsLowerMarkerMovable() As Boolean
        Return Not StartMarkerLocked()
    End Function

    Public Shared Function IsLowerMarkerInRange() As Boolean
        Return Not StartMarkerFixed()
    End Function

    Public Shared Function IsUpperMarkerMovable() As Boolean
        Return Not EndMarkerLocked()
    End Function

    Public Shared Function IsUpperMarkerInRange() As Boolean
        Return Not EndMarkerFixed()
    End Function

    ''' <summary>The temperature unit of the active method.</summary>
    Public Shared Function GetUnitLabel() As String
        ' The Celsius flag selects between two resource strings. With no settings loaded, the
        ' non-Celsius string is returned.
        If ActiveOptions IsNot Nothing AndAlso ActiveOptions.AnalysisUseCelcius Then Return ResourceStrings.GetString(4390)
        Return ResourceStrings.GetString(4387)
    End Function

    Public Shared Function GetUnitsLabel() As String
        Return GetUnitLabel()
    End Function

    Public Shared Function GetUnitSuffix() As String
        ' The leading space lets the unit follow a number directly.
        Return " " & GetUnitLabel()
    End Function

    ''' <summary>The active method, which names the column of the component table to use.</summary>
    Public Shared Function ActiveMethodName() As String
        ' The component table column is the method's SourceName, which LoadSettings and
        ' LoadRecommendedSettings set.
        If ActiveOptions Is Nothing Then Return Nothing
        Return ActiveOptions.SourceName
    End Function

    Public Shared Function GetTableFileName() As String
        Return ActiveMethodName()
    End Function

    Public Shared Function GetTablePath() As String
        Return ActiveMethodName()
    End Function

    ''' <summary>The expected IBP as text; Nothing when none is set.</summary>
    Public Shared Function ExpectedIbpText() As String
        ' A value of 0 or below counts as not set.
        If ActiveOptions Is Nothing OrElse ActiveOptions.AnalysisBaselineExpectedIBP <= 0 Then Return Nothing
        Return ActiveOptions.AnalysisBaselineExpectedIBP.ToString
    End Function

    ''' <summary>
    ''' The FBP follows the same rule: a value of 0 or below gives Nothing.
    ''' </summary>
    Public Shared Function ExpectedFbpText() As String
        If ActiveOptions Is Nothing OrElse ActiveOptions.AnalysisBaselineExpectedFBP <= 0 Then Return Nothing
        Return ActiveOptions.AnalysisBaselineExpectedFBP.ToString
    End Function

    Public Shared Function HasOptionalValue() As Boolean
        ' Any nonzero value counts, including a negative one.
        Return ActiveOptions IsNot Nothing AndAlso ActiveOptions.OptionalValue <> 0
    End Function
#End Region

End Class
