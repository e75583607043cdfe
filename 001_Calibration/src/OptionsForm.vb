' Declares the controls and private state of a Windows Forms options dialog, whose tab pages are
' named for analysis, chart, folder and file, user application and report settings. Every control
' field is Friend WithEvents. Handlers bound with Handles clauses therefore follow whatever
' instance a field holds, and any code in the same assembly can read or replace these controls.
' The private fields at the end hold dialog state in plain values and string-keyed dictionaries,
' and each starts as Nothing, False, zero or Color.Empty until assigned. Option Strict On with
' Option Infer Off means every variable needs an As clause and every narrowing conversion, such as
' String to Integer, must be written out.
Option Strict On
Option Explicit On
Option Infer Off

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public NotInheritable Class OptionsForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The SplitContainer offers two panels around a movable splitter; which controls sit in which
    ''' panel depends on each control's Parent, not on the order of these declarations.
    ''' </summary>
    Friend WithEvents _splitContainer As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Only the selected page of _optionsTabs is visible at a time; SelectedIndex reads -1 when the
    ''' control holds no pages, so code that indexes TabPages with it has to allow for that.
    ''' </summary>
    Friend WithEvents _optionsTabs As System.Windows.Forms.TabControl
    ''' <summary>
    ''' Each page is a field of its own, so code can select it directly through SelectedTab without
    ''' knowing its index.
    ''' </summary>
    Friend WithEvents _analysisSettingsPage As System.Windows.Forms.TabPage
    Friend WithEvents _chartSettingsPage As System.Windows.Forms.TabPage
    Friend WithEvents _folderAndFileSettingsPage As System.Windows.Forms.TabPage
    Friend WithEvents _userApplicationSettingsPage As System.Windows.Forms.TabPage
    Friend WithEvents _reportSettingsPage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Setting Enabled to False on a GroupBox disables every control inside it while leaving their
    ''' own Enabled values untouched, so enabling the group again restores them as they were.
    ''' </summary>
    Friend WithEvents _analysisDefaultProcedureFileGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Cancel and close are two separate Button fields; a Button whose DialogResult property is set
    ''' to anything but None closes a modally shown form when clicked.
    ''' </summary>
    Friend WithEvents _cancelButton As System.Windows.Forms.Button
    Friend WithEvents _analysisProcessingGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' TextBox.Text is always a String, so under Option Strict On a value such as the point count
    ''' difference needs an explicit parse before numeric use; Double.TryParse on "abc" returns
    ''' False and leaves the number at 0.
    ''' </summary>
    Friend WithEvents _analysisBlankAndSamplePointCountDifferenceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _analysisBlankAndSamplePointCountDifferenceLabel As System.Windows.Forms.Label
    Friend WithEvents _analysisMinimumRunTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _analysisMinimumRunTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _analysisManuallyRecalculateAfterSomEomCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _analysisDoNotAllowManualSomEomCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Fahrenheit and Celsius are two independent CheckBoxes, not radio buttons, so nothing in the
    ''' control type stops both being checked or both cleared; any one-of-two rule has to come from
    ''' code that handles their events.
    ''' </summary>
    Friend WithEvents _analysisDefaultTemperatureFahrenheitCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _analysisDefaultTemperatureCelsiusCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _analysisAutoLoadDefaultProcedureCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _analysisClearInitialProcedureButton As System.Windows.Forms.Button
    Friend WithEvents _analysisSelectInitialProcedureButton As System.Windows.Forms.Button
    Friend WithEvents _analysisInitialProcedurePathTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK only when the user confirms; after Cancel,
    ''' ColorDialog.Color keeps whatever it held before, so reading it without checking the result
    ''' picks up a stale colour.
    ''' </summary>
    Friend WithEvents _openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _colorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents _chartsAnnotationOptionsGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal bounded by Minimum and Maximum (0 and 100 unless changed);
    ''' assigning 120 in code with Maximum 100 throws ArgumentOutOfRangeException, while 120 typed
    ''' into the box is pulled back to 100 on validation.
    ''' </summary>
    Friend WithEvents _chartsPeakTextSizeNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _chartsPeakAreaLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Each colour row pairs a caption Label with a second Label whose name ends in ColorLabel;
    ''' fifteen such ColorLabel fields are declared, against only seven Color fields below.
    ''' </summary>
    Friend WithEvents _chartLineColorsGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Only three series get a visible CheckBox among these declarations: blank, corrected sample
    ''' and uncorrected sample.
    ''' </summary>
    Friend WithEvents _chartsBlankVisibleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _chartsBlankLineColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsBlankLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsActiveRtMixLineColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsActiveRtMixLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsBoilingPointCurveLineColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsBoilingPointCurveLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsExternalStandardLineColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsExternalStandardLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsCorrectedSampleVisibleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _chartsCorrectedSampleLineColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsCorrectedSampleLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsUncorrectedSampleVisibleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _chartsUncorrectedSampleLineColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsUncorrectedSampleLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsNewSecondaryRtMixLineColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsNewSecondaryRtMixLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsNewPrimaryRtMixLineColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsNewPrimaryRtMixLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsExclusionAreaFillColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsExclusionsLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsCutPointAreaFillColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsCutPointsLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsQuenchFactorAreaFillColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsQuenchLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' The apply buttons are five distinct fields, one per page name; a single handler that lists
    ''' several of them in its Handles clause receives the clicked one as sender.
    ''' </summary>
    Friend WithEvents _analysisApplyChangesButton As System.Windows.Forms.Button
    Friend WithEvents _chartsApplyChangesButton As System.Windows.Forms.Button
    Friend WithEvents _foldersLocationsGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' ListBox.SelectedIndex is -1 with no selection, and removing an item shifts the index of
    ''' every item after it, so an index held from before a removal can point at the wrong entry.
    ''' </summary>
    Friend WithEvents _foldersLocationsListBox As System.Windows.Forms.ListBox
    Friend WithEvents _chartsTitleOptionsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _chartsShowCdfPathCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _chartsShowCdfPathOnBlankCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _chartsShowCdfPathOnSampleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _foldersApplyChangesButton As System.Windows.Forms.Button
    Friend WithEvents _foldersResultsLocationButton As System.Windows.Forms.Button
    Friend WithEvents _foldersResultsLocationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _foldersReportsLocationButton As System.Windows.Forms.Button
    Friend WithEvents _foldersReportsLocationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _foldersProceduresLocationButton As System.Windows.Forms.Button
    Friend WithEvents _foldersProceduresLocationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _fileNameOptionsGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' RadioButtons with AutoCheck on clear their siblings in the same parent, so these eleven
    ''' file-name patterns (ten here plus _sampleNameGcFileNameMmddyyyyRadio further down) act as
    ''' one choice only while they share a container.
    ''' </summary>
    Friend WithEvents _yyyymmddHhmmGcFileNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _mmddyyyyHhmmGcFileNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _mmddyyyyGcFileNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _gcFileNameMmddyyyyHhmmRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _gcFileNameMmddyyyyRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _yyyymmddHhmmSampleNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _mmddyyyyHhmmSampleNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _mmddyyyySampleNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _sampleNameMmddyyyyHhmmRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _sampleNameMmddyyyyRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _editLocationsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _editLocationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _addLocationButton As System.Windows.Forms.Button
    Friend WithEvents _removeLocationButton As System.Windows.Forms.Button
    Friend WithEvents _feedbackLabel As System.Windows.Forms.Label
    Friend WithEvents _folderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    ''' <summary>
    ''' ErrorProvider only shows an icon and tooltip beside the control passed to SetError; it
    ''' neither blocks focus changes nor stops the form closing, so any blocking has to come from
    ''' validation code.
    ''' </summary>
    Friend WithEvents _errorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents _createResultAndReportSubFoldersCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _renameLocationButton As System.Windows.Forms.Button
    Friend WithEvents _closeButton As System.Windows.Forms.Button
    Friend WithEvents UserApplications As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The four parameter pages repeat one set of controls: an extension group and text box, a
    ''' format group, an other text box, and radio buttons for no parameter, sample file name,
    ''' sample name, standard and detailed CSV output and other.
    ''' </summary>
    Friend WithEvents _userApplicationsParametersTabControl As System.Windows.Forms.TabControl
    Friend WithEvents _parameter1Page As System.Windows.Forms.TabPage
    Friend WithEvents _parameter2Page As System.Windows.Forms.TabPage
    Friend WithEvents _parameter3Page As System.Windows.Forms.TabPage
    Friend WithEvents _parameter4Page As System.Windows.Forms.TabPage
    Friend WithEvents _uniqueIdNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _menuItemTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _userApplicationsFileNameButton As System.Windows.Forms.Button
    Friend WithEvents _userApplicationsFileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _parameter1NewFileExtensionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _parameter1FormatGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _parameter1OtherTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _parameter1OtherRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter1CsvStandardOutputRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter1SampleNameRadio As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Pages 2 to 4 each declare a ResultFileNameRadio, while in page 1's run of declarations that
    ''' slot holds FileSelector; page 3's standard CSV radio is named _csvStandardOutputRadio, so a
    ''' search by the _parameterN prefix misses both.
    ''' </summary>
    Friend WithEvents FileSelector As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter1SampleFileNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter1NoParameterRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _userApplicationsApplyChangesButton As System.Windows.Forms.Button
    Friend WithEvents _commandLinePreviewTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _saveSimdisPdfReportCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _userApplications6Button As System.Windows.Forms.Button
    Friend WithEvents _userApplications5Button As System.Windows.Forms.Button
    Friend WithEvents _userApplications4Button As System.Windows.Forms.Button
    Friend WithEvents _userApplications3Button As System.Windows.Forms.Button
    Friend WithEvents _userApplications2Button As System.Windows.Forms.Button
    Friend WithEvents _userApplications1Button As System.Windows.Forms.Button
    Friend WithEvents _clearSettingsButton As System.Windows.Forms.Button
    Friend WithEvents _reportingDefaultsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _setCustomPercentOffButton As System.Windows.Forms.Button
    Friend WithEvents _reverseTempIntervalTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _showTempValuesBelowFirstCompTempCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' With nothing chosen, ComboBox.SelectedIndex is -1 and SelectedItem is Nothing; SelectedItem
    ''' is typed Object, so under Option Strict On it needs an explicit conversion such as CStr
    ''' before use as text.
    ''' </summary>
    Friend WithEvents _d1160ModelsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _d86ModelsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _d1160CorrelationModelCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _d86CorrelationModelCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _fileNameFullPathsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _materialLinesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _noackCalculationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _simdisCurveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _chromatogramCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _cutPointsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _reverseFinalPercentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _reverseInitialPercentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _bpVsPercentOffCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _percentOffVsBpCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Value is Decimal, so an Integer copy count needs an explicit conversion; CInt rounds halves
    ''' to even, turning 2.5 into 2 and 3.5 into 4.
    ''' </summary>
    Friend WithEvents _printCopiesNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _outputFileSettingsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _stripDateTimeFromFileNameCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _saveForMergeAnalysisCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _saveEvery1PercentOffCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _saveDetectorSignalValuesDetailedCsvCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _saveResultsDetailedCsvCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _saveResultsCsvCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _saveResultsAsciiCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _clearLimsDownloadFolderButton As System.Windows.Forms.Button
    Friend WithEvents _selectLimsDownloadFolderButton As System.Windows.Forms.Button
    Friend WithEvents _limsDownloadFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _reportsApplyChangesButton As System.Windows.Forms.Button
    Friend WithEvents _chartsMaterialLinesColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsMaterialLabel As System.Windows.Forms.Label
    Friend WithEvents _foldersMruLimitLabel As System.Windows.Forms.Label
    Friend WithEvents _foldersMruLimitNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _chartsPeakAreaFillColorLabel As System.Windows.Forms.Label
    Friend WithEvents _cdfLocationButton As System.Windows.Forms.Button
    Friend WithEvents _cdfLocationBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The increment is entered as text, and culture-sensitive parsing changes its meaning:
    ''' Double.Parse("0.5") gives 5 under a culture where the comma is the decimal separator and the
    ''' dot groups thousands.
    ''' </summary>
    Friend WithEvents _percentOffIncrementTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _customPercentOffsAppliedLabel As System.Windows.Forms.Label
    Friend WithEvents _clearCustomPercentOffsButton As System.Windows.Forms.Button
    Friend WithEvents _percentOffResolutionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _saveReversePercentOffsDetailedCsvCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' If these Decimal values are used as digit counts with Math.Round, note that its default
    ''' midpoint rule rounds to even, so Math.Round(1.25, 1) gives 1.2 rather than 1.3.
    ''' </summary>
    Friend WithEvents _tempPrecisionNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _reportPrecisionNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _chartsIbpLineColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsIbpLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsFbpLineColorLabel As System.Windows.Forms.Label
    Friend WithEvents _chartsFbpLabel As System.Windows.Forms.Label
    Friend WithEvents _parameter1FileExtensionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _parameter2FileExtensionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _parameter2NewFileExtensionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _parameter2FormatGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _parameter2OtherTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _parameter2OtherRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter2CsvStandardOutputRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter2SampleNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter2ResultFileNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter2SampleFileNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter2NoParameterRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter3FileExtensionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _parameter3NewFileExtensionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _parameter3FormatGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _parameter3OtherTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _parameter3OtherRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _csvStandardOutputRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter3SampleNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter3ResultFileNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter3SampleFileNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter3NoParameterRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter4FileExtensionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _parameter4NewFileExtensionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _parameter4FormatGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _parameter4OtherTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _parameter4OtherRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter4CsvStandardOutputRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter4SampleNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter4ResultFileNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter4SampleFileNameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter4NoParameterRadio As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' These radios come in pairs, procedure or global level and print or auto-run; each pair is
    ''' exclusive only within its own parent, and two pairs placed in one container would merge into
    ''' a single four-way choice.
    ''' </summary>
    Friend WithEvents _procedureLevelRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _globalLevelRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _printSimdisReportRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _autoRunAfterReportRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter1CsvDetailedOutputRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter2CsvDetailedOutputRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter3CsvDetailedOutputRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _parameter4CsvDetailedOutputRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _userApplicationsEnabledCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _foldersLogSettingsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _errorLoggingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _traceLoggingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _messageLoggingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _d3828FlashCalculationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _d93FlashCalculationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _d56FlashCalculationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _movCalculationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _analysisCodesGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _automationCodesInfoLabel As System.Windows.Forms.Label
    Friend WithEvents _estdCodesLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' The code boxes hold free text; splitting "A, B" on a comma with String.Split yields "A" and
    ''' " B", keeping the space unless each part is trimmed.
    ''' </summary>
    Friend WithEvents _estdCodesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _referenceCodesLabel As System.Windows.Forms.Label
    Friend WithEvents _referenceCodesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _rtMixCodesLabel As System.Windows.Forms.Label
    Friend WithEvents _rtMixCodesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _blankCodesLabel As System.Windows.Forms.Label
    Friend WithEvents _blankCodesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _d7169SetEomAtFetCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _showWarningsByDefaultCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _automatedFileOptionsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _createAutomatedSampleReportPdfsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _createAutomatedQcReportPdfsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _createSdfInAutomatedRunModeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _additionalReportsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _distillationCurvesReportCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _qcGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _printEstdCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _printRtMixCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _printRgoCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _printBlankCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _calibrationCurveCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Increment sets the arrow step, separate from Value; with Increment 5, Value 98 and Maximum
    ''' 100, one up-click gives 100, not 103.
    ''' </summary>
    Friend WithEvents _bpCurveMarkerIncrementNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _bpCurveMarkerIncrementLabel As System.Windows.Forms.Label
    Friend WithEvents _d7169IncludeFbpCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _tempsFandCCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _bpDistributionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _setBpDistributionYScaleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _sampleNameGcFileNameMmddyyyyRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _cutPointsByCarbonNumberCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _stripCommaFromDateTimeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _legacyOutputFormatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _legacyOutputFormatLabel As System.Windows.Forms.Label
    Friend WithEvents _carbonNumberCutPointsButton As System.Windows.Forms.Button
    Friend WithEvents _downloadTabToLimsRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _downloadCsvToLimsRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _peakBoxEndsAtChartTopCheckBox As System.Windows.Forms.CheckBox

#Region "Private Class Variables"

    Private _messageCaption As String
    ''' <summary>
    ''' Color is a value type, so each of these fields starts as Color.Empty and is copied on
    ''' assignment; the = operator compares name and known-colour state as well as ARGB, so
    ''' Color.Red and Color.FromArgb(255, 0, 0) are not equal.
    ''' </summary>
    Private _activeColor As Color
    Private _chartColor2 As Color
    Private _isLoading As Boolean
    Private _chartColor3 As Color
    Private _chartColor4 As Color
    Private _chartColor5 As Color
    Private _chartColor6 As Color
    Private _chartColor7 As Color

    ''' <summary>
    ''' These dictionaries are Nothing until constructed. Once built, Add throws ArgumentException
    ''' on a repeated key, indexer assignment overwrites, and reading a missing key through the
    ''' indexer throws KeyNotFoundException, which TryGetValue avoids. Without a comparer argument
    ''' keys are case-sensitive, so "Path" and "path" are two entries.
    ''' </summary>
    Private _defaultValues As Dictionary(Of String, String)
    Private _displayNames As Dictionary(Of String, String)
    Private _fileNameMap As Dictionary(Of String, String)

    ''' <summary>
    ''' The same Dictionary rules hold here; values come back typed as ConfigStore.Entry, so they
    ''' need no cast under Option Strict On.
    ''' </summary>
    Private _parameterMapOne As Dictionary(Of String, ConfigStore.Entry)
    Private _folderSets As Dictionary(Of String, ConfigStore.Entry)

    Private _reportValues As Dictionary(Of String, String)
    Private _reportLabels As Dictionary(Of String, String)

    ''' <summary>
    ''' _retryCount starts at 0; Int32 tops out at 2,147,483,647, and Visual Basic integer
    ''' arithmetic raises OverflowException past that unless overflow checks are turned off for the
    ''' project.
    ''' </summary>
    Private _retryCount As Int32
    ''' <summary>
    ''' Like _isLoading, this Boolean is False on a newly created instance until some code sets it.
    ''' </summary>
    Private _isDirty As Boolean

#End Region

End Class
