Imports SDFileLib
Imports SDProcLib
Imports DragonSD_AX

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class AnalysisForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Host is not declared WithEvents, so no method can use a Handles clause on it. Its events can
    ''' only be wired with AddHandler. A handler added that way stays attached until RemoveHandler
    ''' is called, and while attached it keeps this form reachable from the Host object.
    ''' </summary>
    Public Host As DragonSD_AX.SDMain

    ''' <summary>
    ''' The FileObj fields are Nothing until assigned, and being public, any caller can swap one.
    ''' Reading a member of a field still holding Nothing throws NullReferenceException.
    ''' </summary>
    Public ProcedureFile As SDFileLib.FileObj
    ''' <summary>
    ''' Each of these fields can be assigned on its own. Nothing in the declarations ties
    ''' ReferenceFile, TargetFile and the rest to ProcedureFile, so replacing one field leaves every
    ''' other field holding what it held before.
    ''' </summary>
    Public ReferenceFile As SDFileLib.FileObj
    Public TargetFile As SDFileLib.FileObj
    Public ActiveRTMixFile As SDFileLib.FileObj
    Public NewRTMixFile As SDFileLib.FileObj
    Public ResultFile As SDFileLib.FileObj
    Public OutputFile As SDFileLib.FileObj
    Public LogFile As SDFileLib.FileObj

    ''' <summary>
    ''' CurrentMode holds the default value of PlotMode until code assigns it. BaselineView is
    ''' public, so it can be read or replaced from outside the form at any time. Assigning either
    ''' field runs no code, so anything that depends on them sees a change only when it next reads
    ''' the field.
    ''' </summary>
    Public BaselineView As AnalysisOptions
    Public CurrentMode As PlotMode
    ''' <summary>
    ''' _viewState is private, so unlike BaselineView it can only be assigned from code inside
    ''' AnalysisForm.
    ''' </summary>
    Private _viewState As CalibrationDialog

    ''' <summary>
    ''' Every Boolean field in the class starts as False, so each flag reads as off until something
    ''' sets it. If code sets one of these flags True and clears it afterwards, the flag stays True
    ''' for good when an exception escapes between the two steps, unless the clearing is placed in a
    ''' Finally block.
    ''' </summary>
    Private _chartLocked As Boolean
    Private ShowLabels As Boolean
    ''' <summary>
    ''' _suppressEvents2 here, _suppressEvents further down and IsSuppressed are three distinct
    ''' fields. Setting or clearing one has no effect on the others, so code that checks only one of
    ''' them is unaffected by the other two.
    ''' </summary>
    Private _suppressEvents2 As Boolean
    Private _hasPendingChanges As Boolean
    Private _isEnabled As Boolean
    Private _isInitialized As Boolean
    Private _isSelecting As Boolean
    Private _showGrid As Boolean
    ''' <summary>
    ''' When a mouse button is pressed over a control, Windows Forms captures the mouse for that
    ''' control, so MouseMove and MouseUp keep arriving there even after the pointer leaves its
    ''' bounds. If capture is lost, for example when another window takes focus, MouseUp may not
    ''' arrive and MouseCaptureChanged is raised instead. A flag set on MouseDown then stays True
    ''' unless that event also clears it.
    ''' </summary>
    Private IsDragging As Boolean
    ''' <summary>
    ''' IsDirty is a public field, so any class can set or clear it, and no event or other code runs
    ''' when it changes.
    ''' </summary>
    Public IsDirty As Boolean
    Private _suppressEvents As Boolean
    Private _backupPending As Boolean
    Private _isEstdDirty As Boolean
    Private _folderChecked As Boolean
    Private _forceTempFlag As Boolean
    ''' <summary>
    ''' Of the three series colour flags, only CalibrationSeriesColorOn is public. Code outside the
    ''' form can switch that one but cannot touch BlankSeriesColorOn or RtMixSeriesColorOn.
    ''' </summary>
    Private BlankSeriesColorOn As Boolean
    Public CalibrationSeriesColorOn As Boolean
    Private RtMixSeriesColorOn As Boolean

    ''' <summary>
    ''' IsLegendVisible and the other public visibility flags below are plain fields. Assigning one
    ''' from outside shows or hides nothing at that moment, and what is on screen changes only when
    ''' code reads the flag and applies it to the chart.
    ''' </summary>
    Public IsLegendVisible As Boolean

    Public IsBlankVisible As Boolean

    ''' <summary>
    ''' IsOverlayEnabled, RangeSelectionEnabled and MaterialDragEnabled are private, unlike the
    ''' public visibility flags around them, so only code inside the form can turn them on.
    ''' </summary>
    Private IsOverlayEnabled As Boolean

    Public IsBpCurveVisible As Boolean

    Private RangeSelectionEnabled As Boolean
    Private MaterialDragEnabled As Boolean

    ''' <summary>
    ''' IsAutoCalculating and IsAutoReplacing start as False, so any behaviour that checks them
    ''' stays off until a caller or the form sets them True.
    ''' </summary>
    Public IsAutoCalculating As Boolean

    Public IsAutoReplacing As Boolean

    ''' <summary>
    ''' HitTolerance starts at 0.0. A hit test written as distance &lt;= HitTolerance then matches
    ''' only a distance of exactly 0, and one written as distance &lt; HitTolerance matches nothing.
    ''' A pointer 0.4 units from a point therefore misses it until a positive tolerance is assigned.
    ''' </summary>
    Private HitTolerance As Double
    Private IsSuppressed As Boolean
    Private _isNewProcedureOpen As Boolean
    ''' <summary>
    ''' X and Y in MouseEventArgs are relative to the control that raised the event, so a stored
    ''' instance only makes sense against that control's client area. The field is Nothing until the
    ''' first event is stored.
    ''' </summary>
    Private _lastMouseArgs As MouseEventArgs

    ''' <summary>
    ''' These Doubles start at 0.0. A span taken between two of them before assignment has zero
    ''' width, and dividing by that span gives Infinity or NaN rather than an error.
    ''' </summary>
    Private _chartMaxX As Double
    ''' <summary>
    ''' Nothing here keeps _chartMinY below _chartMaxY. If they are set the wrong way round, for
    ''' example a minimum of 50 and a maximum of 10, the span maximum minus minimum is -40, and any
    ''' proportion computed from it changes sign.
    ''' </summary>
    Private _chartMinY As Double
    Private _chartMaxY As Double
    ''' <summary>
    ''' _lowerLimit starts at 0.0, so a test of value &gt;= _lowerLimit accepts every non-negative
    ''' value, and rejects every negative one, until a limit is assigned.
    ''' </summary>
    Private _lowerLimit As Double
    ''' <summary>
    ''' Nothing orders _cursorSelectionStart and _cursorSelectionEnd. A range swept from right to
    ''' left, say from 12.5 back to 8.0, leaves Start greater than End. Code that needs a
    ''' low-to-high range has to take Math.Min and Math.Max of the pair first.
    ''' </summary>
    Private _cursorSelectionStart As Double
    Private _cursorSelectionEnd As Double
    Private _endValue As Double
    ''' <summary>
    ''' ScaleFactor, _scaleX and _scaleY start at 0.0. Multiplying by them before assignment gives
    ''' 0. Dividing by them gives Infinity or NaN, and no exception is raised.
    ''' </summary>
    Private ScaleFactor As Double
    ''' <summary>
    ''' _lastMouseY is a Double while MouseEventArgs.Y is an Integer. Assigning the Integer widens
    ''' it without loss, but turning it back into a pixel position needs an explicit conversion, and
    ''' the conversion chosen decides the rounding.
    ''' </summary>
    Private _lastMouseY As Double
    ''' <summary>
    ''' Where a scaled Double becomes a pixel coordinate, CInt and CType round halves to even:
    ''' CInt(2.5) is 2 and CInt(3.5) is 4. Math.Floor(-2.5) is -3.0 while Fix(-2.5) is -2, so the
    ''' conversion chosen can move a point by one pixel.
    ''' </summary>
    Private _scaleX As Double
    Private _scaleY As Double
    Private _cursorValue As Double

    ''' <summary>
    ''' A field does not follow the pointer by itself. This one reads False until code first sets
    ''' it, even if the pointer is already over the chart when the form opens.
    ''' </summary>
    Private _isMouseWithinChart As Boolean

    ''' <summary>
    ''' _currentFilePath, _selectedSamplePath and _selectedBlankPath start as Nothing.
    ''' System.IO.File.Exists returns False for Nothing or an empty path without throwing, while
    ''' Path.Combine throws ArgumentNullException when any part is Nothing.
    ''' </summary>
    Private _currentFilePath As String
    Private _selectedSamplePath As String
    Private _selectedBlankPath As String
    Private _pendingMessage As String

    ''' <summary>
    ''' Every String field here is Nothing until set. In Visual Basic, s = "" and Len(s) treat
    ''' Nothing as empty, but s.Length or s.Trim() throw on Nothing. String.IsNullOrEmpty covers
    ''' both cases.
    ''' </summary>
    Public ActiveTitle As String
    ''' <summary>
    ''' ProcedureName, ProcedureDescription and OperatorName start as Nothing. A TextBox whose Text
    ''' is set to Nothing reads back as an empty string, so a value passed through one of the text
    ''' boxes and read back returns as "" rather than Nothing.
    ''' </summary>
    Public ProcedureName As String
    Public ProcedureDescription As String
    Public OperatorName As String
    ''' <summary>
    ''' Created and modified values are held as text here and in the file-created fields below.
    ''' Comparing or sorting them orders by characters, not by time, unless every value uses the
    ''' same sortable layout.
    ''' </summary>
    Public ProcedureCreatedDate As String
    ''' <summary>
    ''' Turning these strings back into Date values with Date.Parse or CDate follows the current
    ''' culture, so the same text can read as different days on machines whose cultures order day
    ''' and month differently. Date.ParseExact with a fixed format and CultureInfo.InvariantCulture
    ''' reads the same text the same way on every machine.
    ''' </summary>
    Public ProcedureModifiedDate As String
    ''' <summary>
    ''' Path.Combine(DataDirectory, name) returns name alone when name is already a rooted path,
    ''' which drops the directory entirely. With a relative name, such as a subfolder and file, the
    ''' two parts are joined with a single separator.
    ''' </summary>
    Public DataDirectory As String

    Public ReportFooter As String

    Public ReportSubtitle As String

    ''' <summary>
    ''' Inside the class, an unqualified FileName means this field, not the FileName property of
    ''' either file dialog. The dialogs' values have to be read as _fileOpenDialog.FileName or
    ''' _fileSaveDialog.FileName.
    ''' </summary>
    Public FileName As String

    ''' <summary>
    ''' Under Option Compare Binary, the Visual Basic default, the status strings compare
    ''' case-sensitively with =, so "OK" and "ok" differ. String.Equals with
    ''' StringComparison.OrdinalIgnoreCase ignores case whatever the project setting.
    ''' </summary>
    Public EstdStatus As String

    Public ExtraValueText As String

    Public SecondRtMixStatus As String

    Public ActiveRtMixStatus As String

    Public CalibrationName As String

    ''' <summary>
    ''' _chartBackground starts as Color.Empty, whose IsEmpty is True, and assigning Color.Empty to
    ''' a control's BackColor makes the control take its parent's background. Color equality also
    ''' compares how a colour was created: Color.Red does not equal Color.FromArgb(255, 0, 0),
    ''' although ToArgb returns the same number for both.
    ''' </summary>
    Private _chartBackground As System.Drawing.Color
    ''' <summary>
    ''' TabPage.Hide leaves the tab header visible. A tab disappears only when it is removed from
    ''' its TabControl's TabPages. TabPages.Add puts it back at the end, and TabPages.Insert is
    ''' needed to restore its position. A page held only in a dictionary while out of its TabControl
    ''' is outside the form's control tree, so disposing the form does not dispose it.
    ''' </summary>
    Private _tabPagesByName As Dictionary(Of String, TabPage)
    ''' <summary>
    ''' OptionsTabs and CorrelationTabs are public, so outside code can add or remove entries
    ''' directly. They use the default comparer, which is ordinal and case-sensitive, so "Results"
    ''' and "results" are two different keys. A Dictionary does not promise to enumerate in
    ''' insertion order, so putting tabs back in a set order needs a separate list or explicit
    ''' TabPages indices.
    ''' </summary>
    Public OptionsTabs As Dictionary(Of String, TabPage)
    Public CorrelationTabs As Dictionary(Of String, TabPage)
    ''' <summary>
    ''' These dictionaries, like the one above, are Nothing until constructed. Add throws
    ''' ArgumentException for a key already present, while assigning through the indexer replaces
    ''' the value. Reading a missing key through the indexer throws KeyNotFoundException, so
    ''' ContainsKey or TryGetValue must guard any key that may be absent. The same holds for the
    ''' quench and cut-point dictionaries below.
    ''' </summary>
    Private _componentNamesByKey As Dictionary(Of String, String)
    ''' <summary>
    ''' _componentNamesByKey and _componentValuesByKey are separate objects, and nothing keeps their
    ''' key sets in step. A key added to or removed from one has to be added to or removed from the
    ''' other too, or a lookup in the second throws KeyNotFoundException. The same applies to
    ''' _cutPointNamesByKey and _cutPointLabels.
    ''' </summary>
    Private _componentValuesByKey As Dictionary(Of String, String)
    ''' <summary>
    ''' Arrays are Nothing until assigned, so Length, UBound or For Each on them throw until then.
    ''' An empty list has to be stored as a zero-length array, not left as Nothing. Growing an array
    ''' with ReDim Preserve copies every element on each call.
    ''' </summary>
    Private _exclusionItems() As ExclusionItem
    Private _quenchNamesByKey As Dictionary(Of String, String)
    ''' <summary>
    ''' In Visual Basic, the number in ReDim is the upper bound, not the count. ReDim
    ''' _quenchItems(3) makes four elements, indices 0 to 3. An array of n items has UBound n - 1,
    ''' and a zero-length array has UBound -1.
    ''' </summary>
    Private _quenchItems() As QuenchItem
    Private _cutPointNamesByKey As Dictionary(Of String, String)
    ''' <summary>
    ''' CutPoints is a public array field. Code outside the form can replace the whole array or
    ''' overwrite single elements, and nothing in the form is told of either change.
    ''' </summary>
    Public CutPoints() As CutPointItem
    Private _cutPointLabels As Dictionary(Of String, String)

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents fields are properties behind the scenes. Assigning a new object moves every
    ''' Handles-bound handler from the old instance to the new one, and assigning Nothing detaches
    ''' them all. A Handles clause on one of these names only fires for the instance stored in the
    ''' field at that moment.
    ''' </summary>
    Friend WithEvents _fileOpenDialog As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' The items of _calibrationChartContextMenu raise Click both when chosen with the mouse and
    ''' when activated from the keyboard, so the click carries no pointer position.
    ''' Control.MousePosition gives the current screen position, which may differ from where the
    ''' menu was opened.
    ''' </summary>
    Friend WithEvents _calibrationChartContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _selectComponentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _clearSelectedPeakIdMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _clearPeakIdsToLastMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _ignoreSmallPeakAreasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _autoIdPeaksForwardMenu As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripMenuItem's ShortcutKeys work only while the item is Enabled. Disabling an item
    ''' therefore turns off its keyboard shortcut as well as its menu entry.
    ''' </summary>
    Friend WithEvents _mainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents _editMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _toolsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _userApplicationsMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' SetError with an empty string removes the error icon for that control. The icon otherwise
    ''' stays, even after the input becomes valid.
    ''' </summary>
    Friend WithEvents _inputErrorProvider As System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' _slopeEndPercentToolTip and _sharedToolTip are separate ToolTip components. SetToolTip on
    ''' one replaces only that component's text for the control, so a control given text by both can
    ''' show two tips.
    ''' </summary>
    Friend WithEvents _slopeEndPercentToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Each SplitContainer keeps SplitterDistance between Panel1MinSize and its width, or height,
    ''' minus Panel2MinSize and SplitterWidth. Setting a value outside that range throws, which can
    ''' happen when it is set while the container is still small, before the form reaches its final
    ''' size.
    ''' </summary>
    Friend WithEvents _mainSplitContainer As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Chart zoom works through each axis's ScaleView. ZoomReset() undoes one zoom step,
    ''' ZoomReset(0) returns to the full view, and an axis whose Minimum and Maximum are Double.NaN
    ''' scales itself to the data.
    ''' </summary>
    Friend WithEvents _chartUnzoomButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Removing the selected page from _dashboardTabControl moves the selection to another page and
    ''' raises SelectedIndexChanged. With no pages left, SelectedIndex is -1 and SelectedTab is
    ''' Nothing.
    ''' </summary>
    Friend WithEvents _dashboardTabControl As System.Windows.Forms.TabControl
    Friend WithEvents _blankSettingsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _analysisSettingsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _analysisSettingsSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents _loadRecommendedSettingsButton As System.Windows.Forms.Button
    Friend WithEvents _procedureLastModifiedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _procedureLastModifiedLabel As System.Windows.Forms.Label
    Friend WithEvents _procedureCreationDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _reloadSavedAnalysisSettingsButton As System.Windows.Forms.Button
    Friend WithEvents _procedureCreationDateLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting a TextBox's Text from code raises TextChanged just as typing does, unless the new
    ''' text equals the old. Any TextChanged handler on these boxes therefore also runs while values
    ''' are loaded into them.
    ''' </summary>
    Friend WithEvents _operatorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _operatorLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' TextBox.MaxLength limits only what the user types or pastes, with a default of 32767
    ''' characters. Text assigned from code is not cut to that length.
    ''' </summary>
    Friend WithEvents _procedureDescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _procedureNameLabel As System.Windows.Forms.Label
    Friend WithEvents _procedureNameBox As System.Windows.Forms.TextBox
    Friend WithEvents _procedureHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents _applyAnalysisChangesButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Assigning Checked from code raises CheckedChanged only when the value actually changes.
    ''' Setting a check box to its current value runs no handler.
    ''' </summary>
    Friend WithEvents _saveExpectedIbpFbpCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _baselineEndSlopeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _clearBaselineEndButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Double.TryParse with default arguments follows the current culture and accepts group
    ''' separators. Under en-US "1,5" parses as 15, while under a culture with a decimal comma it
    ''' parses as 1.5. Val("1,5") returns 1 in every culture, because Val stops at the comma.
    ''' </summary>
    Friend WithEvents _baselineFbpWindowTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _baselineFbpWindowLabel As System.Windows.Forms.Label
    Friend WithEvents _baselineExpectedFbpTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _baselineExpectedFbpLabel As System.Windows.Forms.Label
    Friend WithEvents _baselineEndPercentLabel As System.Windows.Forms.Label
    Friend WithEvents _slopeEndPercentTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Radio buttons with AutoCheck on clear each other only when they share the same parent
    ''' container. If one of a pair is moved to another group box, both can be checked at once. The
    ''' same holds for every other radio-button pair declared here.
    ''' </summary>
    Friend WithEvents _userDefinedSlopeEndRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _astmSlopeEndRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _baselineSlopeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _clearBaselineStartButton As System.Windows.Forms.Button
    Friend WithEvents _baselineIbpWindowTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _baselineIbpWindowLabel As System.Windows.Forms.Label
    Friend WithEvents _baselineExpectedIbpTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _baselineExpectedIbpLabel As System.Windows.Forms.Label
    Friend WithEvents _baselineStartPercentLabel As System.Windows.Forms.Label
    Friend WithEvents HashLookup As System.Windows.Forms.TextBox
    Friend WithEvents _userDefinedSlopeStartRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _astmSlopeStartRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _materialEndGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' ComboBox.SelectedIndex is -1 and SelectedItem is Nothing while nothing is selected. Setting
    ''' SelectedIndex from code raises SelectedIndexChanged just as a user's choice does.
    ''' </summary>
    Friend WithEvents _eomForceUnitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _eomForceValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _eomRestrictUnitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _eomRestrictValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _materialStartGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _somForceUnitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _somForceValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _restrictUnitsCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _restrictValueBox As System.Windows.Forms.TextBox
    Friend WithEvents _materialSearchOptionsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _useSlopeModelsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _usePeakAreasRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _sampleOffsetGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _maxPercentDiffFromBlankLabel As System.Windows.Forms.Label
    Friend WithEvents _maxPercentDiffFromBlankTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _sliceOffsetLabel As System.Windows.Forms.Label
    Friend WithEvents _compareSlicesLabel As System.Windows.Forms.Label
    Friend WithEvents _compareLastNumberOfSlicesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _compareLastSlicesHintLabel As System.Windows.Forms.Label
    Friend WithEvents _calculateBaselineZeroCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _analysisMethodsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _analysisMethodLabel As System.Windows.Forms.Label
    Friend WithEvents _calibrationSettingsPage As System.Windows.Forms.TabPage
    Friend WithEvents _rgoInfoPage As System.Windows.Forms.TabPage
    Friend WithEvents _exclusionsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _cutPointsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _estdSettingsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _quenchRangesTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _boilingPointDistributionTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _temperatureSettingsLabel As System.Windows.Forms.Label
    Friend WithEvents _temperatureSettingsGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' When the user switches from _celsiusRadioButton to _fahrenheitRadioButton, CheckedChanged
    ''' fires on both buttons, once as one turns off and once as the other turns on. A handler
    ''' shared by the pair runs twice per switch and has to act only for the button whose Checked is
    ''' True.
    ''' </summary>
    Friend WithEvents _fahrenheitRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _celsiusRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _calibrationSettingsSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents _calibrationTableGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' With AllowUserToAddRows on, Rows.Count includes the empty new row at the bottom, whose
    ''' IsNewRow is True and whose cells hold Nothing, so a loop over 0 to Rows.Count - 1 reaches
    ''' it. CellValueChanged fires when an edit is committed, not on each keystroke. Both points
    ''' hold for _cutPointsGridView as well.
    ''' </summary>
    Friend WithEvents _calibrationGridView As System.Windows.Forms.DataGridView
    Friend WithEvents _fileInfoTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _fileInfoProcedureGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _procedureFilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _procedureFilePathLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Series and ChartAreas in the chart are looked up by name or by index. Asking for a name that
    ''' is not in the collection throws, so names used in code must match those given in the
    ''' designer.
    ''' </summary>
    Friend WithEvents _resultsChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents _procedureFileCreatedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _procedureFileCreatedLabel As System.Windows.Forms.Label
    Friend WithEvents _fileInfoSampleGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _sampleFileCreatedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _sampleFileCreatedLabel As System.Windows.Forms.Label
    Friend WithEvents _sampleFilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _sampleFilePathLabel As System.Windows.Forms.Label
    Friend WithEvents _fileInfoCalibrantGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _calibrantFileCreatedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _calibrantFileCreatedLabel As System.Windows.Forms.Label
    Friend WithEvents _calibrantFilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _calibrantFilePathLabel As System.Windows.Forms.Label
    Friend WithEvents _fileInfoBlankGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _blankFileCreatedBox As System.Windows.Forms.TextBox
    Friend WithEvents _blankFileCreatedLabel As System.Windows.Forms.Label
    Friend WithEvents _blankFilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _blankFilePathLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Items added to a menu's DropDownItems at run time stay until they are removed. Rebuilding a
    ''' recent-files list means clearing DropDownItems first, or the old entries pile up beneath the
    ''' new ones.
    ''' </summary>
    Friend WithEvents _newProcedureFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _openProcedureFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _closeProcedureMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _saveProcedureMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _saveProcedureAsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _recentProcedureFilesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _procedureMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _closeSampleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _recentSampleFilesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sampleMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _saveResultsToSdfMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _openSdfMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sdfMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _printAnalysisReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _showAnalysisReportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _saveAnalysisReportToPdfMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _reportMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _exitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _openSampleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _firstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _calibrationAreaRejectLabel As System.Windows.Forms.Label
    Friend WithEvents _calibrationAreaRejectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _viewCalibrationCurveButton As System.Windows.Forms.Button
    Friend WithEvents _calibrationChartSelectionLabel As System.Windows.Forms.Label
    Friend WithEvents _calibrationChartSelectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _saveAsActiveRtMixButton As System.Windows.Forms.Button
    Friend WithEvents _printChartButton As System.Windows.Forms.Button
    Friend WithEvents _sharedToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents _overlaySecondaryRtMixCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _overlayNewRtMixCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _overlayActiveRtMixCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _optionsMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Setting a Label's Text during a long loop on the UI thread changes the property at once, but
    ''' the label repaints only when window messages are processed. Calling Refresh or Update forces
    ''' the repaint in between.
    ''' </summary>
    Friend WithEvents _feedbackLabel As System.Windows.Forms.Label
    Friend WithEvents _showChartLegendButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Both file dialogs are reused objects. FileName, InitialDirectory and Filter keep whatever
    ''' the last ShowDialog call left in them unless reset before the next one. A cancelled dialog
    ''' returns DialogResult.Cancel and leaves FileName as it was.
    ''' </summary>
    Friend WithEvents _fileSaveDialog As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' A Button has no checked state of its own. The on or off state behind each of these toggle
    ''' buttons has to be kept in a field, and the button's text or appearance updated to match
    ''' whenever that state changes.
    ''' </summary>
    Friend WithEvents _showBlankToggleButton As System.Windows.Forms.Button
    Friend WithEvents _showUncorrectedSampleToggleButton As System.Windows.Forms.Button
    Friend WithEvents _showMaterialLinesToggleButton As System.Windows.Forms.Button
    Friend WithEvents _closeSampleButton As System.Windows.Forms.Button
    Friend WithEvents _openSampleButton As System.Windows.Forms.Button
    Friend WithEvents _blankSettingsSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents _reloadSavedBlankSettingsButton As System.Windows.Forms.Button
    Friend WithEvents _applyBlankChangesButton As System.Windows.Forms.Button
    Friend WithEvents _blankFileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _clearBlankFileButton As System.Windows.Forms.Button
    Friend WithEvents _selectBlankFileButton As System.Windows.Forms.Button
    Friend WithEvents _blankFileNameLabel As System.Windows.Forms.Label
    Friend WithEvents _autoReplaceBlankFileCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _autoCorrectBlankForBleedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _foldersEditLocationsGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Integer.TryParse with default arguments rejects "12.0" and "1e2", both of which
    ''' Double.TryParse accepts. The parse chosen for each box therefore decides which inputs count
    ''' as valid.
    ''' </summary>
    Friend WithEvents _blankMaximumNumberOfPeaksTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _blankMaximumNumberOfPeaksLabel As System.Windows.Forms.Label
    Friend WithEvents _printBlankQcReportCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _abortAutoReplaceBlankCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _qcBlankTotalPeakAreaLabel As System.Windows.Forms.Label
    Friend WithEvents _qcBlankTotalPeakAreaPassedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _qcBlankTotalNumberOfPeaksPassedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _qcBlankActualPeakAreaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _qcBlankActualNumberOfPeaksTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _setBlankMaxFromActualsButton As System.Windows.Forms.Button
    Friend WithEvents _blankMaximumAllowedPeakAreaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _blankMaximumAllowedPeakAreaLabel As System.Windows.Forms.Label
    Friend WithEvents _subtractBlankFromSampleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _qcBlankHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents _showGridLinesToggleButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Each axis has its own ScaleView. Resetting the zoom on AxisX leaves any zoom on AxisY in
    ''' place, and the reverse.
    ''' </summary>
    Friend WithEvents _chartUnzoomAxisXButton As System.Windows.Forms.Button
    Friend WithEvents _chartUnzoomAxisYButton As System.Windows.Forms.Button
    Friend WithEvents _exclusionsSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents _reloadSavedExclusionsButton As System.Windows.Forms.Button
    Friend WithEvents _applyExclusionsChangesButton As System.Windows.Forms.Button
    Friend WithEvents _exclusionsGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' _addExclusionRangeWithMouseCheckBox and _addQuenchRangeWithMouseCheckBox are plain check
    ''' boxes. Unlike radio buttons, nothing stops both from being checked at once.
    ''' </summary>
    Friend WithEvents _addExclusionRangeWithMouseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _clearAllExclusionsButton As System.Windows.Forms.Button
    Friend WithEvents _removeSelectedExclusionsButton As System.Windows.Forms.Button
    Friend WithEvents _addExclusionToListButton As System.Windows.Forms.Button
    Friend WithEvents _exclusionsEndTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _exclusionsEndTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _exclusionsStartTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _exclusionsStartTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _cutPointsSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents _reloadSavedCutPointsButton As System.Windows.Forms.Button
    Friend WithEvents _applyCutPointsChangesButton As System.Windows.Forms.Button
    Friend WithEvents _cutPointsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _cutPointsTotalPercentLabel As System.Windows.Forms.Label
    Friend WithEvents _cutPointsTotalPercentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _insertCutPointRowAfterButton As System.Windows.Forms.Button
    Friend WithEvents _insertCutPointRowBeforeButton As System.Windows.Forms.Button
    Friend WithEvents _deleteCutPointRowsButton As System.Windows.Forms.Button
    Friend WithEvents _addCutPointRowButton As System.Windows.Forms.Button
    Friend WithEvents _cutPointsSizeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _cutPointsSizeLabel As System.Windows.Forms.Label
    Friend WithEvents _startCutPointsAtDegZeroCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _generateCutPointsButton As System.Windows.Forms.Button
    Friend WithEvents _cutPointsEndTempTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _cutPointsEndTempLabel As System.Windows.Forms.Label
    Friend WithEvents _cutPointsStartTempTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _cutPointsStartTempLabel As System.Windows.Forms.Label
    Friend WithEvents _closeProcedureButton As System.Windows.Forms.Button
    Friend WithEvents _openProcedureButton As System.Windows.Forms.Button
    Friend WithEvents _makeDefaultProcedureButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Removing selected rows from a ListView shifts later indices down. With items 2 and 3
    ''' selected, removing index 2 moves the old item 3 to index 2, so removal has to run from the
    ''' highest index to the lowest, or over a copied list of the items. SelectedIndexChanged can
    ''' fire twice when the selection moves, once for the deselect and once for the select.
    ''' </summary>
    Friend WithEvents _exclusionsListView As System.Windows.Forms.ListView
    ''' <summary>
    ''' ListViewItem.SubItems(0) is the item's own Text. The text under the second column in the
    ''' Columns collection is therefore SubItems(1).
    ''' </summary>
    Friend WithEvents _startTimeColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _endTimeColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _saveProcedureButton As System.Windows.Forms.Button
    Friend WithEvents _openSettingsButton As System.Windows.Forms.Button
    Friend WithEvents _calculateSampleResultsButton As System.Windows.Forms.Button
    Friend WithEvents _resetEomButton As System.Windows.Forms.Button
    Friend WithEvents _resetSomButton As System.Windows.Forms.Button
    Friend WithEvents _minValidSampleAreaLabel As System.Windows.Forms.Label
    Friend WithEvents _minValidSampleAreaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _eomForceCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _eomSearchCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _somForceCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _somSearchCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _bpResultsFbpTempTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpResultsFbpLabel As System.Windows.Forms.Label
    Friend WithEvents _bpResultsIbpTempTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpResultsIbpLabel As System.Windows.Forms.Label
    Friend WithEvents _bpResultsCorrectedAreaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpResultsUncorrectedAreaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpResultsBaselineZeroTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpResultsBaselineZeroLabel As System.Windows.Forms.Label
    Friend WithEvents _bpResultsUncorrectedAreaLabel As System.Windows.Forms.Label
    Friend WithEvents _bpResultsCorrectedAreaLabel As System.Windows.Forms.Label
    Friend WithEvents _showBpCurveToggleButton As System.Windows.Forms.Button
    Friend WithEvents _estdSettingsSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents _reloadSavedEstdSettingsButton As System.Windows.Forms.Button
    Friend WithEvents _applyEstdChangesButton As System.Windows.Forms.Button
    Friend WithEvents _estdSettingsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _estdStartSearchTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _estdStartSearchTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _clearEstdFileButton As System.Windows.Forms.Button
    Friend WithEvents _selectEstdFileButton As System.Windows.Forms.Button
    Friend WithEvents _estdFileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _estdFileLabel As System.Windows.Forms.Label
    Friend WithEvents _estdSolventWeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _estdSampleWeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _estdResponseFactorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _estdSolventWeightLabel As System.Windows.Forms.Label
    Friend WithEvents _estdSampleWeightLabel As System.Windows.Forms.Label
    Friend WithEvents _estdResponseFactorLabel As System.Windows.Forms.Label
    Friend WithEvents _autoCalculateEstdResponseFactorCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _estdResponseFactorHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents _bpDistributionTemperatureTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpDistributionTemperatureLabel As System.Windows.Forms.Label
    Friend WithEvents _estdMaterialBalanceGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _estdMaterialBalanceLabel As System.Windows.Forms.Label
    Friend WithEvents _forceMatBalGreaterThanPercentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _forceTo100IfMatBalCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _forceMatBalTo100RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _useCalculatedMatBalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _estdEndOfMaterialTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _estdEndOfMaterialLabel As System.Windows.Forms.Label
    Friend WithEvents _estdStartOfMaterialTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _estdStartOfMaterialLabel As System.Windows.Forms.Label
    Friend WithEvents _estdTotalAreaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _estdTotalAreaLabel As System.Windows.Forms.Label
    Friend WithEvents _estdMaterialBalanceHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents _lockEomCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _lockSomCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _resultsAndWarningsTabControl As System.Windows.Forms.TabControl
    Friend WithEvents _resultsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _bpResultsTempToggleCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' ListView columns and sub-items are shown only when View is Details. In the other views only
    ''' each item's text appears.
    ''' </summary>
    Friend WithEvents _bpResultsListView As System.Windows.Forms.ListView
    Friend WithEvents _percentOffColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _temperatureColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _warningsTabPage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Adding many ListView items one at a time repaints the list after each addition. Wrapping the
    ''' additions in BeginUpdate and EndUpdate, or using AddRange, paints once.
    ''' </summary>
    Friend WithEvents _resultsWarningsListView As System.Windows.Forms.ListView
    Friend WithEvents _warningsColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _warningsHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents _resultsHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents _bpResultsPctResidueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpResultsPctRecoveryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _estdCalibrantsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _estdCalibrantsLabel As System.Windows.Forms.Label
    Friend WithEvents _estdSetTempAtRtTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _rgoSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents _reloadSavedRgoSettingsButton As System.Windows.Forms.Button
    Friend WithEvents _applyRgoChangesButton As System.Windows.Forms.Button
    Friend WithEvents _rgoLabel As System.Windows.Forms.Label
    Friend WithEvents _rgoResultsListView As System.Windows.Forms.ListView
    Friend WithEvents _rgoPercentOffColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _averageTempColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _validWindowColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _analysisTempColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _varianceColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _passFailColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _rgoQcReportButton As System.Windows.Forms.Button
    Friend WithEvents _rgoScoreTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _rgoScoreLabel As System.Windows.Forms.Label
    Friend WithEvents _rgoSampleFilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _rgoSampleFilePathLabel As System.Windows.Forms.Label
    Friend WithEvents _showTrueZeroToggleButton As System.Windows.Forms.Button
    Friend WithEvents _quenchRangesSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents _reloadSavedQuenchSettingsButton As System.Windows.Forms.Button
    Friend WithEvents _applyQuenchChangesButton As System.Windows.Forms.Button
    Friend WithEvents _autoQuenchCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _quenchAutomaticGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _clearAllAutoQuenchButton As System.Windows.Forms.Button
    Friend WithEvents _quenchAutoThresholdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _quenchAutoThresholdLabel As System.Windows.Forms.Label
    Friend WithEvents _quenchAutoFactorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _quenchAutoFactorLabel As System.Windows.Forms.Label
    Friend WithEvents _quenchAutoEndTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _quenchAutoEndTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _quenchAutoStartTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _quenchAutoStartTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _quenchRangesGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _quenchFactorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _quenchFactorLabel As System.Windows.Forms.Label
    Friend WithEvents _quenchListView As System.Windows.Forms.ListView
    Friend WithEvents _quenchStartColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _quenchEndColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _quenchFactorColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _quenchAutoColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _addQuenchRangeWithMouseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _clearAllQuenchRangesButton As System.Windows.Forms.Button
    Friend WithEvents _removeSelectedQuenchRangesButton As System.Windows.Forms.Button
    Friend WithEvents _addQuenchRangeToListButton As System.Windows.Forms.Button
    Friend WithEvents _quenchEndTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _quenchEndTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _quenchStartTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _quenchStartTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _autoHighlightCalPeakCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _recalcEstdResponseFactorButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Cells in a DataGridViewTextBoxColumn hold strings by default, so sorting such a column
    ''' orders text and puts "10" before "9". Numbers read from these cells need an explicit parse,
    ''' and an untouched cell holds Nothing.
    ''' </summary>
    Friend WithEvents _cutPointsGridView As System.Windows.Forms.DataGridView
    Friend WithEvents _clearAllCutPointsButton As System.Windows.Forms.Button
    Friend WithEvents _cutPointsTableStatusLabel As System.Windows.Forms.Label
    Friend WithEvents _showCutsInsideOtherCutsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _cutPointsTableGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _cutPointsStatusHintLabel As System.Windows.Forms.Label
    Friend WithEvents _cutPointsColumnHintLabel As System.Windows.Forms.Label
    Friend WithEvents _cutPointsHintLabel3 As System.Windows.Forms.Label
    Friend WithEvents _cutPointsHintLabel2 As System.Windows.Forms.Label
    Friend WithEvents _cutPointsHintLabel1 As System.Windows.Forms.Label
    ''' <summary>
    ''' As with the calibration grid columns, the grid and DisplayIndex set the on-screen order
    ''' here, not these declarations.
    ''' </summary>
    Friend WithEvents _numberTextColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _cutStartColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _cutEndColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _cutTempColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _timeAtStartTempColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _timeAtEndTempColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _weightPercentColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _cutPointsTempUnitsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _cutPointsTempUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents _bpResultsTotalRecoveryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpResultsTotalRecoveryLabel As System.Windows.Forms.Label
    Friend WithEvents _importCutPointsFromFileButton As System.Windows.Forms.Button
    Friend WithEvents _exportCutPointsToFileButton As System.Windows.Forms.Button
    Friend WithEvents _resetCalibrationComponentsButton As System.Windows.Forms.Button
    Friend WithEvents _openSecondRtMixButton As System.Windows.Forms.Button
    Friend WithEvents _removeCalibrationComponentsButton As System.Windows.Forms.Button
    Friend WithEvents _addCalibrationComponentsButton As System.Windows.Forms.Button
    Friend WithEvents _selectNewRtMixFileButton As System.Windows.Forms.Button
    Friend WithEvents _newRtMixFileLabel As System.Windows.Forms.Label
    Friend WithEvents _calibrationLastUpdateLabel As System.Windows.Forms.Label
    Friend WithEvents _estdFinalElutionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _estdFinalElutionLabel1 As System.Windows.Forms.Label
    Friend WithEvents _estdFinalElutionLabel2 As System.Windows.Forms.Label
    Friend WithEvents _procedureFileModifiedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _procedureFileModifiedLabel As System.Windows.Forms.Label
    Friend WithEvents _blankFileModifiedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _blankFileModifiedLabel As System.Windows.Forms.Label
    Friend WithEvents _calibrantFileModifiedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _calibrantFileModifiedLabel As System.Windows.Forms.Label
    Friend WithEvents _sampleFileModifiedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _sampleFileModifiedLabel As System.Windows.Forms.Label
    Friend WithEvents _showReportButton As System.Windows.Forms.Button
    Friend WithEvents _bpResultsTempUnitsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpResultsTempUnitsLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Control.Visible reads False while any parent is hidden, even right after it is set True.
    ''' _bpExtrapolatedWarningLabel.Visible therefore reports whether the label can currently be
    ''' seen, not the value last assigned to it.
    ''' </summary>
    Friend WithEvents _bpExtrapolatedWarningLabel As System.Windows.Forms.Label
    Friend WithEvents _createOutputFilesButton As System.Windows.Forms.Button
    Friend WithEvents _globalUserApplicationsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _procedureUserApplicationsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _printReportButton As System.Windows.Forms.Button
    Friend WithEvents _exitButton As System.Windows.Forms.Button
    Friend WithEvents _assignTheoretical7096Button As System.Windows.Forms.Button
    Friend WithEvents _assignExperimental7096Button As System.Windows.Forms.Button
    Friend WithEvents _correlationsEditorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _referenceGasOilEditorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _componentLibraryEditorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sampleTypesEditorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _analysisSampleTypeLabel As System.Windows.Forms.Label
    Friend WithEvents _sampleTypeTemperaturesToggleButton As System.Windows.Forms.Button
    Friend WithEvents _analysisInfoLabel As System.Windows.Forms.Label
    Friend WithEvents _noackFactorCalculatorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _firstMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _secondMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _editSampleSolventWeightsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _thirdMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _extractBlankFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _extractRtMixFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _extractEstdFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _extractSampleFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _blankQcReportButton As System.Windows.Forms.Button
    Friend WithEvents _autoReplaceRtMixFileCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _calibrationShowReportButton As System.Windows.Forms.Button
    Friend WithEvents _procedureConfigFileEditorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _applicationOptionsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fourthMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _fileViewerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fifthMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _saveSdfButton As System.Windows.Forms.Button
    Friend WithEvents _helpAboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _helpUserManualMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _calibrationQcButton As System.Windows.Forms.Button
    Friend WithEvents _ibpFbpDefinitionsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _ibpFbpDefinitionsLabel As System.Windows.Forms.Label
    Friend WithEvents _ibpDefinitionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _ibpDefinitionLabel As System.Windows.Forms.Label
    Friend WithEvents _fbpDefinitionLabel As System.Windows.Forms.Label
    Friend WithEvents _fbpDefinitionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _fbpDefinitionHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents _sdfOpenedLabel As System.Windows.Forms.Label
    Friend WithEvents _startUpHintLabel As System.Windows.Forms.Label
    Friend WithEvents _setEomAtFetButton As System.Windows.Forms.Button
    Friend WithEvents _setEomAtFetHintLabel As System.Windows.Forms.Label
    Friend WithEvents _setEomAtFetInfoLabel As System.Windows.Forms.Label
    Friend WithEvents _bpResultsSolventWeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpResultsSampleWeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _overlayRtMixToggleButton As System.Windows.Forms.Button
    Friend WithEvents _bpResultsSampleHertzLabel As System.Windows.Forms.Label
    Friend WithEvents _bpResultsSampleHertzTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _recentSdfFilesMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' On screen, column order comes from the order columns are added to the grid and from their
    ''' DisplayIndex, not from these declarations. Code that reads cells by position must follow the
    ''' grid's Columns collection.
    ''' </summary>
    Friend WithEvents _peakNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BpFColumnProperty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BpCColumnProperty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RetentionTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _windowColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _weightColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _volumeColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RfValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RmrValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MolecularWeight As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _densityColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _areaColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _signalColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _peakHeightColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _peakWidthColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _retentionTimeAtMaxSignalColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _isAssignedColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents _bpResultsTempToggleInfoLabel As System.Windows.Forms.Label
    Friend WithEvents _helpLogsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _errorLogMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _messageLogMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _traceLogMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _appearanceMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _automationLogMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _cutPointsByCarbonNumberEditorButton As System.Windows.Forms.Button
    Friend WithEvents _importCalFromProcButton As System.Windows.Forms.Button
    Friend WithEvents _recentPdfFilesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _recentPdfFilesSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _recentOutputFilesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _recentOutputFilesSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _changeLogMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _estdReferenceButton As System.Windows.Forms.Button
    Friend WithEvents _calibrationShortCutKeysGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _clearComponentLabel As System.Windows.Forms.Label
    Friend WithEvents _assignComponentLabel As System.Windows.Forms.Label
    Friend WithEvents _assignPeaksForwardLabel As System.Windows.Forms.Label
    Friend WithEvents _setAreaLabel As System.Windows.Forms.Label
    Friend WithEvents _clearPeaksForwardLabel As System.Windows.Forms.Label
    Friend WithEvents _selectNextComponentShortCutLabel As System.Windows.Forms.Label
    Friend WithEvents _selectPreviousComponentShortCutLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' The numbers in these label names play no part in layout. Where each label appears comes from
    ''' its Location and its parent container.
    ''' </summary>
    Friend WithEvents ShortcutLabel95 As System.Windows.Forms.Label
    Friend WithEvents ShortcutLabel94 As System.Windows.Forms.Label
    Friend WithEvents ShortcutLabel93 As System.Windows.Forms.Label
    Friend WithEvents ShortcutLabel92 As System.Windows.Forms.Label
    Friend WithEvents ShortcutLabel91 As System.Windows.Forms.Label
    Friend WithEvents ShortcutLabel90 As System.Windows.Forms.Label
    Friend WithEvents ShortcutLabel89 As System.Windows.Forms.Label
    Friend WithEvents ShortcutLabel96 As System.Windows.Forms.Label

    ''' <summary>
    ''' Application.DoEvents processes pending messages in the middle of a handler. Another handler,
    ''' or the same one, can therefore run while a flag such as _isRefreshing, set by the outer
    ''' call, is still True.
    ''' </summary>
    Private _isRefreshing As Boolean
    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private _retryCount As Integer
    ''' <summary>
    ''' Until assigned this holds Date.MinValue. Now minus it is a very large TimeSpan, so any
    ''' elapsed-time check passes on first use.
    ''' </summary>
    Private _lastRefreshTime As Date

End Class
