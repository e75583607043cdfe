' Runs one calibration or analysis step chosen by a Command value, working on module state shared
' across the partial module (Limits, Coefficients, Calibration, CurrentSample) and on the current
' AnalysisForm. Without a host form only a reset path runs. Otherwise the action, minus a stored
' offset, picks a Case. Most analysis Cases follow one order: reset flags and state, load or
' process a series, fill sample and solvent weights, run guard checks that can stop the step,
' solve thresholds, keep Upper relative to Lower, then hand off to RunAnalysis or
' RunSecondaryAnalysis. Results reach the caller only through the ByRef message and hasError
' outputs and through the shared state.
Imports Microsoft.VisualBasic.CompilerServices

Partial Public Module CurveCalculations

    ''' <summary>
    ''' Entry point for one step. Both outputs are ByRef and are overwritten before any work, so a
    ''' caller that omits them still gets a consistent run. On an early Exit Sub, message holds
    ''' whatever the failing check or lookup left in it, and hasError keeps its last assignment in
    ''' that path.
    ''' </summary>
    Public Sub RunCommand(action As Command, Optional ByRef message As String = Nothing, Optional ByRef hasError As Boolean = False)

        ' The action is traced only when DebugLogLevel equals a stored level: a fixed line, then a
        ' line with the action's name from action.ToString(). Each write passes its own stored
        ' flag as the second argument.
        If LogWriter.DebugLogLevel = ResourceData.ReadInt32(63832) Then
            LogWriter.WriteDebugLog(ResourceStrings.GetString(116949), ResourceData.ReadInt32(63836) <> 0)
            LogWriter.WriteDebugLog(ResourceStrings.GetString(117016) & action.ToString(), ResourceData.ReadInt32(63840) <> 0)
        End If

        ' Both outputs are reset on entry, so a value from a previous call never reaches the
        ' caller. Cases that never assign hasError return this value unchanged.
        hasError = ResourceData.ReadInt32(63844) <> 0
        message = Nothing
        Dim changed As Boolean = ResourceData.ReadInt32(63848) <> 0

        ' With AnalysisForm.Host not set, only two actions do anything: one clears and then re-initialises
        ' state, the other only clears it. Every other action returns with message still Nothing.
        If IsNothing(AppContext.AppContext.AnalysisForm.Host) Then
            ' On this path the action is compared as a raw Integer with no offset. The main Select
            ' below subtracts a stored offset first, so the same Command value can map differently
            ' on the two paths.
            Select Case CInt(action)
                Case ResourceData.ReadInt32(63852)
                    ClearState()
                    InitializeState()
                Case ResourceData.ReadInt32(63856)
                    ClearState()
            End Select
            Exit Sub
        End If

        ' The Cases below are offsets from a stored base value. An offset of 8, or any offset
        ' outside 0 to 31, matches no Case, so the sub returns with message Nothing and hasError
        ' as set on entry.
        Select Case CInt(action) - ResourceData.ReadInt32(63860)

            Case 0

                ' HasSampleFile is turned into 1 or 0 and compared with a stored value. Here
                ' InitializeState runs before ClearState, the reverse of the order on the no-host
                ' path, and then display options are reset.
                If If(AppContext.AppContext.AnalysisForm.HasSampleFile(), 1, 0) = ResourceData.ReadInt32(63864) Then
                    InitializeState()
                    ClearState()
                    ResetDisplayOptions()
                End If

                ' hasError is assigned whether or not the sample-file test held.
                hasError = ResourceData.ReadInt32(63868) <> 0

            Case 1

                InitializeState()
                ClearState()
                ResetDisplayOptions()
                ' Unlike Case 0, this path always runs the reset sequence and then also drops
                ' Calibration and Limits to Nothing.
                Calibration = Nothing
                Limits = Nothing

                hasError = ResourceData.ReadInt32(63872) <> 0

            Case 2

                ' The series is loaded before the source test, so it is reloaded even when the
                ' range and bounds checks below are skipped.
                LoadSeries(ResourceData.ReadInt32(63876) <> 0)

                ' Operators.CompareString returns -1, 0 or 1, with text (case-insensitive)
                ' comparison when its third argument is True. The result is compared with a stored
                ' value rather than tested for a sign.
                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(63880) <> 0) = ResourceData.ReadInt32(63884) Then

                    ' message is handed to each check. If a check's result matches its stored
                    ' comparand the step stops at once, and hasError is not reassigned after the
                    ' entry reset.
                    If If(CheckRange(message), 1, 0) = ResourceData.ReadInt32(63888) Then Exit Sub
                    If If(CheckBounds(message), 1, 0) = ResourceData.ReadInt32(63892) Then Exit Sub

                End If

                ' Reached only when the source test failed or both checks passed.
                hasError = ResourceData.ReadInt32(63896) <> 0

            Case 3

                ' This Case has two independent Ifs rather than an If and Else, so whether one,
                ' both or neither block runs in a call depends only on the stored comparands. The
                ' first block takes the secondary path and the second the primary path.
                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(63900) <> 0) = ResourceData.ReadInt32(63904) Then

                    ResetFlags()
                    ClearState()
                    LoadSeries(ResourceData.ReadInt32(63908) <> 0)

                    ' The sample weight stored on ProcedureFile is used first. It is only looked up from
                    ' the file when it fails the stored threshold. Not (x <= t) is also true when
                    ' x is NaN, so an unset NaN weight is looked up too.
                    Limits.Window = AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight

                    If If(Not (Limits.Window <= ResourceData.ReadDouble(63912)), 1, 0) = ResourceData.ReadInt32(63920) Then
                        ' ComputeQValue reads from ProcedureFile.FileName and reports through
                        ' message and hasError. Stopping here skips the solvent weight, so
                        ' Limits.Shift keeps its earlier value.
                        Limits.Window = ComputeQValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(63924) Then Exit Sub
                    End If

                    ' The solvent weight is handled the same way as the sample weight: the stored
                    ' value first, and a file lookup only when the threshold test fails.
                    Limits.Shift = AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight

                    If If(Not (Limits.Shift <= ResourceData.ReadDouble(63928)), 1, 0) = ResourceData.ReadInt32(63936) Then
                        Limits.Shift = ComputeFValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(63940) Then Exit Sub
                    End If

                    ' Window and Shift are both set before ProcessSecondary runs, so this call
                    ' sees the weights just taken from ProcedureFile or from the file lookups.
                    ProcessSecondary()

                    ' Count and match checks run before range and bounds checks. Each can end the
                    ' step with message as the check left it, before any threshold is solved.
                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(63944) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(63948) Then Exit Sub

                    If If(CheckRange(message), 1, 0) = ResourceData.ReadInt32(63952) Then Exit Sub
                    If If(CheckBounds(message), 1, 0) = ResourceData.ReadInt32(63956) Then Exit Sub

                    ' The initial threshold is solved before the final one, and both are solved
                    ' before the Lower/Upper test on the next line.
                    SolveIbpThreshold(ResourceData.ReadInt32(63960) <> 0)
                    SolveFbpThreshold(ResourceData.ReadInt32(63964) <> 0)

                    ' When the Lower/Upper test matches its stored comparand, Upper is placed a
                    ' stored offset above Lower. For example, with Lower 120 and an offset d,
                    ' Upper becomes 120 + d, whatever value SolveFbpThreshold gave it.
                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(63968) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(63972)

                    ' Baseline is taken after the thresholds and the Upper adjustment, so
                    ' GetCalibratedOffset sees the final limits for this step.
                    Limits.Baseline = GetCalibratedOffset()

                    ' hasError is not reset in this block. The value left by ComputeQValue or
                    ' ComputeFValue is what RunSecondaryAnalysis receives.
                    RunSecondaryAnalysis(message, hasError)

                End If

                ' Masking with &HFFFFFFFF after CLng treats both sides as unsigned 32-bit values.
                ' A CompareString result of -1 becomes 4294967295, while 0 and 1 stay 0 and 1, so
                ' -1 compares as the largest value.
                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(63980) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(63984)) And &HFFFFFFFFL) Then

                    ' The primary path reads no weights from ProcedureFile. It uses ProcessPrimary
                    ' in place of ProcessSecondary and sets no Baseline.
                    ResetFlags()
                    ClearState()
                    LoadSeries(ResourceData.ReadInt32(63988) <> 0)

                    ProcessPrimary()

                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(63992) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(63996) Then Exit Sub

                    SolveIbpThreshold(ResourceData.ReadInt32(64000) <> 0)
                    SolveFbpThreshold(ResourceData.ReadInt32(64004) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64008) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64012)

                    ' RunAnalysis gets message and hasError as they stand after the checks.
                    ' Neither output is reset in this block.
                    RunAnalysis(message, hasError)

                End If

            Case 4

                ' The series is loaded unconditionally. The range and bounds checks run only for a
                ' matching source where the OutputFile or LogFile test holds.
                LoadSeries(ResourceData.ReadInt32(64020) <> 0)

                ' VB And and Or evaluate every operand, so both IsNothing tests always run. The
                ' parentheses make the OutputFile/LogFile test a single condition joined to the source check.
                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64024) <> 0) = ResourceData.ReadInt32(64028) And
                    (If(IsNothing(AppContext.AppContext.AnalysisForm.OutputFile), 1, 0) = ResourceData.ReadInt32(64032) Or If(IsNothing(AppContext.AppContext.AnalysisForm.LogFile), 1, 0) = ResourceData.ReadInt32(64036)) Then

                    If If(CheckRange(message), 1, 0) = ResourceData.ReadInt32(64040) Then Exit Sub
                    If If(CheckBounds(message), 1, 0) = ResourceData.ReadInt32(64044) Then Exit Sub

                End If

                ' Assigned after the checks pass, or when their combined condition was false.
                hasError = ResourceData.ReadInt32(64048) <> 0

            Case 5

                ' Same outline as Case 3, but the range and bounds checks run before the
                ' thresholds are solved, and the count and match checks come after the Upper
                ' adjustment.
                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64052) <> 0) = ResourceData.ReadInt32(64056) Then

                    ResetFlags()
                    ClearState()
                    LoadSeries(ResourceData.ReadInt32(64060) <> 0)

                    Limits.Window = AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight

                    If If(Not (Limits.Window <= ResourceData.ReadDouble(64064)), 1, 0) = ResourceData.ReadInt32(64072) Then
                        Limits.Window = ComputeQValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64076) Then Exit Sub
                    End If

                    Limits.Shift = AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight

                    If If(Not (Limits.Shift <= ResourceData.ReadDouble(64080)), 1, 0) = ResourceData.ReadInt32(64088) Then
                        Limits.Shift = ComputeFValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64092) Then Exit Sub
                    End If

                    ProcessSecondary()

                    If If(CheckRange(message), 1, 0) = ResourceData.ReadInt32(64096) Then Exit Sub
                    If If(CheckBounds(message), 1, 0) = ResourceData.ReadInt32(64100) Then Exit Sub

                    SolveIbpThreshold(ResourceData.ReadInt32(64104) <> 0)
                    SolveFbpThreshold(ResourceData.ReadInt32(64108) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64112) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64116)

                    ' Because these checks run after the thresholds and the Upper adjustment, a
                    ' stop here leaves Limits with the newly solved values but with no Baseline
                    ' recomputed.
                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(64124) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(64128) Then Exit Sub

                    Limits.Baseline = GetCalibratedOffset()

                    RunSecondaryAnalysis(message, hasError)

                End If

                ' Primary block for this Case. It matches Case 3's primary block step for step.
                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64132) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(64136)) And &HFFFFFFFFL) Then

                    ResetFlags()
                    ClearState()
                    LoadSeries(ResourceData.ReadInt32(64140) <> 0)

                    ProcessPrimary()

                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(64144) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(64148) Then Exit Sub

                    SolveIbpThreshold(ResourceData.ReadInt32(64152) <> 0)
                    SolveFbpThreshold(ResourceData.ReadInt32(64156) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64160) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64164)

                    RunAnalysis(message, hasError)

                End If

            ' Only InitializeState runs. No series is loaded and no checks run.
            Case 6

                InitializeState()
                hasError = ResourceData.ReadInt32(64172) <> 0

            Case 7

                ' Unlike Cases 3 and 5, no LoadSeries call is made, and InitializeState runs
                ' before ResetFlags and ClearState. No guard checks run in this block.
                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64176) <> 0) = ResourceData.ReadInt32(64180) Then

                    InitializeState()
                    ResetFlags()
                    ClearState()

                    Limits.Window = AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight

                    If If(Not (Limits.Window <= ResourceData.ReadDouble(64184)), 1, 0) = ResourceData.ReadInt32(64192) Then
                        Limits.Window = ComputeQValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64196) Then Exit Sub
                    End If

                    Limits.Shift = AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight

                    If If(Not (Limits.Shift <= ResourceData.ReadDouble(64200)), 1, 0) = ResourceData.ReadInt32(64208) Then
                        Limits.Shift = ComputeFValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64212) Then Exit Sub
                    End If

                    ProcessSecondary()

                    SolveIbpThreshold(ResourceData.ReadInt32(64216) <> 0)
                    SolveFbpThreshold(ResourceData.ReadInt32(64220) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64224) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64228)

                    Limits.Baseline = GetCalibratedOffset()

                    RunSecondaryAnalysis(message, hasError)

                End If

                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64236) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(64240)) And &HFFFFFFFFL) Then

                    ' The primary block calls InitializeState and ClearState but not ResetFlags,
                    ' unlike the secondary block above it.
                    InitializeState()
                    ClearState()

                    ProcessPrimary()

                    SolveIbpThreshold(ResourceData.ReadInt32(64244) <> 0)
                    SolveFbpThreshold(ResourceData.ReadInt32(64248) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64252) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64256)

                    RunAnalysis(message, hasError)

                End If

            Case 14

                ' Like Case 7, but InitializeState is not called and no series is loaded in either
                ' block.
                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64264) <> 0) = ResourceData.ReadInt32(64268) Then

                    ResetFlags()
                    ClearState()

                    Limits.Window = AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight

                    If If(Not (Limits.Window <= ResourceData.ReadDouble(64272)), 1, 0) = ResourceData.ReadInt32(64280) Then
                        Limits.Window = ComputeQValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64284) Then Exit Sub
                    End If

                    Limits.Shift = AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight

                    If If(Not (Limits.Shift <= ResourceData.ReadDouble(64288)), 1, 0) = ResourceData.ReadInt32(64296) Then
                        Limits.Shift = ComputeFValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64300) Then Exit Sub
                    End If

                    ProcessSecondary()

                    SolveIbpThreshold(ResourceData.ReadInt32(64304) <> 0)
                    SolveFbpThreshold(ResourceData.ReadInt32(64308) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64312) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64316)

                    Limits.Baseline = GetCalibratedOffset()

                    RunSecondaryAnalysis(message, hasError)

                End If

                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64324) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(64328)) And &HFFFFFFFFL) Then

                    ' The primary block here calls only ClearState before ProcessPrimary, and has
                    ' no guard checks.
                    ClearState()

                    ProcessPrimary()

                    SolveIbpThreshold(ResourceData.ReadInt32(64332) <> 0)
                    SolveFbpThreshold(ResourceData.ReadInt32(64336) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64340) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64344)

                    RunAnalysis(message, hasError)

                End If

            Case 15

                ' Secondary block identical to Case 14's. The two Cases differ only in the primary
                ' block below, which adds count and match checks.
                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64352) <> 0) = ResourceData.ReadInt32(64356) Then

                    ResetFlags()
                    ClearState()

                    Limits.Window = AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight

                    If If(Not (Limits.Window <= ResourceData.ReadDouble(64360)), 1, 0) = ResourceData.ReadInt32(64368) Then
                        Limits.Window = ComputeQValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64372) Then Exit Sub
                    End If

                    Limits.Shift = AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight

                    If If(Not (Limits.Shift <= ResourceData.ReadDouble(64376)), 1, 0) = ResourceData.ReadInt32(64384) Then
                        Limits.Shift = ComputeFValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64388) Then Exit Sub
                    End If

                    ProcessSecondary()

                    SolveIbpThreshold(ResourceData.ReadInt32(64392) <> 0)
                    SolveFbpThreshold(ResourceData.ReadInt32(64396) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64400) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64404)

                    Limits.Baseline = GetCalibratedOffset()

                    RunSecondaryAnalysis(message, hasError)

                End If

                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64412) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(64416)) And &HFFFFFFFFL) Then

                    ClearState()

                    ProcessPrimary()

                    ' These checks run after ProcessPrimary and before the thresholds. Stopping
                    ' here leaves Limits as ProcessPrimary left them.
                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(64420) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(64424) Then Exit Sub

                    SolveIbpThreshold(ResourceData.ReadInt32(64428) <> 0)
                    SolveFbpThreshold(ResourceData.ReadInt32(64432) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64436) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64440)

                    RunAnalysis(message, hasError)

                End If

            ' Two Command offsets share this body. Neither block solves thresholds, and the
            ' Lower/Upper adjustment used elsewhere is not applied.
            Case 16, 18

                ' The current bounds are saved before any reset or processing, so the step keeps
                ' the range that was in force when it began.
                Dim savedLower As Double = Limits.Lower
                Dim savedUpper As Double = Limits.Upper

                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64448) <> 0) = ResourceData.ReadInt32(64452) Then

                    ResetFlags()
                    ClearState()

                    Limits.Window = AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight

                    If If(Not (Limits.Window <= ResourceData.ReadDouble(64456)), 1, 0) = ResourceData.ReadInt32(64464) Then
                        Limits.Window = ComputeQValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64468) Then Exit Sub
                    End If

                    Limits.Shift = AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight

                    If If(Not (Limits.Shift <= ResourceData.ReadDouble(64472)), 1, 0) = ResourceData.ReadInt32(64480) Then
                        Limits.Shift = ComputeFValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64484) Then Exit Sub
                    End If

                    ProcessSecondary()

                    ' Whatever ClearState or ProcessSecondary left in Lower and Upper is
                    ' overwritten. For example, bounds of 2.5 and 7.0 at entry are 2.5 and 7.0
                    ' again here, even if Lower is not below Upper.
                    Limits.Lower = savedLower
                    Limits.Upper = savedUpper

                    ' Baseline is computed from the restored bounds, not from any bounds the
                    ' processing produced.
                    Limits.Baseline = GetCalibratedOffset()

                    RunSecondaryAnalysis(message, hasError)

                End If

                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64488) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(64492)) And &HFFFFFFFFL) Then

                    ' The primary block uses the same saved bounds, so both blocks analyse with
                    ' the range held at entry.
                    ClearState()

                    ProcessPrimary()

                    Limits.Lower = savedLower
                    Limits.Upper = savedUpper

                    RunAnalysis(message, hasError)

                End If

            ' Same as Cases 16 and 18, except that the primary block adds count and match checks.
            Case 17, 19

                Dim keptLower As Double = Limits.Lower
                Dim keptUpper As Double = Limits.Upper

                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64496) <> 0) = ResourceData.ReadInt32(64500) Then

                    ResetFlags()
                    ClearState()

                    Limits.Window = AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight

                    If If(Not (Limits.Window <= ResourceData.ReadDouble(64504)), 1, 0) = ResourceData.ReadInt32(64512) Then
                        Limits.Window = ComputeQValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64516) Then Exit Sub
                    End If

                    Limits.Shift = AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight

                    If If(Not (Limits.Shift <= ResourceData.ReadDouble(64520)), 1, 0) = ResourceData.ReadInt32(64528) Then
                        Limits.Shift = ComputeFValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                        If If(hasError, 1, 0) = ResourceData.ReadInt32(64532) Then Exit Sub
                    End If

                    ProcessSecondary()

                    ' The saved bounds replace whatever processing left, before Baseline is
                    ' computed.
                    Limits.Lower = keptLower
                    Limits.Upper = keptUpper

                    Limits.Baseline = GetCalibratedOffset()

                    RunSecondaryAnalysis(message, hasError)

                End If

                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(64536) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(64540)) And &HFFFFFFFFL) Then

                    ClearState()

                    ProcessPrimary()

                    ' A stop at these checks comes before the restore below, so Lower and Upper
                    ' keep what ClearState and ProcessPrimary left.
                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(64544) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(64548) Then Exit Sub

                    Limits.Lower = keptLower
                    Limits.Upper = keptUpper

                    RunAnalysis(message, hasError)

                End If

            ' No source-name test is made. This Case always takes the secondary path, and a
            ' missing weight leads to a prompt instead of an early stop.
            Case 12

                ResetFlags()
                ClearState()

                ' Each flag starts from a stored value and changes only if its lookup runs.
                Dim sampleMissing As Boolean = ResourceData.ReadInt32(64552) <> 0
                Dim solventMissing As Boolean = ResourceData.ReadInt32(64556) <> 0

                Limits.Window = AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight

                ' sampleMissing copies hasError right after ComputeQValue. The ComputeFValue call
                ' below can overwrite hasError, so the flag keeps the first lookup's outcome.
                If If(Not (Limits.Window <= ResourceData.ReadDouble(64560)), 1, 0) = ResourceData.ReadInt32(64568) Then
                    Limits.Window = ComputeQValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                    sampleMissing = hasError
                End If

                Limits.Shift = AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight

                If If(Not (Limits.Shift <= ResourceData.ReadDouble(64572)), 1, 0) = ResourceData.ReadInt32(64580) Then
                    Limits.Shift = ComputeFValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                    ' After this line hasError reflects only the solvent lookup. sampleMissing
                    ' still holds the sample lookup's result.
                    solventMissing = hasError
                End If

                ' VB's Or evaluates both tests. The prompt opens when either flag matches its
                ' stored comparand.
                If If(sampleMissing, 1, 0) = ResourceData.ReadInt32(64584) Or If(solventMissing, 1, 0) = ResourceData.ReadInt32(64588) Then

                    Dim accepted As Boolean = ResourceData.ReadInt32(64592) <> 0
                    ' PromptForRange receives the accepted flag and both weights, so the values it
                    ' offers start from whatever the lookups produced.
                    PromptForRange(accepted, Limits.Window, Limits.Shift)

                    ' Declining the prompt stops the step with a stored message. Nothing is
                    ' written back to ProcedureFile or to the result log.
                    If If(accepted, 1, 0) = ResourceData.ReadInt32(64596) Then
                        message = ResourceStrings.GetString(117047)
                        Exit Sub
                    End If

                    ' This tests the plain Boolean, while the exit above compares with a stored
                    ' value, so the two Ifs are not written as If and Else.
                    If accepted Then

                        ' Accepted weights are stored on ProcedureFile and written to the result log. A
                        ' later step on the same file can then take them from ProcedureFile without asking
                        ' again.
                        AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight = Limits.Window
                        AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight = Limits.Shift

                        ResultFileIO.WriteResultLog(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, Limits.Window, Limits.Shift)

                        ' hasError is reassigned only when the weights were accepted. Otherwise it
                        ' keeps whatever the last lookup left.
                        hasError = ResourceData.ReadInt32(64600) <> 0

                    End If

                End If

                ' ProcessSecondary runs after the prompt, so it sees the accepted weights, or the
                ' stored or looked-up ones when no prompt was shown.
                ProcessSecondary()

                SolveIbpThreshold(ResourceData.ReadInt32(64604) <> 0)
                SolveFbpThreshold(ResourceData.ReadInt32(64608) <> 0)

                If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64612) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64616)

                Limits.Baseline = GetCalibratedOffset()

                ' message may still hold text from a failed lookup that was then resolved by the
                ' prompt.
                RunSecondaryAnalysis(message, hasError)

            ' Same weight and prompt handling as Case 12, followed by count and match checks.
            Case 11

                ResetFlags()
                ClearState()

                Dim sampleWeightMissing As Boolean = ResourceData.ReadInt32(64624) <> 0
                Dim solventWeightMissing As Boolean = ResourceData.ReadInt32(64628) <> 0

                Limits.Window = AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight

                If If(Not (Limits.Window <= ResourceData.ReadDouble(64632)), 1, 0) = ResourceData.ReadInt32(64640) Then
                    Limits.Window = ComputeQValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                    sampleWeightMissing = hasError
                End If

                Limits.Shift = AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight

                If If(Not (Limits.Shift <= ResourceData.ReadDouble(64644)), 1, 0) = ResourceData.ReadInt32(64652) Then
                    Limits.Shift = ComputeFValue(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, message, hasError)
                    solventWeightMissing = hasError
                End If

                If If(sampleWeightMissing, 1, 0) = ResourceData.ReadInt32(64656) Or If(solventWeightMissing, 1, 0) = ResourceData.ReadInt32(64660) Then

                    Dim rangeAccepted As Boolean = ResourceData.ReadInt32(64664) <> 0
                    PromptForRange(rangeAccepted, Limits.Window, Limits.Shift)

                    If If(rangeAccepted, 1, 0) = ResourceData.ReadInt32(64668) Then
                        message = ResourceStrings.GetString(117047)
                        Exit Sub
                    End If

                    If rangeAccepted Then

                        AppContext.AppContext.AnalysisForm.ProcedureFile.SampleWeight = Limits.Window
                        AppContext.AppContext.AnalysisForm.ProcedureFile.SolventWeight = Limits.Shift

                        ResultFileIO.WriteResultLog(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName, Limits.Window, Limits.Shift)

                        hasError = ResourceData.ReadInt32(64672) <> 0

                    End If

                End If

                ProcessSecondary()

                ' hasError is reassigned unconditionally, so a failed weight lookup that was
                ' resolved by the prompt does not reach the checks or RunSecondaryAnalysis.
                hasError = ResourceData.ReadInt32(64676) <> 0

                ' Unlike Case 12, these checks can stop the step before any threshold is solved.
                If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(64680) Then Exit Sub
                If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(64684) Then Exit Sub

                SolveIbpThreshold(ResourceData.ReadInt32(64688) <> 0)
                SolveFbpThreshold(ResourceData.ReadInt32(64692) <> 0)

                If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64696) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64700)

                Limits.Baseline = GetCalibratedOffset()

                RunSecondaryAnalysis(message, hasError)

            ' Runs the primary path with no source test and no checks. The thresholds and the
            ' Upper adjustment run on whatever ProcessPrimary produced.
            Case 10

                ResetFlags()
                ClearState()

                ProcessPrimary()

                SolveIbpThreshold(ResourceData.ReadInt32(64708) <> 0)
                SolveFbpThreshold(ResourceData.ReadInt32(64712) <> 0)

                If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64716) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64720)

                RunAnalysis(message, hasError)

            ' Like Case 10, with count and match checks that can stop the step before the
            ' thresholds are solved.
            Case 9

                ResetFlags()
                ClearState()

                ProcessPrimary()

                If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(64728) Then Exit Sub
                If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(64732) Then Exit Sub

                SolveIbpThreshold(ResourceData.ReadInt32(64736) <> 0)
                SolveFbpThreshold(ResourceData.ReadInt32(64740) <> 0)

                If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(64744) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(64748)

                RunAnalysis(message, hasError)

            ' ClearState runs first, while CurrentSample, Calibration and Limits are still set,
            ' and then all three are dropped to Nothing.
            Case 13

                ClearState()
                CurrentSample = Nothing
                Calibration = Nothing
                Limits = Nothing

                hasError = ResourceData.ReadInt32(64756) <> 0

            ' No work is done: message stays Nothing and hasError keeps its value from entry.
            Case 20

            Case 29

                ' This action always returns a stored message together with hasError, so a
                ' non-Nothing message on its own does not mark a failure.
                message = ResourceStrings.GetString(117148)
                ResetDisplayOptions()
                hasError = ResourceData.ReadInt32(64760) <> 0

            Case 30

                ' The weights come from ReportTarget. QuadraticTerm and Residual get stored
                ' starting values, and Residual is replaced below by IntegrateArea.
                Coefficients.Scale = AppSettings.ReportTarget.SampleWeight
                Coefficients.Bias = AppSettings.ReportTarget.SolventWeight
                Coefficients.QuadraticTerm = ResourceData.ReadDouble(64764)
                Coefficients.Residual = ResourceData.ReadDouble(64772)

                ' ResetSeries runs before Update, so Update works on a fresh series.
                ResetSeries()

                ' The Update flag depends only on whether AnalysisForm.LogFile is set.
                If IsNothing(AppContext.AppContext.AnalysisForm.LogFile) Then
                    Update(ResourceData.ReadInt32(64780) <> 0)
                Else
                    Update(ResourceData.ReadInt32(64784) <> 0)
                End If

                ' A stop here comes before any edge search, so Coefficients keeps the ReportTarget
                ' weights and the stored starting values.
                If If(CheckRange(message), 1, 0) = ResourceData.ReadInt32(64788) Then Exit Sub
                If If(CheckBounds(message), 1, 0) = ResourceData.ReadInt32(64792) Then Exit Sub

                ' Each edge search runs only under one combination of AnalysisForm.LogFile and the lock box. The
                ' two lines cover the AnalysisForm.LogFile-set and AnalysisForm.LogFile-unset cases with separate stored
                ' comparands.
                If IsNothing(AppContext.AppContext.AnalysisForm.LogFile) And If(AppContext.AppContext.AnalysisForm.chkESTDLockSOM.Checked, 1, 0) = ResourceData.ReadInt32(64796) Then FindLeftEdge(ResourceData.ReadInt32(64800) <> 0)
                If If(IsNothing(AppContext.AppContext.AnalysisForm.LogFile), 1, 0) = ResourceData.ReadInt32(64804) And If(AppContext.AppContext.AnalysisForm.chkESTDLockSOM.Checked, 1, 0) = ResourceData.ReadInt32(64808) Then FindLeftEdge(ResourceData.ReadInt32(64812) <> 0)

                If IsNothing(AppContext.AppContext.AnalysisForm.LogFile) And If(AppContext.AppContext.AnalysisForm.chkESTDLockEOM.Checked, 1, 0) = ResourceData.ReadInt32(64816) Then FindRightEdge(ResourceData.ReadInt32(64820) <> 0)
                If If(IsNothing(AppContext.AppContext.AnalysisForm.LogFile), 1, 0) = ResourceData.ReadInt32(64824) And If(AppContext.AppContext.AnalysisForm.chkESTDLockEOM.Checked, 1, 0) = ResourceData.ReadInt32(64828) Then FindRightEdge(ResourceData.ReadInt32(64832) <> 0)

                ' Same pattern as the Limits adjustment: when the test matches, LinearTerm is
                ' placed a stored offset above Intercept. For example, an Intercept of 3.0 gives a
                ' LinearTerm of 3.0 plus that offset.
                If If(Not (Coefficients.Intercept >= Coefficients.LinearTerm), 1, 0) = ResourceData.ReadInt32(64836) Then Coefficients.LinearTerm = Coefficients.Intercept + ResourceData.ReadDouble(64840)

                ' Integration runs after the edges and the LinearTerm adjustment, so it uses the
                ' final Intercept and LinearTerm.
                Coefficients.Residual = IntegrateArea()

                ' Each of Residual, Scale and Bias is tested against its own stored threshold, and
                ' Or evaluates all three. The NaN rule noted above applies to each test.
                If If(Not (Coefficients.Residual <= ResourceData.ReadDouble(64848)), 1, 0) = ResourceData.ReadInt32(64856) Or
                   If(Not (Coefficients.Scale <= ResourceData.ReadDouble(64860)), 1, 0) = ResourceData.ReadInt32(64868) Or
                   If(Not (Coefficients.Bias <= ResourceData.ReadDouble(64872)), 1, 0) = ResourceData.ReadInt32(64880) Then

                    ' The message lists all three values, whichever test failed. CStr formats
                    ' Doubles with the current culture, so 0.5 can appear as 0,5.
                    message = ResourceStrings.GetString(117294) & CStr(Coefficients.Residual) & ResourceStrings.GetString(117580) & CStr(Coefficients.Scale) & ResourceStrings.GetString(117613) & CStr(Coefficients.Bias)
                    Exit Sub

                End If

                ' ComputeWeight and the report run only when every check above has passed. Any
                ' earlier Exit Sub skips the report entirely.
                ComputeWeight()

                hasError = ResourceData.ReadInt32(64912) <> 0

                ReportWriter.WriteReport2()

            ' Edges come from ReportTarget when a lock box is checked and from a search otherwise.
            ' Scale and Bias are read from the log file instead of ReportTarget.
            Case 28

                ResetDisplayOptions()

                Update(ResourceData.ReadInt32(64916) <> 0)

                If If(CheckRange(message), 1, 0) = ResourceData.ReadInt32(64920) Then Exit Sub
                If If(CheckBounds(message), 1, 0) = ResourceData.ReadInt32(64924) Then Exit Sub

                ' The two lock boxes are independent: one edge can be fixed from ReportTarget
                ' while the other is searched.
                If AppContext.AppContext.AnalysisForm.chkESTDLockSOM.Checked Then
                    Coefficients.Intercept = AppSettings.ReportTarget.StartOfMaterial
                Else
                    FindLeftEdge(ResourceData.ReadInt32(64928) <> 0)
                End If

                If AppContext.AppContext.AnalysisForm.chkESTDLockEOM.Checked Then
                    Coefficients.LinearTerm = AppSettings.ReportTarget.EndOfMaterial
                Else
                    FindRightEdge(ResourceData.ReadInt32(64932) <> 0)
                End If

                ' The adjustment runs after both edges are known, whichever way each edge was
                ' obtained.
                If If(Not (Coefficients.Intercept >= Coefficients.LinearTerm), 1, 0) = ResourceData.ReadInt32(64936) Then Coefficients.LinearTerm = Coefficients.Intercept + ResourceData.ReadDouble(64940)

                Coefficients.Residual = IntegrateArea()

                ' All four flags start from stored values and change only on the paths below.
                Dim valuesMissing As Boolean = ResourceData.ReadInt32(64948) <> 0
                Dim readFailed As Boolean = ResourceData.ReadInt32(64952) <> 0
                Dim firstMissing As Boolean = ResourceData.ReadInt32(64956) <> 0
                Dim secondMissing As Boolean = ResourceData.ReadInt32(64960) <> 0

                ' AnalysisForm.LogFile.FileName is read without a Nothing test, so AnalysisForm.LogFile must be set for this
                ' action. readFailed is reused for both reads, and each flag is taken right after
                ' its own read.
                Coefficients.Scale = ResultFileIO.ReadFirstValueFromFile(AppContext.AppContext.AnalysisForm.LogFile.FileName, readFailed)
                ' firstMissing changes only when the first read reports failure. Otherwise it
                ' keeps its stored starting value.
                If readFailed Then firstMissing = ResourceData.ReadInt32(64964) <> 0

                Coefficients.Bias = ResultFileIO.ReadSecondValueFromFile(AppContext.AppContext.AnalysisForm.LogFile.FileName, readFailed)
                If readFailed Then secondMissing = ResourceData.ReadInt32(64968) <> 0

                ' VB's And evaluates both flags. valuesMissing changes only when both are set.
                If firstMissing And secondMissing Then valuesMissing = ResourceData.ReadInt32(64972) <> 0

                If If(valuesMissing, 1, 0) = ResourceData.ReadInt32(64976) Then

                    ' The initial result is replaced by ShowDialog. StartPosition must be set
                    ' before ShowDialog to take effect on the reused ScaleBiasDialog form.
                    Dim result As DialogResult = CType(ResourceData.ReadInt32(64980), DialogResult)
                    AppContext.AppContext.ScaleBiasDialog.StartPosition = CType(ResourceData.ReadInt32(64984), FormStartPosition)
                    result = AppContext.AppContext.ScaleBiasDialog.ShowDialog()

                    ' Scale and Bias are replaced by the dialog's values only when the returned
                    ' DialogResult matches a stored value, and valuesMissing is then assigned
                    ' again.
                    If CInt(result) = ResourceData.ReadInt32(64988) Then
                        Coefficients.Scale = AppContext.AppContext.ScaleBiasDialog.ScaleValue
                        Coefficients.Bias = AppContext.AppContext.ScaleBiasDialog.BiasValue
                        valuesMissing = ResourceData.ReadInt32(64992) <> 0
                    End If

                End If

                ' This is tested after the dialog, so a dialog result that does not match leaves
                ' the earlier flag in place and can stop the step here.
                If If(valuesMissing, 1, 0) = ResourceData.ReadInt32(64996) Then
                    message = ResourceStrings.GetString(117648)
                    Exit Sub
                End If

                ' Same three-way threshold test and message as in Case 30, applied to the values
                ' read from the file or entered in the dialog.
                If If(Not (Coefficients.Residual <= ResourceData.ReadDouble(65000)), 1, 0) = ResourceData.ReadInt32(65008) Or
                   If(Not (Coefficients.Scale <= ResourceData.ReadDouble(65012)), 1, 0) = ResourceData.ReadInt32(65020) Or
                   If(Not (Coefficients.Bias <= ResourceData.ReadDouble(65024)), 1, 0) = ResourceData.ReadInt32(65032) Then

                    message = ResourceStrings.GetString(117294) & CStr(Coefficients.Residual) & ResourceStrings.GetString(117580) & CStr(Coefficients.Scale) & ResourceStrings.GetString(117613) & CStr(Coefficients.Bias)
                    Exit Sub

                End If

                ComputeWeight()

                hasError = ResourceData.ReadInt32(65064) <> 0

                ReportWriter.WriteReport2()

            Case 27

                ' Cases 27 and 31 test ActiveOptions for Nothing. The source-name Cases read
                ' ActiveOptions.SourceName directly, so they need it set.
                If IsNothing(AppSettings.ActiveOptions) Then
                    message = ResourceStrings.GetString(117894)
                    Exit Sub
                End If

                ResetDisplayOptions()

                ' All five coefficients are loaded from ReportTarget before Update, replacing any
                ' values left by an earlier step.
                Coefficients.Intercept = AppSettings.ReportTarget.StartOfMaterial
                Coefficients.LinearTerm = AppSettings.ReportTarget.EndOfMaterial
                Coefficients.QuadraticTerm = AppSettings.ReportTarget.ResponseFactor
                Coefficients.Scale = AppSettings.ReportTarget.SampleWeight
                Coefficients.Bias = AppSettings.ReportTarget.SolventWeight

                ' Update takes a stored flag here, with no LogFile test as in Case 30.
                Update(ResourceData.ReadInt32(65068) <> 0)

                If If(CheckRange(message), 1, 0) = ResourceData.ReadInt32(65072) Then Exit Sub
                If If(CheckBounds(message), 1, 0) = ResourceData.ReadInt32(65076) Then Exit Sub

                ' Residual is Scale's share of Scale plus Bias, multiplied by a stored constant
                ' divided by QuadraticTerm and by a second stored constant. For example, Scale 2
                ' and Bias 8 give a share of 0.2. Double division does not throw, so a zero sum or
                ' a zero QuadraticTerm yields NaN or infinity.
                Coefficients.Residual = Coefficients.Scale / (Coefficients.Scale + Coefficients.Bias) * (ResourceData.ReadDouble(65080) / Coefficients.QuadraticTerm) * ResourceData.ReadDouble(65088)

                hasError = ResourceData.ReadInt32(65096) <> 0

            Case 31

                ' Same ActiveOptions guard and message as in Case 27.
                If IsNothing(AppSettings.ActiveOptions) Then
                    message = ResourceStrings.GetString(117894)
                    Exit Sub
                End If

                ' Neither call stops the step. hasError is set below whatever IsExcluded returns.
                If AppSettings.IsExcluded(Coefficients.Intercept) Then AppContext.AppContext.AnalysisForm.ShowMessage(ResourceStrings.GetString(118048), CType(ResourceData.ReadInt32(65100), MessageBoxButtons), CType(ResourceData.ReadInt32(65104), MessageBoxIcon))
                If AppSettings.IsExcluded(Coefficients.LinearTerm) Then AppContext.AppContext.AnalysisForm.ShowMessage(ResourceStrings.GetString(118131), CType(ResourceData.ReadInt32(65108), MessageBoxButtons), CType(ResourceData.ReadInt32(65112), MessageBoxIcon))

                ' The checks only warn. hasError is assigned here however the two checks turned
                ' out.
                hasError = ResourceData.ReadInt32(65116) <> 0

            Case 21

                ' The secondary block re-runs ProcessSecondary on current state without
                ' ResetFlags, ClearState or reading weights, and there is no Lower/Upper
                ' adjustment.
                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65120) <> 0) = ResourceData.ReadInt32(65124) Then

                    ProcessSecondary()

                    ' Thresholds and Baseline are re-solved only when FileCodeSettings.SetEOMatFET matches a stored value.
                    ' Otherwise RunSecondaryAnalysis uses the limits already held.
                    If AppSettings.FileCodeSettings.SetEOMatFET = ResourceData.ReadInt32(65128) Then
                        SolveIbpThreshold(ResourceData.ReadInt32(65132) <> 0)
                        SolveFbpThreshold(ResourceData.ReadInt32(65136) <> 0)
                        Limits.Baseline = GetCalibratedOffset()
                    End If

                    RunSecondaryAnalysis(message, hasError)

                End If

                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65140) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(65144)) And &HFFFFFFFFL) Then

                    ProcessPrimary()

                    ' The primary block solves thresholds under the same SetEOMatFET test but
                    ' never sets Baseline.
                    If AppSettings.FileCodeSettings.SetEOMatFET = ResourceData.ReadInt32(65148) Then
                        SolveIbpThreshold(ResourceData.ReadInt32(65152) <> 0)
                        SolveFbpThreshold(ResourceData.ReadInt32(65156) <> 0)
                    End If

                    RunAnalysis(message, hasError)

                End If

            ' Like Case 21, with count and match checks placed before the optional re-solve in
            ' each block.
            Case 22

                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65160) <> 0) = ResourceData.ReadInt32(65164) Then

                    ProcessSecondary()

                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(65168) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(65172) Then Exit Sub

                    If AppSettings.FileCodeSettings.SetEOMatFET = ResourceData.ReadInt32(65176) Then
                        SolveIbpThreshold(ResourceData.ReadInt32(65180) <> 0)
                        SolveFbpThreshold(ResourceData.ReadInt32(65184) <> 0)
                        Limits.Baseline = GetCalibratedOffset()
                    End If

                    RunSecondaryAnalysis(message, hasError)

                End If

                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65188) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(65192)) And &HFFFFFFFFL) Then

                    ProcessPrimary()

                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(65196) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(65200) Then Exit Sub

                    If AppSettings.FileCodeSettings.SetEOMatFET = ResourceData.ReadInt32(65204) Then
                        SolveIbpThreshold(ResourceData.ReadInt32(65208) <> 0)
                        SolveFbpThreshold(ResourceData.ReadInt32(65212) <> 0)
                    End If

                    RunAnalysis(message, hasError)

                End If

            ' Only the initial threshold is solved, unconditionally, followed by the Upper
            ' adjustment. Baseline is not recomputed in either block.
            Case 23

                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65216) <> 0) = ResourceData.ReadInt32(65220) Then

                    ProcessSecondary()

                    SolveIbpThreshold(ResourceData.ReadInt32(65224) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(65228) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(65232)

                    RunSecondaryAnalysis(message, hasError)

                End If

                ' Primary counterpart of the block above, with the same single-threshold order.
                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65240) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(65244)) And &HFFFFFFFFL) Then

                    ProcessPrimary()

                    SolveIbpThreshold(ResourceData.ReadInt32(65248) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(65252) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(65256)

                    RunAnalysis(message, hasError)

                End If

            ' Like Case 23, with count and match checks that can stop the step before the initial
            ' threshold is solved.
            Case 24

                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65264) <> 0) = ResourceData.ReadInt32(65268) Then

                    ProcessSecondary()

                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(65272) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(65276) Then Exit Sub

                    SolveIbpThreshold(ResourceData.ReadInt32(65280) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(65284) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(65288)

                    RunSecondaryAnalysis(message, hasError)

                End If

                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65296) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(65300)) And &HFFFFFFFFL) Then

                    ProcessPrimary()

                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(65304) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(65308) Then Exit Sub

                    SolveIbpThreshold(ResourceData.ReadInt32(65312) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(65316) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(65320)

                    RunAnalysis(message, hasError)

                End If

            ' Mirror of Case 23 for the final threshold: only SolveFbpThreshold runs, followed by
            ' the Upper adjustment.
            Case 25

                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65328) <> 0) = ResourceData.ReadInt32(65332) Then

                    ProcessSecondary()

                    SolveFbpThreshold(ResourceData.ReadInt32(65336) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(65340) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(65344)

                    RunSecondaryAnalysis(message, hasError)

                End If

                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65352) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(65356)) And &HFFFFFFFFL) Then

                    ProcessPrimary()

                    SolveFbpThreshold(ResourceData.ReadInt32(65360) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(65364) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(65368)

                    RunAnalysis(message, hasError)

                End If

            ' Like Case 25, with count and match checks before the final threshold is solved in
            ' each block.
            Case 26

                If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65376) <> 0) = ResourceData.ReadInt32(65380) Then

                    ProcessSecondary()

                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(65384) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(65388) Then Exit Sub

                    SolveFbpThreshold(ResourceData.ReadInt32(65392) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(65396) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(65400)

                    RunSecondaryAnalysis(message, hasError)

                End If

                If (CLng(Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), ResourceData.ReadInt32(65408) <> 0)) And &HFFFFFFFFL) > (CLng(ResourceData.ReadInt32(65412)) And &HFFFFFFFFL) Then

                    ProcessPrimary()

                    If If(CheckCount(message), 1, 0) = ResourceData.ReadInt32(65416) Then Exit Sub
                    If If(CheckMatch(message), 1, 0) = ResourceData.ReadInt32(65420) Then Exit Sub

                    SolveFbpThreshold(ResourceData.ReadInt32(65424) <> 0)

                    If If(Not (Limits.Lower >= Limits.Upper), 1, 0) = ResourceData.ReadInt32(65428) Then Limits.Upper = Limits.Lower + ResourceData.ReadDouble(65432)

                    RunAnalysis(message, hasError)

                End If

        End Select

    End Sub

End Module
