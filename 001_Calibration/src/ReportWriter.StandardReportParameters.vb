' Gathers, in one pass, every value and visibility switch the RDLC report reads, and returns them
' as a single ReportParameterCollection. BuildReportParameters takes its inputs from shared state
' in AppSettings.ActiveOptions, ReportSettingsCache.ActiveFilter, CurveCalculations and
' AnalysisForm. Parameter names, label text and format strings come from ResourceStrings by
' numeric id, while numeric constants and Boolean switches come from ResourceData. Header lines
' are added first, then long line lists are cut into fixed-width page windows through
' FormatLineRange, then each optional section adds a visibility parameter and its text. Three
' local flags are changed by the paging and results sections and read afterwards to set chart and
' image page visibility, so the order of the sections matters.
Imports Microsoft.VisualBasic.CompilerServices

Partial Module ReportWriter

#Region "BuildReportParameters"

    '''<summary>
    '''BuildReportParameters; This method queries and packages all of the report parameters 
    '''to be sent to the RDLC pages. This routine queries the program for values to be 
    '''placed in the report as required by the report designer. Because an RDLC page wants 
    '''all its values handed to it in the aggregate at once, this function
    '''serves the purpose of doing all the querying beforehand, so it can just hand 
    '''this 'package of values' to the RDLC page, rather then handing a 'long form' that makes it ask a series of individual questions.
    '''</summary>
    ''' <returns>A bundle of parameters to be passed to the RDLC page</returns>
    Public Function BuildReportParameters() As Microsoft.Reporting.WinForms.ReportParameterCollection

        'location for building text string parameters
        Dim strTemp As String = Nothing

        ' A parameter object describes parameters that need to be sent to the RDLC page
        Dim param As Microsoft.Reporting.WinForms.ReportParameterCollection
        ' Every later step adds to this one collection, which is returned at the end. Several
        ' names, such as those from ids 208806, 209168, 210041 and 211114, are added more than
        ' once by different sections, so the collection can hold repeated names.
        param = New Microsoft.Reporting.WinForms.ReportParameterCollection

        'activate page flip-flop
        Dim ActivateHideFlat As Boolean = CBool(ResourceData.ReadInt32(156772))
        ' These two flags, and the Flat flag above, start from stored values in ResourceData and
        ' can be changed later. The Flat flag changes when a breakpoint page window contains the
        ' text from id 16521, the High flag when a result-table branch finds rows, and the Conv
        ' flag when a short-results branch finds rows. Together they drive the chart visibility
        ' parameter and the three image page parameters near the end.
        Dim ActivateHideHigh As Boolean = CBool(ResourceData.ReadInt32(156776))
        Dim ActivateHideConv As Boolean = CBool(ResourceData.ReadInt32(156780))

        ' Header line joining the source name, a separator string and the sample name held by
        ' AnalysisForm.ProcedureFile. Unlike most parameters below, it is stored with no label
        ' prefix in front.
        strTemp = AppSettings.ActiveOptions.SourceName & ResourceStrings.GetString(206831) & AnalysisForm.ProcedureFile.SampleName
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(206872), strTemp))

        'set up for other strings and values
        strTemp = Nothing
        ' Each pair of steps below builds a value through a helper, then stores a label from
        ' ResourceStrings followed by that value, with a different label id for each parameter. If
        ' a helper returns Nothing, & treats it as an empty string, so the parameter then holds
        ' just the label.
        strTemp = GetOperatorOrDefault()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(206905), ResourceStrings.GetString(206932) & strTemp))

        strTemp = Nothing
        ' GetCurrentProcFileName, GetFileNameOrEmpty, GetSelectedFileName and GetFFileName each
        ' supply one file-related line. Each line gets its own label prefix, so the report can
        ' show or place each one on its own.
        strTemp = GetCurrentProcFileName()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(206965), ResourceStrings.GetString(129668) & strTemp))

        strTemp = Nothing
        strTemp = GetFileNameOrEmpty()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207002), ResourceStrings.GetString(207031) & strTemp))

        strTemp = Nothing
        strTemp = GetSelectedFileName()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207064), ResourceStrings.GetString(207101) & strTemp))

        strTemp = Nothing
        strTemp = GetFFileName()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207134), ResourceStrings.GetString(207165) & strTemp))

        strTemp = Nothing
        ' GetSampleNameOrNull is called again by the sample routes of the results and
        ' short-results sections, so the sample name is queried up to three times for one report.
        strTemp = GetSampleNameOrNull()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207198), ResourceStrings.GetString(207229) & strTemp))

        strTemp = Nothing
        ' GetRqDisplayName supplies a display name. GetOqValue, on the next step, supplies a value
        ' that CStr converts with the current culture, so its decimal separator follows the
        ' machine's regional settings.
        strTemp = GetRqDisplayName()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207262), ResourceStrings.GetString(207307) & strTemp))

        strTemp = Nothing
        strTemp = CStr(GetOqValue())
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207354), ResourceStrings.GetString(207389) & strTemp))

        strTemp = Nothing
        ' Start and end values share format string id 199104, while the peak value below uses id
        ' 61514. Changing one of these format strings does not change the others.
        strTemp = CurveCalculations.Series.StartValue.ToString(ResourceStrings.GetString(199104))
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207436), ResourceStrings.GetString(207477) & strTemp))

        strTemp = Nothing
        strTemp = CurveCalculations.Series.EndValue.ToString(ResourceStrings.GetString(199104))
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207524), ResourceStrings.GetString(207561) & strTemp))

        strTemp = Nothing
        strTemp = CurveCalculations.Series.PeakValue.ToString(ResourceStrings.GetString(61514))
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207608), ResourceStrings.GetString(207643) & strTemp))

        strTemp = Nothing
        ' Lower and upper limits use the same format string id 17194 and the same unit suffix id
        ' 207680, so the two lines stay consistent. Keep both in step if one of them changes.
        strTemp = CurveCalculations.Limits.LowerLimit.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(207680)
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207697), ResourceStrings.GetString(207714) & strTemp))

        strTemp = Nothing
        ' Configured bounds use format id 207761 and end with the suffix from id 66841. The same
        ' suffix also closes the range line and the five canister lines further down.
        strTemp = AppSettings.ActiveOptions.LowerBound.ToString(ResourceStrings.GetString(207761)) & ResourceStrings.GetString(66841)
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207766), ResourceStrings.GetString(207801) & strTemp))

        strTemp = Nothing
        ' Expected IBP, primary FQ and expected FBP lines come from formatting helpers in the same
        ' module. They are added in between the limit and bound lines, so parameters here are not
        ' grouped by kind.
        strTemp = BuildExpectedIbpLine()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207848), ResourceStrings.GetString(207881) & strTemp))

        strTemp = Nothing
        strTemp = BuildPrimaryFqLine()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(207928), ResourceStrings.GetString(207955) & strTemp))

        strTemp = Nothing
        strTemp = CurveCalculations.Limits.UpperLimit.ToString(ResourceStrings.GetString(17194)) & ResourceStrings.GetString(207680)
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208002), ResourceStrings.GetString(208019) & strTemp))

        strTemp = Nothing
        strTemp = AppSettings.ActiveOptions.UpperBound.ToString(ResourceStrings.GetString(207761)) & ResourceStrings.GetString(66841)
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208056), ResourceStrings.GetString(208091) & strTemp))

        strTemp = Nothing
        strTemp = BuildExpectedFbpLine()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208128), ResourceStrings.GetString(208161) & strTemp))

        strTemp = Nothing
        ' BuildRangeSummary supplies one summary string, placed after all of the limit and bound
        ' lines.
        strTemp = BuildRangeSummary()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208198), ResourceStrings.GetString(208225) & strTemp))

        strTemp = Nothing
        ' Both formatted values get the same suffix from id 208262 before their label prefix is
        ' put in front of them.
        strTemp = FormatOValue() & ResourceStrings.GetString(208262)
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208275), ResourceStrings.GetString(208310) & strTemp))

        strTemp = Nothing
        strTemp = FormatLValue() & ResourceStrings.GetString(208262)
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208347), ResourceStrings.GetString(208384) & strTemp))

        strTemp = Nothing
        ' Cut point text is passed as it is, without a label prefix.
        strTemp = BuildCutPointText()
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208421), strTemp))
        strTemp = Nothing

        ' Operators.CompareString returns -1, 0 or 1, and its third argument chooses text
        ' (case-insensitive) or binary comparison. Here both that switch and the expected result
        ' come from ResourceData, so this block runs only for the match they define. It adds the
        ' report target, the current sample reading and the limits offset.
        If Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), CBool(ResourceData.ReadInt32(156784))) = ResourceData.ReadInt32(156788) Then
            ' TargetValue is converted with CStr, as are the reading and offset after it. These
            ' three values therefore use default culture formatting rather than a format string.
            strTemp = CStr(AppSettings.ReportTarget.TargetValue)
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208448), ResourceStrings.GetString(208487) & strTemp))
            strTemp = Nothing
            strTemp = CStr(CurveCalculations.CurrentSample.Reading)
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208524), ResourceStrings.GetString(208565) & strTemp))
            strTemp = Nothing
            strTemp = CStr(CurveCalculations.Limits.Offset)
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208602), ResourceStrings.GetString(208639) & strTemp))
            strTemp = Nothing
        End If

        ' When the active filter is enabled, two visibility parameters get the value from id
        ' 61353, and the extra value text is added with a prefix. The next test adds the same two
        ' names with the value from id 61344 when IsEnabled equals a stored switch, so whether
        ' both blocks add entries depends on that stored value.
        If ReportSettingsCache.ActiveFilter.IsEnabled Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208676), ResourceStrings.GetString(61353)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208717), ResourceStrings.GetString(61353)))
            ' AnalysisForm.ExtraValueText is added again in the image block with the same prefix
            ' from id 208795, under a different parameter name.
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208746), ResourceStrings.GetString(208795) & AnalysisForm.ExtraValueText))
        End If
        If ReportSettingsCache.ActiveFilter.IsEnabled = CBool(ResourceData.ReadInt32(156792)) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208676), ResourceStrings.GetString(61344)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208717), ResourceStrings.GetString(61344)))
        End If

        ' Chart visibility is set here when charts are included. A second entry with the same name
        ' and the value from id 61344 is added further down when IncludeCharts equals a stored
        ' switch.
        If ReportSettingsCache.ActiveFilter.IncludeCharts Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208806), ResourceStrings.GetString(61353)))
        End If

        ' Range line is built as prefix, RangeStart, separator, RangeEnd, then suffix. The two
        ' ends are joined with &, so they use default culture formatting with no fixed digits.
        strTemp = ResourceStrings.GetString(205582) & AppSettings.ActiveOptions.RangeStart & ResourceStrings.GetString(208853) & AppSettings.ActiveOptions.RangeEnd & ResourceStrings.GetString(66841)
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208872), strTemp))

        'Generate Graph 
        Dim NewList As List(Of String)

        ' Without saved custom breakpoints, the lines come from BuildReportLines, which also takes
        ' the filter's limit value and two stored switches. With saved breakpoints,
        ' CollectBreakpointLinesDetailed is used instead. Count is read below without a Nothing
        ' check, so both helpers must return a list.
        If IsNothing(ReportSettingsCache.SavedCustomBps) Then
            NewList = BuildReportLines(AppSettings.ActiveOptions.IsMetric, CBool(ResourceData.ReadInt32(156820)), CBool(ResourceData.ReadInt32(156824)), ReportSettingsCache.ActiveFilter.LimitValue, ReportSettingsCache.ActiveFilter.SeriesIndex)
        Else
            ' SavedCustomBps is only tested for Nothing here. It is not passed to
            ' CollectBreakpointLinesDetailed, which receives only the metric setting and the
            ' series index.
            NewList = CollectBreakpointLinesDetailed(AppSettings.ActiveOptions.IsMetric, ReportSettingsCache.ActiveFilter.SeriesIndex)
        End If

        ' PageLoopLimit is the window width for the seven breakpoint pages. It is the list count
        ' minus a stored offset, divided by a stored Double, then passed to CInt, which rounds
        ' halves to even (2.5 gives 2, 3.5 gives 4). A list shorter than the offset gives a
        ' negative width.
        Dim PageLoopLimit As Integer = CInt((NewList.Count - ResourceData.ReadInt32(156828)) / ResourceData.ReadDouble(156832))
        ' The first window starts at a stored index and ends at PageLoopLimit. Each later window
        ' starts a stored step after the previous end and spans PageLoopLimit more entries. Taking
        ' a width of 20 and a step of 1 for illustration, the second window runs from 21 to 41 and
        ' the third from 42 to 62.
        Dim NewListStart As Integer = ResourceData.ReadInt32(156840)
        Dim NewListEnd As Integer = PageLoopLimit

        ' FormatLineRange turns the entries between the start and end indices into one text block.
        ' Later windows are computed without comparing against NewList.Count, so FormatLineRange
        ' receives whatever indices the arithmetic produces.
        strTemp = FormatLineRange(NewList, NewListStart, NewListEnd, CBool(ResourceData.ReadInt32(156844)))
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208923), strTemp))
        'Determine if there are any images needs to be build and placed. 
        'Used to help determine if graphs should be built or not.
        If InStr(ResourceData.ReadInt32(156848), strTemp, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(156852), CompareMethod)) > ResourceData.ReadInt32(156856) Then
            ' InStr returns the 1-based position of the id 16521 text in this page's block, or 0
            ' when the text is absent or the block is Nothing. When the position is above a stored
            ' threshold, ActivateHideFlat is set to a stored value. The same check follows each of
            ' the seven windows, so the last page whose check passes decides the flag.
            ActivateHideFlat = CBool(ResourceData.ReadInt32(156860))
        End If
        strTemp = Nothing

        ' Next window begins a stored step past the previous end. The remaining pages repeat this
        ' pattern, each with its own parameter name and its own stored switch as the last
        ' FormatLineRange argument.
        NewListStart = NewListEnd + ResourceData.ReadInt32(156864)
        NewListEnd = NewListStart + PageLoopLimit

        strTemp = FormatLineRange(NewList, NewListStart, NewListEnd, CBool(ResourceData.ReadInt32(156868)))
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208958), strTemp))
        If InStr(ResourceData.ReadInt32(156872), strTemp, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(156876), CompareMethod)) > ResourceData.ReadInt32(156880) Then
            ActivateHideFlat = CBool(ResourceData.ReadInt32(156884))
        End If
        strTemp = Nothing

        NewListStart = NewListEnd + ResourceData.ReadInt32(156888)
        NewListEnd = NewListStart + PageLoopLimit

        strTemp = FormatLineRange(NewList, NewListStart, NewListEnd, CBool(ResourceData.ReadInt32(156892)))
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208993), strTemp))
        If InStr(ResourceData.ReadInt32(156896), strTemp, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(156900), CompareMethod)) > ResourceData.ReadInt32(156904) Then
            ActivateHideFlat = CBool(ResourceData.ReadInt32(156908))
        End If
        strTemp = Nothing

        NewListStart = NewListEnd + ResourceData.ReadInt32(156912)
        NewListEnd = NewListStart + PageLoopLimit

        strTemp = FormatLineRange(NewList, NewListStart, NewListEnd, CBool(ResourceData.ReadInt32(156916)))
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209028), strTemp))
        If InStr(ResourceData.ReadInt32(156920), strTemp, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(156924), CompareMethod)) > ResourceData.ReadInt32(156928) Then
            ActivateHideFlat = CBool(ResourceData.ReadInt32(156932))
        End If
        strTemp = Nothing

        NewListStart = NewListEnd + ResourceData.ReadInt32(156936)
        NewListEnd = NewListStart + PageLoopLimit

        strTemp = FormatLineRange(NewList, NewListStart, NewListEnd, CBool(ResourceData.ReadInt32(156940)))
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209063), strTemp))
        If InStr(ResourceData.ReadInt32(156944), strTemp, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(156948), CompareMethod)) > ResourceData.ReadInt32(156952) Then
            ActivateHideFlat = CBool(ResourceData.ReadInt32(156956))
        End If
        strTemp = Nothing

        NewListStart = NewListEnd + ResourceData.ReadInt32(156960)
        NewListEnd = NewListStart + PageLoopLimit

        strTemp = FormatLineRange(NewList, NewListStart, NewListEnd, CBool(ResourceData.ReadInt32(156964)))
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209098), strTemp))
        If InStr(ResourceData.ReadInt32(156968), strTemp, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(156972), CompareMethod)) > ResourceData.ReadInt32(156976) Then
            ActivateHideFlat = CBool(ResourceData.ReadInt32(156980))
        End If
        strTemp = Nothing

        NewListStart = NewListEnd + ResourceData.ReadInt32(156984)
        NewListEnd = NewListStart + PageLoopLimit

        ' Seventh and last breakpoint window. Entries after its end are not placed in any page
        ' parameter by this method.
        strTemp = FormatLineRange(NewList, NewListStart, NewListEnd, CBool(ResourceData.ReadInt32(156988)))
        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209133), strTemp))
        If InStr(ResourceData.ReadInt32(156992), strTemp, ResourceStrings.GetString(16521), CType(ResourceData.ReadInt32(156996), CompareMethod)) > ResourceData.ReadInt32(157000) Then
            ActivateHideFlat = CBool(ResourceData.ReadInt32(157004))
        End If
        strTemp = Nothing

        ' Chart visibility follows ActivateHideFlat only once all seven page checks have run. The
        ' two chart-related tests below may add further entries under this same name.
        If ActivateHideFlat Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209168), ResourceStrings.GetString(61353)))
        Else
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209168), ResourceStrings.GetString(61344)))
        End If

        ' When IncludeCharts equals a stored switch, both the chart parameter and the Flat chart
        ' parameter get the value from id 61344. These entries are added after the ones above.
        If ReportSettingsCache.ActiveFilter.IncludeCharts = CBool(ResourceData.ReadInt32(157008)) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(208806), ResourceStrings.GetString(61344)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209168), ResourceStrings.GetString(61344)))
        End If

        'Cut point pages
        If ReportSettingsCache.ActiveFilter.IncludeCutPoints Then
            ' Inside the cut point section, the Flat chart parameter can get yet another entry
            ' when IncludeCharts equals a stored switch. This happens before the cut point section
            ' itself is marked with the value from id 61353.
            If ReportSettingsCache.ActiveFilter.IncludeCharts = CBool(ResourceData.ReadInt32(157012)) Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209168), ResourceStrings.GetString(61344)))
            End If
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209223), ResourceStrings.GetString(61353)))

            ' Cut point lines depend on the metric setting, the series index and a stored switch.
            ' When the Nothing test passes, they are paged like the breakpoint lines, into seven
            ' windows with their own width CutLoopLimit.
            Dim CutPointList As List(Of String) = BuildCutPointLines(AppSettings.ActiveOptions.IsMetric, ReportSettingsCache.ActiveFilter.SeriesIndex, CBool(ResourceData.ReadInt32(157016)))

            If IsNothing(CutPointList) = CBool(ResourceData.ReadInt32(157020)) Then
                ' Width is computed as for PageLoopLimit but from a separate stored offset and
                ' divisor, so cut point pages and breakpoint pages can differ in size. CInt again
                ' rounds halves to even.
                Dim CutLoopLimit As Integer = CInt((CutPointList.Count - ResourceData.ReadInt32(157024)) / ResourceData.ReadDouble(157028))
                Dim CutListStart As Integer = ResourceData.ReadInt32(157036)
                Dim CutListEnd As Integer = CutLoopLimit

                ' Cut point windows are not searched for the id 16521 text, so they never change
                ' ActivateHideFlat.
                strTemp = FormatLineRange(CutPointList, CutListStart, CutListEnd, CBool(ResourceData.ReadInt32(157040)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209284), strTemp))
                strTemp = Nothing

                ' Each next cut point window starts a stored step past the previous end. That step
                ' is read separately from the breakpoint paging's step.
                CutListStart = CutListEnd + ResourceData.ReadInt32(157044)
                CutListEnd = CutListStart + CutLoopLimit
                strTemp = FormatLineRange(CutPointList, CutListStart, CutListEnd, CBool(ResourceData.ReadInt32(157048)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209333), strTemp))
                strTemp = Nothing

                CutListStart = CutListEnd + ResourceData.ReadInt32(157052)
                CutListEnd = CutListStart + CutLoopLimit
                strTemp = FormatLineRange(CutPointList, CutListStart, CutListEnd, CBool(ResourceData.ReadInt32(157056)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209382), strTemp))
                strTemp = Nothing

                CutListStart = CutListEnd + ResourceData.ReadInt32(157060)
                CutListEnd = CutListStart + CutLoopLimit
                strTemp = FormatLineRange(CutPointList, CutListStart, CutListEnd, CBool(ResourceData.ReadInt32(157064)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209431), strTemp))
                strTemp = Nothing

                CutListStart = CutListEnd + ResourceData.ReadInt32(157068)
                CutListEnd = CutListStart + CutLoopLimit
                strTemp = FormatLineRange(CutPointList, CutListStart, CutListEnd, CBool(ResourceData.ReadInt32(157072)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209480), strTemp))
                strTemp = Nothing

                CutListStart = CutListEnd + ResourceData.ReadInt32(157076)
                CutListEnd = CutListStart + CutLoopLimit
                strTemp = FormatLineRange(CutPointList, CutListStart, CutListEnd, CBool(ResourceData.ReadInt32(157080)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209529), strTemp))
                strTemp = Nothing

                CutListStart = CutListEnd + ResourceData.ReadInt32(157084)
                CutListEnd = CutListStart + CutLoopLimit
                strTemp = FormatLineRange(CutPointList, CutListStart, CutListEnd, CBool(ResourceData.ReadInt32(157088)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209578), strTemp))
                strTemp = Nothing
            End If
        End If

        ' Cut point section visibility gets the value from id 61344 when IncludeCutPoints equals a
        ' stored switch. This test is outside the block above, so both can add entries.
        If ReportSettingsCache.ActiveFilter.IncludeCutPoints = CBool(ResourceData.ReadInt32(157092)) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209223), ResourceStrings.GetString(61344)))
        End If

        ' The Or evaluates both flags. Each part's text is built only when its own flag is set.
        If ReportSettingsCache.ActiveFilter.IncludeCutPointReport Or ReportSettingsCache.ActiveFilter.IncludeSecondaryReport Then
            ' Cross and Down parts start empty and stay empty when their flag is off. The
            ' emptiness tests below therefore reflect both which flags were set and whether the
            ' builder returned empty text.
            Dim strOPHCross As String = String.Empty
            Dim strOPHDown As String = String.Empty
            Dim strOPHFull As String = String.Empty

            If ReportSettingsCache.ActiveFilter.IncludeCutPointReport Then
                ' Cut point report part uses a stored switch as its argument, while the secondary
                ' part on the next line passes True.
                strOPHCross = BuildCutPointReport(CBool(ResourceData.ReadInt32(157096)))
            End If
            If ReportSettingsCache.ActiveFilter.IncludeSecondaryReport Then strOPHDown = BuildCutPointReport(True)

            ' Three tests on which parts are empty decide how the full text is built. It can be
            ' both parts joined by the separator from id 209627, the secondary part behind the
            ' prefix from id 209694, or the cut point part alone. When none matches, strOPHFull
            ' stays String.Empty.
            If (String.IsNullOrEmpty(strOPHCross) = CBool(ResourceData.ReadInt32(157100))) And (String.IsNullOrEmpty(strOPHDown) = CBool(ResourceData.ReadInt32(157104))) Then
                strOPHFull = strOPHCross & ResourceStrings.GetString(209627) & strOPHDown
            End If

            If String.IsNullOrEmpty(strOPHCross) And (String.IsNullOrEmpty(strOPHDown) = CBool(ResourceData.ReadInt32(157108))) Then
                ' This case covers an empty cut point part. The secondary text is shown behind its
                ' own prefix instead of the separator used when both parts exist.
                strOPHFull = ResourceStrings.GetString(209694) & strOPHDown
            End If

            If (String.IsNullOrEmpty(strOPHCross) = CBool(ResourceData.ReadInt32(157112))) And String.IsNullOrEmpty(strOPHDown) Then
                strOPHFull = strOPHCross
            End If

            ' When the emptiness test equals a stored switch, the section is marked with the value
            ' from id 61353 and the full text goes into its own parameter. The next test gives the
            ' visibility parameter the value from id 61344 for empty text.
            If String.IsNullOrEmpty(strOPHFull) = CBool(ResourceData.ReadInt32(157116)) Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209753), ResourceStrings.GetString(61353)))
                strTemp = strOPHFull
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209790), strTemp))
                strTemp = Nothing
            End If

            If String.IsNullOrEmpty(strOPHFull) Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209753), ResourceStrings.GetString(61344)))
            End If
        End If
        ' Outside the block, when both report flags equal stored switches, this section's
        ' visibility gets the value from id 61344.
        If (ReportSettingsCache.ActiveFilter.IncludeCutPointReport = CBool(ResourceData.ReadInt32(157120))) And (ReportSettingsCache.ActiveFilter.IncludeSecondaryReport = CBool(ResourceData.ReadInt32(157124))) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209753), ResourceStrings.GetString(61344)))
        End If

        ' Canister section runs when SourceName matches either of two resource strings. Each
        ' comparison has its own stored compare switch and expected result, and Or evaluates both
        ' comparisons.
        If (Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(6194), CBool(ResourceData.ReadInt32(157128))) = ResourceData.ReadInt32(157132)) Or (Operators.CompareString(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5539), CBool(ResourceData.ReadInt32(157136))) = ResourceData.ReadInt32(157140)) Then

            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209819), ResourceStrings.GetString(61353)))

            Dim strFirstBreak As String = String.Empty
            Dim strHigh As String = String.Empty
            Dim strConv As String = String.Empty
            Dim strReserved As String = String.Empty
            Dim strLower As String = String.Empty
            Dim strUpper As String = String.Empty

            Dim dblAppRange As Double = ResourceData.ReadDouble(157144)

            ' BuildReportStrings receives all six strings. The five added below are each wrapped
            ' in their own label and the shared suffix from id 66841.
            CurveCalculations.BuildReportStrings(strFirstBreak, strHigh, strConv, strReserved, strLower, strUpper)

            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209846), ResourceStrings.GetString(209867) & strFirstBreak & ResourceStrings.GetString(66841)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209874), ResourceStrings.GetString(209897) & strHigh & ResourceStrings.GetString(66841)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209906), ResourceStrings.GetString(209927) & strConv & ResourceStrings.GetString(66841)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209934), ResourceStrings.GetString(209957) & strLower & ResourceStrings.GetString(66841)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209966), ResourceStrings.GetString(209987) & strUpper & ResourceStrings.GetString(66841)))
            ' The canister sources' weighted result (Margin, as in the twin report) is concatenated
            ' with & and no explicit format, unlike the limits above.
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209994), ResourceStrings.GetString(210019) & CurveCalculations.Limits.Margin & ResourceStrings.GetString(210032)))

        Else
            ' For any other source, the canister section visibility gets the value from id 61344,
            ' and none of its text parameters are added.
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(209819), ResourceStrings.GetString(61344)))
        End If

        ' Results visibility is set first from IncludeResults. The source chain below can add
        ' further entries for the same name, depending on whether rows were found.
        If ReportSettingsCache.ActiveFilter.IncludeResults = CBool(ResourceData.ReadInt32(157152)) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
        Else
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
        End If

        'Result tables
        Dim strResultsSource As String = ReportSettingsCache.ActiveFilter.ResultsSource
        ' ResultsSource is compared against four resource strings in turn, each with its own
        ' stored compare switch, and a match is CompareString returning 0. Any other value is
        ' treated as a path. Each matched branch sets a title, resolves rows for a DataSource cast
        ' from a stored integer, and on success adds the results text and sets ActivateHideHigh.
        If Operators.CompareString(strResultsSource, ResourceStrings.GetString(111662), CBool(ResourceData.ReadInt32(157156))) = 0 Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210090), ResourceStrings.GetString(210147)))
            Dim ResultRows As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157172), DataSource))
            If IsNothing(ResultRows) = CBool(ResourceData.ReadInt32(157176)) Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
                ' Summary text from the rows is the whole results text in this branch. The next
                ' branch adds a lookup table after its summary.
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210200), BuildSummaryText(ResultRows)))
                ActivateHideHigh = CBool(ResourceData.ReadInt32(157180))
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
            End If

        ElseIf Operators.CompareString(strResultsSource, ResourceStrings.GetString(111689), CBool(ResourceData.ReadInt32(157160))) = 0 Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210090), ResourceStrings.GetString(210251)))
            Dim TableRows As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157184), DataSource))
            If IsNothing(TableRows) = CBool(ResourceData.ReadInt32(157188)) Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
                ' This branch builds the fullest text: the summary, a separator from id 62650,
                ' then a table made from a Double-to-Double lookup of the rows. Both the lookup
                ' and the table follow the metric setting.
                Dim strSummary As String = BuildSummaryText(TableRows)
                Dim Lookup As Dictionary(Of Double, Double) = BuildLookup(TableRows, AppSettings.ActiveOptions.IsMetric)
                Dim strTable As String = FormatTable(Lookup, AppSettings.ActiveOptions.IsMetric)
                Dim strFull As String = strSummary & ResourceStrings.GetString(62650) & strTable
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210200), strFull))
                ' ActivateHideHigh is set to a stored value only when rows were found. A failed
                ' lookup leaves the flag as it was, which then decides the matching image page
                ' below.
                ActivateHideHigh = CBool(ResourceData.ReadInt32(157192))
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
            End If

        ElseIf Operators.CompareString(strResultsSource, ResourceStrings.GetString(111756), CBool(ResourceData.ReadInt32(157164))) = 0 Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210090), ResourceStrings.GetString(210344)))
            Dim OtherRows As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157196), DataSource))
            If IsNothing(OtherRows) = CBool(ResourceData.ReadInt32(157200)) Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210200), BuildSummaryText(OtherRows)))
                ActivateHideHigh = CBool(ResourceData.ReadInt32(157204))
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
            End If

        ElseIf Operators.CompareString(strResultsSource, ResourceStrings.GetString(111639), CBool(ResourceData.ReadInt32(157168))) = 0 Then
            ' Sample route needs a sample name and a file type looked up from it, and the title is
            ' the prefix from id 210385 followed by that file type. If the sample-name test fails,
            ' nothing is added here. The IncludeResults entry above is then the only results
            ' visibility from this section.
            Dim strSampleName As String = GetSampleNameOrNull()
            If IsNothing(strSampleName) = CBool(ResourceData.ReadInt32(157208)) Then
                Dim strFileType As String = LookupByFileType(strSampleName)
                If IsNothing(strFileType) = CBool(ResourceData.ReadInt32(157212)) Then
                    param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210090), ResourceStrings.GetString(210385) & strFileType))
                    Dim SampleRows As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157216), DataSource))
                    If IsNothing(SampleRows) = CBool(ResourceData.ReadInt32(157220)) Then
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210200), BuildSummaryText(SampleRows)))
                        ActivateHideHigh = CBool(ResourceData.ReadInt32(157224))
                    Else
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
                    End If
                Else
                    param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
                End If
            End If

        Else
            ' For any other source, BuildDataPath's result is only tested for Nothing. The title
            ' shows the raw ResultsSource after the prefix from id 210385.
            Dim strDataPath As String = BuildDataPath(ReportSettingsCache.ActiveFilter.ResultsSource)
            If IsNothing(strDataPath) = CBool(ResourceData.ReadInt32(157228)) Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210090), ResourceStrings.GetString(210385) & ReportSettingsCache.ActiveFilter.ResultsSource))
                Dim PathRows As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157232), DataSource))
                If IsNothing(PathRows) = CBool(ResourceData.ReadInt32(157236)) Then
                    param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61353)))
                    param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210200), BuildSummaryText(PathRows)))
                    ActivateHideHigh = CBool(ResourceData.ReadInt32(157240))
                Else
                    param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
                End If
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210041), ResourceStrings.GetString(61344)))
            End If
        End If

        ' Short results visibility is set first from IncludeShortResults, then possibly again by
        ' the routes below.
        If ReportSettingsCache.ActiveFilter.IncludeShortResults = CBool(ResourceData.ReadInt32(157244)) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61344)))
        Else
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61353)))
        End If

        'Short result tables
        Dim strShortSource As String = ReportSettingsCache.ActiveFilter.ShortResultsSource
        ' Short results have two routes. The sample route looks up an alternate type from the
        ' sample name and resolves rows from a stored DataSource. Any other source loads rows
        ' directly with LoadResultsFromSource. A success renders the rows and sets
        ' ActivateHideConv.
        If Operators.CompareString(strShortSource, ResourceStrings.GetString(111639), CBool(ResourceData.ReadInt32(157248))) = 0 Then
            Dim strShortSample As String = GetSampleNameOrNull()
            If IsNothing(strShortSample) = CBool(ResourceData.ReadInt32(157252)) Then
                Dim strAltType As String = LookupByAltType(strShortSample)
                If IsNothing(strAltType) = CBool(ResourceData.ReadInt32(157256)) Then
                    param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210467), ResourceStrings.GetString(210385) & strAltType))
                    Dim ShortRows As ResultRow() = ResolveResults(CType(ResourceData.ReadInt32(157260), DataSource))
                    If IsNothing(ShortRows) = CBool(ResourceData.ReadInt32(157264)) Then
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61353)))
                        ' RenderShortRows formats the rows into the short results text, stored
                        ' under the name from id 210528.
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210528), RenderShortRows(ShortRows)))
                        ActivateHideConv = CBool(ResourceData.ReadInt32(157268))
                    Else
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61344)))
                    End If
                Else
                    param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61344)))
                End If
            End If
        Else
            ' strAltPath is only tested for Nothing. The title and the row loading both use
            ' ShortResultsSource itself.
            Dim strAltPath As String = BuildAltPath(ReportSettingsCache.ActiveFilter.ShortResultsSource)
            If IsNothing(strAltPath) = CBool(ResourceData.ReadInt32(157272)) Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210467), ResourceStrings.GetString(210385) & ReportSettingsCache.ActiveFilter.ShortResultsSource))
                Dim SourceRows As ResultRow() = LoadResultsFromSource(ReportSettingsCache.ActiveFilter.ShortResultsSource)
                If IsNothing(SourceRows) = CBool(ResourceData.ReadInt32(157276)) Then
                    param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61353)))
                    param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210528), RenderShortRows(SourceRows)))
                    ActivateHideConv = CBool(ResourceData.ReadInt32(157280))
                Else
                    param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61344)))
                End If
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210414), ResourceStrings.GetString(61344)))
            End If
        End If

        'Range check
        If ReportSettingsCache.ActiveFilter.IncludeRangeCheck Then
            ' IsNarrowRange decides the branch. When it is False, the check is shown with the
            ' fixed text from id 210718. When it is True and equals a stored switch, the weighted
            ' sum decides the text.
            Dim IsNarrow As Boolean = CurveCalculations.IsNarrowRange()
            If IsNarrow Then
                If IsNarrow = CBool(ResourceData.ReadInt32(157284)) Then
                    ' A weighted sum above a stored threshold is shown with format id 16511 and
                    ' suffix id 199587. A sum exactly equal to another stored value shows the
                    ' fixed text from id 210653. Equality is an exact Double comparison, and a sum
                    ' matching neither test adds no text for this check.
                    Dim WeightedSum As Double = CurveCalculations.ComputeWeightedSum()
                    If WeightedSum > ResourceData.ReadDouble(157288) Then
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210583), ResourceStrings.GetString(61353)))
                        ' Format id 16511 and suffix id 199587 are shared with the limit check's
                        ' optional result text.
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210612), WeightedSum.ToString(ResourceStrings.GetString(16511)) & ResourceStrings.GetString(199587)))
                    End If
                    If WeightedSum = ResourceData.ReadDouble(157296) Then
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210583), ResourceStrings.GetString(61353)))
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210612), ResourceStrings.GetString(210653)))
                    End If
                    ' Inside this block IncludeRangeCheck is already True, so this test passes
                    ' only when the stored switch converts to True.
                    If ReportSettingsCache.ActiveFilter.IncludeRangeCheck = CBool(ResourceData.ReadInt32(157304)) Then
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210583), ResourceStrings.GetString(61344)))
                    End If
                End If
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210583), ResourceStrings.GetString(61353)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210612), ResourceStrings.GetString(210718)))
            End If
        End If
        ' Range check visibility gets the value from id 61344 when IncludeRangeCheck equals a
        ' stored switch. This test runs after the block above, so both can add entries.
        If ReportSettingsCache.ActiveFilter.IncludeRangeCheck = CBool(ResourceData.ReadInt32(157308)) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210583), ResourceStrings.GetString(61344)))
        End If

        'Limit check
        If ReportSettingsCache.ActiveFilter.IncludeLimitCheck Then
            ' Limit check follows the range check pattern. Outside the limits, it shows the fixed
            ' text from id 210877. Inside them, when the flag equals a stored switch,
            ' ComputeOptionalResult is converted with CDbl and shown only when above a stored
            ' threshold. Unlike the range check, there is no equality case.
            Dim IsInLimits As Boolean = CurveCalculations.IsWithinLimits()
            If IsInLimits Then
                If IsInLimits = CBool(ResourceData.ReadInt32(157312)) Then
                    Dim OptionalResult As Double = CDbl(CurveCalculations.ComputeOptionalResult())
                    If OptionalResult > ResourceData.ReadDouble(157316) Then
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210835), ResourceStrings.GetString(61353)))
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210860), OptionalResult.ToString(ResourceStrings.GetString(16511)) & ResourceStrings.GetString(199587)))
                    End If
                    If ReportSettingsCache.ActiveFilter.IncludeLimitCheck = CBool(ResourceData.ReadInt32(157324)) Then
                        param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210835), ResourceStrings.GetString(61344)))
                    End If
                End If
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210835), ResourceStrings.GetString(61353)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210860), ResourceStrings.GetString(210877)))
            End If
        End If
        ' Limit check visibility gets the value from id 61344 when IncludeLimitCheck equals a
        ' stored switch, independently of the block above.
        If ReportSettingsCache.ActiveFilter.IncludeLimitCheck = CBool(ResourceData.ReadInt32(157328)) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210835), ResourceStrings.GetString(61344)))
        End If

        'Model checks
        If (ReportSettingsCache.ActiveFilter.IncludeModelHigh = CBool(ResourceData.ReadInt32(157332))) And (ReportSettingsCache.ActiveFilter.IncludeModelMax = CBool(ResourceData.ReadInt32(157336))) And (ReportSettingsCache.ActiveFilter.IncludeModelSlope = CBool(ResourceData.ReadInt32(157340))) Then
            ' Both model parameters get the value from id 61344 when all three model flags equal
            ' their stored switches. Otherwise both get the value from id 61353. And evaluates all
            ' three comparisons.
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210984), ResourceStrings.GetString(61344)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211023), ResourceStrings.GetString(61344)))
        Else
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(210984), ResourceStrings.GetString(61353)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211023), ResourceStrings.GetString(61353)))
        End If

        ' Validity flags and the distance limit start from stored values. The limit is then
        ' replaced by one of two stored values based on IsMetric. The second test compares
        ' IsMetric to a stored switch, so when both tests pass, the later value wins.
        Dim IsDistanceValid As Boolean = CBool(ResourceData.ReadInt32(157344))
        Dim IsModelValid As Boolean = CBool(ResourceData.ReadInt32(157348))
        Dim DistanceLimit As Double = ResourceData.ReadDouble(157352)
        ' strUnit comes from AppSettings.GetUnitLabel and follows every model value, distance and
        ' limit in the texts below.
        Dim strUnit As String = AppSettings.GetUnitLabel()

        If AppSettings.ActiveOptions.IsMetric Then
            DistanceLimit = ResourceData.ReadDouble(157360)
        End If
        If AppSettings.ActiveOptions.IsMetric = CBool(ResourceData.ReadInt32(157368)) Then
            DistanceLimit = ResourceData.ReadDouble(157372)
        End If

        ' Distance is computed once and shared by all three model checks. Math.Round uses banker's
        ' rounding by default, so 0.125 rounded to 2 digits gives 0.12. The rounded value, not the
        ' raw one, is compared with DistanceLimit.
        Dim DistanceValue As Double = Math.Round(CurveCalculations.ComputeEuclideanDistance(AppSettings.ActiveOptions.IsMetric, IsDistanceValid), ResourceData.ReadInt32(157380))

        If ReportSettingsCache.ActiveFilter.IncludeModelHigh Then
            ' First branch needs IsDistanceValid, IsModelValid, and the above-limit test (Not of
            ' <=) equal to a stored switch; it shows the model value and the text built with ids
            ' 203860 and 203937. The second branch covers a valid distance above the limit, with
            ' the fixed text from id 204054. Otherwise the check is hidden. For a NaN distance,
            ' Not (NaN <= limit) is True while NaN > limit is False.
            Dim ModelHigh As Double = CurveCalculations.ComputeModelHigh(AppSettings.ActiveOptions.IsMetric, IsModelValid)
            If IsDistanceValid And (Not (DistanceValue <= DistanceLimit)) = CBool(ResourceData.ReadInt32(157384)) And IsModelValid Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211052), ResourceStrings.GetString(61353)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211087), ModelHigh.ToString(ResourceStrings.GetString(16511)) & strUnit))
                ' DistanceValue is formatted with id 18093, but DistanceLimit is joined with &, so
                ' the limit uses default culture formatting. All three model checks write this
                ' text under the name from id 211114, so several enabled checks add repeated
                ' entries.
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & DistanceValue.ToString(ResourceStrings.GetString(18093)) & strUnit & ResourceStrings.GetString(203860) & DistanceLimit & strUnit & ResourceStrings.GetString(203937)))
            ElseIf IsDistanceValid And DistanceValue > DistanceLimit Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211052), ResourceStrings.GetString(61353)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211087), ResourceStrings.GetString(204054)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & DistanceValue.ToString(ResourceStrings.GetString(18093)) & strUnit & ResourceStrings.GetString(204161) & DistanceLimit & strUnit & ResourceStrings.GetString(204236)))
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211052), ResourceStrings.GetString(61344)))
            End If
        End If
        ' High check visibility gets the value from id 61344 when IncludeModelHigh equals a stored
        ' switch, separately from the block above.
        If ReportSettingsCache.ActiveFilter.IncludeModelHigh = CBool(ResourceData.ReadInt32(157452)) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211052), ResourceStrings.GetString(61344)))
        End If

        If ReportSettingsCache.ActiveFilter.IncludeModelMax Then
            ' Same pattern as the high check, with ComputeModelMax and its own visibility and
            ' value names, sharing the distance text name.
            Dim ModelMax As Double = CurveCalculations.ComputeModelMax(AppSettings.ActiveOptions.IsMetric, IsModelValid)
            If IsDistanceValid And (Not (DistanceValue <= DistanceLimit)) = CBool(ResourceData.ReadInt32(157456)) And IsModelValid Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211145), ResourceStrings.GetString(61353)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211180), ModelMax.ToString(ResourceStrings.GetString(16511)) & strUnit))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & DistanceValue.ToString(ResourceStrings.GetString(18093)) & strUnit & ResourceStrings.GetString(203860) & DistanceLimit & strUnit & ResourceStrings.GetString(203937)))
            ElseIf IsDistanceValid And DistanceValue > DistanceLimit Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211145), ResourceStrings.GetString(61353)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211180), ResourceStrings.GetString(204054)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & DistanceValue.ToString(ResourceStrings.GetString(18093)) & strUnit & ResourceStrings.GetString(204161) & DistanceLimit & strUnit & ResourceStrings.GetString(204236)))
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211145), ResourceStrings.GetString(61344)))
            End If
        End If
        ' Max check visibility gets the value from id 61344 when IncludeModelMax equals a stored
        ' switch.
        If ReportSettingsCache.ActiveFilter.IncludeModelMax = CBool(ResourceData.ReadInt32(157524)) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211145), ResourceStrings.GetString(61344)))
        End If

        If ReportSettingsCache.ActiveFilter.IncludeModelSlope Then
            ' Same pattern again, with ComputeModelSlope. The slope is followed by the same unit
            ' label as the distance.
            Dim ModelSlope As Double = CurveCalculations.ComputeModelSlope(AppSettings.ActiveOptions.IsMetric, IsModelValid)
            If IsDistanceValid And (Not (DistanceValue <= DistanceLimit)) = CBool(ResourceData.ReadInt32(157528)) And IsModelValid Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211207), ResourceStrings.GetString(61353)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211246), ModelSlope.ToString(ResourceStrings.GetString(16511)) & strUnit))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & DistanceValue.ToString(ResourceStrings.GetString(18093)) & strUnit & ResourceStrings.GetString(203860) & DistanceLimit & strUnit & ResourceStrings.GetString(203937)))
            ElseIf IsDistanceValid And DistanceValue > DistanceLimit Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211207), ResourceStrings.GetString(61353)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211246), ResourceStrings.GetString(204054)))
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211114), ResourceStrings.GetString(203831) & DistanceValue.ToString(ResourceStrings.GetString(18093)) & strUnit & ResourceStrings.GetString(204161) & DistanceLimit & strUnit & ResourceStrings.GetString(204236)))
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211207), ResourceStrings.GetString(61344)))
            End If
        End If
        ' Slope check visibility gets the value from id 61344 when IncludeModelSlope equals a
        ' stored switch.
        If ReportSettingsCache.ActiveFilter.IncludeModelSlope = CBool(ResourceData.ReadInt32(157596)) Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211207), ResourceStrings.GetString(61344)))
        End If

        'Image pages
        If ReportSettingsCache.ActiveFilter.IncludeImages = CBool(ResourceData.ReadInt32(157600)) Then
            ' When IncludeImages equals a stored switch, the image section and all three of its
            ' page parameters get the value from id 61344.
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211277), ResourceStrings.GetString(61344)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211344), ResourceStrings.GetString(61344)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211451), ResourceStrings.GetString(61344)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211546), ResourceStrings.GetString(61344)))
        End If

        ' With images included, the section gets the value from id 61353 and the extra value text.
        ' Each of the three page parameters then follows its flag, which is why every section that
        ' changes those flags runs before this block.
        If ReportSettingsCache.ActiveFilter.IncludeImages Then
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211277), ResourceStrings.GetString(61353)))
            param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211645), ResourceStrings.GetString(208795) & AnalysisForm.ExtraValueText))

            If ActivateHideFlat Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211344), ResourceStrings.GetString(61353)))
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211344), ResourceStrings.GetString(61344)))
            End If

            ' ActivateHideHigh is changed only in the result-source branches that found rows, and
            ' ActivateHideConv only in the short-results branches that found rows.
            If ActivateHideHigh Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211451), ResourceStrings.GetString(61353)))
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211451), ResourceStrings.GetString(61344)))
            End If

            If ActivateHideConv Then
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211546), ResourceStrings.GetString(61353)))
            Else
                param.Add(New Microsoft.Reporting.WinForms.ReportParameter(ResourceStrings.GetString(211546), ResourceStrings.GetString(61344)))
            End If
        End If

        ' No value is cached between calls. Each call queries the shared state again and builds a
        ' new collection.
        Return param

    End Function
#End Region

End Module
