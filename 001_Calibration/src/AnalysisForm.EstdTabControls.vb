' Drives the settings tab of the analysis form. It checks two numeric text boxes against bounds,
' lets the user pick and load a data file, fills a calibrant combo box from the calibration grid,
' and applies or saves the settings. Most handlers end in MarkSettingChanged, which looks up the
' sender's name in _quenchNamesByKey. CaptureSavedSettings builds that dictionary, and a match
' tags the control and enables the apply and reload buttons. _suppressEvents mutes validation and
' change marking, and LogFile, OutputFile, _pendingMessage and _backupPending carry state between
' the load and save paths. Thresholds, flags, dialog kinds, command ids and message texts are read
' at run time from ResourceData and ResourceStrings.
Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region "Global parameters: control settings"

#End Region

#Region "GUI update procedures"

#Region "Numeric bound checking sub for textboxes associated with Observer errorprovider"

    ''' <summary>
    ''' Runs on every TextChanged of the start-of-material box, not on Validating. The sender is
    ''' typed Object, so its properties are reached by name through CallByName late binding.
    ''' </summary>
    Private Sub OnRestrictValueValidating(ByVal e As Object, ByVal o As System.EventArgs) Handles txtESTDStartOfMaterial.TextChanged

        ' Code that fills controls sets _suppressEvents so that its own text changes neither flag
        ' errors nor mark settings changed.
        If _suppressEvents Then Exit Sub

        ' AndAlso short-circuits, so CDbl never runs on non-numeric text, where it would throw.
        ' The inner If turns "value is not at or below the stored bound" into 1 or 0 and compares
        ' that with a stored integer, so that integer decides which outcome counts as an error.
        If IsNumeric(CallByName(e, ResourceStrings.GetString(18835), CallType.Get)) AndAlso (If(Not (CDbl(CallByName(e, ResourceStrings.GetString(18835), CallType.Get)) <= ResourceData.ReadDouble(103296)), 1, 0) = ResourceData.ReadInt32(103304)) Then
            ErrorProvider1.SetError(DirectCast(e, Windows.Forms.Control), ResourceStrings.GetString(154178))
            CallByName(e, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(e, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
            ' Both branches call MarkSettingChanged, so any edit counts as a change whether or not
            ' it passes the bound check.
            MarkSettingChanged(e)
        Else
            ' An empty string removes the ErrorProvider icon. Non-numeric text also lands here and
            ' is coloured as valid.
            ErrorProvider1.SetError(DirectCast(e, Windows.Forms.Control), "")
            CallByName(e, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(e, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            MarkSettingChanged(e)
        End If

    End Sub


    ''' <summary>
    ''' Same check as OnRestrictValueValidating, applied to the end-of-material box with its own
    ''' bound and message resources. A change to one check usually needs the same change in the
    ''' other.
    ''' </summary>
    Private Sub OnSecondaryValueValidating(ByVal e As Object, ByVal o As System.EventArgs) Handles txtESTDEndOfMaterial.TextChanged

        If _suppressEvents Then Exit Sub
        If IsNumeric(CallByName(e, ResourceStrings.GetString(18835), CallType.Get)) AndAlso (If(Not (CDbl(CallByName(e, ResourceStrings.GetString(18835), CallType.Get)) <= ResourceData.ReadDouble(103348)), 1, 0) = ResourceData.ReadInt32(103356)) Then
            ErrorProvider1.SetError(DirectCast(e, Windows.Forms.Control), ResourceStrings.GetString(154259))
            CallByName(e, ResourceStrings.GetString(18907), CallType.Let, ErrorBackColor)
            CallByName(e, ResourceStrings.GetString(18926), CallType.Let, ErrorForeColor)
            MarkSettingChanged(e)
        Else
            ErrorProvider1.SetError(DirectCast(e, Windows.Forms.Control), "")
            CallByName(e, ResourceStrings.GetString(18907), CallType.Let, ValidBackColor)
            CallByName(e, ResourceStrings.GetString(18926), CallType.Let, ValidForeColor)
            MarkSettingChanged(e)
        End If

    End Sub

#End Region

#Region "Error checking for EXPLICIT listing where key is entered"

    ''' <summary>
    ''' Entering the room-temperature box is guarded by the calibration grid's row count. When the
    ''' count equals a stored value, a message is shown and focus moves away.
    ''' </summary>
    Private Sub WarnIfNoCalibrationRows(ByVal e As System.Object, ByVal o As System.EventArgs) Handles txtESTDSetTempAtRT.Enter
        If gridCalibrationTable.Rows.Count = ResourceData.ReadInt32(103392) Then
            ShowMessage(ResourceStrings.GetString(154336), CType(ResourceData.ReadInt32(103396), MessageBoxButtons), CType(ResourceData.ReadInt32(103400), MessageBoxIcon))
            ' Selecting Panel1 of the split container pulls focus off the text box.
            splitESTDSettings.Panel1.Select()
        End If

    End Sub

#End Region

#End Region

#Region "GUI Control Procedures"

#Region "File Selection controls"


    ''' <summary>
    ''' Browse flow: guard on the grid, ask SelectProcedureFile for a path, show the path, load it
    ''' with LoadDataFile, then mark the button as changed.
    ''' </summary>
    Private Sub OnBrowseFileClick(ByVal e As System.Object, ByVal o As System.EventArgs) Handles btnESTDSelectFile.Click
        ' SelectProcedureFile overwrites this flag on its first line, so this starting value is
        ' never read.
        Dim selected As Boolean = ResourceData.ReadInt32(103404) <> 0
        Dim fileName As String = ""
        'Make sure user has a table to work with
        If gridCalibrationTable.RowCount = ResourceData.ReadInt32(103408) Then
            ShowMessage(ResourceStrings.GetString(154708), CType(ResourceData.ReadInt32(103412), MessageBoxButtons), CType(ResourceData.ReadInt32(103416), MessageBoxIcon))
            Exit Sub
        End If
        ' Both arguments are ByRef. fileName stays empty when the dialog is cancelled, and
        ' selected keeps the value SelectProcedureFile reset it to.
        SelectProcedureFile(fileName, selected)
        ' The flag is turned into 0 or 1 and compared with a stored value to decide whether to
        ' stop before txtESTDFile is touched.
        If If(selected, 1, 0) = ResourceData.ReadInt32(103420) Then Exit Sub
        txtESTDFile.Text = fileName

        ' LoadDataFile can blank txtESTDFile again and drop LogFile if its curve command fails.
        LoadDataFile(fileName)
        MarkSettingChanged(e)
    End Sub

    ''' <summary>
    ''' Empties the chart and the weight fields first, then runs a CurveCalculations command whose
    ''' id comes from ResourceData.
    ''' </summary>
    Private Sub OnResetChartClick(ByVal e As System.Object, ByVal o As System.EventArgs) Handles btnESTDClearFile.Click

        ClearChartAndFields()
        Dim command As Integer = ResourceData.ReadInt32(103424)
        Dim message As String = Nothing
        Dim ok As Boolean = ResourceData.ReadInt32(103428) <> 0
        CurveCalculations.RunCommand(CType(command, CurveCalculations.Command), message, ok)
        MarkSettingChanged(e)
    End Sub


    ''' <summary>
    ''' Has no Handles clause, so it responds only to events it is attached to with AddHandler.
    ''' </summary>
    Private Sub OnFieldChanged(ByVal e As System.Object, ByVal o As System.EventArgs)
        MarkSettingChanged(e)
    End Sub

#End Region

#Region "CheckBox Click Set Related GUI"

    ''' <summary>
    ''' CheckedChanged fires both when the radio gains its check and when it loses it. Each branch
    ''' sets the dependent check box's Checked and Enabled from its own pair of stored flags.
    ''' </summary>
    Private Sub OnForceMatBalRadioChanged(ByVal e As System.Object, ByVal o As System.EventArgs) Handles rdoESTDForceMatBalTo100.CheckedChanged
        If rdoESTDForceMatBalTo100.Checked Then
            chkESTDForceTo100IfMatBalGreaterThan.Checked = ResourceData.ReadInt32(103432) <> 0
            chkESTDForceTo100IfMatBalGreaterThan.Enabled = ResourceData.ReadInt32(103436) <> 0
        Else
            chkESTDForceTo100IfMatBalGreaterThan.Checked = ResourceData.ReadInt32(103440) <> 0
            chkESTDForceTo100IfMatBalGreaterThan.Enabled = ResourceData.ReadInt32(103444) <> 0
        End If
        MarkSettingChanged(e)
    End Sub

    ''' <summary>
    ''' Thin wrapper that routes the radio change into change tracking.
    ''' </summary>
    Private Sub OnValueChangedRefresh(ByVal e As System.Object, ByVal o As System.EventArgs) Handles rdoESTDUseCalculatedMatBal.CheckedChanged
        MarkSettingChanged(e)
    End Sub

    Private Sub OnCheckChangedRefresh(ByVal e As System.Object, ByVal o As System.EventArgs) Handles chkESTDAutoCalculateAndReplaceRF.CheckedChanged
        MarkSettingChanged(e)
    End Sub

#End Region

#Region "Apply, Recalculate and Save Changes"


    ''' <summary>
    ''' Wired to the recalculate button, but it tests the apply button's back colour. When that
    ''' colour equals SeriesColorBlank, only a message is shown and no recalculation runs.
    ''' </summary>
    Private Sub OnApplyChangesClick(ByVal e As System.Object, ByVal o As System.EventArgs) Handles btnESTDRecalcRF.Click
        If btnESTDApplyChanges.BackColor = SeriesColorBlank Then
            ShowMessage(ResourceStrings.GetString(154852), CType(ResourceData.ReadInt32(103448), MessageBoxButtons), CType(ResourceData.ReadInt32(103452), MessageBoxIcon))
            Exit Sub
        End If
        Dim message As String = Nothing
        Dim ok As Boolean = ResourceData.ReadInt32(103456) <> 0
        ' The busy state is switched on with a label before the long RunCommand call. The call
        ' after it switches the state off with no label.
        SetBusyStateTimed(ResourceData.ReadInt32(103460) <> 0, ChartTextResources.GetLabel6())

        CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(103464), CurveCalculations.Command), message, ok)

        SetBusyStateTimed(ResourceData.ReadInt32(103468) <> 0, Nothing)

        ' The command's message is shown only when ok, as 0 or 1, matches the stored value.
        If If(ok, 1, 0) = ResourceData.ReadInt32(103472) Then ShowMessage(message, CType(ResourceData.ReadInt32(103476), MessageBoxButtons), CType(ResourceData.ReadInt32(103480), MessageBoxIcon))
    End Sub

    ''' <summary>
    ''' Save sequence: collect input errors, read settings, resolve the target through a curve
    ''' command, optionally validate, then reset tags, colours and buttons, and switch tab.
    ''' </summary>
    Private Sub OnSaveProcedureClick(ByVal e As System.Object, ByVal o As System.EventArgs) Handles btnESTDApplyChanges.Click
        'Check for valid, User-specified inputted settings
        Dim message As String = ""

        ' CollectErrorMessages fills message by reference.
        CollectErrorMessages(message)

        ' StrComp against an empty string gives 0 for an empty message and 1 otherwise. That
        ' result is compared with a stored value to decide whether to stop.
        If StrComp(message, "", If(ResourceData.ReadInt32(103512) <> 0, CompareMethod.Text, CompareMethod.Binary)) <> ResourceData.ReadInt32(103516) Then
            ShowMessage(message, CType(ResourceData.ReadInt32(103520), MessageBoxButtons), CType(ResourceData.ReadInt32(103524), MessageBoxIcon))
            Exit Sub
        End If


        ' Settings are read from the controls before ResolveSaveFileName runs its command, and
        ' read again after ShowSampleValues further down.
        ReadEstdSettings()
        Dim ok As Boolean = ResourceData.ReadInt32(103528) <> 0
        Dim errorText As String = Nothing

        ' ResolveSaveFileName resets errorText and ok itself, so the values set just above do not
        ' reach its logic.
        ResolveSaveFileName(errorText, ok)


        If If(ok, 1, 0) = ResourceData.ReadInt32(103532) Then
            ShowMessage(errorText, CType(ResourceData.ReadInt32(103536), MessageBoxButtons), CType(ResourceData.ReadInt32(103540), MessageBoxIcon))
            Exit Sub
        End If

        If ok Then
            ShowSampleValues()
            ReadEstdSettings()
            ' ValidateCalculationInputs runs only when the Nothing test on ProcedureFile, as 0 or
            ' 1, matches a stored value.
            If If(IsNothing(ProcedureFile), 1, 0) = ResourceData.ReadInt32(103544) Then
                ValidateCalculationInputs(errorText, ok)
                If If(ok, 1, 0) = ResourceData.ReadInt32(103548) Then
                    ShowMessage(errorText, CType(ResourceData.ReadInt32(103552), MessageBoxButtons), CType(ResourceData.ReadInt32(103556), MessageBoxIcon))
                End If
            End If
        End If
        ' TagSettingControls stamps every tracked control's Tag, and ApplyBaseColors resets text
        ' box colours. The apply button then gets ButtonBackColor, the colour OnApplyChangesClick
        ' compares with SeriesColorBlank.
        TagSettingControls()
        ApplyBaseColors()

        btnESTDApplyChanges.BackColor = ButtonBackColor
        UpdateFeedback()
        ' LoadDataFile also sets _backupPending, each time from its own stored flag.
        _backupPending = ResourceData.ReadInt32(103560) <> 0

        UpdateButtonStates(btnSaveProcedure)
        btnESTDApplyChanges.Enabled = ResourceData.ReadInt32(103564) <> 0
        SelectTabPage(CType(ResourceData.ReadInt32(103568), ViewMode))

    End Sub

#End Region

#Region "Calibration Table Combobox Controls"


    ''' <summary>
    ''' The list is rebuilt from the grid each time it drops down. PopulateCalibrants clears Items
    ''' as well.
    ''' </summary>
    Private Sub OnCalibrantListReset(ByVal e As Object, ByVal o As System.EventArgs) _
        Handles cboESTDCalibrants.DropDown

        cboESTDCalibrants.Items.Clear()
        PopulateCalibrants()
    End Sub

    ''' <summary>
    ''' Uses the same row-count guard as WarnIfNoCalibrationRows, with its own message.
    ''' </summary>
    Private Sub OnCalibrationRowsRequired(ByVal e As System.Object, ByVal o As System.EventArgs) _
        Handles cboESTDCalibrants.Enter
        If gridCalibrationTable.Rows.Count = ResourceData.ReadInt32(103572) Then
            ShowMessage(ResourceStrings.GetString(155070), CType(ResourceData.ReadInt32(103576), Windows.Forms.MessageBoxButtons), CType(ResourceData.ReadInt32(103580), Windows.Forms.MessageBoxIcon))
            splitESTDSettings.Panel1.Select()
        End If

    End Sub

    ''' <summary>
    ''' Fills the BP distribution box from the calibration row named by the selected item.
    ''' </summary>
    Private Sub OnCalibrantSelectionChanged(ByVal e As System.Object, ByVal o As System.EventArgs) _
        Handles cboESTDCalibrants.SelectedIndexChanged
        If cboESTDCalibrants.SelectedIndex = ResourceData.ReadInt32(103584) Then Exit Sub
        'Create instance of selected row data object and populate values in results box.
        If StrComp(cboESTDCalibrants.Text, "", If(ResourceData.ReadInt32(103588) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(103592) And gridCalibrationTable.Rows.Count = ResourceData.ReadInt32(103596) Then
            ShowMessage(ResourceStrings.GetString(155430), CType(ResourceData.ReadInt32(103600), MessageBoxButtons), CType(ResourceData.ReadInt32(103604), MessageBoxIcon))
            Exit Sub
        End If
        If StrComp(cboESTDCalibrants.Text, "", If(ResourceData.ReadInt32(103608) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(103612) Then
            ShowMessage(ResourceStrings.GetString(155666), CType(ResourceData.ReadInt32(103616), MessageBoxButtons), CType(ResourceData.ReadInt32(103620), MessageBoxIcon))
            Exit Sub
        End If
        Dim calibrantName As String = cboESTDCalibrants.Text
        ' IndexOfName maps the displayed name to a row index, which the next test compares with a
        ' stored limit before the row is read.
        Dim rowIndex As Integer = CalibrationCalculator.IndexOfName(calibrantName)
        Dim point As CalibrationCalculator.CalibrationPoint
        If If(rowIndex < ResourceData.ReadInt32(103624), 1, 0) = ResourceData.ReadInt32(103628) Then
            point = CalibrationCalculator.ReadRow(rowIndex)
            ' Bpf is formatted with a format string from resources. The box is then marked changed
            ' directly, with itself as the sender.
            txtESTDCalculateBPDistributionToTemperature.Text = point.Bpf.ToString(ResourceStrings.GetString(16511))
            MarkSettingChanged(txtESTDCalculateBPDistributionToTemperature)
            point = Nothing
            ErrorProvider1.SetError(txtESTDSetTempAtRT, "")
        End If
        ' Every path past the early exits clears the room-temperature box, whether or not a row
        ' was found.
        txtESTDSetTempAtRT.Text = ""

    End Sub

#End Region

#Region "Multi-purpose Click Events"


    ''' <summary>
    ''' Shows the full path as a tooltip, because it may not fit the box. The hover is skipped when
    ''' the StrComp result matches the stored value.
    ''' </summary>
    Private Sub OnFilePathHover(ByVal e As System.Object, ByVal o As System.EventArgs) _
        Handles txtESTDFile.MouseHover

        If StrComp(txtESTDFile.Text, "", If(ResourceData.ReadInt32(103632) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(103636) Then Exit Sub
        tipShared.Show(txtESTDFile.Text, txtESTDFile)
    End Sub

#Region "Button Click Events: Open Report, .xls file"

    ''' <summary>
    ''' Wired to the view-report button. And evaluates both Nothing tests, and the message is shown
    ''' only when neither file object exists.
    ''' </summary>
    Private Sub OnRunCalibrationClick(ByVal e As System.Object, ByVal o As System.EventArgs) Handles btnESTDViewReferenceReport.Click
        If IsNothing(OutputFile) And IsNothing(LogFile) Then
            ShowMessage(ResourceStrings.GetString(155753), CType(ResourceData.ReadInt32(103640), MessageBoxButtons), CType(ResourceData.ReadInt32(103644), MessageBoxIcon))
            Exit Sub
        End If

        RunProcedureAction(CType(ResourceData.ReadInt32(103648), CalibrationAction))
    End Sub

#End Region

#End Region

#End Region

#Region "Save Control Parameters"

#Region "Recording the settings for user-specific controls"

    'Excludes calibration table
    Private Sub CaptureSavedSettings()
        ' Replacing the dictionary drops the old snapshot. MarkSettingChanged treats Nothing here
        ' as "no snapshot" and then only enables Apply.
        _quenchNamesByKey = Nothing
        _quenchNamesByKey = New Dictionary(Of String, String)
        ' Scans Panel2 and one level inside each GroupBox. Grouped radio buttons are captured, but
        ' top-level radio buttons are not.
        For Each ctl As Windows.Forms.Control In splitESTDSettings.Panel2.Controls
            If TypeOf ctl Is GroupBox Then
                For Each child As Windows.Forms.Control In ctl.Controls
                    ' Names are upper-cased before StartsWith, so a prefix string containing
                    ' lower-case letters matches nothing.
                    If TypeOf child Is TextBox And child.Name.ToUpper.StartsWith(ResourceStrings.GetString(129460)) Then
                        Dim txt As TextBox = DirectCast(child, TextBox)
                        ' Dictionary.Add throws ArgumentException on a repeated key, so each
                        ' captured control name must be unique across the panel and its group
                        ' boxes.
                        _quenchNamesByKey.Add(txt.Name, txt.Text)
                        txt = Nothing
                    End If
                    If TypeOf child Is CheckBox And child.Name.ToUpper.StartsWith(ResourceStrings.GetString(129475)) Then
                        Dim chk As CheckBox = DirectCast(child, CheckBox)
                        ' Check boxes and radio buttons are stored as their Checked value turned
                        ' into a string, and text boxes as their Text.
                        _quenchNamesByKey.Add(chk.Name, chk.Checked.ToString)
                        chk = Nothing
                    End If
                    If TypeOf child Is RadioButton And child.Name.ToUpper.StartsWith(ResourceStrings.GetString(129490)) Then
                        Dim rdo As RadioButton = DirectCast(child, RadioButton)
                        _quenchNamesByKey.Add(rdo.Name, rdo.Checked.ToString)
                        rdo = Nothing
                    End If
                Next
            End If
            ' Top-level text boxes and check boxes use the same prefix filters as the grouped
            ' ones.
            If TypeOf ctl Is TextBox And ctl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129460)) Then
                Dim txt As TextBox = DirectCast(ctl, TextBox)
                _quenchNamesByKey.Add(txt.Name, txt.Text)
                txt = Nothing
            End If
            If TypeOf ctl Is CheckBox And ctl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129475)) Then
                Dim chk As CheckBox = DirectCast(ctl, CheckBox)
                _quenchNamesByKey.Add(chk.Name, chk.Checked.ToString)
                chk = Nothing
            End If
        Next

    End Sub

#End Region

#Region "Reload the settings for user-specific controls"

    ''' <summary>
    ''' Resets only the prefixed text boxes inside group boxes, plus the BP distribution box, which
    ''' sits outside that scan.
    ''' </summary>
    Private Sub ApplyBaseColors()
        For Each ctl As Windows.Forms.Control In splitESTDSettings.Panel2.Controls
            If TypeOf ctl Is GroupBox Then
                For Each child As Windows.Forms.Control In ctl.Controls
                    If TypeOf child Is TextBox And child.Name.ToUpper.StartsWith(ResourceStrings.GetString(129460)) Then
                        child.ForeColor = DefaultForeColor
                        child.BackColor = DefaultBackColor
                    End If
                Next
            End If
        Next
        txtESTDCalculateBPDistributionToTemperature.ForeColor = DefaultForeColor
        txtESTDCalculateBPDistributionToTemperature.BackColor = DefaultBackColor
    End Sub

#End Region

#Region "Control back to initial states"

    'Erase and Reset control values to defaults
    Private Sub ResetControlValues()
        'Set defaults for each control, error providers, and adjust fonts and colors
        For Each ctl As Windows.Forms.Control In splitESTDSettings.Panel2.Controls
            ' Clears text, error icon and colours of the grouped prefixed text boxes only. Check
            ' boxes, radio buttons and top-level text boxes keep their values.
            If TypeOf ctl Is GroupBox Then
                For Each child As Windows.Forms.Control In ctl.Controls
                    If TypeOf child Is TextBox And child.Name.ToUpper.StartsWith(ResourceStrings.GetString(129460)) Then
                        child.Text = ""
                        ErrorProvider1.SetError(child, "")
                        child.ForeColor = DefaultForeColor
                        child.BackColor = DefaultBackColor
                    End If
                Next
            End If
        Next

        txtESTDCalculateBPDistributionToTemperature.Text = ""
        ErrorProvider1.SetError(txtESTDCalculateBPDistributionToTemperature, "")

        txtESTDCalculateBPDistributionToTemperature.ForeColor = DefaultForeColor
        txtESTDCalculateBPDistributionToTemperature.BackColor = DefaultBackColor

    End Sub

#End Region

#Region "Manage Control Error Provider Settings"

    ''' <summary>
    ''' Removes error icons from the same set of text boxes ResetControlValues clears.
    ''' </summary>
    Private Sub ClearErrorMarkers()

        For Each ctl As Windows.Forms.Control In splitESTDSettings.Panel2.Controls
            If TypeOf ctl Is GroupBox Then
                For Each child As Windows.Forms.Control In ctl.Controls
                    If TypeOf child Is TextBox And child.Name.ToUpper.StartsWith(ResourceStrings.GetString(129460)) Then
                        ErrorProvider1.SetError(child, "")
                    End If
                Next
            End If
        Next
        ErrorProvider1.SetError(txtESTDCalculateBPDistributionToTemperature, "")
    End Sub

    ''' <summary>
    ''' Covers the same control types and prefixes as CaptureSavedSettings. MarkSettingChanged later
    ''' overwrites the Tag of an edited control with its own stored value.
    ''' </summary>
    Private Sub TagSettingControls()
        'Set controls Tags to match current settings.

        For Each ctl As Windows.Forms.Control In splitESTDSettings.Panel2.Controls

            If TypeOf ctl Is GroupBox Then
                For Each child As Windows.Forms.Control In ctl.Controls

                    If TypeOf child Is TextBox And child.Name.ToUpper.StartsWith(ResourceStrings.GetString(129460)) Then
                        child.Tag = ResourceData.ReadInt32(103652)
                    End If
                    If TypeOf child Is CheckBox And child.Name.ToUpper.StartsWith(ResourceStrings.GetString(129475)) Then
                        child.Tag = ResourceData.ReadInt32(103656)
                    End If
                    If TypeOf child Is RadioButton And child.Name.ToUpper.StartsWith(ResourceStrings.GetString(129490)) Then
                        child.Tag = ResourceData.ReadInt32(103660)
                    End If
                Next

            End If

            If TypeOf ctl Is TextBox And ctl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129460)) Then ctl.Tag = ResourceData.ReadInt32(103664)
            If TypeOf ctl Is CheckBox And ctl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129475)) Then ctl.Tag = ResourceData.ReadInt32(103668)

        Next

    End Sub

#End Region

#End Region

#Region "Display current CONTROL scenario in Apply button,  TS: Results TS: Peak Info, and in tool ToolTip"

    'Mark a changed setting control and update the Apply and Reload buttons
    Private Sub MarkSettingChanged(ByVal e As Object)

        ' Programmatic updates under _suppressEvents leave tags and button states alone.
        If _suppressEvents Then Exit Sub

        ' Before CaptureSavedSettings has run there is nothing to compare against, so only the
        ' apply button is touched.
        If IsNothing(_quenchNamesByKey) Then
            btnESTDApplyChanges.Enabled = ResourceData.ReadInt32(103672) <> 0
            Exit Sub
        End If

        ' The name is read through CallByName before the type test, and And evaluates both sides,
        ' so every sender must expose that property. The three branches differ only in control
        ' type and tag value. Names missing from the snapshot fall through with no effect.
        If _quenchNamesByKey.ContainsKey(CStr(CallByName(e, ResourceStrings.GetString(51855), CallType.Get))) And TypeOf e Is CheckBox Then
            Dim chk As CheckBox = DirectCast(e, CheckBox)
            chk.Tag = ResourceData.ReadInt32(103680)
            chk = Nothing
            SetApplyButtonState(CType(ResourceData.ReadInt32(103684), ViewMode), ResourceData.ReadInt32(103688) <> 0)
            btnESTDApplyChanges.Enabled = ResourceData.ReadInt32(103692) <> 0
            btnESTDReloadSavedSettings.Enabled = ResourceData.ReadInt32(103696) <> 0
            Exit Sub
        End If

        If _quenchNamesByKey.ContainsKey(CStr(CallByName(e, ResourceStrings.GetString(51855), CallType.Get))) And TypeOf e Is RadioButton Then
            Dim rdo As RadioButton = DirectCast(e, RadioButton)
            rdo.Tag = ResourceData.ReadInt32(103704)
            rdo = Nothing
            SetApplyButtonState(CType(ResourceData.ReadInt32(103708), ViewMode), ResourceData.ReadInt32(103712) <> 0)
            btnESTDApplyChanges.Enabled = ResourceData.ReadInt32(103716) <> 0
            btnESTDReloadSavedSettings.Enabled = ResourceData.ReadInt32(103720) <> 0
            Exit Sub
        End If

        If _quenchNamesByKey.ContainsKey(CStr(CallByName(e, ResourceStrings.GetString(51855), CallType.Get))) And TypeOf e Is TextBox Then
            Dim txt As TextBox = DirectCast(e, TextBox)
            txt.Tag = ResourceData.ReadInt32(103728)
            txt = Nothing
            SetApplyButtonState(CType(ResourceData.ReadInt32(103732), ViewMode), ResourceData.ReadInt32(103736) <> 0)
            btnESTDApplyChanges.Enabled = ResourceData.ReadInt32(103740) <> 0
            btnESTDReloadSavedSettings.Enabled = ResourceData.ReadInt32(103744) <> 0
            Exit Sub
        End If

    End Sub

#End Region

#Region "Browse: obtain filename of TS to be added to calibration table"
    ''' <summary>
    ''' Lets the user pick a file. fileName is filled only when the dialog result matches, and
    ''' selected is set only when the file's ending also matches.
    ''' </summary>
    Private Sub SelectProcedureFile(ByRef fileName As String, ByRef selected As Boolean)

        ' Resetting selected first means each early Exit Sub leaves the stored default in place.
        selected = ResourceData.ReadInt32(103748) <> 0

        'Retrieve filename for next select peak data to add to table.
        Dim result As Windows.Forms.DialogResult
        Dim initialDir As String = Nothing

        fileName = ""
        OpenFileDialog1.Filter = ResourceStrings.GetString(68503)
        OpenFileDialog1.FileName = ""
        ' The start folder is looked up in ConfigStore by the current procedure's file name.
        ' Failing that it is the procedure file's own folder if it exists, and otherwise the
        ' application startup path.
        initialDir = ConfigStore.GetValueByField(Host.CurrProc.FileName, CType(ResourceData.ReadInt32(103752), ConfigStore.EntryField))

        If initialDir Is Nothing Then
            Dim procDir As String
            procDir = System.IO.Path.GetDirectoryName(Host.CurrProc.FileName)
            If System.IO.Directory.Exists(procDir) Then
                initialDir = procDir
            Else
                initialDir = Application.StartupPath
            End If
        End If
        OpenFileDialog1.InitialDirectory = initialDir
        result = OpenFileDialog1.ShowDialog

        ' The dialog result is compared as an integer with a stored value.
        If CInt(result) = ResourceData.ReadInt32(103756) Then
            fileName = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If

        ' Compares the last characters of the upper-cased path, with the count from ResourceData,
        ' against a resource string. On a match the path goes into _pendingMessage and selected is
        ' set. Otherwise a message is shown, and fileName stays filled while selected keeps its
        ' reset value.
        If StrComp(Microsoft.VisualBasic.Right(fileName.ToUpper, ResourceData.ReadInt32(103760)), ResourceStrings.GetString(68546), If(ResourceData.ReadInt32(103764) <> 0, CompareMethod.Text, CompareMethod.Binary)) = ResourceData.ReadInt32(103768) Then _pendingMessage = fileName : selected = ResourceData.ReadInt32(103772) <> 0 Else ShowMessage(ResourceStrings.GetString(136302), CType(ResourceData.ReadInt32(103776), MessageBoxButtons), CType(ResourceData.ReadInt32(103780), MessageBoxIcon))

    End Sub

#End Region

#Region "Clear File Selection and ListView"

    ''' <summary>
    ''' Clears three chart series looked up by resource names, plus the chart titles. The weight and
    ''' response factor boxes all get the same resource text.
    ''' </summary>
    Private Sub ClearChartAndFields()
        txtESTDFile.Text = ""
        Chart1.Series(ResourceStrings.GetString(81877)).Points.Clear()
        Chart1.Series(ResourceStrings.GetString(131003)).Points.Clear()
        Chart1.Series(ResourceStrings.GetString(131020)).Points.Clear()
        Chart1.Titles.Clear()
        txtESTDSampleWeight.Text = ResourceStrings.GetString(105840)
        txtESTDSolventWeight.Text = ResourceStrings.GetString(105840)
        txtESTDResponseFactor.Text = ResourceStrings.GetString(105840)
    End Sub

#End Region

#Region "Opening and Saving Document objects"

#Region "Open existing result, select it for analysis in GUI, then copy to memory for quick transition"

    Private Sub LoadDataFile(ByVal file As String)
        ' A Nothing path is ignored, and the source-name comparison below stops loading unless
        ' AppSettings names the expected source.
        If IsNothing(file) Then Exit Sub
        If StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), If(ResourceData.ReadInt32(103784) <> 0, CompareMethod.Text, CompareMethod.Binary)) <> ResourceData.ReadInt32(103788) Then Exit Sub
        ' A fresh FileObj replaces any earlier LogFile before the file is opened.
        LogFile = Nothing : LogFile = New SDFileLib.FileObj
        LogFile.OpenDataFile(file, ResourceData.ReadInt32(103792))
        Dim ok As Boolean = ResourceData.ReadInt32(103796) <> 0
        Dim message As String = Nothing
        CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(103800), CurveCalculations.Command), message, ok)
        ' In this single-line If, every colon-separated statement after Then belongs to the
        ' failure branch and every one after Else to the success branch. Failure drops LogFile and
        ' clears the path. Success refreshes values, bindings and markers, switches tab and
        ' records the path in _pendingMessage.
        If If(ok, 1, 0) = ResourceData.ReadInt32(103804) Then LogFile = Nothing : txtESTDFile.Text = "" : ShowMessage(message, CType(ResourceData.ReadInt32(103808), MessageBoxButtons), CType(ResourceData.ReadInt32(103812), MessageBoxIcon)) Else ShowSampleValues() : ReadEstdSettings() : BindLoadFile() : RefreshMarkers2() : RebindCurveData() : SelectTabPage(CType(ResourceData.ReadInt32(103816), ViewMode)) : _pendingMessage = file : _backupPending = ResourceData.ReadInt32(103820) <> 0

    End Sub

#End Region

#Region "Selected Standard Numbers Calibration List "

    ''' <summary>
    ''' Walks grid rows from the row count minus a stored offset toward a stored end, with a stored
    ''' step. It adds each row's Name from CalibrationCalculator.ReadRow.
    ''' </summary>
    Private Sub PopulateCalibrants()
        'Add only standards to dropdown list;  process ends when list full
        Dim point As CalibrationCalculator.CalibrationPoint
        Dim added As Integer = ResourceData.ReadInt32(103840)
        cboESTDCalibrants.Items.Clear()
        Dim lastRow As Integer = gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(103844)
        For i As Integer = lastRow To ResourceData.ReadInt32(103860) Step ResourceData.ReadInt32(103856)
            point = CalibrationCalculator.ReadRow(i)
            Dim itemIndex As Integer = cboESTDCalibrants.Items.Add(point.Name)
            added = added + ResourceData.ReadInt32(103848)
            ' The counter grows by a stored amount per row, and the loop ends early once it
            ' reaches the stored limit.
            If added = ResourceData.ReadInt32(103852) Then Exit Sub
        Next
        point = Nothing
    End Sub
#End Region

#Region "Saving changes: either saving existing result or creating new result, component, and boolean instances and saving to server/file"

    ''' <summary>
    ''' Resets both outputs, then fails with a message when neither LogFile nor OutputFile exists or
    ''' when the active source name differs. ok keeps its reset value on those exits.
    ''' </summary>
    Private Sub ResolveSaveFileName(ByRef errorText As String, ByRef ok As Boolean)
        errorText = Nothing : ok = ResourceData.ReadInt32(103824) <> 0
        If IsNothing(LogFile) And IsNothing(OutputFile) Then errorText = ResourceStrings.GetString(155899) : Exit Sub
        If StrComp(AppSettings.ActiveOptions.SourceName, ResourceStrings.GetString(5550), If(ResourceData.ReadInt32(103828) <> 0, CompareMethod.Text, CompareMethod.Binary)) <> ResourceData.ReadInt32(103832) Then errorText = ResourceStrings.GetString(156035) : Exit Sub

        ' On the normal path, the curve command fills errorText and ok, which OnSaveProcedureClick
        ' then tests.
        CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(103836), CurveCalculations.Command), errorText, ok)

    End Sub

#End Region

#End Region


End Class
