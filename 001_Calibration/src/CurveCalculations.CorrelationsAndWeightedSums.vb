' Evaluates calibration formulas built on curve lookups: mode-selected weighted sums of
' LookupOffset and LookupHeight results, single-point scaled lookups, fixed tables of ranges
' summed through ComputeScaledRange, pass/fail checks on CurrentSample, and a distance from stored
' linear relations. Every tunable number, case key, fallback and flag is read from ResourceData by
' offset, so the branch bodies hold only the shape of each formula. State shared across methods
' includes CurrentSample, Limits, the analysis host's CurrProc.NOACKFactor and
' AppSettings.ActiveOptions.SourceName. Methods that return early on missing data hand back a
' stored fallback instead of raising, so callers must tell fallbacks from real results.
Partial Module CurveCalculations

    ''' <summary>
    ''' Returns baseValue plus weightA, weightB and weightC times three LookupOffset results, with
    ''' the lookup positions picked by matching mode against stored keys. Some branches first shift
    ''' or rescale the looked-up values when the active source name differs from a stored string. If
    ''' any lookup gives NaN, or mode matches no key, a stored fallback is returned instead of a
    ''' sum.
    ''' </summary>
    Public Function EvaluateWithGrade(ByVal mode As Double, ByVal baseValue As Double, ByVal weightA As Double, ByVal weightB As Double, ByVal weightC As Double) As Double
        ' VB evaluates these Case expressions from top to bottom and takes the first one equal to
        ' mode. The comparison is exact Double equality, so a mode produced by arithmetic must
        ' match a stored key bit for bit or it falls to Case Else.
        Select Case mode

            Case ResourceData.ReadDouble(70320)
                ' These initial reads are overwritten by the LookupOffset calls just below, so
                ' only the lookup results reach the formula.
                Dim valueA As Double = ResourceData.ReadDouble(70328)
                Dim valueB As Double = ResourceData.ReadDouble(70336)
                Dim valueC As Double = ResourceData.ReadDouble(70344)
                ' Each stored position is resolved through LookupOffset. A position the lookup
                ' cannot resolve comes back as NaN, which the check below catches.
                valueA = LookupOffset(ResourceData.ReadDouble(70352))
                valueB = LookupOffset(ResourceData.ReadDouble(70360))
                valueC = LookupOffset(ResourceData.ReadDouble(70368))
                ' Or does not short-circuit in VB, so all three IsNaN tests run. One NaN among the
                ' three is enough to take the fallback.
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    ' The fallback is returned in place of a partial sum, so a missing lookup
                    ' never mixes into the result.
                    Return ResourceData.ReadDouble(70376)
                Else
                    ' ToUpper is applied only to the configured source name. The stored string is
                    ' compared as read, so the adjustment runs for every source whose uppercased
                    ' name differs from it.
                    If AppSettings.ActiveOptions.SourceName.ToUpper <> ResourceStrings.GetString(5517) Then
                        ' Stored shifts are added to each looked-up value before weighting. The
                        ' weights therefore multiply the shifted values, not the raw lookups.
                        valueA += ResourceData.ReadDouble(70392)
                        valueB += ResourceData.ReadDouble(70400)
                        valueC += ResourceData.ReadDouble(70408)
                    End If
                    ' Worked example: baseValue 2, weights 0.5, 1 and -1, and looked-up values 4,
                    ' 3 and 1 give 2 + 2 + 3 - 1 = 6.
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            ' Same shape as the first branch, with its own lookup positions, fallback and shifts.
            Case ResourceData.ReadDouble(70416)
                Dim valueA As Double = ResourceData.ReadDouble(70424)
                Dim valueB As Double = ResourceData.ReadDouble(70432)
                Dim valueC As Double = ResourceData.ReadDouble(70440)
                valueA = LookupOffset(ResourceData.ReadDouble(70448))
                valueB = LookupOffset(ResourceData.ReadDouble(70456))
                valueC = LookupOffset(ResourceData.ReadDouble(70464))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(70472)
                Else
                    If AppSettings.ActiveOptions.SourceName.ToUpper <> ResourceStrings.GetString(5517) Then
                        valueA += ResourceData.ReadDouble(70488)
                        valueB += ResourceData.ReadDouble(70496)
                        valueC += ResourceData.ReadDouble(70504)
                    End If
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            ' This branch shifts only valueA and valueB when the source name differs. valueC
            ' always enters the sum as looked up.
            Case ResourceData.ReadDouble(70512)
                Dim valueA As Double = ResourceData.ReadDouble(70520)
                Dim valueB As Double = ResourceData.ReadDouble(70528)
                Dim valueC As Double = ResourceData.ReadDouble(70536)
                valueA = LookupOffset(ResourceData.ReadDouble(70544))
                valueB = LookupOffset(ResourceData.ReadDouble(70552))
                valueC = LookupOffset(ResourceData.ReadDouble(70560))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(70568)
                Else
                    If AppSettings.ActiveOptions.SourceName.ToUpper <> ResourceStrings.GetString(5517) Then
                        valueA += ResourceData.ReadDouble(70584)
                        valueB += ResourceData.ReadDouble(70592)
                    End If
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            ' From here through the branch at the next several keys, no source-name adjustment is
            ' applied. The sum uses the raw lookup results directly.
            Case ResourceData.ReadDouble(70600)
                Dim valueA As Double = ResourceData.ReadDouble(70608)
                Dim valueB As Double = ResourceData.ReadDouble(70616)
                Dim valueC As Double = ResourceData.ReadDouble(70624)
                valueA = LookupOffset(ResourceData.ReadDouble(70632))
                valueB = LookupOffset(ResourceData.ReadDouble(70640))
                valueC = LookupOffset(ResourceData.ReadDouble(70648))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    ' Each branch reads its own fallback, so different modes can report a missing
                    ' lookup with different values.
                    Return ResourceData.ReadDouble(70656)
                Else
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            Case ResourceData.ReadDouble(70664)
                Dim valueA As Double = ResourceData.ReadDouble(70672)
                Dim valueB As Double = ResourceData.ReadDouble(70680)
                Dim valueC As Double = ResourceData.ReadDouble(70688)
                valueA = LookupOffset(ResourceData.ReadDouble(70696))
                valueB = LookupOffset(ResourceData.ReadDouble(70704))
                valueC = LookupOffset(ResourceData.ReadDouble(70712))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(70720)
                Else
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            Case ResourceData.ReadDouble(70728)
                Dim valueA As Double = ResourceData.ReadDouble(70736)
                Dim valueB As Double = ResourceData.ReadDouble(70744)
                Dim valueC As Double = ResourceData.ReadDouble(70752)
                valueA = LookupOffset(ResourceData.ReadDouble(70760))
                valueB = LookupOffset(ResourceData.ReadDouble(70768))
                valueC = LookupOffset(ResourceData.ReadDouble(70776))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(70784)
                Else
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            Case ResourceData.ReadDouble(70792)
                Dim valueA As Double = ResourceData.ReadDouble(70800)
                Dim valueB As Double = ResourceData.ReadDouble(70808)
                Dim valueC As Double = ResourceData.ReadDouble(70816)
                valueA = LookupOffset(ResourceData.ReadDouble(70824))
                valueB = LookupOffset(ResourceData.ReadDouble(70832))
                valueC = LookupOffset(ResourceData.ReadDouble(70840))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(70848)
                Else
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            Case ResourceData.ReadDouble(70856)
                Dim valueA As Double = ResourceData.ReadDouble(70864)
                Dim valueB As Double = ResourceData.ReadDouble(70872)
                Dim valueC As Double = ResourceData.ReadDouble(70880)
                valueA = LookupOffset(ResourceData.ReadDouble(70888))
                valueB = LookupOffset(ResourceData.ReadDouble(70896))
                valueC = LookupOffset(ResourceData.ReadDouble(70904))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(70912)
                Else
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            ' In this branch the source-dependent step subtracts stored amounts from valueB and
            ' valueC and leaves valueA unchanged.
            Case ResourceData.ReadDouble(70920)
                Dim valueA As Double = ResourceData.ReadDouble(70928)
                Dim valueB As Double = ResourceData.ReadDouble(70936)
                Dim valueC As Double = ResourceData.ReadDouble(70944)
                valueA = LookupOffset(ResourceData.ReadDouble(70952))
                valueB = LookupOffset(ResourceData.ReadDouble(70960))
                valueC = LookupOffset(ResourceData.ReadDouble(70968))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(70976)
                Else
                    If AppSettings.ActiveOptions.SourceName.ToUpper <> ResourceStrings.GetString(5517) Then
                        ' These are subtractions, not the additions used in the first three
                        ' branches. Copying a branch means copying the sign as well.
                        valueB -= ResourceData.ReadDouble(70992)
                        valueC -= ResourceData.ReadDouble(71000)
                    End If
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            ' When the source name differs, this branch shifts valueA and valueB down and maps
            ' valueC through a stored gain and offset.
            Case ResourceData.ReadDouble(71008)
                Dim valueA As Double = ResourceData.ReadDouble(71016)
                Dim valueB As Double = ResourceData.ReadDouble(71024)
                Dim valueC As Double = ResourceData.ReadDouble(71032)
                valueA = LookupOffset(ResourceData.ReadDouble(71040))
                valueB = LookupOffset(ResourceData.ReadDouble(71048))
                valueC = LookupOffset(ResourceData.ReadDouble(71056))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(71064)
                Else
                    If AppSettings.ActiveOptions.SourceName.ToUpper <> ResourceStrings.GetString(5517) Then
                        valueA -= ResourceData.ReadDouble(71080)
                        valueB -= ResourceData.ReadDouble(71088)
                        ' valueC becomes gain times valueC plus offset. For example, gain 2 and
                        ' offset -1 turn a lookup of 3 into 5 before weightC is applied.
                        valueC = ResourceData.ReadDouble(71096) * valueC + ResourceData.ReadDouble(71104)
                    End If
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            ' Same adjustment shape as the previous branch, with its own stored lookup positions,
            ' shifts, gain and offset.
            Case ResourceData.ReadDouble(71112)
                Dim valueA As Double = ResourceData.ReadDouble(71120)
                Dim valueB As Double = ResourceData.ReadDouble(71128)
                Dim valueC As Double = ResourceData.ReadDouble(71136)
                valueA = LookupOffset(ResourceData.ReadDouble(71144))
                valueB = LookupOffset(ResourceData.ReadDouble(71152))
                valueC = LookupOffset(ResourceData.ReadDouble(71160))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(71168)
                Else
                    If AppSettings.ActiveOptions.SourceName.ToUpper <> ResourceStrings.GetString(5517) Then
                        valueA -= ResourceData.ReadDouble(71184)
                        valueB -= ResourceData.ReadDouble(71192)
                        valueC = ResourceData.ReadDouble(71200) * valueC + ResourceData.ReadDouble(71208)
                    End If
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            ' Any mode that equals none of the stored keys returns this stored default without
            ' calling any lookup.
            Case Else
                Return ResourceData.ReadDouble(71216)
        End Select
    End Function
    ''' <summary>
    ''' Builds a weighted sum like EvaluateWithGrade, but most branches resolve positions through
    ''' LookupHeight. The number of terms varies by branch from one to three. Two branches use
    ''' LookupOffset and round the result through GeneralHelpers.ScaleRound.
    ''' </summary>
    Public Function EvaluateWithLevel(ByVal mode As Double, ByVal baseValue As Double, ByVal weightA As Double, ByVal weightB As Double, ByVal weightC As Double) As Double
        Select Case mode
            Case ResourceData.ReadDouble(71224)
                Dim valueA As Double = ResourceData.ReadDouble(71232)
                Dim valueB As Double = ResourceData.ReadDouble(71240)
                ' Two-term branch: only weightA and weightB are used, and weightC is ignored.
                valueA = LookupHeight(ResourceData.ReadDouble(71248))
                valueB = LookupHeight(ResourceData.ReadDouble(71256))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB)) Then
                    Return ResourceData.ReadDouble(71264)
                Else
                    ' The pairing is crossed here: weightA multiplies the second lookup and
                    ' weightB the first. With weights 1 and 10 and lookups 2 and 3, the sum adds
                    ' 1·3 + 10·2 = 23 to baseValue.
                    Return baseValue + weightA * valueB + weightB * valueA
                End If
            Case ResourceData.ReadDouble(71272)
                Dim valueA As Double = ResourceData.ReadDouble(71280)
                Dim valueB As Double = ResourceData.ReadDouble(71288)
                Dim valueC As Double = ResourceData.ReadDouble(71296)
                ' This branch uses LookupOffset rather than LookupHeight, matching the lookups in
                ' EvaluateWithGrade.
                valueA = LookupOffset(ResourceData.ReadDouble(71304))
                valueB = LookupOffset(ResourceData.ReadDouble(71312))
                valueC = LookupOffset(ResourceData.ReadDouble(71320))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(71328)
                Else
                    ' The unrounded sum is formed first so that rounding applies once to the whole
                    ' result, not to each term.
                    Dim result As Double = baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                    ' GeneralHelpers.ScaleRound receives a stored integer as its second argument.
                    ' The stored value sets the rounding for this branch alone.
                    Return GeneralHelpers.ScaleRound(result, ResourceData.ReadInt32(71336))
                End If
            Case ResourceData.ReadDouble(71340)
                Dim valueA As Double = ResourceData.ReadDouble(71348)
                Dim valueB As Double = ResourceData.ReadDouble(71356)
                ' Two-term branch with straight pairing: weightA goes with the first lookup and
                ' weightB with the second.
                valueA = LookupHeight(ResourceData.ReadDouble(71364))
                valueB = LookupHeight(ResourceData.ReadDouble(71372))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB)) Then
                    Return ResourceData.ReadDouble(71380)
                Else
                    Return baseValue + weightA * valueA + weightB * valueB
                End If
            Case ResourceData.ReadDouble(71388)
                Dim valueA As Double = ResourceData.ReadDouble(71396)
                Dim valueB As Double = ResourceData.ReadDouble(71404)
                Dim valueC As Double = ResourceData.ReadDouble(71412)
                ' The three lookup positions are read in order A, B, C, but the return below pairs
                ' them in reverse.
                valueA = LookupHeight(ResourceData.ReadDouble(71420))
                valueB = LookupHeight(ResourceData.ReadDouble(71428))
                valueC = LookupHeight(ResourceData.ReadDouble(71436))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(71444)
                Else
                    ' weightA multiplies valueC and weightC multiplies valueA, while weightB stays
                    ' on valueB. Swapping these back would change every result of this mode.
                    Return baseValue + weightA * valueC + weightB * valueB + weightC * valueA
                End If
            Case ResourceData.ReadDouble(71452)
                Dim valueA As Double = ResourceData.ReadDouble(71460)
                Dim valueB As Double = ResourceData.ReadDouble(71468)
                Dim valueC As Double = ResourceData.ReadDouble(71476)
                valueA = LookupHeight(ResourceData.ReadDouble(71484))
                valueB = LookupHeight(ResourceData.ReadDouble(71492))
                valueC = LookupHeight(ResourceData.ReadDouble(71500))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(71508)
                Else
                    ' weightA is paired with valueB and weightB with valueA. weightC keeps valueC.
                    Return baseValue + weightA * valueB + weightB * valueA + weightC * valueC
                End If
            Case ResourceData.ReadDouble(71516)
                Dim valueA As Double = ResourceData.ReadDouble(71524)
                ' Single-term branch: weightB and weightC are ignored, and only one lookup can
                ' trigger the fallback.
                valueA = LookupHeight(ResourceData.ReadDouble(71532))
                If (Double.IsNaN(valueA)) Then
                    Return ResourceData.ReadDouble(71540)
                Else
                    Return baseValue + weightA * valueA
                End If
            Case ResourceData.ReadDouble(71548)
                Dim valueA As Double = ResourceData.ReadDouble(71556)
                Dim valueB As Double = ResourceData.ReadDouble(71564)
                Dim valueC As Double = ResourceData.ReadDouble(71572)
                valueA = LookupHeight(ResourceData.ReadDouble(71580))
                valueB = LookupHeight(ResourceData.ReadDouble(71588))
                valueC = LookupHeight(ResourceData.ReadDouble(71596))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(71604)
                Else
                    ' Same reversed pairing of A and C as the earlier three-term height branch,
                    ' with its own stored positions.
                    Return baseValue + weightA * valueC + weightB * valueB + weightC * valueA
                End If
            Case ResourceData.ReadDouble(71612)
                Dim valueA As Double = ResourceData.ReadDouble(71620)
                Dim valueB As Double = ResourceData.ReadDouble(71628)
                Dim valueC As Double = ResourceData.ReadDouble(71636)
                valueA = LookupHeight(ResourceData.ReadDouble(71644))
                valueB = LookupHeight(ResourceData.ReadDouble(71652))
                valueC = LookupHeight(ResourceData.ReadDouble(71660))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(71668)
                Else
                    ' Three-term height branch with straight pairing of each weight to its own
                    ' lookup.
                    Return baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                End If
            Case ResourceData.ReadDouble(71676)
                Dim valueA As Double = ResourceData.ReadDouble(71684)
                Dim valueB As Double = ResourceData.ReadDouble(71692)
                valueA = LookupHeight(ResourceData.ReadDouble(71700))
                valueB = LookupHeight(ResourceData.ReadDouble(71708))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB)) Then
                    Return ResourceData.ReadDouble(71716)
                Else
                    ' Two-term height branch with straight pairing. The third weight is unused.
                    Return baseValue + weightA * valueA + weightB * valueB
                End If
            Case ResourceData.ReadDouble(71724)
                Dim valueA As Double = ResourceData.ReadDouble(71732)
                Dim valueB As Double = ResourceData.ReadDouble(71740)
                Dim valueC As Double = ResourceData.ReadDouble(71748)
                ' Second LookupOffset branch. Like the first, it rounds its sum through ScaleRound
                ' with its own stored integer.
                valueA = LookupOffset(ResourceData.ReadDouble(71756))
                valueB = LookupOffset(ResourceData.ReadDouble(71764))
                valueC = LookupOffset(ResourceData.ReadDouble(71772))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(71780)
                Else
                    Dim result As Double = baseValue + weightA * valueA + weightB * valueB + weightC * valueC
                    Return GeneralHelpers.ScaleRound(result, ResourceData.ReadInt32(71788))
                End If
            Case ResourceData.ReadDouble(71792)
                Dim valueA As Double = ResourceData.ReadDouble(71800)
                Dim valueB As Double = ResourceData.ReadDouble(71808)
                Dim valueC As Double = ResourceData.ReadDouble(71816)
                valueA = LookupHeight(ResourceData.ReadDouble(71824))
                valueB = LookupHeight(ResourceData.ReadDouble(71832))
                valueC = LookupHeight(ResourceData.ReadDouble(71840))
                If (Double.IsNaN(valueA) Or Double.IsNaN(valueB) Or Double.IsNaN(valueC)) Then
                    Return ResourceData.ReadDouble(71848)
                Else
                    ' weightA and weightB are crossed onto valueB and valueA here, and weightC
                    ' stays on valueC.
                    Return baseValue + weightA * valueB + weightB * valueA + weightC * valueC
                End If
            Case Else
                ' An unmatched mode returns this stored default. It is a separate constant from
                ' the default in EvaluateWithGrade.
                Return ResourceData.ReadDouble(71856)
        End Select
    End Function
    ''' <summary>
    ''' Maps a position through LookupHeight and applies scale and offset linearly. Position 10 with
    ''' a lookup of 4, scale 2 and offset 1 returns 9. A NaN lookup propagates as NaN, because
    ''' nothing here checks for it.
    ''' </summary>
    Public Function ScaleTimed(ByVal position As Double, ByVal offset As Double, ByVal scale As Double) As Double
        ' The stored initial value is replaced by the lookup on the next line and never reaches
        ' the return.
        Dim height As Double = ResourceData.ReadDouble(71864)
        height = LookupHeight(position)
        Return scale * height + offset
    End Function
    ''' <summary>
    ''' Same computation as ScaleTimed, with the same LookupHeight source and the same linear
    ''' mapping.
    ''' </summary>
    Public Function ScaleCurrent(ByVal position As Double, ByVal offset As Double, ByVal scale As Double) As Double
        Dim height As Double = ResourceData.ReadDouble(71872)
        height = LookupHeight(position)
        Return scale * height + offset
    End Function
    ''' <summary>
    ''' Same linear mapping as ScaleTimed, but the value comes from LookupOffset instead of
    ''' LookupHeight.
    ''' </summary>
    Public Function ScaleNormalized(ByVal position As Double, ByVal offset As Double, ByVal scale As Double) As Double
        Dim value As Double = ResourceData.ReadDouble(71880)


        value = LookupOffset(position)
        Return scale * value + offset
    End Function
    ''' <summary>
    ''' Fills a table of ranges from stored bounds and weights, and sums each range's
    ''' ComputeScaledRange result times its weight. The total is multiplied by the host's
    ''' NOACKFactor and rounded with Math.Round to a stored number of decimals.
    ''' </summary>
    Public Function ComputeRoundedWeightedSum() As Double
        ' Without an analysis host there is no CurrProc to read, so a stored fallback is returned
        ' before any range work.
        If IsNothing(AppContext.AppContext.AnalysisForm.Host) Then
            Return ResourceData.ReadDouble(71892)
        End If
        ' The array length comes from a stored count. Every index the fill loop and the sum loop
        ' visit must stay below it, or the loops raise IndexOutOfRangeException.
        Dim points(ResourceData.ReadInt32(71900) - 1) As BoundsRecord
        ' A NOACKFactor at or below the stored threshold returns a stored value and skips both
        ' loops entirely.
        If AppContext.AppContext.AnalysisForm.Host.CurrProc.NOACKFactor <= ResourceData.ReadDouble(71904) Then
            Return ResourceData.ReadDouble(71916)
        End If

        ' The factor is read once here and applied to the finished total, so each term is scaled
        ' by the same amount.
        Dim factor As Double = AppContext.AppContext.AnalysisForm.Host.CurrProc.NOACKFactor

        Dim lower, upper As Double

        ' Start, end and step are all stored integers. Each index picks its record by its distance
        ' from a stored base in the Select below.
        For index As Integer = ResourceData.ReadInt32(71924) To ResourceData.ReadInt32(72440) Step ResourceData.ReadInt32(72436)
            ' Only differences 0 through 20 have a Case. An index outside that span leaves its
            ' record untouched, so that record adds nothing if it is summed later.
            Select Case index - ResourceData.ReadInt32(71928)
                Case 0
                    lower = ResourceData.ReadDouble(71932)
                    upper = ResourceData.ReadDouble(71940)
                    ' Scale is this record's weight in the final sum. Minimum and Maximum are the
                    ' bounds handed to ComputeScaledRange.
                    points(index).Scale = ResourceData.ReadDouble(71948)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    ' Offset holds the ComputeScaledRange result for the record's own bounds. It
                    ' is computed once here and read again in the sum loop.
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 1
                    lower = ResourceData.ReadDouble(71956)
                    upper = ResourceData.ReadDouble(71964)
                    points(index).Scale = ResourceData.ReadDouble(71972)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 2
                    lower = ResourceData.ReadDouble(71980)
                    upper = ResourceData.ReadDouble(71988)
                    points(index).Scale = ResourceData.ReadDouble(71996)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 3
                    lower = ResourceData.ReadDouble(72004)
                    upper = ResourceData.ReadDouble(72012)
                    points(index).Scale = ResourceData.ReadDouble(72020)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 4
                    lower = ResourceData.ReadDouble(72028)
                    upper = ResourceData.ReadDouble(72036)
                    points(index).Scale = ResourceData.ReadDouble(72044)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 5
                    lower = ResourceData.ReadDouble(72052)
                    upper = ResourceData.ReadDouble(72060)
                    points(index).Scale = ResourceData.ReadDouble(72068)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 6
                    lower = ResourceData.ReadDouble(72076)
                    upper = ResourceData.ReadDouble(72084)
                    points(index).Scale = ResourceData.ReadDouble(72092)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 7
                    lower = ResourceData.ReadDouble(72100)
                    upper = ResourceData.ReadDouble(72108)
                    points(index).Scale = ResourceData.ReadDouble(72116)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 8
                    lower = ResourceData.ReadDouble(72124)
                    upper = ResourceData.ReadDouble(72132)
                    points(index).Scale = ResourceData.ReadDouble(72140)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 9
                    lower = ResourceData.ReadDouble(72148)
                    upper = ResourceData.ReadDouble(72156)
                    points(index).Scale = ResourceData.ReadDouble(72164)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 10
                    lower = ResourceData.ReadDouble(72172)
                    upper = ResourceData.ReadDouble(72180)
                    points(index).Scale = ResourceData.ReadDouble(72188)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 11
                    lower = ResourceData.ReadDouble(72196)
                    upper = ResourceData.ReadDouble(72204)
                    points(index).Scale = ResourceData.ReadDouble(72212)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 12
                    lower = ResourceData.ReadDouble(72220)
                    upper = ResourceData.ReadDouble(72228)
                    points(index).Scale = ResourceData.ReadDouble(72236)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 13
                    lower = ResourceData.ReadDouble(72244)
                    upper = ResourceData.ReadDouble(72252)
                    points(index).Scale = ResourceData.ReadDouble(72260)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 14
                    lower = ResourceData.ReadDouble(72268)
                    upper = ResourceData.ReadDouble(72276)
                    points(index).Scale = ResourceData.ReadDouble(72284)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 15
                    lower = ResourceData.ReadDouble(72292)
                    upper = ResourceData.ReadDouble(72300)
                    points(index).Scale = ResourceData.ReadDouble(72308)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 16
                    lower = ResourceData.ReadDouble(72316)
                    upper = ResourceData.ReadDouble(72324)
                    points(index).Scale = ResourceData.ReadDouble(72332)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 17
                    lower = ResourceData.ReadDouble(72340)
                    upper = ResourceData.ReadDouble(72348)
                    points(index).Scale = ResourceData.ReadDouble(72356)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 18
                    lower = ResourceData.ReadDouble(72364)
                    upper = ResourceData.ReadDouble(72372)
                    points(index).Scale = ResourceData.ReadDouble(72380)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 19
                    lower = ResourceData.ReadDouble(72388)
                    upper = ResourceData.ReadDouble(72396)
                    points(index).Scale = ResourceData.ReadDouble(72404)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                ' The last table entry. Adding a range means adding a Case here and widening the
                ' stored loop bounds and array size to match.
                Case 20
                    lower = ResourceData.ReadDouble(72412)
                    upper = ResourceData.ReadDouble(72420)
                    points(index).Scale = ResourceData.ReadDouble(72428)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
            End Select
        Next
        ' The sum starts from a stored initial value rather than from literal zero.
        Dim total As Double = ResourceData.ReadDouble(72444)
        ' The summing range is stored separately from the fill range. It can cover fewer records
        ' than were filled, but not indices beyond the array.
        For sumIndex As Integer = ResourceData.ReadInt32(72452) To ResourceData.ReadInt32(72460) Step ResourceData.ReadInt32(72456)
            ' Each record contributes its ComputeScaledRange result times its weight. Offsets 3
            ' and 4 with weights 0.5 and 0.25 give 1.5 + 1 = 2.5.
            total += points(sumIndex).Offset * points(sumIndex).Scale
        Next
        ' With a total of 2.5 and a factor of 2, the product is 5 before rounding. Math.Round with
        ' a digit count rounds midpoints to even by default.
        Return Math.Round(total * factor, ResourceData.ReadInt32(72464))
    End Function
    ''' <summary>
    ''' Returns Object: an Int32 stored code when Limits or its Lower part is missing, or when the
    ''' range result is NaN. Otherwise it returns the Double from ComputeScaledRange, so callers
    ''' must check the runtime type before using the value.
    ''' </summary>
    Public Function ComputeOptionalResult() As Object
        ' Limits is tested before Limits.Lower so that the second check never reads through a
        ' missing Limits.
        If IsNothing(Limits) Then
            Return ResourceData.ReadInt32(72468)
        ElseIf IsNothing(Limits.Lower) Then
            Return ResourceData.ReadInt32(72472)
        End If
        ' Both locals start from stored values and are handed to InterpolateAt. Only lowerTime is
        ' read afterwards.
        Dim lowerTime As Double = ResourceData.ReadDouble(72476)
        Dim upperTime As Double = ResourceData.ReadDouble(72484)

        ' InterpolateAt must run before ComputeScaledRange, because the range below starts from
        ' whatever lowerTime holds at this point.
        InterpolateAt(Limits.Lower, lowerTime, upperTime)

        Dim result As Double = ResourceData.ReadDouble(72492)
        ' The range runs from lowerTime to a stored upper bound, not to upperTime. The stored
        ' initial value of result is always replaced here.
        result = ComputeScaledRange(lowerTime, ResourceData.ReadDouble(72500))
        ' A NaN range is reported as a stored integer code rather than returned as a Double NaN.
        If Double.IsNaN(result) Then
            Return ResourceData.ReadInt32(72508)
        Else
            ' The Double is boxed into the Object return type.
            Return result
        End If

    End Function
    ''' <summary>
    ''' Runs an ordered chain of checks on CurrentSample against stored bounds and the first and
    ''' last cell values. The first check that fires decides the Boolean, and each outcome is a
    ''' stored integer tested against zero.
    ''' </summary>
    Public Function IsWithinLimits() As Boolean
        ' Both cell values are read before the null checks, so CalibrationCalculator is called on
        ' every invocation, even when CurrentSample is missing.
        Dim firstValue As Double = CalibrationCalculator.GetFirstCellValue(ResourceData.ReadInt32(72512) <> 0)
        Dim lastValue As Double = CalibrationCalculator.GetLastCellValue(ResourceData.ReadInt32(72516) <> 0)
        ' Null checks come first, in this order, so that later comparisons never read a missing
        ' EndValue or MinValue.
        If IsNothing(CurrentSample) Then
            Return ResourceData.ReadInt32(72520) <> 0
        ElseIf IsNothing(CurrentSample.EndValue) Then
            Return ResourceData.ReadInt32(72524) <> 0
        ElseIf IsNothing(CurrentSample.MinValue) Then
            Return ResourceData.ReadInt32(72528) <> 0
        ElseIf CurrentSample.MinValue = ResourceData.ReadDouble(72532) Then
            Return ResourceData.ReadInt32(72540) <> 0
        ElseIf CurrentSample.EndValue < ResourceData.ReadDouble(72544) Then
            Return ResourceData.ReadInt32(72552) <> 0
        ElseIf CurrentSample.EndValue < firstValue Then
            Return ResourceData.ReadInt32(72556) <> 0
        ElseIf CurrentSample.MinValue > ResourceData.ReadDouble(72560) Then
            Return ResourceData.ReadInt32(72568) <> 0
        ElseIf CurrentSample.MinValue > lastValue Then
            Return ResourceData.ReadInt32(72572) <> 0
        End If
        ' Reached only when no earlier condition fired, so this stored flag is the result for a
        ' sample that clears every test.
        Return ResourceData.ReadInt32(72576) <> 0
    End Function
    ''' <summary>
    ''' Same range table, thresholds and weighting as ComputeRoundedWeightedSum, read from its own
    ''' stored offsets. The final total times NOACKFactor is returned without rounding.
    ''' </summary>
    Public Function ComputeWeightedSum() As Double
        If IsNothing(AppContext.AppContext.AnalysisForm.Host) Then
            Return ResourceData.ReadDouble(72584)
        End If
        Dim points(ResourceData.ReadInt32(72592) - 1) As BoundsRecord
        ' The factor check comes after the array is allocated but before any ComputeScaledRange
        ' call, so a low factor costs no range work.
        If AppContext.AppContext.AnalysisForm.Host.CurrProc.NOACKFactor <= ResourceData.ReadDouble(72596) Then
            Return ResourceData.ReadDouble(72608)
        End If

        Dim factor As Double = AppContext.AppContext.AnalysisForm.Host.CurrProc.NOACKFactor

        Dim lower, upper As Double

        ' The fill loop has the same structure as the rounded variant. Cases 0 through 20 each
        ' load one record's bounds and weight.
        For index As Integer = ResourceData.ReadInt32(72616) To ResourceData.ReadInt32(73132) Step ResourceData.ReadInt32(73128)
            Select Case index - ResourceData.ReadInt32(72620)
                Case 0
                    lower = ResourceData.ReadDouble(72624)
                    upper = ResourceData.ReadDouble(72632)
                    points(index).Scale = ResourceData.ReadDouble(72640)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 1
                    lower = ResourceData.ReadDouble(72648)
                    upper = ResourceData.ReadDouble(72656)
                    points(index).Scale = ResourceData.ReadDouble(72664)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 2
                    lower = ResourceData.ReadDouble(72672)
                    upper = ResourceData.ReadDouble(72680)
                    points(index).Scale = ResourceData.ReadDouble(72688)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 3
                    lower = ResourceData.ReadDouble(72696)
                    upper = ResourceData.ReadDouble(72704)
                    points(index).Scale = ResourceData.ReadDouble(72712)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 4
                    lower = ResourceData.ReadDouble(72720)
                    upper = ResourceData.ReadDouble(72728)
                    points(index).Scale = ResourceData.ReadDouble(72736)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 5
                    lower = ResourceData.ReadDouble(72744)
                    upper = ResourceData.ReadDouble(72752)
                    points(index).Scale = ResourceData.ReadDouble(72760)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 6
                    lower = ResourceData.ReadDouble(72768)
                    upper = ResourceData.ReadDouble(72776)
                    points(index).Scale = ResourceData.ReadDouble(72784)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 7
                    lower = ResourceData.ReadDouble(72792)
                    upper = ResourceData.ReadDouble(72800)
                    points(index).Scale = ResourceData.ReadDouble(72808)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 8
                    lower = ResourceData.ReadDouble(72816)
                    upper = ResourceData.ReadDouble(72824)
                    points(index).Scale = ResourceData.ReadDouble(72832)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 9
                    lower = ResourceData.ReadDouble(72840)
                    upper = ResourceData.ReadDouble(72848)
                    points(index).Scale = ResourceData.ReadDouble(72856)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 10
                    lower = ResourceData.ReadDouble(72864)
                    upper = ResourceData.ReadDouble(72872)
                    points(index).Scale = ResourceData.ReadDouble(72880)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 11
                    lower = ResourceData.ReadDouble(72888)
                    upper = ResourceData.ReadDouble(72896)
                    points(index).Scale = ResourceData.ReadDouble(72904)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 12
                    lower = ResourceData.ReadDouble(72912)
                    upper = ResourceData.ReadDouble(72920)
                    points(index).Scale = ResourceData.ReadDouble(72928)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 13
                    lower = ResourceData.ReadDouble(72936)
                    upper = ResourceData.ReadDouble(72944)
                    points(index).Scale = ResourceData.ReadDouble(72952)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 14
                    lower = ResourceData.ReadDouble(72960)
                    upper = ResourceData.ReadDouble(72968)
                    points(index).Scale = ResourceData.ReadDouble(72976)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 15
                    lower = ResourceData.ReadDouble(72984)
                    upper = ResourceData.ReadDouble(72992)
                    points(index).Scale = ResourceData.ReadDouble(73000)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 16
                    lower = ResourceData.ReadDouble(73008)
                    upper = ResourceData.ReadDouble(73016)
                    points(index).Scale = ResourceData.ReadDouble(73024)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 17
                    lower = ResourceData.ReadDouble(73032)
                    upper = ResourceData.ReadDouble(73040)
                    points(index).Scale = ResourceData.ReadDouble(73048)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 18
                    lower = ResourceData.ReadDouble(73056)
                    upper = ResourceData.ReadDouble(73064)
                    points(index).Scale = ResourceData.ReadDouble(73072)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 19
                    lower = ResourceData.ReadDouble(73080)
                    upper = ResourceData.ReadDouble(73088)
                    points(index).Scale = ResourceData.ReadDouble(73096)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
                Case 20
                    lower = ResourceData.ReadDouble(73104)
                    upper = ResourceData.ReadDouble(73112)
                    points(index).Scale = ResourceData.ReadDouble(73120)
                    points(index).Minimum = lower
                    points(index).Maximum = upper
                    points(index).Offset = ComputeScaledRange(points(index).Minimum, points(index).Maximum)
            End Select
        Next

        ' Accumulation starts from its own stored initial value.
        Dim total As Double = ResourceData.ReadDouble(73136)
        ' The loop bounds must stay inside the array sized from the stored count above.
        For sumIndex As Integer = ResourceData.ReadInt32(73144) To ResourceData.ReadInt32(73152) Step ResourceData.ReadInt32(73148)
            total += points(sumIndex).Offset * points(sumIndex).Scale
        Next

        ' Unlike ComputeRoundedWeightedSum, the product is returned at full Double precision.
        Return total * factor
    End Function
    ''' <summary>
    ''' Uses the same null and bound checks as IsWithinLimits but ends with a width test on the
    ''' sample. It makes no cell-value calls.
    ''' </summary>
    Public Function IsNarrowRange() As Boolean
        If IsNothing(CurrentSample) Then
            Return ResourceData.ReadInt32(73156) <> 0
        ElseIf IsNothing(CurrentSample.EndValue) Then
            Return ResourceData.ReadInt32(73160) <> 0
        ElseIf IsNothing(CurrentSample.MinValue) Then
            Return ResourceData.ReadInt32(73164) <> 0
        ElseIf CurrentSample.MinValue = ResourceData.ReadDouble(73168) Then
            Return ResourceData.ReadInt32(73176) <> 0
        ElseIf CurrentSample.EndValue < ResourceData.ReadDouble(73180) Then
            Return ResourceData.ReadInt32(73188) <> 0
        ElseIf CurrentSample.MinValue > ResourceData.ReadDouble(73192) Then
            Return ResourceData.ReadInt32(73200) <> 0
        ElseIf CurrentSample.MinValue - CurrentSample.EndValue < ResourceData.ReadDouble(73204) Then
            Return ResourceData.ReadInt32(73212) <> 0
        End If
        ' Outcome for a sample that passes every earlier test.
        Return ResourceData.ReadInt32(73216) <> 0
    End Function
    ''' <summary>
    ''' Measures how far the sample's midpoint and two FindNextTime results lie from three stored
    ''' linear relations among themselves. The root of the summed powered residuals is scaled by a
    ''' stored factor. succeeded reports whether the full computation was reached.
    ''' </summary>
    Public Function ComputeEuclideanDistance(ByVal exact As Boolean, ByRef succeeded As Boolean) As Double
        ' succeeded is set before the null checks, so both early returns leave it at this stored
        ' initial flag.
        succeeded = ResourceData.ReadInt32(73220) <> 0
        ' CurrentSample and its Midpoint are both required. Each missing piece returns its own
        ' stored fallback.
        If IsNothing(CurrentSample) Then
            Return ResourceData.ReadDouble(73224)
        ElseIf IsNothing(CurrentSample.Midpoint) Then
            Return ResourceData.ReadDouble(73232)
        End If
        Dim midpoint As Double = CurrentSample.Midpoint
        ' Each FindNextTime call gets a stored position and a stored flag. The two results act as
        ' the second and third coordinates.
        Dim firstTime As Double = FindNextTime(ResourceData.ReadDouble(73240), ResourceData.ReadInt32(73248) <> 0)
        Dim secondTime As Double = FindNextTime(ResourceData.ReadDouble(73252), ResourceData.ReadInt32(73260) <> 0)

        ' Each expected value is a stored intercept plus stored coefficients times midpoint,
        ' firstTime and secondTime. In expectedA the secondTime term is subtracted.
        Dim expectedA As Double = ResourceData.ReadDouble(73264) + ResourceData.ReadDouble(73272) * midpoint + ResourceData.ReadDouble(73280) * firstTime - ResourceData.ReadDouble(73288) * secondTime
        Dim expectedB As Double = ResourceData.ReadDouble(73296) + ResourceData.ReadDouble(73304) * midpoint + ResourceData.ReadDouble(73312) * firstTime + ResourceData.ReadDouble(73320) * secondTime
        ' In expectedC the midpoint term is subtracted. The sign pattern differs for each of the
        ' three relations.
        Dim expectedC As Double = ResourceData.ReadDouble(73328) - ResourceData.ReadDouble(73336) * midpoint + ResourceData.ReadDouble(73344) * firstTime + ResourceData.ReadDouble(73352) * secondTime


        ' Each residual is the observed value minus its expected value, raised to a stored
        ' exponent. With a non-integer exponent, a negative residual makes Math.Pow return NaN,
        ' which carries through Sqrt to the result.
        Dim squareA As Double = Math.Pow(midpoint - expectedA, ResourceData.ReadDouble(73360))
        Dim squareB As Double = Math.Pow(firstTime - expectedB, ResourceData.ReadDouble(73368))
        Dim squareC As Double = Math.Pow(secondTime - expectedC, ResourceData.ReadDouble(73376))

        ' For residuals 3, 4 and 0 raised to a power of 2, the sum is 25 and the root is 5, which
        ' is then multiplied by the stored factor.
        Dim distance As Double = ResourceData.ReadDouble(73384) * Math.Sqrt(squareA + squareB + squareC)

        ' succeeded takes its second stored flag only after the distance is computed, so callers
        ' can tell a computed result from an early fallback.
        succeeded = ResourceData.ReadInt32(73392) <> 0

        ' With exact True, the unrounded distance is returned. With False, it goes through
        ' ScaleRound with a stored integer argument.
        If exact Then
            Return distance
        End If
        Return GeneralHelpers.ScaleRound(distance, ResourceData.ReadInt32(73396))
    End Function
End Module
