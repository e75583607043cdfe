' Fills the analysis-settings screen from AppSettings.ActiveOptions and Host.CurrProc, and
' provides two helpers that walk the form's settings controls. LoadProcedureIntoControls reads
' each stored setting and falls back to an AppSettings default or a ResourceData-driven rule when
' a value is missing, zero or out of range. For the IBP and FBP definitions it also writes the
' fallback back into ActiveOptions. CaptureControlValues snapshots prefixed text boxes, check
' boxes, radio buttons and combo boxes into _componentValuesByKey by control name, and
' InitializeControlTags stamps an integer Tag on the same set. Both helpers see only text boxes
' directly in Panel1, plus all four kinds directly in Panel2 or one GroupBox deep inside it.
Partial Class AnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Call this only once ActiveOptions and Host.CurrProc describe the procedure to show, because
    ''' nearly every control is overwritten from them. Numbers are shown with FormatNumber at zero
    ''' decimals, so a stored 12.6 appears as 13, with digit grouping left to the regional default.
    ''' It is not a pure read: the IBP and FBP definition checks at the end can replace stored
    ''' option values.
    ''' </summary>
    Public Sub LoadProcedureIntoControls()

        'set ComboBox values
        cboAnalysisMethods.SelectedItem = AppSettings.ActiveOptions.SourceName

        'set the various values on the UI
        txtAnalysisProcedureName.Text = AppSettings.ActiveOptions.CurrAnalysisMethodName
        txtAnalysisProcedureDescription.Text = AppSettings.ActiveOptions.CurrAnalysisMethodDescription
        txtAnalysisOperator.Text = AppSettings.ActiveOptions.CurrAnalysisOperator
        ' The creation and last-edit stamps come from Host.CurrProc, not ActiveOptions, so both
        ' sources must refer to the same procedure.
        txtAnalysisProcedureCreationDate.Text = Host.CurrProc.DateCreated
        txtAnalysisProcedureLastModifiedDate.Text = Host.CurrProc.LastEdited

        'temperature
        If AppSettings.ActiveOptions.CurrAnalysisTemperatureCelciusEnabled Then
            ' Only one radio of each pair is set here. The other depends on radio-button grouping
            ' among controls sharing a parent to clear itself.
            rdoAnalysisCelcius.Checked = True
        Else
            rdoAnalysisFahrenheit.Checked = True
        End If

        'calculate baseline zero and subtract 
        If AppSettings.ActiveOptions.CurrAnalysisCalcBaselineZeroAndSubtractEnabled Then
            ' The check box is set both ways so that a state left over from a previously loaded
            ' procedure does not survive.
            chkAnalysisCalculateBaslineZeroAndSubtract.Checked = True
        Else
            chkAnalysisCalculateBaslineZeroAndSubtract.Checked = False
        End If

        ' Last Slices of Baselines to Compare
        If IsNothing(AppSettings.ActiveOptions.CurrAnalysisLastSliceDefault) = False Then
            ' A missing slice count falls back to DefaultAnalysisMethodSliceFactor.
            txtAnalysisCompareLastNumberOfSlices.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisLastSliceDefault, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        Else
            txtAnalysisCompareLastNumberOfSlices.Text = FormatNumber(AppSettings.DefaultAnalysisMethodSliceFactor, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        End If

        ' Max Update Percent Diff From Blank 
        If IsNothing(AppSettings.ActiveOptions.CurrAnalysisMaxPercentUpdate) = False Then
            ' A stored 0 is treated like a missing value. A stored 0 shows
            ' DefaultAnalysisMethodBlankMaxPerDiff, while a stored 5 shows "5".
            If AppSettings.ActiveOptions.CurrAnalysisMaxPercentUpdate = 0 Then
                txtAnalysisMaxPercentDiffFromBlank.Text = FormatNumber(AppSettings.DefaultAnalysisMethodBlankMaxPerDiff, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Else
                txtAnalysisMaxPercentDiffFromBlank.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisMaxPercentUpdate, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
        End If
        ' This separate test covers the Nothing case, so every path through these two blocks fills
        ' the box with either the stored value or the default.
        If IsNothing(AppSettings.ActiveOptions.CurrAnalysisMaxPercentUpdate) = True Then
            txtAnalysisMaxPercentDiffFromBlank.Text = FormatNumber(AppSettings.DefaultAnalysisMethodBlankMaxPerDiff, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        End If

        'Use Peak Areas or Not
        If AppSettings.ActiveOptions.CurrAnalysisUsePeakAreas Then
            ' False selects slope models, so peak areas and slope models are presented as
            ' exclusive choices.
            rdoAnalysisUsePeakAreas.Checked = True
        Else
            rdoAnalysisUseSlopeModels.Checked = True
        End If

        'SOM Restrict Value, Search Enabled, Units
        If AppSettings.axSOMRestrictIBP() And AppSettings.acSOMRestrictFBP() = False Then
            ' Only the IBP restrict flag is on: the stored restrict value is preferred, falling
            ' back to DefaultAnalysisMethodIBPRestrictVal when it is Nothing.
            If IsNothing(AppSettings.ActiveOptions.CurrAnalysisSOMRestrictValue) = False Then
                txtAnalysisSOMRestrictValue.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisSOMRestrictValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Else
                txtAnalysisSOMRestrictValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodIBPRestrictVal, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
            ' The search check state does not come from ActiveOptions. It is taken from a
            ' ResourceData integer and is checked whenever that integer is non-zero.
            chkAnalysisSOMSearch.Checked = ResourceData.ReadInt32(95676) <> 0

            cboAnalysisSOMRestrictUnits.Text = ResourceStrings.GetString(143976)
        End If

        ' Together with the blocks around it, this forms a three-way choice on the two flags. If
        ' only the first flag is on, the stored value is shown with one unit string. If only the
        ' second is on, the stored value is shown with another unit string. If neither is on, the
        ' default is shown with the first unit string. If both return True, no block runs and
        ' these controls keep what they held before the call.
        If AppSettings.axSOMRestrictIBP() = False And AppSettings.acSOMRestrictFBP() Then
            If IsNothing(AppSettings.ActiveOptions.CurrAnalysisSOMRestrictValue) = False Then
                txtAnalysisSOMRestrictValue.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisSOMRestrictValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Else
                txtAnalysisSOMRestrictValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodIBPRestrictVal, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
            chkAnalysisSOMSearch.Checked = ResourceData.ReadInt32(95720) <> 0

            cboAnalysisSOMRestrictUnits.Text = ResourceStrings.GetString(144118)
        End If

        ' With neither flag on, any stored restrict value is ignored and the default is always
        ' displayed.
        If AppSettings.axSOMRestrictIBP() = False And AppSettings.acSOMRestrictFBP() = False Then
            chkAnalysisSOMSearch.Checked = ResourceData.ReadInt32(95732) <> 0
            txtAnalysisSOMRestrictValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodIBPRestrictVal, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            cboAnalysisSOMRestrictUnits.Text = ResourceStrings.GetString(143976)
        End If

        'SOM Force Value, Enabled, Units
        If AppSettings.axSOMForceIBP() And AppSettings.acSOMForceIBP() = False Then
            If IsNothing(AppSettings.ActiveOptions.CurrAnalysisSOMForceValue) = False Then
                txtAnalysisSOMForceValue.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisSOMForceValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Else
                txtAnalysisSOMForceValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodIBPOverMaterialValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
            chkAnalysisSOMForce.Checked = ResourceData.ReadInt32(95792) <> 0
            cboAnalysisSOMForceUnits.Text = ResourceStrings.GetString(143976)
        End If

        If AppSettings.axSOMForceIBP() = False And AppSettings.acSOMForceIBP() Then
            If IsNothing(AppSettings.ActiveOptions.CurrAnalysisSOMForceValue) = False Then
                txtAnalysisSOMForceValue.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisSOMForceValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Else
                txtAnalysisSOMForceValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodIBPOverMaterialValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
            chkAnalysisSOMForce.Checked = ResourceData.ReadInt32(95836) <> 0
            cboAnalysisSOMForceUnits.Text = ResourceStrings.GetString(144118)
        End If

        ' When both force flags are True, none of the three force blocks runs and the force
        ' controls are left unchanged.
        If AppSettings.axSOMForceIBP() = False And AppSettings.acSOMForceIBP() = False Then
            chkAnalysisSOMForce.Checked = ResourceData.ReadInt32(95848) <> 0
            txtAnalysisSOMForceValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodIBPOverMaterialValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            cboAnalysisSOMForceUnits.Text = ResourceStrings.GetString(143976)
        End If

        'EOM Restrict Value, Search Enabled, Units
        If AppSettings.axEOMRestrictFBP() And AppSettings.acEOMRestrictFBP() = False Then
            ' The EOM restrict group follows the same pattern with the FBP flags, using
            ' DefaultAnalysisMethodFBPRestrictVal as the fallback.
            If IsNothing(AppSettings.ActiveOptions.CurrAnalysisEOMRestrictValue) = False Then
                txtAnalysisEOMRestrictValue.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisEOMRestrictValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Else
                txtAnalysisEOMRestrictValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodFBPRestrictVal, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
            chkAnalysisEOMSearch.Checked = ResourceData.ReadInt32(95908) <> 0
            cboAnalysisEOMRestrictUnits.Text = ResourceStrings.GetString(143976)
        End If

        If AppSettings.axEOMRestrictFBP() = False And AppSettings.acEOMRestrictFBP() Then
            If IsNothing(AppSettings.ActiveOptions.CurrAnalysisEOMRestrictValue) = False Then
                txtAnalysisEOMRestrictValue.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisEOMRestrictValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Else
                txtAnalysisEOMRestrictValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodFBPRestrictVal, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
            chkAnalysisEOMSearch.Checked = ResourceData.ReadInt32(95952) <> 0
            cboAnalysisEOMRestrictUnits.Text = ResourceStrings.GetString(144118)
        End If

        If AppSettings.axEOMRestrictFBP() = False And AppSettings.acEOMRestrictFBP() = False Then
            chkAnalysisEOMSearch.Checked = ResourceData.ReadInt32(95964) <> 0
            txtAnalysisEOMRestrictValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodFBPRestrictVal, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            cboAnalysisEOMRestrictUnits.Text = ResourceStrings.GetString(143976)
        End If

        'EOM Force Value, Enabled, Units
        If AppSettings.axEOMForceFBP() And AppSettings.acEOMForceFBP() = False Then
            ' The EOM force group uses DefaultAnalysisMethodFBPOverMaterialValue as its fallback
            ' within the same three-way pattern.
            If IsNothing(AppSettings.ActiveOptions.CurrAnalysisEOMForceValue) = False Then
                txtAnalysisEOMForceValue.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisEOMForceValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Else
                txtAnalysisEOMForceValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodFBPOverMaterialValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
            chkAnalysisEOMForce.Checked = ResourceData.ReadInt32(96024) <> 0
            cboAnalysisEOMForceUnits.Text = ResourceStrings.GetString(143976)

        End If

        If AppSettings.axEOMForceFBP() = False And AppSettings.acEOMForceFBP() Then
            If IsNothing(AppSettings.ActiveOptions.CurrAnalysisEOMForceValue) = False Then
                txtAnalysisEOMForceValue.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisEOMForceValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Else
                txtAnalysisEOMForceValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodFBPOverMaterialValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
            chkAnalysisEOMForce.Checked = ResourceData.ReadInt32(96068) <> 0
            cboAnalysisEOMForceUnits.Text = ResourceStrings.GetString(144118)

        End If

        ' Both EOM force flags off means the stored force value is not consulted at all.
        If AppSettings.axEOMForceFBP() = False And AppSettings.acEOMForceFBP() = False Then
            chkAnalysisEOMForce.Checked = ResourceData.ReadInt32(96080) <> 0
            txtAnalysisEOMForceValue.Text = FormatNumber(AppSettings.DefaultAnalysisMethodFBPOverMaterialValue, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            cboAnalysisEOMForceUnits.Text = ResourceStrings.GetString(143976)
        End If

        ' Save Expectedd IBP and FBP (Calculated from process)
        chkAnalysisSaveExpectedIBPandFBP.Checked = ResourceData.ReadInt32(96100) <> 0

        'Baseline Expected IBP
        If AppSettings.ActiveOptions.CurrAnalysisProcExpectedIBP > ResourceData.ReadDouble(96104) Then
            ' The expected IBP appears as a number only when it is strictly greater than a
            ' threshold read from ResourceData. At or below that threshold, the box gets a fixed
            ' resource string instead, so a value equal to the threshold is treated as not set.
            txtAnalysisBaselineExpectedIBP.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisProcExpectedIBP, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        Else
            txtAnalysisBaselineExpectedIBP.Text = ResourceStrings.GetString(16504)
        End If
        'Baseline Expected IBP Window
        If AppSettings.ActiveOptions.CurrAnalysisProcIBPWindow > ResourceData.ReadDouble(96128) Then
            ' Each of the four baseline fields applies this strict-greater-than rule against its
            ' own ResourceData threshold and shares the same fallback text.
            txtAnalysisBaselineIBPWindow.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisProcIBPWindow, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        Else
            txtAnalysisBaselineIBPWindow.Text = ResourceStrings.GetString(16504)
        End If

        'Baseline Expected FBP
        If AppSettings.ActiveOptions.CurrAnalysisProcExpectedFBP > ResourceData.ReadDouble(96152) Then
            txtAnalysisBaselineExpectedFBP.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisProcExpectedFBP, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        Else
            txtAnalysisBaselineExpectedFBP.Text = ResourceStrings.GetString(16504)
        End If
        'Baseline Expected FBP Window
        If AppSettings.ActiveOptions.CurrAnalysisProcFBPWindow > ResourceData.ReadDouble(96176) Then
            txtAnalysisBaselineFBPWindow.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisProcFBPWindow, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        Else
            txtAnalysisBaselineFBPWindow.Text = ResourceStrings.GetString(16504)
        End If

        'baseline start and end percent slope execution values 
        If AppSettings.ActiveOptions.CurrAnalysisSlopeStartPercent = AppSettings.DefaultASTMStartSlopeFactor Then
            ' An exact Double equality with DefaultASTMStartSlopeFactor selects the ASTM radio.
            ' With a default of 10, a stored 10 picks ASTM, while a stored 12, or anything that
            ' differs even slightly, picks user-defined and shows the stored number.
            rdoAnalysisBaselineASTMSlopeStart.Checked = True
            ' The default is displayed in the ASTM case, which equals the stored value by the test
            ' above.
            txtAnalysisSlopeStartPercent.Text = FormatNumber(AppSettings.DefaultASTMStartSlopeFactor, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        Else
            rdoAnalysisBaselineUserDefinedSlopeStart.Checked = True
            txtAnalysisSlopeStartPercent.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisSlopeStartPercent, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        End If
        ' The end slope uses the same exact-equality rule against DefaultASTMEndSlopeFactor.
        If AppSettings.ActiveOptions.CurrAnalysisSlopeEndPercent = AppSettings.DefaultASTMEndSlopeFactor Then
            rdoAnalysisBaselineASTMSlopeEnd.Checked = True
            txtAnalysisSlopeEndPercent.Text = FormatNumber(AppSettings.DefaultASTMEndSlopeFactor, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        Else
            rdoAnalysisBaselineUserDefinedSlopeEnd.Checked = True
            txtAnalysisSlopeEndPercent.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisSlopeEndPercent, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        End If

        'MinValidSampleArea
        If IsNothing(AppSettings.ActiveOptions.CurrAnalysisProcMinValidSampleArea) = False Then
            ' DefaultAnalysisMethodValidArea is used only when the stored minimum area is Nothing.
            ' A stored zero is displayed as is.
            TxtAnalysisMinValidSampleArea.Text = FormatNumber(AppSettings.ActiveOptions.CurrAnalysisProcMinValidSampleArea, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        Else
            TxtAnalysisMinValidSampleArea.Text = FormatNumber(AppSettings.DefaultAnalysisMethodValidArea, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        End If

        'set default IBP factor values if undefined
        Dim tmpDefVal As Double = 0
        ' tmpDefVal is reused for the FBP check below and is reassigned before that test.
        tmpDefVal = AppSettings.ActiveOptions.CurrAnalysisResultsIbpDefinition
        ' The first operand turns a comparison into 1 or 0 and compares that with an integer from
        ' ResourceData. The second checks an upper bound. Or evaluates both sides, and either one
        ' being true counts the definition as undefined.
        If (If(tmpDefVal > ResourceData.ReadDouble(96308), 1, 0) = ResourceData.ReadInt32(96316) Or tmpDefVal > ResourceData.ReadDouble(96320)) Then
            ' This writes the replacement back into ActiveOptions, so merely loading the form can
            ' change the settings. The text box then gets a fixed resource string rather than the
            ' new number.
            AppSettings.ActiveOptions.CurrAnalysisResultsIbpDefinition = ResourceData.ReadDouble(96328)
            txtAnalysisIBPDefinition.Text = ResourceStrings.GetString(16817)

        Else
            ' A value that passes is formatted with a .NET format string from ResourceStrings, not
            ' with FormatNumber, so its decimals follow that string rather than the zero-decimal
            ' rule used elsewhere.
            txtAnalysisIBPDefinition.Text = tmpDefVal.ToString(ResourceStrings.GetString(18093))
        End If
        'Set default FBP factor values if undefined
        tmpDefVal = AppSettings.ActiveOptions.CurrAnalysisResultsFbpDefinition
        ' The FBP check mirrors the IBP one, using its own ResourceData bounds and replacement
        ' value.
        If (If(tmpDefVal > ResourceData.ReadDouble(96336), 1, 0) = ResourceData.ReadInt32(96344) Or tmpDefVal > ResourceData.ReadDouble(96348)) Then
            AppSettings.ActiveOptions.CurrAnalysisResultsFbpDefinition = ResourceData.ReadDouble(96356)
            txtAnalysisFBPDefinition.Text = ResourceStrings.GetString(111161)

        Else
            txtAnalysisFBPDefinition.Text = tmpDefVal.ToString(ResourceStrings.GetString(18093))
        End If

    End Sub

#Region "Box Option Select All"

    ''' <summary>
    ''' Rebuilds _componentValuesByKey from scratch, keyed by control Name. Text boxes and combo
    ''' boxes store their Text, and check boxes and radio buttons store Checked.ToString, "True" or
    ''' "False". Dictionary.Add throws on a repeated key, so each matching name must be reached only
    ''' once. A control nested deeper than one GroupBox, or a non-text control directly in Panel1,
    ''' is never captured.
    ''' </summary>
    Private Sub CaptureControlValues()
        'save of values in to temp dic.
        _componentValuesByKey = Nothing
        ' A fresh dictionary is created on each call, so if a duplicate name throws partway
        ' through, a partly filled snapshot is left rather than the previous one.
        _componentValuesByKey = New Dictionary(Of String, String)

        'we are looking for text, checkboxes, comboboxes and the like!
        'textboxes first
        For Each x As Control In splitAnalysisSettings.Panel1.Controls
            ' The name is upper-cased before the prefix test, so only an upper-case prefix string
            ' from ResourceStrings can match. The same rule applies to every prefix check below.
            If TypeOf x Is TextBox And x.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                Dim TB As TextBox = CType(x, TextBox)
                _componentValuesByKey.Add(TB.Name, TB.Text)
                ' Clearing the local reference has no effect on the control or on the stored
                ' entry.
                TB = Nothing
            End If
        Next

        For Each x As Control In splitAnalysisSettings.Panel2.Controls
            'if the control is group box then loop through innards!!!
            If TypeOf x Is GroupBox Then
                ' Only direct children of the GroupBox are inspected. The GroupBox itself then
                ' falls through to the four type checks below, none of which it can match.
                For Each y As Control In x.Controls
                    If TypeOf y Is TextBox And y.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                        Dim TB As TextBox = CType(y, TextBox)
                        _componentValuesByKey.Add(TB.Name, TB.Text)
                        TB = Nothing
                    End If

                    ' Each kind has its own prefix string, so a control of the right type that
                    ' carries another kind's prefix is skipped.
                    If TypeOf y Is CheckBox And y.Name.ToUpper.StartsWith(ResourceStrings.GetString(107608)) Then
                        Dim TB As CheckBox = CType(y, CheckBox)
                        _componentValuesByKey.Add(TB.Name, TB.Checked.ToString)
                        TB = Nothing
                    End If

                    ' Radio buttons are stored individually by name, so a group's selection is
                    ' recorded as one "True" among the group's entries.
                    If TypeOf y Is RadioButton And y.Name.ToUpper.StartsWith(ResourceStrings.GetString(129380)) Then
                        Dim TB As RadioButton = CType(y, RadioButton)
                        _componentValuesByKey.Add(TB.Name, TB.Checked.ToString)
                        TB = Nothing
                    End If

                    If TypeOf y Is ComboBox And y.Name.ToUpper.StartsWith(ResourceStrings.GetString(129403)) Then
                        Dim TB As ComboBox = CType(y, ComboBox)
                        _componentValuesByKey.Add(TB.Name, TB.Text.ToString)
                        TB = Nothing
                    End If
                Next
            End If

            ' Controls sitting directly in Panel2 get the same four checks as those inside a
            ' GroupBox.
            If TypeOf x Is TextBox And x.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                Dim TB As TextBox = CType(x, TextBox)
                _componentValuesByKey.Add(TB.Name, TB.Text)
                TB = Nothing
            End If

            If TypeOf x Is CheckBox And x.Name.ToUpper.StartsWith(ResourceStrings.GetString(107608)) Then
                Dim TB As CheckBox = CType(x, CheckBox)
                _componentValuesByKey.Add(TB.Name, TB.Checked.ToString)
                TB = Nothing
            End If

            If TypeOf x Is RadioButton And x.Name.ToUpper.StartsWith(ResourceStrings.GetString(129380)) Then
                Dim TB As RadioButton = CType(x, RadioButton)
                _componentValuesByKey.Add(TB.Name, TB.Checked.ToString)
                TB = Nothing
            End If

            If TypeOf x Is ComboBox And x.Name.ToUpper.StartsWith(ResourceStrings.GetString(129403)) Then
                Dim TB As ComboBox = CType(x, ComboBox)
                _componentValuesByKey.Add(TB.Name, TB.Text.ToString)
                TB = Nothing
            End If
        Next

    End Sub
#End Region


#Region "Box Option Select None"
    ''' <summary>
    ''' Visits exactly the same controls as CaptureControlValues and stores an Integer read from
    ''' ResourceData in each Tag. Any later code that reads Tag receives a boxed Integer.
    ''' </summary>
    Private Sub InitializeControlTags()

        'we are looking for text, checkboxes, comboboxes and the like!
        'textboxes first
        For Each x As Control In splitAnalysisSettings.Panel1.Controls
            ' Panel1 again contributes only prefixed text boxes.
            If TypeOf x Is TextBox And x.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                x.Tag = ResourceData.ReadInt32(96364)
            End If
        Next

        For Each x As Control In splitAnalysisSettings.Panel2.Controls
            'if the control is group box then loop through innards!!!
            If TypeOf x Is GroupBox Then
                For Each y As Control In x.Controls
                    If TypeOf y Is TextBox And y.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                        ' Each kind and location reads its own ResourceData entry, which lets a
                        ' control's Tag depend on whether it sits inside a GroupBox or directly in
                        ' Panel2.
                        y.Tag = ResourceData.ReadInt32(96368)
                    End If

                    If TypeOf y Is CheckBox And y.Name.ToUpper.StartsWith(ResourceStrings.GetString(107608)) Then
                        y.Tag = ResourceData.ReadInt32(96372)
                    End If

                    If TypeOf y Is RadioButton And y.Name.ToUpper.StartsWith(ResourceStrings.GetString(129380)) Then
                        y.Tag = ResourceData.ReadInt32(96376)
                    End If

                    If TypeOf y Is ComboBox And y.Name.ToUpper.StartsWith(ResourceStrings.GetString(129403)) Then
                        y.Tag = ResourceData.ReadInt32(96380)
                    End If

                Next

            End If

            ' Top-level Panel2 controls receive Tags from entries separate from the GroupBox ones
            ' above.
            If TypeOf x Is TextBox And x.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                x.Tag = ResourceData.ReadInt32(96384)
            End If

            If TypeOf x Is CheckBox And x.Name.ToUpper.StartsWith(ResourceStrings.GetString(107608)) Then
                x.Tag = ResourceData.ReadInt32(96388)
            End If

            If TypeOf x Is RadioButton And x.Name.ToUpper.StartsWith(ResourceStrings.GetString(129380)) Then
                x.Tag = ResourceData.ReadInt32(96392)
            End If

            If TypeOf x Is ComboBox And x.Name.ToUpper.StartsWith(ResourceStrings.GetString(129403)) Then
                x.Tag = ResourceData.ReadInt32(96396)
            End If

        Next
        ' This runs after the loops, so its Tag wins over anything the scan assigned. The box is
        ' tagged even if its name does not match the text-box prefix or it sits outside the
        ' scanned levels.
        TxtAnalysisMinValidSampleArea.Tag = ResourceData.ReadInt32(96400)

    End Sub
#End Region

End Class
