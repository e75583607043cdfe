' Manages the blank-settings panel of the analysis form. Text boxes and check boxes in
' SplitBlankSettings.Panel2, directly or one level inside a group box, are picked out by name
' prefixes from ResourceStrings and are then reset, tagged, snapshotted or scanned for errors.
' SaveSettingsFromForm and LoadSettingsToForm move the settings between those controls and
' AppSettings.DisplayOptions. A blank data file is chosen with BrowseForDataFile and read by
' LoadDataFile into TargetFile, and its peak count and total area go both to the QC text boxes and
' to DisplayOptions. ValidateResults compares those actual values with the configured maxima and
' colours the pass fields, while MarkControlChanged uses the dictionary from SnapshotControlValues
' to decide when an edit enables the apply and reload buttons.
Option Explicit On
Imports SDFileLib
Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the text, error message and colours of prefixed text boxes found directly in the
    ''' panel or one level inside a group box; controls nested deeper are not visited.
    ''' </summary>
    Private Sub ResetTextBoxes()
        For Each parentCtrl As Control In SplitBlankSettings.Panel2.Controls
            If TypeOf parentCtrl Is GroupBox
                For Each gControl As Control In parentCtrl.Controls
                    ' The control name is upper-cased before StartsWith, so the resource prefix
                    ' only matches if it is itself upper case.
                    If TypeOf gControl Is TextBox AndAlso gControl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                        gControl.Text = ""
                        Me.ErrorProvider1.SetError(gControl, "")
                        gControl.ForeColor = CType(Me.DefaultForeColor, System.Drawing.Color)
                        gControl.BackColor = CType(Me.DefaultBackColor, System.Drawing.Color)
                    End If
                Next
            End If
            ' Text boxes placed directly on the panel, outside any group box, get the same reset.
            If TypeOf parentCtrl Is TextBox AndAlso parentCtrl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                parentCtrl.Text = ""
                Me.ErrorProvider1.SetError(parentCtrl, "")
                parentCtrl.ForeColor = CType(Me.DefaultForeColor, System.Drawing.Color)
                parentCtrl.BackColor = CType(Me.DefaultBackColor, System.Drawing.Color)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Removes only the ErrorProvider1 messages, leaving text and colours alone, over the same set
    ''' of controls that ResetTextBoxes visits.
    ''' </summary>
    Private Sub ClearErrors()
        For Each parentCtrl As Control In SplitBlankSettings.Panel2.Controls
            If TypeOf parentCtrl Is GroupBox Then
                For Each gControl As Control In parentCtrl.Controls
                    If TypeOf gControl Is TextBox AndAlso gControl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                        Me.ErrorProvider1.SetError(gControl, "")
                    End If
                Next
            End If
            If TypeOf parentCtrl Is TextBox AndAlso parentCtrl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                Me.ErrorProvider1.SetError(parentCtrl, "")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Restores the form's default colours without touching text or error messages, so a highlight
    ''' can be dropped while the user's input stays.
    ''' </summary>
    Private Sub ResetTextBoxColors()
        For Each parentCtrl As Control In SplitBlankSettings.Panel2.Controls
            If TypeOf parentCtrl Is GroupBox
                For Each gControl As Control In parentCtrl.Controls
                    If TypeOf gControl Is TextBox AndAlso gControl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                        gControl.ForeColor = CType(Me.DefaultForeColor, System.Drawing.Color)
                        gControl.BackColor = CType(Me.DefaultBackColor, System.Drawing.Color)
                    End If
                Next
            End If
            If TypeOf parentCtrl Is TextBox AndAlso parentCtrl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                parentCtrl.ForeColor = CType(Me.DefaultForeColor, System.Drawing.Color)
                parentCtrl.BackColor = CType(Me.DefaultBackColor, System.Drawing.Color)
            End If
        Next
    End Sub
#Region "Reset All Error Colors and Clear Error Providers"

    ''' <summary>
    ''' _isEnabled is set from resource data before and after the fields are cleared;
    ''' MarkControlChanged returns at once while _isEnabled is True, so these values decide whether
    ''' the edits made here count as user changes.
    ''' </summary>
    Private Sub ClearResultFields()
        'formatting
        Me._isEnabled = (ResourceData.ReadInt32(88220) <> 0)
        ' Assigning Nothing to TextBox.Text leaves an empty string, so later length checks see
        ' zero characters rather than a null.
        Me.txtBlankMaximumNumberOfPeaks.Text = Nothing
        Me.txtBlankMaximumAllowedPeakArea.Text = Nothing
        Me.txtQCBlankActualNumberOfPeaks.Text = Nothing
        Me.txtQCBlankActualPeakArea.Text = Nothing
        Me.txtQCBlankTotalNumberOfPeaksPassed.Text = Nothing
        ' Only the two pass/fail fields are recoloured here, because ValidateResults is what
        ' paints them green, red or black.
        Me.txtQCBlankTotalNumberOfPeaksPassed.ForeColor = CType(Me.DefaultForeColor, System.Drawing.Color)
        Me.txtQCBlankTotalNumberOfPeaksPassed.BackColor = CType(Me.DefaultBackColor, System.Drawing.Color)
        Me.txtQCBlankTotalPeakAreaPassed.Text = Nothing
        Me.txtQCBlankTotalPeakAreaPassed.ForeColor = CType(Me.DefaultForeColor, System.Drawing.Color)
        Me.txtQCBlankTotalPeakAreaPassed.BackColor = CType(Me.DefaultBackColor, System.Drawing.Color)
        Me._isEnabled = (ResourceData.ReadInt32(88224) <> 0)

    End Sub

#End Region

#Region "Reset All Changes"

    ''' <summary>
    ''' Writes resource-stored integers into the Tag of each prefixed text box and each check box
    ''' with the second prefix, at panel level and one group-box level down; MarkControlChanged
    ''' later overwrites the Tag of whichever tracked control is edited.
    ''' </summary>
    Private Sub TagControls()
        'adds the starting configured value (i.e resets the values)
        For Each parentCtrl As Control In SplitBlankSettings.Panel2.Controls
            If TypeOf parentCtrl Is GroupBox
                For Each gControl As Control In parentCtrl.Controls
                    If TypeOf gControl Is TextBox AndAlso gControl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                        gControl.Tag = ResourceData.ReadInt32(88228)
                    End If
                    'update any checkboxes
                    If TypeOf gControl Is CheckBox AndAlso gControl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129443)) Then
                        gControl.Tag = ResourceData.ReadInt32(88232)
                    End If
                Next
            End If
            If TypeOf parentCtrl Is TextBox AndAlso parentCtrl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                parentCtrl.Tag = ResourceData.ReadInt32(88236)
            End If
            ' Check boxes directly on the panel are tagged with their own stored value.
            If TypeOf parentCtrl Is CheckBox AndAlso parentCtrl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129443)) Then
                parentCtrl.Tag = ResourceData.ReadInt32(88240)
            End If
        Next
    End Sub

#End Region

#Region "Observing Controls"
    ''' <summary>
    ''' Counts the non-empty ErrorProvider1 messages on prefixed text boxes and, when the count
    ''' exceeds a stored threshold, returns the count followed by a resource string through errMSg;
    ''' otherwise errMSg is not assigned, so a caller's earlier value survives.
    ''' </summary>
    Private Sub CollectErrorMessages2(Optional ByRef errMSg As String = Nothing)
        Dim errArray() As String = Nothing
        ' The counter starts from a stored value and grows by a stored step for each message
        ' found.
        Dim iCount As Integer = ResourceData.ReadInt32(88244)
        'for the textboxes
        Dim tempErr As String = Nothing
        For Each parentCtrl As Control In SplitBlankSettings.Panel2.Controls
            If TypeOf parentCtrl Is GroupBox
                For Each gControl As Control In parentCtrl.Controls
                    If TypeOf gControl Is TextBox AndAlso gControl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                        tempErr = ErrorProvider1.GetError(gControl)
                        If tempErr <> "" Then
                            iCount += ResourceData.ReadInt32(88256)
                            ' ReDim Preserve keeps the messages already stored while it extends
                            ' the upper bound for the new one at index iCount.
                            ReDim Preserve errArray(iCount + ResourceData.ReadInt32(88260) - 1)
                            errArray(iCount) = tempErr
                        End If
                    End If
                Next
            End If
            If TypeOf parentCtrl Is TextBox AndAlso parentCtrl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                tempErr = ErrorProvider1.GetError(parentCtrl)
                If tempErr <> "" Then
                    iCount += ResourceData.ReadInt32(88272)
                    ReDim Preserve errArray(iCount + ResourceData.ReadInt32(88276) - 1)
                    errArray(iCount) = tempErr
                End If
            End If
        Next
        ' The comparison is made on the final counter, so it covers messages from both the
        ' panel-level and the group-box text boxes.
        If iCount > ResourceData.ReadInt32(88280) Then
            errMSg = iCount.ToString & ResourceStrings.GetString(136159)

        End If
    End Sub
#End Region

#Region "Changes in Controls"

    ''' <summary>
    ''' Copies the blank settings into AppSettings.DisplayOptions: subtract-blank drives ShowFooter,
    ''' auto-replace drives ShowHeader, abort-auto-replace drives ShowTotals and print-QC drives
    ''' PrintQcReport. LoadSettingsToForm reads the same fields back, so both methods must keep the
    ''' same pairs.
    ''' </summary>
    Private Sub SaveSettingsFromForm()
        AppSettings.DisplayOptions.BlankFileName = txtBlankFileName.Text
        If chkBlankSubtractBlankFromSample.Checked Then
            AppSettings.DisplayOptions.ShowFooter = (ResourceData.ReadInt32(88284) <> 0)
        Else
            AppSettings.DisplayOptions.ShowFooter = (ResourceData.ReadInt32(88288) <> 0)
        End If
        If chkBlankAutoReplaceBlankFile.Checked Then
            AppSettings.DisplayOptions.ShowHeader = (ResourceData.ReadInt32(88292) <> 0)
        Else
            AppSettings.DisplayOptions.ShowHeader = (ResourceData.ReadInt32(88296) <> 0)
        End If
        ' TryParse writes the maximum peak count straight into PageWidth and the maximum area into
        ' TopMargin, using stored NumberStyles and InvariantCulture; text that fails to parse
        ' leaves 0 there, because TryParse zeroes its output and VB copies the value back into the
        ' property.
        Dim numPeaksResult As Boolean = Integer.TryParse(txtBlankMaximumNumberOfPeaks.Text, CType(ResourceData.ReadInt32(88300), System.Globalization.NumberStyles), System.Globalization.CultureInfo.InvariantCulture, AppSettings.DisplayOptions.PageWidth)
        Dim maxPkArea As Boolean = Double.TryParse(txtBlankMaximumAllowedPeakArea.Text, CType(ResourceData.ReadInt32(88304), System.Globalization.NumberStyles), System.Globalization.CultureInfo.InvariantCulture, AppSettings.DisplayOptions.TopMargin)
        If chkBlankAbortAutoReplaceBlank.Checked Then
            AppSettings.DisplayOptions.ShowTotals = (ResourceData.ReadInt32(88308) <> 0)
        Else
            AppSettings.DisplayOptions.ShowTotals = (ResourceData.ReadInt32(88312) <> 0)
        End If
        If chkBlankPrintQCReport.Checked Then
            AppSettings.DisplayOptions.PrintQcReport = (ResourceData.ReadInt32(88316) <> 0)
        Else
            AppSettings.DisplayOptions.PrintQcReport = (ResourceData.ReadInt32(88320) <> 0)
        End If

    End Sub
    ''' <summary>
    ''' Fills the controls from DisplayOptions, which is the reverse of SaveSettingsFromForm, and
    ''' formats the numbers with FormatNumber using stored digit and grouping arguments.
    ''' </summary>
    Public Sub LoadSettingsToForm()

        txtBlankFileName.Text = AppSettings.DisplayOptions.BlankFileName
        ' The subtract-blank check box's Enabled state changes only when the file name is longer
        ' than a stored length; otherwise it keeps its current state.
        If txtBlankFileName.Text.Length > ResourceData.ReadInt32(88324) Then chkBlankSubtractBlankFromSample.Enabled = (ResourceData.ReadInt32(88328) <> 0)
        If AppSettings.DisplayOptions.ShowFooter Then
            chkBlankSubtractBlankFromSample.Checked = (ResourceData.ReadInt32(88332) <> 0)
        Else
            chkBlankSubtractBlankFromSample.Checked = (ResourceData.ReadInt32(88336) <> 0)
        End If
        If AppSettings.DisplayOptions.ShowHeader Then
            chkBlankAutoReplaceBlankFile.Checked = (ResourceData.ReadInt32(88340) <> 0)
        Else
            chkBlankAutoReplaceBlankFile.Checked = (ResourceData.ReadInt32(88344) <> 0)
        End If

        ' The If(IsNothing(...), 1, 0) form turns the null test into 1 or 0 so it can be compared
        ' with a stored value; when they do not match, the box shows a resource string instead of
        ' a number.
        If If(IsNothing(AppSettings.DisplayOptions.PageWidth), 1, 0) = ResourceData.ReadInt32(88348) Then
            txtBlankMaximumNumberOfPeaks.Text = FormatNumber(AppSettings.DisplayOptions.PageWidth, ResourceData.ReadInt32(88352), ResourceData.ReadInt32(88356), ResourceData.ReadInt32(88360), ResourceData.ReadInt32(88364))
        Else
            txtBlankMaximumNumberOfPeaks.Text = ResourceStrings.GetString(105840)
        End If
        If If(IsNothing(AppSettings.DisplayOptions.PageHeight), 1, 0) = ResourceData.ReadInt32(88368) Then
            ' The actual peak count is shown only when its comparison with a stored bound matches,
            ' and otherwise the box is emptied; when the outer test fails, the box keeps its
            ' previous text.
            If If(AppSettings.DisplayOptions.PageHeight < ResourceData.ReadInt32(88372), 1, 0) = ResourceData.ReadInt32(88376) Then
                txtQCBlankActualNumberOfPeaks.Text = FormatNumber(AppSettings.DisplayOptions.PageHeight, ResourceData.ReadInt32(88380), ResourceData.ReadInt32(88384), ResourceData.ReadInt32(88388), ResourceData.ReadInt32(88392))
            Else
                txtQCBlankActualNumberOfPeaks.Text = ""
            End If
        End If
        If If(IsNothing(AppSettings.DisplayOptions.TopMargin), 1, 0) = ResourceData.ReadInt32(88396) Then
            txtBlankMaximumAllowedPeakArea.Text = FormatNumber(AppSettings.DisplayOptions.TopMargin, ResourceData.ReadInt32(88400), ResourceData.ReadInt32(88404), ResourceData.ReadInt32(88408), ResourceData.ReadInt32(88412))
        Else
            txtBlankMaximumAllowedPeakArea.Text = ResourceStrings.GetString(136291)
        End If
        If If(IsNothing(AppSettings.DisplayOptions.LeftMargin), 1, 0) = ResourceData.ReadInt32(88416) Then
            ' Not (x >= y) is used rather than x < y, so a NaN area, for which every comparison is
            ' False, lands in the same branch as areas below the bound.
            If If(Not (AppSettings.DisplayOptions.LeftMargin >= ResourceData.ReadDouble(88420)), 1, 0) = ResourceData.ReadInt32(88428) Then
                txtQCBlankActualPeakArea.Text = FormatNumber(AppSettings.DisplayOptions.LeftMargin, ResourceData.ReadInt32(88432), ResourceData.ReadInt32(88436), ResourceData.ReadInt32(88440), ResourceData.ReadInt32(88444))
            Else
                txtQCBlankActualPeakArea.Text = ""
            End If
        End If
        If AppSettings.DisplayOptions.ShowTotals Then
            chkBlankAbortAutoReplaceBlank.Checked = (ResourceData.ReadInt32(88448) <> 0)
        Else
            chkBlankAbortAutoReplaceBlank.Checked = (ResourceData.ReadInt32(88452) <> 0)
        End If
        If AppSettings.DisplayOptions.PrintQcReport Then
            chkBlankPrintQCReport.Checked = (ResourceData.ReadInt32(88456) <> 0)
        Else
            chkBlankPrintQCReport.Checked = (ResourceData.ReadInt32(88460) <> 0)
        End If
        ' ValidateResults reads the text boxes just filled, not DisplayOptions, so it has to run
        ' last.
        Call ValidateResults()

    End Sub

#End Region

#Region "Determine Detectibility Flowpath Changes"
    ''' <summary>
    ''' Records each prefixed text box's Text and each prefixed check box's Checked value ("True" or
    ''' "False"), keyed by control name: first the controls directly on the panel, then those one
    ''' group-box level down. MarkControlChanged reacts only to names that are keys here.
    ''' </summary>
    Private Sub SnapshotControlValues()
        'get rid of the old one
        _componentNamesByKey = Nothing
        'get new one
        _componentNamesByKey = New Dictionary(Of String, String)
        For Each parentCtrl As Control In SplitBlankSettings.Panel2.Controls
            If TypeOf parentCtrl Is TextBox AndAlso parentCtrl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                Dim txtC As TextBox = DirectCast(parentCtrl, TextBox)
                ' Dictionary.Add throws ArgumentException on a repeated key, so two matching
                ' controls sharing a Name would make the snapshot fail partway.
                _componentNamesByKey.Add(txtC.Name, txtC.Text)
                txtC = Nothing
            End If
            If TypeOf parentCtrl Is CheckBox AndAlso parentCtrl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129443)) Then
                Dim chk As CheckBox = DirectCast(parentCtrl, CheckBox)
                _componentNamesByKey.Add(chk.Name, chk.Checked.ToString)
                chk = Nothing
            End If
        Next

        ' A second pass over the panel covers the controls inside group boxes, after the
        ' panel-level ones have been added.
        For Each parentCtrl As Control In SplitBlankSettings.Panel2.Controls
            If TypeOf parentCtrl Is GroupBox
                For Each gControl As Control In parentCtrl.Controls
                    If TypeOf gControl Is TextBox AndAlso gControl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129426)) Then
                        Dim txtC As TextBox = DirectCast(gControl, TextBox)
                        _componentNamesByKey.Add(txtC.Name, txtC.Text)
                        txtC = Nothing
                    End If
                    If TypeOf gControl Is CheckBox AndAlso gControl.Name.ToUpper.StartsWith(ResourceStrings.GetString(129443)) Then
                        Dim chk As CheckBox = DirectCast(gControl, CheckBox)
                        _componentNamesByKey.Add(chk.Name, chk.Checked.ToString)
                        chk = Nothing
                    End If
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' e is typed Object, so e.Name is resolved by late binding at run time and an argument without
    ''' a Name member throws. For a tracked control, its Tag gets a stored value and
    ''' SetApplyButtonState and the apply and reload buttons are set from stored values.
    ''' </summary>
    Private Sub MarkControlChanged(ByVal e As Object)

        ' Nothing is marked while _isEnabled is True; ClearResultFields sets this flag before and
        ' after its own edits.
        If Me._isEnabled Then Exit Sub

        ' The dictionary is Nothing until SnapshotControlValues has run, so change events raised
        ' before that are ignored.
        If IsNothing(_componentNamesByKey) Then
            Exit Sub
        End If
        ' Only membership is tested; the recorded original text or checked state is not compared
        ' here, so any change event on a tracked control marks it.
        If _componentNamesByKey.ContainsKey(e.Name) Then
            If TypeOf e Is System.Windows.Forms.CheckBox Then
                Dim chk As CheckBox = DirectCast(e, CheckBox)
                chk.Tag = ResourceData.ReadInt32(88468)
                chk = Nothing
                Call SetApplyButtonState(CType(ResourceData.ReadInt32(88472), ViewMode), (ResourceData.ReadInt32(88476) <> 0))
                btnBlankApplyChanges.Enabled = (ResourceData.ReadInt32(88480) <> 0)
                btnBlankReloadSavedSettings.Enabled = (ResourceData.ReadInt32(88484) <> 0)
            End If
        End If
        ' Text boxes take the same path with their own stored values; a control can match at most
        ' one of the two type tests.
        If _componentNamesByKey.ContainsKey(e.Name) Then
            If TypeOf e Is System.Windows.Forms.TextBox Then
                Dim txt As TextBox = DirectCast(e, TextBox)
                txt.Tag = ResourceData.ReadInt32(88492)
                txt = Nothing
                Call SetApplyButtonState(CType(ResourceData.ReadInt32(88496), ViewMode), (ResourceData.ReadInt32(88500) <> 0))
                btnBlankApplyChanges.Enabled = (ResourceData.ReadInt32(88504) <> 0)
                btnBlankReloadSavedSettings.Enabled = (ResourceData.ReadInt32(88508) <> 0)
            End If
        End If
    End Sub

#End Region

#Region "Open Existing Blank"

    ''' <summary>
    ''' Lets the user pick a blank data file. fileName and itsOK get starting values first, and the
    ''' dialog opens in a directory from ConfigStore or one derived from the procedure file; only a
    ''' file whose name ends with a stored string is accepted and kept in _selectedSamplePath.
    ''' </summary>
    Private Sub BrowseForDataFile(ByRef fileName As String, ByRef itsOK As Boolean)
        'get the blank file to reload
        itsOK = (ResourceData.ReadInt32(88512) <> 0)
        fileName = ""
        OpenFileDialog1.Filter = ResourceStrings.GetString(68503)
        OpenFileDialog1.FileName = ""
        ' The directory is looked up in ConfigStore by the current procedure file name. The
        ' procedure file's own folder, or the application startup folder if that folder does not
        ' exist, is used only when the lookup returns Nothing.
        Dim sDir As String = ConfigStore.GetValueByField(Me.Host.CurrProc.FileName, CType(ResourceData.ReadInt32(88516), ConfigStore.EntryField))
        Dim oResult As System.Windows.Forms.DialogResult
        If sDir Is Nothing Then
            sDir = System.IO.Path.GetDirectoryName(Me.Host.CurrProc.FileName)
            If System.IO.Directory.Exists(sDir) Then
                'OK
            Else
                sDir = Application.StartupPath
            End If
        End If
        OpenFileDialog1.InitialDirectory = sDir
        oResult = OpenFileDialog1.ShowDialog()
        ' When the dialog result differs from the stored value, the method returns with fileName
        ' empty and itsOK at its starting value.
        If oResult = ResourceData.ReadInt32(88520) Then
            fileName = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        ' Right takes a stored number of characters from the end of the upper-cased path and
        ' compares them with a stored string. A rejected file shows a message and leaves itsOK
        ' unchanged, while fileName still holds the chosen path.
        If Microsoft.VisualBasic.Right(fileName.ToUpper, ResourceData.ReadInt32(88524)) = ResourceStrings.GetString(68546) Then
            Me._selectedSamplePath = fileName
            itsOK = (ResourceData.ReadInt32(88536) <> 0)
        Else
            ShowMessage(ResourceStrings.GetString(136302), CType(ResourceData.ReadInt32(88540), System.Windows.Forms.MessageBoxButtons), CType(ResourceData.ReadInt32(88544), System.Windows.Forms.MessageBoxIcon))
        End If

    End Sub


#End Region

#Region "Open Simdis DD file"
    ''' <summary>
    ''' Opens a data file into a new SDFileLib.FileObj held in TargetFile. If it has more points
    ''' than a stored minimum, runs a CurveCalculations command, reloads the raw series and records
    ''' the peak count and total peak area as the blank's actual QC values. Two blocks follow, each
    ''' gated by a ProcedureFile null test, and the second also redraws the chart and results.
    ''' </summary>
    Private Sub LoadDataFile(ByVal fileName As String, ByRef errMsg As String, ByRef itsOK As Boolean)
        itsOK = (ResourceData.ReadInt32(88548) <> 0)
        errMsg = Nothing
        ' And, unlike AndAlso, evaluates both sides, so BaselineView.IsActive is read even when
        ' fileName is set.
        If IsNothing(fileName) And If(Me.BaselineView.IsActive, 1, 0) = ResourceData.ReadInt32(88552) Then Exit Sub
        ' When the existence test matches the stored value, errMsg gets a resource message with
        ' the path appended, and the method returns before TargetFile is touched.
        If If(System.IO.File.Exists(fileName), 1, 0) = ResourceData.ReadInt32(88556) Then
            errMsg = ResourceStrings.GetString(136361) & fileName
            Exit Sub
        End If
        TargetFile = Nothing
        ' TargetFile is replaced on every call that gets this far; OpenDataFile also receives a
        ' stored integer argument.
        TargetFile = New SDFileLib.FileObj
        TargetFile.OpenDataFile(fileName, ResourceData.ReadInt32(88560))
        ' Nothing below runs unless PointCount exceeds a stored number; a file with fewer points
        ' stays open in TargetFile, but the QC fields, errMsg and itsOK are left as they were.
        If TargetFile.PointCount > ResourceData.ReadInt32(88564) Then
            If IsNothing(Me.ProcedureFile) Then
                ' RunCommand reports back through errMsg and itsOK by reference, and everything
                ' after it is skipped when itsOK comes back False.
                Call CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(88568), CurveCalculations.Command), errMsg, itsOK)
                If itsOK Then
                    Call LoadRawSeriesB()
                    Dim iCount As Integer = TargetFile.PeakCount                         'Number of detected peaks
                    Dim dArea As Double = AppSettings.GetTotalPeakArea(TargetFile)        'total area of peaks detected
                    ' A NaN total from GetTotalPeakArea is replaced by a stored value before it is
                    ' shown or saved.
                    If Double.IsNaN(dArea) Then dArea = ResourceData.ReadDouble(88572)
                    ' When the count and the area both equal stored values, both are swapped
                    ' together for other stored values; And evaluates both comparisons.
                    If iCount = ResourceData.ReadInt32(88580) And dArea = ResourceData.ReadDouble(88584) Then
                        iCount = ResourceData.ReadInt32(88592)
                        dArea = ResourceData.ReadDouble(88596)
                    End If
                    ' The actual values go to both the QC boxes and DisplayOptions (PageHeight for
                    ' the count, LeftMargin for the area), where LoadSettingsToForm finds them.
                    ' dArea.ToString uses the current culture, while ValidateResults parses the
                    ' box with InvariantCulture.
                    Me.txtQCBlankActualNumberOfPeaks.Text = iCount.ToString
                    AppSettings.DisplayOptions.PageHeight = iCount
                    Me.txtQCBlankActualPeakArea.Text = dArea.ToString
                    AppSettings.DisplayOptions.LeftMargin = dArea
                    Call RefreshBlankFileInfo(fileName)
                    ' ValidateResults runs after the boxes are filled, because it reads them.
                    Call ValidateResults()
                    Me._selectedSamplePath = fileName
                    Me._isInitialized = (ResourceData.ReadInt32(88604) <> 0)
                    'FIX: 2.0.0j Highlight Calculate Results Button
                    btnCalculateSampleResults.BackColor = Me.ButtonBackColor
                End If
            End If

            ' This block is gated by comparing the ProcedureFile null test with a stored value,
            ' and it repeats the same steps as the block above.
            If If(IsNothing(Me.ProcedureFile), 1, 0) = ResourceData.ReadInt32(88608) Then
                Call CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(88612), CurveCalculations.Command), errMsg, itsOK)
                If itsOK Then
                    Call LoadRawSeriesB()
                    Dim iCount As Integer = TargetFile.PeakCount                         'Number of detected peaks
                    Dim dArea As Double = AppSettings.GetTotalPeakArea(TargetFile)        'total area of peaks detected
                    If Double.IsNaN(dArea) Then dArea = ResourceData.ReadDouble(88616)
                    If iCount = ResourceData.ReadInt32(88624) And dArea = ResourceData.ReadDouble(88628) Then
                        iCount = ResourceData.ReadInt32(88636)
                        dArea = ResourceData.ReadDouble(88640)
                    End If
                    Me.txtQCBlankActualNumberOfPeaks.Text = iCount.ToString
                    AppSettings.DisplayOptions.PageHeight = iCount
                    Me.txtQCBlankActualPeakArea.Text = dArea.ToString
                    AppSettings.DisplayOptions.LeftMargin = dArea
                    Call RefreshBlankFileInfo(fileName)
                    '-----------------------------------------------
                    ' Lock-in Current Blank
                    '-----------------------------------------------
                    Call ValidateResults()
                    ' After validation, the cursor markers, markers, secondary series, filtered
                    ' plot and results view are refreshed in this order.
                    Call UpdateCursorMarkers()
                    Call RefreshMarkers()
                    Call BindSecondarySeries()
                    Call PlotFilteredSeries()
                    Call ReportWriter.RefreshResultsView()
                    Me._selectedSamplePath = fileName
                    Me._isInitialized = (ResourceData.ReadInt32(88648) <> 0)
                    'FIX: 2.0.0j Highlight Calculate Results Button
                    btnCalculateSampleResults.BackColor = Me.ButtonBackColor
                End If
            End If
        End If
    End Sub
#End Region

#Region "Open Recent Blank"
    ''' <summary>
    ''' Empties the blank file name, drops TargetFile and ReferenceFile, then runs CurveCalculations
    ''' commands chosen by ProcedureFile null tests; errMsg and itsOK are set only by those
    ''' commands, so they keep the caller's values if neither runs.
    ''' </summary>
    Private Sub ClearLoadedData(ByRef errMsg As String, ByRef itsOK As Boolean)

        Me.txtBlankFileName.Text = ""
        ' Chart titles are cleared only together with the named series, so a chart whose series is
        ' already empty keeps its titles.
        If Chart1.Series(ResourceStrings.GetString(82190)).Points.Count > ResourceData.ReadInt32(88652) Then
            Chart1.Series(ResourceStrings.GetString(82190)).Points.Clear()
            Chart1.Titles.Clear()
        End If
        'start clean
        TargetFile = Nothing
        ReferenceFile = Nothing
        If IsNothing(Me.ProcedureFile) Then Call CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(88656), CurveCalculations.Command), errMsg, itsOK)
        If If(IsNothing(Me.ProcedureFile), 1, 0) = ResourceData.ReadInt32(88660) Then

            Call CurveCalculations.RunCommand(CType(ResourceData.ReadInt32(88664), CurveCalculations.Command), errMsg, itsOK)
            ' The redraw steps run only when the second command reports success through itsOK.
            If itsOK Then
                Call UpdateCursorMarkers()
                Call RefreshMarkers()
                Call BindSecondarySeries()
                Call PlotFilteredSeries()
                Call ReportWriter.RefreshResultsView()
                'FIX: 2.0.0j Highlight Calculate Results Button
                btnCalculateSampleResults.BackColor = Me.ButtonBackColor
            End If
        End If

    End Sub
#End Region

#Region "Evaluate QC"
    ''' <summary>
    ''' Evaluates the blank QC values and shows whether they passed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidateResults()
        ' Each flag starts from a stored value. An actual-value box whose text length equals a
        ' stored value gets a fixed resource text in white on black, and its flag and
        ' DisplayOptions entry (ShowSummary for peaks, ShowDetails for area) are set from stored
        ' values.
        Dim NumberOfPeaksBolPass As Boolean = (ResourceData.ReadInt32(88668) <> 0)
        Dim TotalPeakAreaBolPass As Boolean = (ResourceData.ReadInt32(88672) <> 0)
        If txtQCBlankActualNumberOfPeaks.Text.Length = ResourceData.ReadInt32(88676) Then
            txtQCBlankTotalNumberOfPeaksPassed.Text = ResourceStrings.GetString(16504)
            txtQCBlankTotalNumberOfPeaksPassed.ForeColor = System.Drawing.Color.White
            txtQCBlankTotalNumberOfPeaksPassed.BackColor = System.Drawing.Color.Black
            NumberOfPeaksBolPass = ResourceData.ReadInt32(88680) <> 0
            AppSettings.DisplayOptions.ShowSummary = (ResourceData.ReadInt32(88684) <> 0)
        End If
        If txtQCBlankActualPeakArea.Text.Length = ResourceData.ReadInt32(88688) Then
            txtQCBlankTotalPeakAreaPassed.Text = ResourceStrings.GetString(16504)
            txtQCBlankTotalPeakAreaPassed.ForeColor = System.Drawing.Color.White
            txtQCBlankTotalPeakAreaPassed.BackColor = System.Drawing.Color.Black
            TotalPeakAreaBolPass = ResourceData.ReadInt32(88692) <> 0
            AppSettings.DisplayOptions.ShowDetails = (ResourceData.ReadInt32(88696) <> 0)
        End If
        ' When both flags are set, the numeric comparisons are skipped and the fields keep
        ' whatever the steps above gave them.
        If NumberOfPeaksBolPass And TotalPeakAreaBolPass Then Exit Sub
        'get the values
        Dim iMaxNumPk As Integer
        Dim dMaxPkArea As Double
        Dim iActNumPk As Integer
        Dim dPkArea As Double
        ' All four parses use stored NumberStyles and InvariantCulture; a text that fails to parse
        ' leaves 0 in its variable.
        Dim iResult As Boolean = Integer.TryParse(txtBlankMaximumNumberOfPeaks.Text, CType(ResourceData.ReadInt32(88700), System.Globalization.NumberStyles), System.Globalization.CultureInfo.InvariantCulture, iMaxNumPk)
        iResult = Integer.TryParse(txtQCBlankActualNumberOfPeaks.Text, CType(ResourceData.ReadInt32(88704), System.Globalization.NumberStyles), System.Globalization.CultureInfo.InvariantCulture, iActNumPk)
        iResult = Double.TryParse(txtBlankMaximumAllowedPeakArea.Text, CType(ResourceData.ReadInt32(88708), System.Globalization.NumberStyles), System.Globalization.CultureInfo.InvariantCulture, dMaxPkArea)
        iResult = Double.TryParse(txtQCBlankActualPeakArea.Text, CType(ResourceData.ReadInt32(88712), System.Globalization.NumberStyles), System.Globalization.CultureInfo.InvariantCulture, dPkArea)
        If If(NumberOfPeaksBolPass, 1, 0) = ResourceData.ReadInt32(88716) Then
            ' The peak test is a strict greater-than: with a maximum of 5, an actual count of 5
            ' falls in the same branch as 4, and 6 falls in the other.
            If If(iActNumPk > iMaxNumPk, 1, 0) = ResourceData.ReadInt32(88720) Then
                ' One outcome is shown in green and the other in red, each with its own resource
                ' text, and ShowSummary records the outcome in DisplayOptions as well.
                Me.txtQCBlankTotalNumberOfPeaksPassed.Text = ResourceStrings.GetString(136446)
                Me.txtQCBlankTotalNumberOfPeaksPassed.ForeColor = System.Drawing.Color.White
                Me.txtQCBlankTotalNumberOfPeaksPassed.BackColor = System.Drawing.Color.Green
                AppSettings.DisplayOptions.ShowSummary = (ResourceData.ReadInt32(88724) <> 0)
            Else
                Me.txtQCBlankTotalNumberOfPeaksPassed.Text = ResourceStrings.GetString(136455)
                Me.txtQCBlankTotalNumberOfPeaksPassed.ForeColor = System.Drawing.Color.White
                Me.txtQCBlankTotalNumberOfPeaksPassed.BackColor = System.Drawing.Color.Red
                AppSettings.DisplayOptions.ShowSummary = (ResourceData.ReadInt32(88728) <> 0)
            End If
        End If
        If If(TotalPeakAreaBolPass, 1, 0) = ResourceData.ReadInt32(88732) Then
            ' With a maximum of 100.0, an area of exactly 100.0 gives 0 here, like smaller areas,
            ' while 100.5 gives 1; a NaN area also gives 1, because Not (NaN <= x) is True.
            If If(Not (dPkArea <= dMaxPkArea), 1, 0) = ResourceData.ReadInt32(88736) Then
                Me.txtQCBlankTotalPeakAreaPassed.Text = ResourceStrings.GetString(136446)
                Me.txtQCBlankTotalPeakAreaPassed.ForeColor = System.Drawing.Color.White
                Me.txtQCBlankTotalPeakAreaPassed.BackColor = System.Drawing.Color.Green
                AppSettings.DisplayOptions.ShowDetails = (ResourceData.ReadInt32(88740) <> 0)
            Else
                ' ShowDetails records the area outcome in the same way that ShowSummary records
                ' the peak-count outcome.
                Me.txtQCBlankTotalPeakAreaPassed.Text = ResourceStrings.GetString(136455)
                Me.txtQCBlankTotalPeakAreaPassed.ForeColor = System.Drawing.Color.White
                Me.txtQCBlankTotalPeakAreaPassed.BackColor = System.Drawing.Color.Red
                AppSettings.DisplayOptions.ShowDetails = (ResourceData.ReadInt32(88744) <> 0)
            End If
        End If
    End Sub
#End Region

End Class
