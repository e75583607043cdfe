' Handles the analysis-settings side of the form: it marks edited controls, checks the entered
' limits and collects their errors, copies control values into AppSettings.ActiveOptions, and
' loads a snapshot from the active INI file. It also resets the form, runs curve calculations and
' redraws the results. The RT mix file buttons are handled here too. Control Tag values,
' _componentValuesByKey and ErrorProvider1 are the state these routines share. Validation learns
' the start and end values and units from the Get helpers, and it reads errors that earlier
' SetError calls left on the boxes. Plotting and report refreshes run only after a calculation
' reports success.
Imports System.Globalization
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Partial Public NotInheritable Class AnalysisForm
    Inherits Form

    ''' <summary>
    ''' Event-style handler for any tracked input control. It does nothing while _suppressEvents2 is
    ''' set, or before _componentValuesByKey exists. This lets bulk loads change controls without
    ''' marking them as edited.
    ''' </summary>
    Private Sub MarkControlModified(e As Object)
        If _suppressEvents2 Then
        Else
            If IsNothing(_componentValuesByKey) Then
                Return
            End If
            ' The lookup key is read late-bound through CallByName, using a property name taken
            ' from resource text. A control whose key is not in the dictionary is ignored
            ' entirely. VB's And evaluates both sides, so the lookup runs for every control type,
            ' not just check boxes.
            If _componentValuesByKey.ContainsKey(CStr(CallByName(e, ResourceStrings.GetString(51855), CallType.Get))) And TypeOf e Is CheckBox Then
                With CType(e, CheckBox)
                    ' Tag holds an integer state marker, not a value. UpdateAutoReplaceRTMixTag
                    ' uses the same pattern, so any code that reads Tag must compare against these
                    ' resource integers.
                    .Tag = ResourceData.ReadInt32(96408)
                End With
                ' Each of the four branches ends with the same three steps: set the view mode for
                ' the apply state, then set both action buttons from resource flags.
                SetApplyButtonState(CType(ResourceData.ReadInt32(96412), ViewMode), ResourceData.ReadInt32(96416) <> 0)
                btnAnalysisApplyChanges.Enabled = ResourceData.ReadInt32(96420) <> 0
                btnAnalysisReloadSavedSettings.Enabled = ResourceData.ReadInt32(96424) <> 0
            End If
            If _componentValuesByKey.ContainsKey(CStr(CallByName(e, ResourceStrings.GetString(51855), CallType.Get))) And TypeOf e Is RadioButton Then
                With CType(e, RadioButton)
                    .Tag = ResourceData.ReadInt32(96432)
                End With
                SetApplyButtonState(CType(ResourceData.ReadInt32(96436), ViewMode), ResourceData.ReadInt32(96440) <> 0)
                btnAnalysisApplyChanges.Enabled = ResourceData.ReadInt32(96444) <> 0
                btnAnalysisReloadSavedSettings.Enabled = ResourceData.ReadInt32(96448) <> 0
            End If
            If _componentValuesByKey.ContainsKey(CStr(CallByName(e, ResourceStrings.GetString(51855), CallType.Get))) And TypeOf e Is TextBox Then
                With CType(e, TextBox)
                    .Tag = ResourceData.ReadInt32(96456)
                End With
                SetApplyButtonState(CType(ResourceData.ReadInt32(96460), ViewMode), ResourceData.ReadInt32(96464) <> 0)
                btnAnalysisApplyChanges.Enabled = ResourceData.ReadInt32(96468) <> 0
                btnAnalysisReloadSavedSettings.Enabled = ResourceData.ReadInt32(96472) <> 0
            End If
            If _componentValuesByKey.ContainsKey(CStr(CallByName(e, ResourceStrings.GetString(51855), CallType.Get))) And TypeOf e Is ComboBox Then
                With CType(e, ComboBox)
                    ' Only the ComboBox branch compares against the stored value. It tags the box
                    ' only when its text equals the entry for its Name, so that lookup needs the
                    ' dictionary key to match the control's Name.
                    If .Text = _componentValuesByKey(.Name) Then .Tag = ResourceData.ReadInt32(96488)
                End With
                SetApplyButtonState(CType(ResourceData.ReadInt32(96492), ViewMode), ResourceData.ReadInt32(96496) <> 0)
                btnAnalysisApplyChanges.Enabled = ResourceData.ReadInt32(96500) <> 0
                btnAnalysisReloadSavedSettings.Enabled = ResourceData.ReadInt32(96504) <> 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the error list from ErrorProvider1 state, adding a few cross-field checks of its own.
    ''' The caller receives only a summary string, the count followed by a resource message.
    ''' ErrorString stays untouched, at the caller's value, unless the count exceeds the resource
    ''' threshold.
    ''' </summary>
    Private Sub ValidateAnalysisSettings(Optional ByRef ErrorString As String = Nothing)
        Dim ErrorsArr() As String = Nothing
        Dim nErr As Integer = ResourceData.ReadInt32(96508)
        Dim CurrError As String = Nothing
        ' Value and unit come in pairs from the same Get helper branch. The search boxes are used
        ' when search is checked, otherwise the force boxes, so the comparison below always pairs
        ' a value with its own unit.
        Dim SOMRestrictValue As Double = GetSomValue()
        Dim SOMRestrictUnits As String = GetSomUnits()
        Dim EOMRestrictValue As Double = GetEomValue()
        Dim EOMRestrictUnits As String = GetEomUnits()
        Dim SOMLimitOK As Boolean = ResourceData.ReadInt32(96512) <> 0
        Dim SOMLimitNotOK As Boolean = ResourceData.ReadInt32(96516) <> 0
        Dim EOMLimitOK As Boolean = ResourceData.ReadInt32(96520) <> 0
        Dim EOMLimitNotOK As Boolean = ResourceData.ReadInt32(96524) <> 0

        ' An end value is checked against the start value only when both use the same units and
        ' the end value is above the threshold. For example, start 200 and end 150 in the same
        ' units gives an error on whichever end box is active. This block only sets errors; it
        ' never clears them.
        If EOMRestrictUnits = SOMRestrictUnits And EOMRestrictValue > ResourceData.ReadDouble(96536) And EOMRestrictValue < SOMRestrictValue Then
            If chkAnalysisEOMSearch.Checked Then
                ErrorProvider1.SetError(txtAnalysisEOMRestrictValue, ResourceStrings.GetString(144619))
                EOMLimitOK = ResourceData.ReadInt32(96544) <> 0
            Else
                ErrorProvider1.SetError(txtAnalysisEOMForceValue, ResourceStrings.GetString(144619))
                EOMLimitNotOK = ResourceData.ReadInt32(96548) <> 0
            End If
        End If

        ' The numeric comparison is skipped unless both texts are numeric and neither equals the
        ' resource sentinel. For example, IBP "400" and FBP "350" sets the FBP error, and FBP
        ' "450" clears it.
        If txtAnalysisBaselineExpectedIBP.Text <> ResourceStrings.GetString(16504) And txtAnalysisBaselineExpectedFBP.Text <> ResourceStrings.GetString(16504) And IsNumeric(txtAnalysisBaselineExpectedIBP.Text) And IsNumeric(txtAnalysisBaselineExpectedFBP.Text) Then
            If CDbl(txtAnalysisBaselineExpectedFBP.Text) < CDbl(txtAnalysisBaselineExpectedIBP.Text) Then
                ErrorProvider1.SetError(txtAnalysisBaselineExpectedFBP, ResourceStrings.GetString(144716))
            Else
                ErrorProvider1.SetError(txtAnalysisBaselineExpectedFBP, "")
            End If
        End If

        ' Panel1 is scanned one level deep only. Text boxes nested inside containers there are
        ' missed unless their names pass the prefix test at top level. The prefix is compared
        ' upper-cased.
        For Each textB As Control In splitAnalysisSettings.Panel1.Controls
            If TypeOf textB Is TextBox And textB.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                CurrError = ErrorProvider1.GetError(textB)
                If CurrError <> "" Then
                    ' nErr grows by the resource step, and the array is resized to that index with
                    ' its old entries kept. Errors therefore accumulate in the order they are
                    ' visited.
                    nErr += ResourceData.ReadInt32(96576) : ReDim Preserve ErrorsArr(nErr) : ErrorsArr(nErr) = CurrError
                End If
            End If
        Next

        ' Panel2 is scanned exactly one group-box level deep. Text boxes placed directly on
        ' Panel2, or in deeper containers, are not checked.
        For Each textB As Control In splitAnalysisSettings.Panel2.Controls
            If TypeOf textB Is GroupBox Then
                For Each textC As Control In textB.Controls
                    If TypeOf textC Is TextBox And textC.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                        CurrError = ErrorProvider1.GetError(textC)
                        If CurrError <> "" Then
                            nErr += ResourceData.ReadInt32(96592) : ReDim Preserve ErrorsArr(nErr) : ErrorsArr(nErr) = CurrError
                        End If
                    End If
                Next
            End If
        Next

        If IsNumeric(txtAnalysisIBPDefinition.Text) And IsNumeric(txtAnalysisFBPDefinition.Text) Then
            ' This check both records the message and sets it on the IBP definition box. The error
            ' counts in this pass even if the box had no error before. It is not cleared here when
            ' the values are later corrected.
            If (Not (CDbl(txtAnalysisIBPDefinition.Text) >= CDbl(txtAnalysisFBPDefinition.Text))) = (ResourceData.ReadInt32(96600) <> 0) Then
                nErr += ResourceData.ReadInt32(96604) : ReDim Preserve ErrorsArr(nErr) : ErrorsArr(nErr) = ResourceStrings.GetString(144819)
                ErrorProvider1.SetError(txtAnalysisIBPDefinition, ResourceStrings.GetString(144819))
            End If
        End If
        ' The minimum-valid-sample-area box is read on its own, outside the two prefix scans.
        CurrError = ErrorProvider1.GetError(TxtAnalysisMinValidSampleArea)
        If CurrError <> "" Then
            nErr += ResourceData.ReadInt32(96620) : ReDim Preserve ErrorsArr(nErr) : ErrorsArr(nErr) = CurrError
        End If

        If nErr > ResourceData.ReadInt32(96628) Then
            ErrorString = nErr.ToString & ResourceStrings.GetString(144979)
        End If
    End Sub

    ''' <summary>
    ''' Copies every analysis control into ActiveOptions without consulting ErrorProvider1. Passing
    ''' a property ByRef to TryParse writes the parsed result back. Text that cannot be parsed
    ''' stores 0 rather than keeping the old setting.
    ''' </summary>
    Private Sub CollectAnalysisSettings()
        With AppSettings.ActiveOptions
            .AnalysisProcName = txtAnalysisProcedureName.Text
            .SourceName = cboAnalysisMethods.Text
            .AnalysisProcDescription = txtAnalysisProcedureDescription.Text
            .AnalysisOperator = txtAnalysisOperator.Text

            ' Boolean settings take their values from resource flags chosen by the control state,
            ' not from the Checked value itself.
            If rdoAnalysisCelcius.Checked Then
                .AnalysisUseCelcius = ResourceData.ReadInt32(96632) <> 0
            Else
                .AnalysisUseCelcius = ResourceData.ReadInt32(96636) <> 0
            End If

            ' Both the integer and double parses use a NumberStyles value from resource data and
            ' the invariant culture. The same text therefore parses the same way on any machine
            ' locale.
            Integer.TryParse(txtAnalysisCompareLastNumberOfSlices.Text, CType(ResourceData.ReadInt32(96640), NumberStyles), CultureInfo.InvariantCulture, .AnalysisCompareLastNumberOfSlices)

            If chkAnalysisCalculateBaslineZeroAndSubtract.Checked Then
                .AnalysisCalculateBaslineZeroAndSubtract = ResourceData.ReadInt32(96644) <> 0
            Else
                .AnalysisCalculateBaslineZeroAndSubtract = ResourceData.ReadInt32(96648) <> 0
            End If
            Dim x1 As Boolean = Double.TryParse(txtAnalysisMaxPercentDiffFromBlank.Text, CType(ResourceData.ReadInt32(96652), NumberStyles), CultureInfo.InvariantCulture, .AnalysisMaxPercentDiifFromBlank)

            If rdoAnalysisUsePeakAreas.Checked Then
                .AnalysisUsePeakAreas = ResourceData.ReadInt32(96656) <> 0
            Else
                .AnalysisUsePeakAreas = ResourceData.ReadInt32(96660) <> 0
            End If

            ' The two unit strings select different combinations of the four start-of-measurement
            ' restriction flags. The blocks run in order, and none is an ElseIf. The force blocks
            ' come after the search blocks, so when both boxes are checked the force unit's flags
            ' are the ones kept.
            If chkAnalysisSOMSearch.Checked And cboAnalysisSOMRestrictUnits.Text = ResourceStrings.GetString(143976) Then
                .AnalysisSOMRestrictToTemp = ResourceData.ReadInt32(96672) <> 0
                .AnalysisSOMRestrictToVapPress = ResourceData.ReadInt32(96676) <> 0
                .AnalysisSOMRestrictToEnergyTotal = ResourceData.ReadInt32(96680) <> 0
                .AnalysisSOMRestrictToEnergySpecific = ResourceData.ReadInt32(96684) <> 0
                Dim t As Boolean = Double.TryParse(txtAnalysisSOMRestrictValue.Text, CType(ResourceData.ReadInt32(96688), NumberStyles), CultureInfo.InvariantCulture, .AnalysisSOMRestrictValue)
            End If
            If chkAnalysisSOMSearch.Checked And cboAnalysisSOMRestrictUnits.Text = ResourceStrings.GetString(144118) Then
                .AnalysisSOMRestrictToTemp = ResourceData.ReadInt32(96700) <> 0
                .AnalysisSOMRestrictToVapPress = ResourceData.ReadInt32(96704) <> 0
                .AnalysisSOMRestrictToEnergyTotal = ResourceData.ReadInt32(96708) <> 0
                .AnalysisSOMRestrictToEnergySpecific = ResourceData.ReadInt32(96712) <> 0
                Dim t As Boolean = Double.TryParse(txtAnalysisSOMRestrictValue.Text, CType(ResourceData.ReadInt32(96716), NumberStyles), CultureInfo.InvariantCulture, .AnalysisSOMRestrictValue)
            End If
            ' This compares the search check box against a stored flag instead of testing it
            ' directly. It touches only the temperature and vapour-pressure flags. The matching
            ' force block below touches only the two energy flags.
            If chkAnalysisSOMSearch.Checked = (ResourceData.ReadInt32(96720) <> 0) Then
                .AnalysisSOMRestrictToTemp = ResourceData.ReadInt32(96724) <> 0
                .AnalysisSOMRestrictToVapPress = ResourceData.ReadInt32(96728) <> 0
            End If
            If chkAnalysisSOMForce.Checked And cboAnalysisSOMForceUnits.Text = ResourceStrings.GetString(143976) Then
                .AnalysisSOMRestrictToTemp = ResourceData.ReadInt32(96740) <> 0
                .AnalysisSOMRestrictToVapPress = ResourceData.ReadInt32(96744) <> 0
                .AnalysisSOMRestrictToEnergyTotal = ResourceData.ReadInt32(96748) <> 0
                .AnalysisSOMRestrictToEnergySpecific = ResourceData.ReadInt32(96752) <> 0
                Double.TryParse(txtAnalysisSOMForceValue.Text, CType(ResourceData.ReadInt32(96756), NumberStyles), CultureInfo.InvariantCulture, .AnalysisSOMForceValue)

            End If
            If chkAnalysisSOMForce.Checked And cboAnalysisSOMForceUnits.Text = ResourceStrings.GetString(144118) Then
                .AnalysisSOMRestrictToTemp = ResourceData.ReadInt32(96768) <> 0
                .AnalysisSOMRestrictToVapPress = ResourceData.ReadInt32(96772) <> 0
                .AnalysisSOMRestrictToEnergyTotal = ResourceData.ReadInt32(96776) <> 0
                .AnalysisSOMRestrictToEnergySpecific = ResourceData.ReadInt32(96780) <> 0
                Dim t As Boolean = Double.TryParse(txtAnalysisSOMForceValue.Text, CType(ResourceData.ReadInt32(96784), NumberStyles), CultureInfo.InvariantCulture, .AnalysisSOMForceValue)

            End If
            If chkAnalysisSOMForce.Checked = (ResourceData.ReadInt32(96788) <> 0) Then
                .AnalysisSOMRestrictToEnergyTotal = ResourceData.ReadInt32(96792) <> 0
                .AnalysisSOMRestrictToEnergySpecific = ResourceData.ReadInt32(96796) <> 0
            End If

            ' The end-of-measurement block repeats the start logic with its own controls and
            ' fields. The same order rule applies: force settings run last and override search
            ' settings.
            If chkAnalysisEOMSearch.Checked And cboAnalysisEOMRestrictUnits.Text = ResourceStrings.GetString(143976) Then
                .AnalysisEOMRestrictToTemp = ResourceData.ReadInt32(96808) <> 0
                .AnalysisEOMRestrictToVapPress = ResourceData.ReadInt32(96812) <> 0
                .AnalysisEOMRestrictToEnergyTotal = ResourceData.ReadInt32(96816) <> 0
                .AnalysisEOMRestrictToEnergySpecific = ResourceData.ReadInt32(96820) <> 0
                Dim t As Boolean = Double.TryParse(txtAnalysisEOMRestrictValue.Text, CType(ResourceData.ReadInt32(96824), NumberStyles), CultureInfo.InvariantCulture, .AnalysisEOMRestrictValue)
            End If
            If chkAnalysisEOMSearch.Checked And cboAnalysisEOMRestrictUnits.Text = ResourceStrings.GetString(144118) Then
                .AnalysisEOMRestrictToTemp = ResourceData.ReadInt32(96836) <> 0
                .AnalysisEOMRestrictToVapPress = ResourceData.ReadInt32(96840) <> 0
                .AnalysisEOMRestrictToEnergyTotal = ResourceData.ReadInt32(96844) <> 0
                .AnalysisEOMRestrictToEnergySpecific = ResourceData.ReadInt32(96848) <> 0
                Dim t As Boolean = Double.TryParse(txtAnalysisEOMRestrictValue.Text, CType(ResourceData.ReadInt32(96852), NumberStyles), CultureInfo.InvariantCulture, .AnalysisEOMRestrictValue)
            End If
            If chkAnalysisEOMSearch.Checked = (ResourceData.ReadInt32(96856) <> 0) Then
                .AnalysisEOMRestrictToTemp = ResourceData.ReadInt32(96860) <> 0
                .AnalysisEOMRestrictToVapPress = ResourceData.ReadInt32(96864) <> 0
            End If

            If chkAnalysisEOMForce.Checked And cboAnalysisEOMForceUnits.Text = ResourceStrings.GetString(143976) Then
                .AnalysisEOMRestrictToTemp = ResourceData.ReadInt32(96876) <> 0
                .AnalysisEOMRestrictToVapPress = ResourceData.ReadInt32(96880) <> 0
                .AnalysisEOMRestrictToEnergyTotal = ResourceData.ReadInt32(96884) <> 0
                .AnalysisEOMRestrictToEnergySpecific = ResourceData.ReadInt32(96888) <> 0
                Dim t As Boolean = Double.TryParse(txtAnalysisEOMForceValue.Text, CType(ResourceData.ReadInt32(96892), NumberStyles), CultureInfo.InvariantCulture, .AnalysisEOMForceValue)
            End If

            If chkAnalysisEOMForce.Checked And cboAnalysisEOMForceUnits.Text = ResourceStrings.GetString(144118) Then
                .AnalysisEOMRestrictToTemp = ResourceData.ReadInt32(96904) <> 0
                .AnalysisEOMRestrictToVapPress = ResourceData.ReadInt32(96908) <> 0
                .AnalysisEOMRestrictToEnergyTotal = ResourceData.ReadInt32(96912) <> 0
                .AnalysisEOMRestrictToEnergySpecific = ResourceData.ReadInt32(96916) <> 0
                Dim t As Boolean = Double.TryParse(txtAnalysisEOMForceValue.Text, CType(ResourceData.ReadInt32(96920), NumberStyles), CultureInfo.InvariantCulture, .AnalysisEOMForceValue)
            End If

            If chkAnalysisEOMForce.Checked = (ResourceData.ReadInt32(96924) <> 0) Then
                .AnalysisEOMRestrictToEnergyTotal = ResourceData.ReadInt32(96928) <> 0
                .AnalysisEOMRestrictToEnergySpecific = ResourceData.ReadInt32(96932) <> 0
            End If

            ' The baseline, slope and IBP/FBP definition values are parsed last and do not depend
            ' on the search or force state. Empty or unreadable boxes store 0.
            Dim t11 As Boolean = Double.TryParse(txtAnalysisBaselineExpectedIBP.Text, CType(ResourceData.ReadInt32(96936), NumberStyles), CultureInfo.InvariantCulture, .AnalysisBaselineExpectedIBP)

            Double.TryParse(txtAnalysisBaselineIBPWindow.Text, CType(ResourceData.ReadInt32(96940), NumberStyles), CultureInfo.InvariantCulture, .AnalysisBaselineIBPWindow)

            Double.TryParse(txtAnalysisBaselineExpectedFBP.Text, CType(ResourceData.ReadInt32(96944), NumberStyles), CultureInfo.InvariantCulture, .AnalysisBaselineExpectedFBP)

            Double.TryParse(txtAnalysisBaselineFBPWindow.Text, CType(ResourceData.ReadInt32(96948), NumberStyles), CultureInfo.InvariantCulture, .AnalysisBaselineFBPWindow)
            If chkAnalysisSaveExpectedIBPandFBP.Checked Then
                .AnalysisSaveExpectedIBPandFBP = ResourceData.ReadInt32(96952) <> 0
            Else
                .AnalysisSaveExpectedIBPandFBP = ResourceData.ReadInt32(96956) <> 0
            End If

            Double.TryParse(txtAnalysisSlopeStartPercent.Text, CType(ResourceData.ReadInt32(96960), NumberStyles), CultureInfo.InvariantCulture, .AnalysisSlopeStartPercent)

            Dim t6 As Boolean = Double.TryParse(txtAnalysisSlopeEndPercent.Text, CType(ResourceData.ReadInt32(96964), NumberStyles), CultureInfo.InvariantCulture, .AnalysisSlopeEndPercent)

            Dim t7 As Boolean = Double.TryParse(TxtAnalysisMinValidSampleArea.Text, CType(ResourceData.ReadInt32(96968), NumberStyles), CultureInfo.InvariantCulture, .AnalysisMinValidSampleArea)

            Double.TryParse(txtAnalysisIBPDefinition.Text, CType(ResourceData.ReadInt32(96972), NumberStyles), CultureInfo.InvariantCulture, .AnalysisIBPDefinition)

            Double.TryParse(txtAnalysisFBPDefinition.Text, CType(ResourceData.ReadInt32(96976), NumberStyles), CultureInfo.InvariantCulture, .AnalysisFBPDefinition)

        End With
    End Sub

    ''' <summary>
    ''' Replaces CurrentSnapshot with a new object, then fills it with fourteen settings read from
    ''' the INI file for ActiveTitle. Any other snapshot fields keep whatever the new object starts
    ''' with. Nothing here reads from the form controls.
    ''' </summary>
    Public Sub BuildAnalysisSnapshot()
        Dim ini As New IniFile(ActiveTitle)
        AppSettings.CurrentSnapshot = New AppSettings.AnalysisSnapshot
        AppSettings.CurrentSnapshot.AnalysisSOMForceValue = AppSettings.AnalysisSOMForceValue(ini)
        AppSettings.CurrentSnapshot.AnalysisSOMRestrictValue = AppSettings.AnalysisSOMRestrictValue(ini)
        AppSettings.CurrentSnapshot.AnalysisBaselineExpectedIBP = AppSettings.AnalysisBaselineExpectedIBP(ini)
        AppSettings.CurrentSnapshot.AnalysisBaselineExpectedFBP = AppSettings.AnalysisBaselineExpectedFBP(ini)
        AppSettings.CurrentSnapshot.AnalysisUsePeakAreas = AppSettings.AnalysisUsePeakAreas(ini)
        AppSettings.CurrentSnapshot.AnalysisSaveExpectedIBPandFBP = AppSettings.AnalysisSaveExpectedIBPandFBP(ini)
        AppSettings.CurrentSnapshot.AnalysisProcDescription = AppSettings.AnalysisProcDescription(ini)
        AppSettings.CurrentSnapshot.AnalysisMinValidSampleArea = AppSettings.AnalysisMinValidSampleArea(ini)
        AppSettings.CurrentSnapshot.AnalysisProcName = AppSettings.AnalysisProcName(ini)
        AppSettings.CurrentSnapshot.AnalysisOperator = AppSettings.AnalysisOperator(ini)
        AppSettings.CurrentSnapshot.AnalysisIBPDefinition = AppSettings.AnalysisIBPDefinition(ini)
        AppSettings.CurrentSnapshot.AnalysisBaselineFBPWindow = AppSettings.AnalysisBaselineFBPWindow(ini)
        AppSettings.CurrentSnapshot.AnalysisCalculateBaslineZeroAndSubtract = AppSettings.AnalysisCalculateBaslineZeroAndSubtract(ini)
        AppSettings.CurrentSnapshot.AnalysisCompareLastNumberOfSlices = AppSettings.AnalysisCompareLastNumberOfSlices(ini)
        ini = Nothing
    End Sub

    ''' <summary>
    ''' Returns the form to its empty state. It resets calibration, view, exclusion, RGO and form
    ''' modes in this order. The Estd and quench modes are reset only when the current source name
    ''' matches the resource text. It then clears the procedure file name and date labels and
    ''' selects a tab page.
    ''' </summary>
    Private Sub ResetAnalysisForm()
        ApplyCalibrationState(CType(ResourceData.ReadInt32(96980), AnalysisViewMode), Nothing, ResourceData.ReadInt32(96984) <> 0, Nothing)
        ApplyViewState(CType(ResourceData.ReadInt32(96988), AnalysisViewMode), Nothing)
        ApplyViewState2(CType(ResourceData.ReadInt32(96992), AnalysisViewMode), Nothing)
        HandleExclusionAction(CType(ResourceData.ReadInt32(96996), AnalysisViewMode))
        If AppSettings.ActiveOptions.SourceName = ResourceStrings.GetString(5550) Then
            HandleEstdAction(CType(ResourceData.ReadInt32(97008), AnalysisViewMode))
            ApplyQuenchMode(CType(ResourceData.ReadInt32(97012), AnalysisViewMode))
        End If

        ApplyRgoMode(CType(ResourceData.ReadInt32(97016), AnalysisViewMode))
        HandleFormAction(CType(ResourceData.ReadInt32(97020), AnalysisViewMode))
        Host.CurrProc.FileName = Nothing
        txtAnalysisProcedureCreationDate.Text = ""
        txtAnalysisProcedureLastModifiedDate.Text = ""
        lblCalibrationLastCalUpdate.Text = ""
        ' ApplyViewState runs a second time, without the extra argument, after the fields are
        ' cleared. This final view mode is the one left in effect.
        ApplyViewState(CType(ResourceData.ReadInt32(97024), AnalysisViewMode))
        SelectTabPage(CType(ResourceData.ReadInt32(97028), ViewMode))
    End Sub

#Region "Get analysis settings"
    ''' <summary>
    ''' Uses InvariantCulture, like CollectAnalysisSettings, so the same text gives the same
    ''' number in validation and in the stored settings. Unparsable text returns 0.
    ''' </summary>
    Private Function GetSomValue() As Double

        ' Shares its NumberStyles entries with the first unit branch in CollectAnalysisSettings.
        ' Validation and storage therefore parse the active box the same way.
        If chkAnalysisSOMSearch.Checked Then
            Dim nSOMRV As Double
            Double.TryParse(txtAnalysisSOMRestrictValue.Text, CType(ResourceData.ReadInt32(96688), NumberStyles), CultureInfo.InvariantCulture, nSOMRV)
            Return nSOMRV
        Else
            Dim nSOMFV As Double
            Double.TryParse(txtAnalysisSOMForceValue.Text, CType(ResourceData.ReadInt32(96756), NumberStyles), CultureInfo.InvariantCulture, nSOMFV)
            Return nSOMFV
        End If

    End Function
    ''' <summary>
    ''' Chooses the combo box by the same check box as GetSomValue, so the unit always belongs to
    ''' the value that was read.
    ''' </summary>
    Private Function GetSomUnits() As String
        If chkAnalysisSOMSearch.Checked Then
            Dim SOMRestrictUnits As String = cboAnalysisSOMRestrictUnits.Text
            Return SOMRestrictUnits
        Else
            Dim SOMRestrictUnits As String = cboAnalysisSOMForceUnits.Text

            Return SOMRestrictUnits
        End If
    End Function
    ''' <summary>
    ''' Same rules as GetSomValue: invariant culture, 0 on unparsable text, and the forced value
    ''' whenever search is unchecked.
    ''' </summary>
    Private Function GetEomValue() As Double
        If chkAnalysisEOMSearch.Checked Then
            Dim nEOMRV As Double
            Double.TryParse(txtAnalysisEOMRestrictValue.Text, CType(ResourceData.ReadInt32(96824), NumberStyles), CultureInfo.InvariantCulture, nEOMRV)
            Return nEOMRV
        Else
            Dim nEOMFV As Double
            Double.TryParse(txtAnalysisEOMForceValue.Text, CType(ResourceData.ReadInt32(96892), NumberStyles), CultureInfo.InvariantCulture, nEOMFV)
            Return nEOMFV
        End If
    End Function
    ''' <summary>
    ''' Mirrors GetSomUnits for the end-of-measurement pair. It keys off the EOM search check box,
    ''' as GetEomValue does.
    ''' </summary>
    Private Function GetEomUnits() As String


        If chkAnalysisEOMSearch.Checked Then
            Dim EOMRestrictUnits As String = cboAnalysisEOMRestrictUnits.Text
            Return EOMRestrictUnits
        Else
            Dim EOMRestrictUnits As String = cboAnalysisEOMForceUnits.Text
            Return EOMRestrictUnits
        End If

    End Function

#End Region
#Region "Analyse Processed Data pane"

    ''' <summary>
    ''' Reports its result only through ByRef: IsOK starts from a resource flag, and ErrorString
    ''' starts as Nothing. Without a current procedure, or without a procedure file, it sets an
    ''' error and runs nothing.
    ''' </summary>
    Private Sub TryCalculateResults(ByRef ErrorString As String, ByRef IsOK As Boolean)
        IsOK = ResourceData.ReadInt32(97032) <> 0
        ErrorString = Nothing

        If IsNothing(Host.CurrProc) Or IsNothing(ProcedureFile) Then
            ErrorString = ResourceStrings.GetString(145117)
        Else
            If IsNothing(ReferenceFile) And IsNothing(TargetFile) Then
                ' The two RunCommand checks are separate Ifs, so both can run in one call.
                ' ErrorString and IsOK are passed ByRef, so the later call's outcome replaces the
                ' earlier one.
                CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(97036), CurveCalculations.Command), ErrorString, IsOK)
            End If
            ' Or evaluates both IsNothing comparisons. Each is tested against its own resource
            ' flag rather than directly.
            If IsNothing(ReferenceFile) = (ResourceData.ReadInt32(97040) <> 0) Or IsNothing(TargetFile) = (ResourceData.ReadInt32(97044) <> 0) Then
                CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(97048), CurveCalculations.Command), ErrorString, IsOK)
            End If
            ' The refresh sequence runs only on success. Cursor markers are updated before markers
            ' are redrawn, then the secondary series is bound before the filtered plot. The button
            ' colour is reset last, to show the results are current.
            If IsOK Then
                UpdateCursorMarkers()
                RefreshMarkers()
                BindSecondarySeries()
                PlotFilteredSeries()
                ReportWriter.RefreshResultsView()
                btnCalculateSampleResults.BackColor = ButtonBackColor
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as TryCalculateResults. It uses its own command codes from resource data and its
    ''' own error message when no procedure is loaded.
    ''' </summary>
    Private Sub TryRecalculateResults(ByRef ErrorString As String, ByRef IsOK As Boolean)
        IsOK = ResourceData.ReadInt32(97052) <> 0
        ErrorString = Nothing

        If IsNothing(Host.CurrProc) Or IsNothing(ProcedureFile) Then
            ErrorString = ResourceStrings.GetString(145240)
        Else
            If IsNothing(ReferenceFile) And IsNothing(TargetFile) Then
                CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(97056), CurveCalculations.Command), ErrorString, IsOK)
            End If
            If IsNothing(ReferenceFile) = (ResourceData.ReadInt32(97060) <> 0) Or IsNothing(TargetFile) = (ResourceData.ReadInt32(97064) <> 0) Then
                CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(97068), CurveCalculations.Command), ErrorString, IsOK)
            End If
            If IsOK Then
                UpdateCursorMarkers()
                RefreshMarkers()
                BindSecondarySeries()
                PlotFilteredSeries()
                ReportWriter.RefreshResultsView()
                btnCalculateSampleResults.BackColor = ButtonBackColor
            End If
        End If
    End Sub
    ''' <summary>
    ''' Derives the on/off state from the toggle button. Its visibility is compared with a resource
    ''' flag first. Otherwise the leading characters of its caption, upper-cased, are matched
    ''' against resource text, so the caption must stay in step with this test.
    ''' </summary>
    Private Function IsSampleTypeTemperatureEnabled() As Boolean
        If btnAnalysisSampleTypeTemperaturesToggle.Visible = (ResourceData.ReadInt32(97072) <> 0) Then
            Return ResourceData.ReadInt32(97076) <> 0
        Else
            If Strings.Left(btnAnalysisSampleTypeTemperaturesToggle.Text, ResourceData.ReadInt32(97080)).ToUpper = ResourceStrings.GetString(144437) Then
                Return ResourceData.ReadInt32(97092) <> 0
            Else
                Return ResourceData.ReadInt32(97096) <> 0
            End If
        End If
    End Function
#End Region

#Region "Dynamic Calibration Pane"

    ''' <summary>
    ''' Runs a small state machine stored in the check box Tag. It is skipped while _isSelecting is
    ''' set, or when HasProcedureFile matches the resource flag. The four tests are not ElseIf, so a
    ''' Tag changed by one test can satisfy a later one in the same call.
    ''' </summary>
    Private Sub UpdateAutoReplaceRTMixTag(sender As Object, e As EventArgs) Handles chkCalibrationAutoReplaceRTMixFile.CheckedChanged
        If _isSelecting Then
            Return
        End If

        If HasProcedureFile() = (ResourceData.ReadInt32(97100) <> 0) Then
            Return
        End If
        If Host.CurrProc.AutoReplaceCal And chkCalibrationAutoReplaceRTMixFile.Checked = (ResourceData.ReadInt32(97104) <> 0) And chkCalibrationAutoReplaceRTMixFile.Tag = ResourceData.ReadInt32(97108) Then
            chkCalibrationAutoReplaceRTMixFile.Tag = ResourceData.ReadInt32(97116)

        End If

        If Host.CurrProc.AutoReplaceCal And chkCalibrationAutoReplaceRTMixFile.Checked And chkCalibrationAutoReplaceRTMixFile.Tag = ResourceData.ReadInt32(97120) Then
            chkCalibrationAutoReplaceRTMixFile.Tag = ResourceData.ReadInt32(97128)

        End If
        If Host.CurrProc.AutoReplaceCal = (ResourceData.ReadInt32(97132) <> 0) And chkCalibrationAutoReplaceRTMixFile.Checked And chkCalibrationAutoReplaceRTMixFile.Tag = ResourceData.ReadInt32(97136) Then
            chkCalibrationAutoReplaceRTMixFile.Tag = ResourceData.ReadInt32(97144)

        End If

        If Host.CurrProc.AutoReplaceCal = (ResourceData.ReadInt32(97148) <> 0) And chkCalibrationAutoReplaceRTMixFile.Checked = (ResourceData.ReadInt32(97152) <> 0) And chkCalibrationAutoReplaceRTMixFile.Tag = ResourceData.ReadInt32(97156) Then
            chkCalibrationAutoReplaceRTMixFile.Tag = ResourceData.ReadInt32(97164)
        End If
        ' _showGrid is set from the final Tag value. The second case also requires AllowEdit to
        ' match a resource flag.
        If chkCalibrationAutoReplaceRTMixFile.Tag = ResourceData.ReadInt32(97168) Then
            _showGrid = ResourceData.ReadInt32(97176) <> 0

        End If
        If chkCalibrationAutoReplaceRTMixFile.Tag = ResourceData.ReadInt32(97180) And AllowEdit = (ResourceData.ReadInt32(97188) <> 0) Then
            _showGrid = ResourceData.ReadInt32(97192) <> 0

        End If
        ' The admin flag always follows the check box, whatever the Tag ends as. The save button
        ' state is then refreshed to reflect it.
        AutoReplaceCalState.IsAdmin.AdminFlag = chkCalibrationAutoReplaceRTMixFile.Checked
        UpdateButtonStates(btnSaveProcedure)
    End Sub
    ''' <summary>
    ''' The button caption acts as the toggle state. A caption matching the resource text means
    ''' "select": a new file is saved and the caption changes. Any other caption restores that text
    ''' and unloads the current RT mix file through ApplyCalibrationState.
    ''' </summary>
    Private Sub ToggleNewRTMixFileSelection(sender As Object, e As EventArgs) Handles btnCalibrationSelectNewRTMixFile.Click
        Dim CancelPressed As Boolean = ResourceData.ReadInt32(97196) <> 0
        If btnCalibrationSelectNewRTMixFile.Text.ToUpper = ResourceStrings.GetString(129319) Then
            SaveRTMixFile(CancelPressed)

            ' When the cancel result matches the resource flag, the handler leaves before the
            ' caption changes and before Me.Refresh. The button then stays in select mode.
            If CancelPressed = (ResourceData.ReadInt32(97208) <> 0) Then
                Exit Sub
            End If
            btnCalibrationSelectNewRTMixFile.Text = ResourceStrings.GetString(145363)
            btnCalibrationSelectNewRTMixFile.ForeColor = Color.Red
        Else
            btnCalibrationSelectNewRTMixFile.ForeColor = Color.Black
            btnCalibrationSelectNewRTMixFile.Text = ResourceStrings.GetString(129319)
            ' Now unload the curently used RTMix file
            btnCalibrationSelectNewRTMixFile.ForeColor = Color.Black
            ApplyCalibrationState(CType(ResourceData.ReadInt32(97212), AnalysisViewMode), Nothing, ResourceData.ReadInt32(97216) <> 0, Nothing)
        End If
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Shows a message only when selection was not cancelled and a non-empty error came back. A
    ''' cancel, or an empty error, ends silently.
    ''' </summary>
    Private Sub ShowPendingError(sender As Object, e As EventArgs) Handles btnCalibrationImportCalFromProc.Click
        Dim CancelPressed As Boolean = ResourceData.ReadInt32(97220) <> 0
        Dim ErrorString As String = String.Empty
        SelectNewRTMixFile(CancelPressed, ErrorString)
        If CancelPressed Then
            'Nothing to do
        Else
            If String.IsNullOrEmpty(ErrorString) Then
                Exit Sub
            End If
            ShowMessage(ErrorString, CType(ResourceData.ReadInt32(97224), MessageBoxButtons), CType(ResourceData.ReadInt32(97228), MessageBoxIcon))
        End If
    End Sub
    ''' <summary>
    ''' All the work is done by PromptAndSaveRTMix. This handler only connects the button click to
    ''' it.
    ''' </summary>
    Private Sub HandleRefreshRequest(sender As Object, e As EventArgs) Handles btnCalibrationOpenSecondRTMix.Click
        PromptAndSaveRTMix()
    End Sub
#End Region

End Class
