' Manages the analysis settings page of the options form and routes the chart colour and value
' events. LoadSettingsIntoControls fills the controls from an IniFile-backed AppSettings store.
' CaptureSavedValues then records the Name and value of each prefixed TextBox and CheckBox found
' directly inside a GroupBox on one tab page, and that record becomes the baseline.
' ValidateControlState compares a control's current value against the baseline, stores one of two
' marker values in its Tag, and updates the apply button for the section. SaveAnalysisSettings
' writes back only the settings whose control Tag holds a given marker, so Tags link editing and
' saving. The Click and Changed handlers pass each chart control to PickLineColor and
' UpdateControlChangeState.
Partial Public NotInheritable Class OptionsForm
    Inherits Form

    '   Save initial values to a dictionary
    Public Sub CaptureSavedValues()
        Me._defaultValues = Nothing
        ' A new dictionary drops any earlier baseline, so each call bases change detection on the
        ' values the controls hold at that moment; ValidateControlState compares against whatever
        ' this call leaves.
        Me._defaultValues = New Dictionary(Of String, String)

        ' Only controls placed directly inside a GroupBox on this one page are visited. Controls
        ' sitting straight on the page, or nested one level deeper inside a group box, get no
        ' baseline. The page is found by a key string.
        For Each ctl As Control In Me.tabOptions.TabPages(ResourceStrings.GetString(81562)).Controls     'Iterate over the Settings Tab Page

            If TypeOf ctl Is GroupBox Then
                For Each ctlC As Control In ctl.Controls
                    ' VB's And evaluates both operands, so the name test runs for every child. The
                    ' name is upper-cased before the prefix test, so a prefix containing
                    ' lower-case letters can never match.
                    If TypeOf ctlC Is TextBox And ctlC.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                        With DirectCast(ctlC, TextBox)
                            ' Keys are control names. Dictionary.Add throws on a repeated key, so
                            ' two captured controls with the same Name would stop the capture
                            ' partway through.
                            Me._defaultValues.Add(.Name, .Text)
                        End With
                    End If

                    If TypeOf ctlC Is CheckBox And ctlC.Name.ToUpper.StartsWith(ResourceStrings.GetString(107608)) Then
                        With DirectCast(ctlC, CheckBox)
                            ' The value is stored as Boolean.ToString ("True" or "False"), the
                            ' same form ValidateControlState produces from Checked when it
                            ' compares.
                            Me._defaultValues.Add(.Name, .Checked.ToString)
                        End With
                    End If
                Next
            End If
        Next
    End Sub
    '   Check for values changed
    Private Sub ValidateControlState(target As Object)
        ' While _isLoading is True, change events are ignored, so values set in code while the
        ' form loads do not mark any control.
        If Me._isLoading = True Then
            Exit Sub
        End If
        ' Before CaptureSavedValues has run there is no baseline to compare with, so no Tag is
        ' changed and the apply button is left alone.
        If IsNothing(Me._defaultValues) Then
            Exit Sub
        End If

        ' target is an Object, so target.Name is resolved late-bound at run time. And evaluates
        ' both sides, so the key lookup runs even when target is not a CheckBox. Only names
        ' recorded in the baseline pass this test.
        If Me._defaultValues.ContainsKey(target.Name) And TypeOf target Is CheckBox Then
            With DirectCast(target, CheckBox)
                ' Example: a box captured as "False" and then ticked gives "True", which differs,
                ' so the second Tag value is stored. Unticking it gives "False" again and restores
                ' the first Tag value, so toggling back undoes the mark.
                If .Checked.ToString = Me._defaultValues.Item(.Name) Then
                    .Tag = ResourceData.ReadInt32(53588)
                Else
                    .Tag = ResourceData.ReadInt32(53592)
                End If
            End With

            ' HasModifiedSection is asked only after this control's Tag has been updated, so its
            ' answer already includes the edit that raised the event.
            If Me.HasModifiedSection(CType(ResourceData.ReadInt32(53596), AnalysisScope)) = True Then
                Me.UpdateApplyButton(CType(ResourceData.ReadInt32(53600), AnalysisScope), ResourceData.ReadInt32(53604) <> 0)
            Else
                Me.UpdateApplyButton(CType(ResourceData.ReadInt32(53608), AnalysisScope), ResourceData.ReadInt32(53612) <> 0)
            End If
        End If
        ' CaptureSavedValues records only TextBox and CheckBox entries, so this branch matches a
        ' RadioButton only when _defaultValues holds that button's name.
        If Me._defaultValues.ContainsKey(target.Name) And TypeOf target Is RadioButton Then
            With DirectCast(target, RadioButton)
                If .Checked.ToString = Me._defaultValues.Item(.Name) Then
                    .Tag = ResourceData.ReadInt32(53628)
                Else
                    .Tag = ResourceData.ReadInt32(53632)
                End If
            End With

            If Me.HasModifiedSection(CType(ResourceData.ReadInt32(53636), AnalysisScope)) = True Then
                Me.UpdateApplyButton(CType(ResourceData.ReadInt32(53640), AnalysisScope), ResourceData.ReadInt32(53644) <> 0)
            Else
                Me.UpdateApplyButton(CType(ResourceData.ReadInt32(53648), AnalysisScope), ResourceData.ReadInt32(53652) <> 0)
            End If
        End If
        If Me._defaultValues.ContainsKey(target.Name) And TypeOf target Is TextBox Then
            With DirectCast(target, TextBox)
                ' The text is compared exactly, including case and spaces. Adding a trailing space
                ' marks the box as different from its baseline even though the visible value looks
                ' the same.
                If .Text = Me._defaultValues.Item(.Name) Then
                    .Tag = ResourceData.ReadInt32(53668)
                Else
                    .Tag = ResourceData.ReadInt32(53672)
                End If
            End With

            If Me.HasModifiedSection(CType(ResourceData.ReadInt32(53676), AnalysisScope)) = True Then
                Me.UpdateApplyButton(CType(ResourceData.ReadInt32(53680), AnalysisScope), ResourceData.ReadInt32(53684) <> 0)
            Else
                Me.UpdateApplyButton(CType(ResourceData.ReadInt32(53688), AnalysisScope), ResourceData.ReadInt32(53692) <> 0)
            End If
        End If
    End Sub
    '   Allow to chose File Path from Open File Dialog
    Private Sub BrowseForProcedureFile(ByRef filePath As String, ByRef isValid As Boolean)
        Dim result As System.Windows.Forms.DialogResult
        Dim fileInfo As IO.FileInfo
        Dim folder As String
        Dim startPath As String

        startPath = ""
        ' Both parameters are ByRef outputs. filePath is cleared first, so an early exit after a
        ' cancelled dialog hands the caller an empty path rather than the old one.
        filePath = ""
        Me.OpenFileDialog1.Filter = ResourceStrings.GetString(51309)
        'http://stackoverflow.com/questions/39448826/visual-basic-openfiledialog-return-value-true-false

        Me.OpenFileDialog1.FileName = ""
        '   Check for a value in the Textbox
        If Me.txtAnalysislnitialDefaultProcedureFilePath.Text.Length = ResourceData.ReadInt32(53696) Then
            '   If there is no value, check the Recent File list
            Dim entry As ConfigStore.Entry = ConfigStore.FindEntry(ConfigStore.RecentFileKey)
            ' The recent-file entry is consulted only when the textbox length equals a stored
            ' threshold. The IsNothing result is compared with a stored flag to decide whether
            ' entry.Path becomes the start path.
            If IsNothing(entry) = (ResourceData.ReadInt32(53700) <> 0) Then
                startPath = entry.Path
            End If

            '   Check for Recent file, if no recent files, then use folder of launched file
            If IsNothing(entry) = True Then
                ' When there is no recent-file entry, the application folder is used. FileInfo
                ' treats that folder as a file, so DirectoryName below returns its parent:
                ' C:\Tools\App gives C:\Tools.
                startPath = Application.StartupPath
            End If
        End If
        '   If there is a value in the Analysis Tab Procedure Textbox, use this value
        If Me.txtAnalysislnitialDefaultProcedureFilePath.Text.Length > ResourceData.ReadInt32(53704) Then
            ' A textbox longer than the stored threshold overrides whatever the recent-file branch
            ' chose, because this assignment comes after it.
            folder = Me.txtAnalysislnitialDefaultProcedureFilePath.Text
            startPath = folder
        End If
        '   Extract the folder location
        fileInfo = New IO.FileInfo(startPath)
        ' DirectoryName drops the last path segment, so a procedure path such as C:\Procs\run.prc
        ' opens the dialog in C:\Procs.
        folder = fileInfo.DirectoryName
        'http://stackoverflow.com/questions/16993371/set-initial-directory-to-the-current-selected-folder-using-openfiledialog
        Me.OpenFileDialog1.InitialDirectory = folder

        ' ShowDialog blocks until the user closes the dialog. Its result is then compared with a
        ' stored DialogResult value to decide whether a file was chosen.
        result = Me.OpenFileDialog1.ShowDialog()
        fileInfo = Nothing

        'http://www.homeandlearn.co.uk/NET/nets11p1.html
        If result = ResourceData.ReadInt32(53708) Then
            filePath = Me.OpenFileDialog1.FileName
        Else
            ' Any other dialog outcome sets isValid from a stored flag and returns, with filePath
            ' still empty.
            isValid = ResourceData.ReadInt32(53712) <> 0
            Exit Sub
        End If

        ' This parses as (Right(...) = stored string) = True. The path is upper-cased first, so
        ' the ending test ignores the case the user typed, and the stored string must itself be
        ' upper-case to match.
        If Strings.Right(filePath.ToUpper, ResourceData.ReadInt32(53716)) = ResourceStrings.GetString(51368) = True Then
            isValid = ResourceData.ReadInt32(53728) <> 0
        Else
            Dim answer As DialogResult
            ' A path that fails the ending test shows a message box, and isValid is then set from
            ' a stored flag whichever button the user presses.
            answer = MessageBox.Show(ResourceStrings.GetString(107631), ResourceStrings.GetString(20157), CType(ResourceData.ReadInt32(53732), MessageBoxButtons))
            isValid = ResourceData.ReadInt32(53736) <> 0
        End If

        fileInfo = Nothing
    End Sub
    '   Read the UICONFIG Database and assign the correct visual value
    Private Sub LoadSettingsIntoControls()
        ' The IniFile is built from the analysis form's ActiveTitle at call time, so every value
        ' below is read through that one instance.
        Dim ini As IniFile = New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)

        Me.txtAnalysislnitialDefaultProcedureFilePath.Text = AppSettings.DefaultProcedureFilePath(ini)
        ' CheckState is assigned straight from the setting, so the stored number must correspond
        ' to a CheckState member (0 Unchecked, 1 Checked, 2 Indeterminate).
        Me.chkAnalysisAutoLoadDefaultProcedure.CheckState = AppSettings.AutoLoadDefaultProcedure(ini)
        Me.txtAnalysisMinimumRunTime.Text = AppSettings.MinimumRunTime(ini)
        Me.txtAnalysisBlankAndSamplePointCountDifference.Text = AppSettings.BlankAndSamplePointCountDifference(ini)
        Me.chkAnalysisDoNotAllowManualSOMandEOMAdjustment.CheckState = AppSettings.DoNotAllowManualSOMandEOMAdjustment(ini)
        Me.chkAnalysisShowWarningsByDefault.CheckState = AppSettings.ShowWarningsByDefault(ini)
        Me.chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.CheckState = AppSettings.ManuallyRecalculateResultsAfterSOMandEOMAdjustment(ini)

        Me.chkAnalysisDefaultTemperatureisCelcius.CheckState = AppSettings.DefaultTemperatureIsCelsius(ini)
        ' Only the Celsius value is read from settings. The Fahrenheit box is set here only when
        ' the Celsius box is in one particular state, and is otherwise left as it was.
        If Me.chkAnalysisDefaultTemperatureisCelcius.CheckState = ResourceData.ReadInt32(53740) Then
            Me.chkAnalysisDefaultTemperatureisFahrenheit.CheckState = ResourceData.ReadInt32(53744)
        End If
        Me.chkAnalysisD7169SetEOMatFEt.CheckState = AppSettings.D7169SetEOMatFEt(ini)
        Me.chkAnalysisD7169IncludeFBP.CheckState = AppSettings.D7169IncludeFBP(ini)

        Me.txtAnalysisBlankCodes.Text = AppSettings.BlankCodes(ini)
        Me.txtAnalysisRTMixCodes.Text = AppSettings.RTMixCodes(ini)
        Me.txtAnalysisReferenceCodes.Text = AppSettings.ReferenceCodes(ini)
        Me.txtAnalysisESTDCodes.Text = AppSettings.ESTDCodes(ini)
        ini = Nothing
    End Sub
    '   Reset all tags
    Private Sub ResetControlTags()
        ' This uses the same traversal and prefix filters as CaptureSavedValues, so the controls
        ' that receive a baseline are the ones whose Tag is reset to a single stored value.
        For Each ctl As Control In Me.tabOptions.TabPages(ResourceStrings.GetString(81562)).Controls     'Iterate over the Settings Tab Page

            If TypeOf ctl Is GroupBox Then
                For Each ctlC As Control In ctl.Controls
                    If TypeOf ctlC Is TextBox And ctlC.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                        ctlC.Tag = ResourceData.ReadInt32(53748)
                    End If

                    If TypeOf ctlC Is CheckBox And ctlC.Name.ToUpper.StartsWith(ResourceStrings.GetString(107608)) Then
                        ctlC.Tag = ResourceData.ReadInt32(53752)
                    End If
                Next
            End If
        Next
    End Sub
    Private Sub PrepareOptionsForm()

    End Sub
    '   Save the UICONFIG database
    Private Sub SaveAnalysisSettings()
        ' Each setting is written only when its control's Tag equals a specific stored marker, so
        ' controls whose Tag holds anything else leave their value in the file unchanged.
        Dim ini As IniFile = New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)

        If Me.txtAnalysislnitialDefaultProcedureFilePath.Tag = ResourceData.ReadInt32(53756) Then
            AppSettings.DefaultProcedureFilePath(ini) = Me.txtAnalysislnitialDefaultProcedureFilePath.Text
        End If

        If Me.chkAnalysisAutoLoadDefaultProcedure.Tag = ResourceData.ReadInt32(53764) Then
            ' When a property is passed ByRef, VB copies the parsed value back through the
            ' AppSettings setter after TryParse returns. CStr on a CheckState enum gives its
            ' number, so Checked becomes "1" and is written as Byte 1.
            Dim parsed As Boolean = Byte.TryParse(CStr(Me.chkAnalysisAutoLoadDefaultProcedure.CheckState), AppSettings.AutoLoadDefaultProcedure(ini))
        End If
        If Me.chkAnalysisD7169SetEOMatFEt.Tag = ResourceData.ReadInt32(53772) Then
            Dim parsed As Boolean = Byte.TryParse(CStr(Me.chkAnalysisD7169SetEOMatFEt.CheckState), AppSettings.D7169SetEOMatFEt(ini))
        End If
        If Me.chkAnalysisD7169IncludeFBP.Tag = ResourceData.ReadInt32(53780) Then
            Dim parsed As Boolean = Byte.TryParse(CStr(Me.chkAnalysisD7169IncludeFBP.CheckState), AppSettings.D7169IncludeFBP(ini))
        End If
        If Me.chkAnalysisShowWarningsByDefault.Tag = ResourceData.ReadInt32(53788) Then
            Dim parsed As Boolean = Byte.TryParse(CStr(Me.chkAnalysisShowWarningsByDefault.CheckState), AppSettings.ShowWarningsByDefault(ini))
        End If

        If Me.txtAnalysisMinimumRunTime.Tag = ResourceData.ReadInt32(53796) Then
            ' InvariantCulture makes the decimal separator a dot regardless of the user's locale.
            ' On a failed parse TryParse produces 0, and that 0 is still copied back into the
            ' setting.
            Dim parsed As Boolean = Double.TryParse(Me.txtAnalysisMinimumRunTime.Text, CType(ResourceData.ReadInt32(53804), Globalization.NumberStyles), Globalization.CultureInfo.InvariantCulture, AppSettings.MinimumRunTime(ini))
        End If
        If Me.txtAnalysisBlankAndSamplePointCountDifference.Tag = ResourceData.ReadInt32(53808) Then
            ' The Boolean return value is discarded. As with the other ByRef property arguments,
            ' the parsed integer is written back, or 0 if parsing fails.
            Int32.TryParse(Me.txtAnalysisBlankAndSamplePointCountDifference.Text, CType(ResourceData.ReadInt32(53816), Globalization.NumberStyles), Globalization.CultureInfo.InvariantCulture, AppSettings.BlankAndSamplePointCountDifference(ini))
        End If
        If Me.chkAnalysisDoNotAllowManualSOMandEOMAdjustment.Tag = ResourceData.ReadInt32(53820) Then
            Byte.TryParse(CStr(Me.chkAnalysisDoNotAllowManualSOMandEOMAdjustment.CheckState), AppSettings.DoNotAllowManualSOMandEOMAdjustment(ini))
        End If
        If Me.chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.Tag = ResourceData.ReadInt32(53828) Then
            Byte.TryParse(CStr(Me.chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.CheckState), AppSettings.ManuallyRecalculateResultsAfterSOMandEOMAdjustment(ini))
        End If
        If Me.chkAnalysisDefaultTemperatureisCelcius.Tag = ResourceData.ReadInt32(53836) Then
            ' Only the Celsius box is persisted; this method never writes the Fahrenheit box's
            ' state.
            Byte.TryParse(CStr(Me.chkAnalysisDefaultTemperatureisCelcius.CheckState), AppSettings.DefaultTemperatureIsCelsius(ini))
        End If

        If Me.txtAnalysisBlankCodes.Tag = ResourceData.ReadInt32(53844) Then
            ' The code lists are stored as raw text, and ValidateCodeList is not called anywhere
            ' on this save path.
            AppSettings.BlankCodes(ini) = Me.txtAnalysisBlankCodes.Text
        End If
        If Me.txtAnalysisRTMixCodes.Tag = ResourceData.ReadInt32(53852) Then
            AppSettings.RTMixCodes(ini) = Me.txtAnalysisRTMixCodes.Text
        End If
        If Me.txtAnalysisReferenceCodes.Tag = ResourceData.ReadInt32(53860) Then
            AppSettings.ReferenceCodes(ini) = Me.txtAnalysisReferenceCodes.Text
        End If
        If Me.txtAnalysisESTDCodes.Tag = ResourceData.ReadInt32(53868) Then
            AppSettings.ESTDCodes(ini) = Me.txtAnalysisESTDCodes.Text
        End If

        ini = Nothing
    End Sub
    '   Set Application Appearance for the Options form
    Private Sub ApplyColorSettings()
        ' Recolours only the prefixed TextBoxes inside group boxes on the settings page; the
        ' captions are coloured separately by ApplyDefaultForeColors.
        For Each ctl As Control In Me.tabOptions.TabPages(ResourceStrings.GetString(81562)).Controls     'Iterate over the Settings Tab Page

            If TypeOf ctl Is GroupBox Then
                For Each ctlC As Control In ctl.Controls
                    If TypeOf ctlC Is TextBox And ctlC.Name.ToUpper.StartsWith(ResourceStrings.GetString(107585)) Then
                        ctlC.ForeColor = CType(AppContext.AppContext.AnalysisForm.DefaultForeColor, Color)
                        ctlC.BackColor = CType(AppContext.AppContext.AnalysisForm.DefaultBackColor, Color)
                    End If

                Next
            End If

        Next

    End Sub
    Private Sub ApplyDefaultForeColors()
        ' Every analysis caption is given the single _chartColor7 value, so changing that field
        ' recolours all of them together on the next call.
        Me.chkAnalysisAutoLoadDefaultProcedure.ForeColor = Me._chartColor7
        Me.lblAnalysisMinimumRunTime.ForeColor = Me._chartColor7
        Me.lblAnalysisBlankAndSamplePointCountDifference.ForeColor = Me._chartColor7
        Me.chkAnalysisDoNotAllowManualSOMandEOMAdjustment.ForeColor = Me._chartColor7
        Me.chkAnalysisManuallyRecalculateResultsAfterSOMandEOMAdjustment.ForeColor = Me._chartColor7
        Me.chkAnalysisDefaultTemperatureisCelcius.ForeColor = Me._chartColor7
        Me.chkAnalysisD7169SetEOMatFEt.ForeColor = Me._chartColor7
        Me.chkAnalysisD7169IncludeFBP.ForeColor = Me._chartColor7
        Me.chkAnalysisShowWarningsByDefault.ForeColor = Me._chartColor7
        Me.lblAnalysisBlankCodes.ForeColor = Me._chartColor7
        Me.lblAnalysisReferenceCodes.ForeColor = Me._chartColor7
        Me.lblAnalysisRTMixCodes.ForeColor = Me._chartColor7
        Me.lblAnalysisBlankCodes.ForeColor = Me._chartColor7
        Me.lblAnalysisESTDCodes.ForeColor = Me._chartColor7
    End Sub
    '   initalize 
    Private Sub ShowDefaultStatus()
        Dim info As String = ResourceStrings.GetString(107692)

        ' The info label gets the same resource string on every call, replacing any text set
        ' earlier.
        Me.lblAnalysisAutomationCodesInfo.Text = info

    End Sub
    Private Function IsCodeValid(code As String) As Boolean
        Dim result As Boolean

        Return result
    End Function
    Private Function ValidateCodeList(codes As String) As Boolean
        ' Length alone decides the first two outcomes. An exact stored length returns one flag,
        ' and a length strictly between two stored bounds returns another without the contents
        ' being examined.
        If codes.Length = ResourceData.ReadInt32(53876) Then
            Return ResourceData.ReadInt32(53880) <> 0
        ElseIf codes.Length > ResourceData.ReadInt32(53884) And codes.Length < ResourceData.ReadInt32(53888) Then
            Return ResourceData.ReadInt32(53892) <> 0
        Else
            Dim source, line As String
            Dim parts() As String
            Dim result As Boolean = ResourceData.ReadInt32(53908) <> 0
            Dim upper As Integer
            source = codes
            ' A VB array declaration gives the upper bound, hence the minus one: the array length
            ' equals the stored count. One slot is then filled with the separator character.
            Dim separators(ResourceData.ReadInt32(53896) - 1) As Char
            separators(ResourceData.ReadInt32(53900)) = ChrW(ResourceData.ReadInt32(53904))
            parts = source.Split(separators)
            ' GetUpperBound returns the last index, so the loop bound is inclusive: three pieces
            ' give an upper bound of 2.
            upper = parts.GetUpperBound(ResourceData.ReadInt32(53912))
            For index As Integer = ResourceData.ReadInt32(53916) To upper Step ResourceData.ReadInt32(53976)
                ' Trim allows pieces padded with spaces around the separator to still match the
                ' start and end markers.
                line = parts(index).Trim()
                If line.StartsWith(ResourceStrings.GetString(108718)) = True And line.EndsWith(ResourceStrings.GetString(108721)) Then
                    ' Count walks the string character by character, so "AbC" has two upper-case
                    ' letters and one lower-case letter. Comparing the count test with a stored
                    ' flag decides whether a match or a mismatch assigns result.
                    If (line.Count(Function(x) Char.IsUpper(x)) = ResourceData.ReadInt32(53920)) = (ResourceData.ReadInt32(53924) <> 0) Then
                        result = ResourceData.ReadInt32(53928) <> 0
                    End If
                    If (line.Count(Function(x) Char.IsLower(x)) = ResourceData.ReadInt32(53932)) = (ResourceData.ReadInt32(53936) <> 0) Then
                        result = ResourceData.ReadInt32(53940) <> 0
                    End If
                End If
                ' The second marker pair runs the same two case tests in the opposite order. A
                ' later test that fires overwrites whatever an earlier test set.
                If line.StartsWith(ResourceStrings.GetString(59930)) = True And line.EndsWith(ResourceStrings.GetString(59933)) Then
                    If (line.Count(Function(x) Char.IsLower(x)) = ResourceData.ReadInt32(53944)) = (ResourceData.ReadInt32(53948) <> 0) Then
                        result = ResourceData.ReadInt32(53952) <> 0
                    End If
                    If (line.Count(Function(x) Char.IsUpper(x)) = ResourceData.ReadInt32(53956)) = (ResourceData.ReadInt32(53960) <> 0) Then
                        result = ResourceData.ReadInt32(53964) <> 0
                    End If
                End If

                ' This tests whether the piece matches either marker pair, and And and Or here
                ' evaluate every operand. result is never reset between pieces, so the value
                ' returned is the one left by the last assignment in the loop.
                If ((line.StartsWith(ResourceStrings.GetString(108718)) And line.EndsWith(ResourceStrings.GetString(108721))) Or (line.StartsWith(ResourceStrings.GetString(59930)) And line.EndsWith(ResourceStrings.GetString(59933)))) = (ResourceData.ReadInt32(53968) <> 0) Then
                    result = ResourceData.ReadInt32(53972) <> 0
                End If
            Next

            Return result
        End If
    End Function
#Region "Click"
    ''' <summary>
    ''' Each colour-label click opens the picker for that label first. The change is recorded only
    ''' after PickLineColor returns, so UpdateControlChangeState sees the label as the picker left
    ''' it.
    ''' </summary>
    Private Sub RefreshLabel01(sender As System.Object, e As System.EventArgs) Handles lblChartsBlankLineColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel02(sender As System.Object, e As System.EventArgs) Handles lblChartsActiveRTMixLineColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel03(sender As System.Object, e As System.EventArgs) Handles lblChartsNewPrimaryRTMixLineColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel04(sender As System.Object, e As System.EventArgs) Handles lblChartsNewSecondaryRTMixLineColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel05(sender As System.Object, e As System.EventArgs) Handles lblChartsUncorrectedSampleLineColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel06(sender As System.Object, e As System.EventArgs) Handles lblChartsCorrectedSampleLineColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    ''' <summary>
    ''' This handler has no Handles clause, so it runs only if attached with AddHandler or called
    ''' directly. The same is true of the other handlers below that lack one.
    ''' </summary>
    Private Sub RefreshLabel07(sender As System.Object, e As System.EventArgs)
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel08(sender As System.Object, e As System.EventArgs) Handles lblChartsExternalStandardLineColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel09(sender As System.Object, e As System.EventArgs) Handles lblChartsBoilingPointCurveLineColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel10(sender As System.Object, e As System.EventArgs) Handles lblChartsMaterialLinesColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel11(sender As System.Object, e As System.EventArgs) Handles lblChartsIBPLineColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel12(sender As System.Object, e As System.EventArgs) Handles lblChartsFBPLineColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    ''' <summary>
    ''' Value handlers only record the change, because CheckedChanged fires after the box already
    ''' holds its new state.
    ''' </summary>
    Private Sub RefreshValue01(sender As System.Object, e As System.EventArgs) Handles chkChartsBlankVisibleByDefault.CheckedChanged
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue02(sender As System.Object, e As System.EventArgs) Handles chkChartsUncorrectedSampleVisibleByDefault.CheckedChanged
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue03(sender As System.Object, e As System.EventArgs) Handles chkChartsCorrectedSampleVisibleByDefault.CheckedChanged
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel13(sender As System.Object, e As System.EventArgs)
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel14(sender As System.Object, e As System.EventArgs) Handles lblChartsPeakAreaFillColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel15(sender As System.Object, e As System.EventArgs)
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel16(sender As System.Object, e As System.EventArgs)
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel17(sender As System.Object, e As System.EventArgs)
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue04(sender As System.Object, e As System.EventArgs) Handles chkChartsPeakBoxEndsAtChartTop.CheckedChanged
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel18(sender As System.Object, e As System.EventArgs)
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel19(sender As System.Object, e As System.EventArgs)
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel20(sender As System.Object, e As System.EventArgs)
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel21(sender As System.Object, e As System.EventArgs) Handles lblChartsExclusionAreaFillColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel22(sender As System.Object, e As System.EventArgs) Handles lblChartsCutPointAreaFillColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshLabel23(sender As System.Object, e As System.EventArgs) Handles lblChartsQuenchFactorAreaFillColor.Click
        Me.PickLineColor(sender)
        UpdateControlChangeState(sender)
    End Sub
    ''' <summary>
    ''' ValueChanged fires on every change, including each arrow click, so every step is passed on
    ''' to UpdateControlChangeState.
    ''' </summary>
    Private Sub RefreshValue05(sender As System.Object, e As System.EventArgs) Handles numChartsPeakTextSize.ValueChanged
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue06(sender As System.Object, e As System.EventArgs)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue07(sender As System.Object, e As System.EventArgs)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue08(sender As System.Object, e As System.EventArgs)
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue09(sender As System.Object, e As System.EventArgs) Handles numChartsBPCurveMarkerIncrement.ValueChanged
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue10(sender As System.Object, e As System.EventArgs) Handles chkChartsShowCDFPathOnSample.CheckedChanged
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue11(sender As System.Object, e As System.EventArgs) Handles chkChartsShowCDFPathOnBlank.CheckedChanged
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue12(sender As System.Object, e As System.EventArgs) Handles chkChartsShowCDFPathOnRTMix.CheckedChanged
        UpdateControlChangeState(sender)
    End Sub
    Private Sub RefreshValue13(sender As System.Object, e As System.EventArgs) Handles chkChartsSetBPDistributionYScaleToSample.CheckedChanged
        UpdateControlChangeState(sender)
    End Sub
    ''' <summary>
    ''' The reload steps run in a fixed order: the controls are filled, then the baseline is
    ''' captured, then the tags are set, so comparisons after a reload start from the loaded values.
    ''' The apply button is then set from stored values. This handler has no Handles clause.
    ''' </summary>
    Private Sub ReloadAllAnalysisOptions(sender As System.Object, e As System.EventArgs)
        LoadChartSettingsToControls()
        CaptureControlBaseline()
        TagControlsWithDefaults()
        Me.UpdateApplyButton(CType(ResourceData.ReadInt32(53980), AnalysisScope), ResourceData.ReadInt32(53984) <> 0)
    End Sub
#End Region
End Class
