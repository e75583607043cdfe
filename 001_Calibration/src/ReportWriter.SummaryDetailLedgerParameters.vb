' Builds the parameter collections for Microsoft.Reporting.WinForms reports from the application's
' current state. Each public function starts a new ReportParameterCollection and adds name/value
' pairs in a fixed order. It reads AppSettings, ReportSettingsCache, FileEntryStore and
' AppContext.AppContext.AnalysisForm, and calls helper builders for the longer values. Parameter
' names and most value labels come from ResourceStrings by numeric ID. Flag parameters take either
' 61353 or 61344, and paired complementary Ifs add each flag name once per call. The functions
' keep no state between calls and need no call order. The timestamps come from Now at the moment
' each function runs.
Imports System.IO
Imports Microsoft.Reporting.WinForms

Partial Module ReportWriter

    ''' <summary>
    ''' Adds the five file and cut-point lines first. Then it adds the source-dependent block, the
    ''' filter flags and the selection block, so the parameters added depend on SourceName, on the
    ''' filter state and on SelectedName.
    ''' </summary>
    Public Function BuildReportParameters2() As ReportParameterCollection
        Dim text As String = Nothing
        Dim parameters As New ReportParameterCollection

        ' The & operator treats a Nothing string as empty, so if a helper returns Nothing the
        ' value is just its leading label, such as 129668 here.
        text = GetCurrentProcFileName()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(206965), ResourceStrings.GetString(129668) & text))
        ' Every step assigns text before it reads it, so clearing text after each Add has no
        ' effect on the values produced.
        text = Nothing

        text = GetFileNameOrEmpty()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(207002), ResourceStrings.GetString(207031) & text))
        text = Nothing

        text = GetSelectedFileName()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(207064), ResourceStrings.GetString(207101) & text))
        text = Nothing

        text = GetFFileName()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(207134), ResourceStrings.GetString(207165) & text))
        text = Nothing

        ' BuildCutPointText gives the cut-point value, which is always added under name 208421,
        ' before any of the conditional parameters.
        text = BuildCutPointText()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(208421), ResourceStrings.GetString(211718) & text))
        text = Nothing

        ' This If and the one after it test = and <> against the same resource 5550, so 211751 is
        ' added exactly once. It gets 61353 together with the eight extra values below, or it gets
        ' 61344 and nothing else.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(211751), ResourceStrings.GetString(61353)))

            ' Each of these eight values is its helper's text put after its own label, and it is
            ' only present when the source matches 5550.
            text = GetTFilePath()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(211778), ResourceStrings.GetString(211805) & text))
            text = Nothing

            text = GetRValue()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(211838), ResourceStrings.GetString(211881) & text))
            text = Nothing

            text = GetOValue()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(211924), ResourceStrings.GetString(211969) & text))
            text = Nothing

            text = GetVqValue()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(212012), ResourceStrings.GetString(212053) & text))
            text = Nothing

            text = GetLValue()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(212096), ResourceStrings.GetString(212141) & text))
            text = Nothing

            text = GetFValue()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(212184), ResourceStrings.GetString(212225) & text))
            text = Nothing

            text = GetNValue()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(212268), ResourceStrings.GetString(212305) & text))
            text = Nothing

            text = GetDValue()
            parameters.Add(New ReportParameter(ResourceStrings.GetString(212348), ResourceStrings.GetString(212395) & text))
            text = Nothing
        End If

        If AppSettings.ActiveOptions.SourceName <> ResourceStrings.GetString(5550) Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(211751), ResourceStrings.GetString(61344)))
        End If

        ' IsEnabled and IsEnabled = False are checked one after the other, so 208676 and 208717
        ' are each added once. The ExtraValueText line under 208746 appears only when the filter
        ' is enabled.
        If ReportSettingsCache.ActiveFilter.IsEnabled Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(208676), ResourceStrings.GetString(61353)))
            parameters.Add(New ReportParameter(ResourceStrings.GetString(208717), ResourceStrings.GetString(61353)))
            parameters.Add(New ReportParameter(ResourceStrings.GetString(208746), ResourceStrings.GetString(208795) & AppContext.AppContext.AnalysisForm.ExtraValueText))
        End If

        If ReportSettingsCache.ActiveFilter.IsEnabled = False Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(208676), ResourceStrings.GetString(61344)))
            parameters.Add(New ReportParameter(ResourceStrings.GetString(208717), ResourceStrings.GetString(61344)))
        End If

        ' SelectedName leads to one of three outcomes. When it is Nothing, 212503 holds the fixed
        ' text 212440. When FileEntryStore has no entry for it, 212503 holds the name plus suffix
        ' 212538. When the entry exists, the name and the result lists below are all added.
        If IsNothing(AppSettings.ReportSelection.SelectedName) Then
            text = ResourceStrings.GetString(212440)
            parameters.Add(New ReportParameter(ResourceStrings.GetString(212503), text))
            text = Nothing
        Else
            If FileEntryStore.ContainsEntry(AppSettings.ReportSelection.SelectedName) = False Then
                text = AppSettings.ReportSelection.SelectedName & ResourceStrings.GetString(212538)
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212503), text))
                text = Nothing
            Else
                text = AppSettings.ReportSelection.SelectedName
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212503), text))
                text = Nothing

                ' The six result lists from BuildResultsListA to BuildResultsListF are built only
                ' when the selected entry exists, so when no entry is selected or the name is not
                ' in the store, their parameter names are absent from the collection.
                text = BuildResultsListA()
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212605), text))
                text = Nothing

                text = BuildResultsListB()
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212638), text))
                text = Nothing

                text = BuildResultsListC()
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212673), text))
                text = Nothing

                text = BuildResultsListD()
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212708), text))
                text = Nothing

                text = BuildResultsListE()
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212745), text))
                text = Nothing

                text = BuildResultsListF()
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212774), text))
                text = Nothing

                ' 212803 is added only on the found-entry path. On the other two paths this name
                ' is never added, not even with 61344.
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212803), ResourceStrings.GetString(61353)))
            End If
        End If
        Return parameters
    End Function

    Public Function CreateEmptyParameters() As ReportParameterCollection

    End Function

    ''' <summary>
    ''' Builds the layout-oriented parameter set. It has two file lines, the target/batch flag and
    ''' its timestamp, the header, footer, totals, summary and details switches, the page size and
    ''' margins, and a final print time.
    ''' </summary>
    Public Function BuildDetailedParameters() As ReportParameterCollection
        Dim text As String = Nothing
        Dim parameters As New ReportParameterCollection

        ' The parameter names 206965 and 207002 match BuildReportParameters2, but the value labels
        ' are 212834 and 212881 instead.
        text = GetCurrentProcFileName()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(206965), ResourceStrings.GetString(212834) & text))
        text = Nothing

        text = GetFileNameOrEmpty()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(207002), ResourceStrings.GetString(212881) & text))
        text = Nothing

        ' Now is read twice, for the long time and the long date, and both are upper-cased and
        ' joined by 212928. This one string is reused by both mode branches below.
        Dim timeStamp As String = Now.ToLongTimeString.ToUpper & ResourceStrings.GetString(212928) & Now.ToLongDateString.ToUpper
        ' When AnalysisForm.BaselineView.IsBatchMode is False, 212937 depends only on whether AnalysisForm.TargetFile is set. 213075 is added
        ' only in the set case. The two Ifs below are complementary, so exactly one of them
        ' adds 212937.
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode = False Then
            If IsNothing(AppContext.AppContext.AnalysisForm.TargetFile) = False Then
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212937), ResourceStrings.GetString(61353)))
                text = ResourceStrings.GetString(213004) & timeStamp
                parameters.Add(New ReportParameter(ResourceStrings.GetString(213075), text))
                text = Nothing
            End If

            If IsNothing(AppContext.AppContext.AnalysisForm.TargetFile) Then
                parameters.Add(New ReportParameter(ResourceStrings.GetString(212937), ResourceStrings.GetString(61344)))
            End If

            text = Nothing
        End If

        ' When AnalysisForm.BaselineView.IsBatchMode is True, 212937 always gets 61353, and 213075 takes the prefix chosen
        ' from the display options instead of the fixed 213004 label.
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode Then
            ' BuildFilterPrefix receives the timestamp built above and returns it with a prefix
            ' chosen by the header, details, summary and totals options.
            Dim exportedDataName As String = BuildFilterPrefix(timeStamp)
            parameters.Add(New ReportParameter(ResourceStrings.GetString(212937), ResourceStrings.GetString(61353)))
            text = exportedDataName
            parameters.Add(New ReportParameter(ResourceStrings.GetString(213075), text))
            text = Nothing
        End If

        ' Header, footer and totals each send one of two fixed resource strings, chosen by a
        ' display option, under their own parameter name.
        If AppSettings.DisplayOptions.ShowHeader Then
            text = ResourceStrings.GetString(213132)
        Else
            text = ResourceStrings.GetString(213185)
        End If
        parameters.Add(New ReportParameter(ResourceStrings.GetString(213236), text))
        text = Nothing

        If AppSettings.DisplayOptions.ShowFooter Then
            text = ResourceStrings.GetString(213279)
        Else
            text = ResourceStrings.GetString(213332)
        End If
        parameters.Add(New ReportParameter(ResourceStrings.GetString(213383), text))
        text = Nothing

        If AppSettings.DisplayOptions.ShowTotals Then
            text = ResourceStrings.GetString(213420)
        Else
            text = ResourceStrings.GetString(213473)
        End If
        parameters.Add(New ReportParameter(ResourceStrings.GetString(213524), text))
        text = Nothing

        ' Prefix 208795 is also put in front of AnalysisForm.ExtraValueText and AnalysisForm.CalibrationName, so these three value lines
        ' share one label.
        parameters.Add(New ReportParameter(ResourceStrings.GetString(213587), ResourceStrings.GetString(208795) & AppContext.AppContext.AnalysisForm.SecondRtMixStatus))
        ' Page width, height and the margins are passed as the ToString text of the DisplayOptions
        ' values, not as resource strings.
        parameters.Add(New ReportParameter(ResourceStrings.GetString(213634), AppSettings.DisplayOptions.PageWidth.ToString))
        parameters.Add(New ReportParameter(ResourceStrings.GetString(213693), AppSettings.DisplayOptions.PageHeight.ToString))

        ' ShowSummary and ShowDetails use the same value pair, 136446 and 136455. The same two
        ' options also decide the prefix in BuildFilterPrefix when in batch mode.
        If AppSettings.DisplayOptions.ShowSummary Then
            text = ResourceStrings.GetString(136446)
        Else
            text = ResourceStrings.GetString(136455)
        End If
        parameters.Add(New ReportParameter(ResourceStrings.GetString(213744), text))
        text = Nothing

        parameters.Add(New ReportParameter(ResourceStrings.GetString(213799), AppSettings.DisplayOptions.TopMargin.ToString))
        parameters.Add(New ReportParameter(ResourceStrings.GetString(213856), AppSettings.DisplayOptions.LeftMargin.ToString))

        If AppSettings.DisplayOptions.ShowDetails Then
            text = ResourceStrings.GetString(136446)
        Else
            text = ResourceStrings.GetString(136455)
        End If
        parameters.Add(New ReportParameter(ResourceStrings.GetString(213905), text))
        text = Nothing

        ' This print time reads Now again, separately from timeStamp, and joins the short date and
        ' long time with 112263.
        parameters.Add(New ReportParameter(ResourceStrings.GetString(213958), Now.ToShortDateString & ResourceStrings.GetString(112263) & Now.ToLongTimeString))

        Return parameters
    End Function

    ''' <summary>
    ''' Returns one of three resource prefixes followed by exportFileName, chosen from the display
    ''' options.
    ''' </summary>
    Private Function BuildFilterPrefix(ByVal exportFileName As String) As String
        Dim result As String = String.Empty
        Dim isLineSelected As Boolean = False
        ' isLineSelected ends up True only when ShowDetails is False and ShowSummary is True. For
        ' example, with ShowDetails False and ShowSummary True it is set True and then kept. With
        ' both options False, the second line sets it back to False.
        If AppSettings.DisplayOptions.ShowDetails = False Then isLineSelected = True
        If AppSettings.DisplayOptions.ShowSummary = False Then isLineSelected = False

        ' The four branches cover every combination of ShowHeader, isLineSelected and ShowTotals,
        ' so result always gets a prefix and never stays empty. With no header the answer is
        ' 213985. With a header and isLineSelected it is 214245. Otherwise it is 214360 when
        ' totals are shown and 214245 when they are not.
        If AppSettings.DisplayOptions.ShowHeader = False Then
            result = ResourceStrings.GetString(213985) & exportFileName
        ElseIf AppSettings.DisplayOptions.ShowHeader And isLineSelected Then
            result = ResourceStrings.GetString(214245) & exportFileName
        ElseIf AppSettings.DisplayOptions.ShowHeader And isLineSelected = False And AppSettings.DisplayOptions.ShowTotals Then
            result = ResourceStrings.GetString(214360) & exportFileName
        ElseIf AppSettings.DisplayOptions.ShowHeader And isLineSelected = False And AppSettings.DisplayOptions.ShowTotals = False Then
            ' This branch gives the same prefix as the isLineSelected branch, so 214360 is chosen
            ' only for a header with totals and without the details-off/summary-on combination.
            result = ResourceStrings.GetString(214245) & exportFileName
        End If

        Return result
    End Function

    ''' <summary>
    ''' values is only read when AnalysisForm.BaselineView.IsBatchMode is True. On the other path the calibration keys are
    ''' built without it.
    ''' </summary>
    Public Function BuildExtendedParameters(Optional ByVal values As List(Of String) = Nothing) As ReportParameterCollection
        ' Adds the file and calibration-date lines, the mode flags with their timestamp, an
        ' admin-dependent line, an optional background line, the calibration key list, eight
        ' calibration value lists, and four source-dependent flags.
        Dim text As String = Nothing

        Dim parameters As New ReportParameterCollection

        text = GetCurrentProcFileName()
        ' GetFileNameOrEmpty is not used here. Only the current process file and the selected file
        ' appear, with labels 214586 and 214641.
        parameters.Add(New ReportParameter(ResourceStrings.GetString(206965), ResourceStrings.GetString(214586) & text))
        text = Nothing

        text = GetSelectedFileName()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(207064), ResourceStrings.GetString(214641) & text))
        text = Nothing

        ' The last calibration update is added as its ToString text after label 214741 on every
        ' call, whatever the mode.
        parameters.Add(New ReportParameter(ResourceStrings.GetString(214696), ResourceStrings.GetString(214741) & AppContext.AppContext.AnalysisForm.Host.CurrProc.LastCalUpdate.ToString))
        text = Nothing

        ' When AnalysisForm.BaselineView.IsBatchMode is False, 214796 is set to 61344 and 214843 follows whether AnalysisForm.NewRTMixFile is set.
        ' The timestamp text 214979 is only added when AnalysisForm.NewRTMixFile is set.
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode = False Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(214796), ResourceStrings.GetString(61344)))
            If IsNothing(AppContext.AppContext.AnalysisForm.NewRTMixFile) = False Then
                parameters.Add(New ReportParameter(ResourceStrings.GetString(214843), ResourceStrings.GetString(61353)))
                text = ResourceStrings.GetString(214910) & Now.ToLongTimeString.ToUpper & ResourceStrings.GetString(212928) & Now.ToLongDateString.ToUpper
                parameters.Add(New ReportParameter(ResourceStrings.GetString(214979), text))
                text = Nothing
            End If
            If IsNothing(AppContext.AppContext.AnalysisForm.NewRTMixFile) Then
                parameters.Add(New ReportParameter(ResourceStrings.GetString(214843), ResourceStrings.GetString(61344)))
            End If
        End If

        ' When AnalysisForm.BaselineView.IsBatchMode is True, both flags get 61353 and the timestamp line is always added,
        ' with a different leading label, 215036.
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(214796), ResourceStrings.GetString(61353)))
            parameters.Add(New ReportParameter(ResourceStrings.GetString(214843), ResourceStrings.GetString(61353)))
            text = ResourceStrings.GetString(215036) & Now.ToLongTimeString.ToUpper & ResourceStrings.GetString(212928) & Now.ToLongDateString.ToUpper
            parameters.Add(New ReportParameter(ResourceStrings.GetString(214979), text))
            text = Nothing
        End If

        ' The admin flag decides between 215149 and 215210 as the value of 215269, and this
        ' parameter is added on every call.
        If AutoReplaceCalState.IsAdmin.AdminFlag Then
            text = ResourceStrings.GetString(215149)
        Else
            text = ResourceStrings.GetString(215210)
        End If
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215269), text))
        text = Nothing

        ' This starts as True, so if PlotBackPressureCurve leaves the flag unchanged, the 215320 parameter is
        ' still added.
        Dim hasBackground As Boolean = True
        ' PlotBackPressureCurve is called before the flag is tested, so whatever the call does
        ' still happens when 215320 is then skipped.
        AppContext.AppContext.AnalysisForm.PlotBackPressureCurve(hasBackground)
        If hasBackground Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215320), ResourceStrings.GetString(208795) & AppContext.AppContext.AnalysisForm.CalibrationName))
        End If

        ' Only one of this If and the next can add 215389, because they test opposite values
        ' of AnalysisForm.BaselineView.IsBatchMode.
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode = False Then
            text = BuildCalibrationKeys(Nothing)
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215389), text))
            text = Nothing
        End If

        ' When AnalysisForm.BaselineView.IsBatchMode is True and values is Nothing, 215389 is never added. The key list is
        ' only filled from values on this path. The AnalysisForm.BaselineView.IsBatchMode False path always builds it from
        ' Nothing instead.
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode And IsNothing(values) = False Then
            text = BuildCalibrationKeys(values)
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215389), text))
            text = Nothing
        End If

        ' These eight value lists are added unconditionally and in this fixed order, under names
        ' 215428 through 215575, after the key list.
        text = BuildCalibrationRoundedValues()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215428), text))
        text = Nothing

        text = BuildCalibrationValuesB()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215445), text))
        text = Nothing

        text = BuildCalibrationDoubles()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215462), text))
        text = Nothing

        text = BuildCalibrationDoublesB()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215477), text))
        text = Nothing

        text = BuildCalibrationDoublesC()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215506), text))
        text = Nothing

        text = JoinCalibrationValues()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215535), text))
        text = Nothing

        text = JoinCalibrationBands()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215550), text))
        text = Nothing

        text = JoinCalibrationOffsets()
        parameters.Add(New ReportParameter(ResourceStrings.GetString(215575), text))
        text = Nothing

        ' Or evaluates both comparisons. A source equal to 6194 or 5539 gives 215590 the value
        ' 61344 and the other three names 61353, and any other source reverses all four, so all
        ' four are always added.
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(6194) Or AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5539) Then
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215590), ResourceStrings.GetString(61344)))
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215635), ResourceStrings.GetString(61353)))
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215680), ResourceStrings.GetString(61353)))
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215713), ResourceStrings.GetString(61353)))
        Else
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215590), ResourceStrings.GetString(61353)))
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215635), ResourceStrings.GetString(61344)))
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215680), ResourceStrings.GetString(61344)))
            parameters.Add(New ReportParameter(ResourceStrings.GetString(215713), ResourceStrings.GetString(61344)))
        End If

        ' The collection holds the calibration key list only when not in batch mode or when values
        ' was passed. Every other name in this function is added on each call.
        Return parameters
    End Function

End Module
