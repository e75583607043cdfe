/*
 * Restores a processing object's general and report settings from the global attributes of the
 * netCDF data set held in _rawData, which must already be set. Each setting goes through AttValue,
 * which takes element 0 of the named attribute, and then through AttNumber, AttFlag or AttText,
 * which turn it into a double, a flag that is true only for 1, or text without trailing nulls.
 * When an attribute is missing, the field's present value is passed back, so that setting keeps
 * what it had. The RT mix count is the exception and falls back to 1. LoadReportSettings makes
 * sure a ReportSettings object exists before writing to it, and then hands off to
 * LoadCustomBPList.
 */
using System;
using netCDF_AX;

namespace SDProcLib
{
    public partial class ProcObj : IProcObj, IDisposable
    {
        /// <summary>
        /// Reads back the global attributes that SaveGeneralSettings writes. A setting whose
        /// attribute is absent keeps its current value.
        /// </summary>
        private void LoadGeneralSettings()
        {
            // Every line passes its own field as the fallback and reads no other setting, so the
            // order of these assignments has no effect on the result and a file that lacks some
            // keys changes only the fields whose keys it has.
            _name = AttText("SDSet_name", _name);
            _description = AttText("SDSet_Description", _description);
            // Dates are kept as OLE Automation day numbers. The present date becomes its double
            // for the fallback, and the result goes back through FromOADate, so a stored 1.5 reads
            // as noon on the day after the OLE base day. FromOADate throws for a number outside
            // its supported range.
            _dateCreated = DateTime.FromOADate(AttNumber("SDSet_DateCreated", _dateCreated.ToOADate()));
            _lastEdited = DateTime.FromOADate(AttNumber("SDSet_LastEdited", _lastEdited.ToOADate()));
            _operatorID = AttText("SDSet_OperatorID", _operatorID);
            // Flags must be stored as exactly 1 to read as true. For example, 1 or 1.0 gives true,
            // while 0, 2 or -1 gives false.
            _saveExpected = AttFlag("SDSet_SaveExpected", _saveExpected);
            // Whole-number settings arrive as doubles and are cast to Int32, which truncates
            // toward zero. A stored 2.9 becomes 2, and -1.5 becomes -1.
            _3710ShowRGO = (Int32)AttNumber("SDSet_3710ShowRGO", _3710ShowRGO);
            _manualResponseFactors = (Int32)AttNumber("SDSet_ManualResponseFactors", _manualResponseFactors);
            _subtractBlank = AttFlag("SDSet_SubtractBlank", _subtractBlank);
            _blankFileName = AttText("SDSet_BlankFileName", _blankFileName);
            _refOilName = AttText("SDSet_RefOilName", _refOilName);
            _blankFileComment = AttText("SDSet_BlankFileComment", _blankFileComment);
            _autoReplaceBlank = AttFlag("SDSet_AutoReplaceBlank", _autoReplaceBlank);
            _abortReplaceOnInvalidBlank = AttFlag("SDSet_AbortReplaceOnInvalidBlank", _abortReplaceOnInvalidBlank);
            _printBlankQC = AttFlag("SDSet_PrintBlankQC", _printBlankQC);
            _showTempsBelowCal = AttFlag("SDSet_ShowTempsBelowCal", _showTempsBelowCal);
            _printRTQC = (Int32)AttNumber("SDSet_PrintRTQC", _printRTQC);
            _autoReplaceCal = AttFlag("SDSet_AutoReplaceCal", _autoReplaceCal);
            _isCelsius = AttFlag("SDSet_IsCelsius", _isCelsius);
            _blankMaxPeakCount = (Int32)AttNumber("SDSet_BlankMaxPeakCount", _blankMaxPeakCount);
            // Thresholds, times and weights like this one stay as doubles with no cast, so
            // fractional stored values come through as they are.
            _blankMaxPeakArea = AttNumber("SDSet_BlankMaxPeakArea", _blankMaxPeakArea);
            _forceMatBalThreshold = AttNumber("SDSet_ForceMatBalThreshold", _forceMatBalThreshold);
            _estdLockStartTime = AttNumber("SDSet_ESTDLockStartTime", _estdLockStartTime);
            _estdLockEndTime = AttNumber("SDSet_ESTDLockEndTime", _estdLockEndTime);
            _lockMatStart = (Int32)AttNumber("SDSet_LockMatStart", _lockMatStart);
            _lockMatEnd = (Int32)AttNumber("SDSet_LockMatEnd", _lockMatEnd);
            _endMatLockTime = AttNumber("SDSet_EndMatLockTime", _endMatLockTime);
            _startMatLockTime = AttNumber("SDSet_StartMatLockTime", _startMatLockTime);
            _allowablePercSlope = AttNumber("SDSet_AllowablePercSlope", _allowablePercSlope);
            _estdForcedStart = AttNumber("SDSet_ESTDForcedStart", _estdForcedStart);
            _linkToApplication = (Int32)AttNumber("SDSet_LinkToApplication", _linkToApplication);
            _passCDFToApp = (Int32)AttNumber("SDSet_PassCDFToApp", _passCDFToApp);
            _passASCIIToApp = (Int32)AttNumber("SDSet_PassASCIIToApp", _passASCIIToApp);
            _passCSVToApp = (Int32)AttNumber("SDSet_PassCSVToApp", _passCSVToApp);
            _passXLSToApp = (Int32)AttNumber("SDSet_PassXLSToApp", _passXLSToApp);
            _reportEmailOn = (Int32)AttNumber("SDSet_ReportEmailOn", _reportEmailOn);
            _recipAddress = AttText("SDSet_RecipAddress", _recipAddress);
            _calFileName = AttText("SDSet_CalFileName", _calFileName);
            _rtAreaFileName = AttText("SDSet_RTAreaFileName", _rtAreaFileName);
            _passASCIIToEmail = (Int32)AttNumber("SDSet_PassASCIIToEmail", _passASCIIToEmail);
            _passCSVToEmail = (Int32)AttNumber("SDSet_PassCSVToEmail", _passCSVToEmail);
            _emailErrorAlert = (Int32)AttNumber("SDSet_EmailErrorAlert", _emailErrorAlert);
            _errorAlertAddress = AttText("SDSet_ErrorAlertAddress", _errorAlertAddress);
            _passXLSToEmail = (Int32)AttNumber("SDSet_PassXLSToEmail", _passXLSToEmail);
            _sampleMinimumArea = AttNumber("SDSet_SampleMinimumArea", _sampleMinimumArea);
            // Uses the same OLE day-number round trip as the creation and edit dates.
            _lastCalUpdate = DateTime.FromOADate(AttNumber("SDSet_LastCalUpdate", _lastCalUpdate.ToOADate()));
            _bleedCorrectBlank = AttFlag("SDSet_BleedCorrectBlank", _bleedCorrectBlank);
            _autoQuench = AttFlag("SDSet_AutoQuench", _autoQuench);
            _calcBaselineZero = AttFlag("SDSet_CalcBaselineZero", _calcBaselineZero);
            _calcBaseOffset = (Int32)AttNumber("SDSet_CalcBaseOffset", _calcBaseOffset);
            _eomForceTime = AttFlag("SDSet_EOMForceTime", _eomForceTime);
            _somForceTime = AttFlag("SDSet_SOMForceTime", _somForceTime);
            _eomForceTemp = AttFlag("SDSet_EOMForceTemp", _eomForceTemp);
            _somForceTemp = AttFlag("SDSet_SOMForceTemp", _somForceTemp);
            _eomRestrictTemp = AttFlag("SDSet_EOMRestrictTemp", _eomRestrictTemp);
            _somRestrictTemp = AttFlag("SDSet_SOMRestrictTemp", _somRestrictTemp);
            _eomRestrictTime = AttFlag("SDSet_EOMRestrictTime", _eomRestrictTime);
            _somRestrictTime = AttFlag("SDSet_SOMRestrictTime", _somRestrictTime);
            _eomForceValue = AttNumber("SDSet_EOMForceValue", _eomForceValue);
            _somForceValue = AttNumber("SDSet_SOMForceValue", _somForceValue);
            _eomRestrictValue = AttNumber("SDSet_EOMRestrictValue", _eomRestrictValue);
            _somRestrictValue = AttNumber("SDSet_SOMRestrictValue", _somRestrictValue);
            _slopeStartPercent = AttNumber("SDSet_SlopeStartPercent", _slopeStartPercent);
            _calcResponseFactor = AttFlag("SDSet_CalcResponseFactor", _calcResponseFactor);
            _responseFactor = AttNumber("SDSet_ResponseFactor", _responseFactor);
            _expectedIBP = AttNumber("SDSet_ExpectedIBP", _expectedIBP);
            _expectedIBPTime = AttNumber("SDSet_ExpectedIBPTime", _expectedIBPTime);
            _expectedFBP = AttNumber("SDSet_ExpectedFBP", _expectedFBP);
            _expectedFBPTime = AttNumber("SDSet_ExpectedFBPTime", _expectedFBPTime);
            _ibpWindow = AttNumber("SDSet_IBPWindow", _ibpWindow);
            _fbpWindow = AttNumber("SDSet_FBPWindow", _fbpWindow);
            _sampleWeight = AttNumber("SDSet_SampleWeight", _sampleWeight);
            _solventWeight = AttNumber("SDSet_SolventWeight", _solventWeight);
            _estdSampleWeight = AttNumber("SDSet_ESTDSampleWeight", _estdSampleWeight);
            _estdSolventWeight = AttNumber("SDSet_ESTDSolventWeight", _estdSolventWeight);
            _useCalcMatBalance = AttFlag("SDSet_UseCalcMatBalance", _useCalcMatBalance);
            _useASTMSpecStandard = (Int32)AttNumber("SDSet_UseASTMSpecStandard", _useASTMSpecStandard);
            _targetTemp = AttNumber("SDSet_TargetTemp", _targetTemp);
            _ISTDStart = AttNumber("SDSet_ISTDStart", _ISTDStart);
            _ISTDEnd = AttNumber("SDSet_ISTDEnd", _ISTDEnd);
            _dualRunISTD = (Int32)AttNumber("SDSet_DualRunISTD", _dualRunISTD);
            _bunchFactor = (Int32)AttNumber("SDSet_BunchFactor", _bunchFactor);
            _lastSlices = (Int32)AttNumber("SDSet_LastSlices", _lastSlices);
            _maxBaselineDiff = AttNumber("SDSet_MaxBaselineDiff", _maxBaselineDiff);
            _slopeEndPercent = AttNumber("SDSet_SlopeEndPercent", _slopeEndPercent);
            _estdStartTime = AttNumber("SDSet_ESTDStartTime", _estdStartTime);
            _estdEndTime = AttNumber("SDSet_ESTDEndTime", _estdEndTime);
            _removeBleed = (Int32)AttNumber("SDSet_RemoveBleed", _removeBleed);
            _usePeaks = AttFlag("SDSet_UsePeaks", _usePeaks);
            _hideBPAfterFBP = AttFlag("SDSet_HideBPAfterFBP", _hideBPAfterFBP);
            _areaReject = AttNumber("SDSet_AreaReject", _areaReject);
            // The enum's present value is cast to int as the fallback, and whichever number
            // results is passed through GetAnalysisTypeFromValue. An absent attribute therefore
            // still goes through that mapping rather than leaving the field untouched.
            _analysisType = GetAnalysisTypeFromValue(AttNumber("SDSet_AnalysisType", (int)_analysisType));
            // Unlike its neighbours, this line falls back to the constant 1 instead of the field.
            // A file without SDSet_RTMixCount resets the count to 1, whatever it held before the
            // load.
            _rtmixCount = (Int32)AttNumber("SDSet_RTMixCount", 1);
            _autoQuenchStart = AttNumber("SDSet_AutoQuenchStart", _autoQuenchStart);
            _autoQuenchEnd = AttNumber("SDSet_AutoQuenchEnd", _autoQuenchEnd);
            // The key is used exactly as it is written here. Changing its spelling changes which
            // attribute is looked up, and the field would then keep its present value.
            _autoQuenchThreshold = AttNumber("SDSet_AutoQuenchThreshhold", _autoQuenchThreshold);
            _autoQuenchFactor = AttNumber("SDSet_AutoQuenchFactor", _autoQuenchFactor);
            _baselineZero = AttNumber("SDSet_BaseLineZero", _baselineZero);
            _dilutionFactor = AttNumber("SDSet_DilutionFactor", _dilutionFactor);
            _useASTMISTDRange = (Int32)AttNumber("SDSet_UseASTMISTDRange", _useASTMISTDRange);
            _noackFactor = AttNumber("SDSet_NOACKFactor", _noackFactor);
            _NOACKCalcRF = AttNumber("SDSet_NOACKCalcRF", _NOACKCalcRF);
        }

        /// <summary>
        /// Reads back the report options that SaveReportSettings writes, then the custom BP list.
        /// </summary>
        private void LoadReportSettings()
        {
            // The object is created only when there is none. An existing ReportSettings keeps
            // every property these lines do not assign, and each assigned property falls back to
            // its own present value.
            if( _reportSettings == null ) _reportSettings = new ReportSettings();
            // The first five keys are passed without the RepSet_ prefix that the later keys carry,
            // and the first three are all lowercase. Each lookup uses the string exactly as
            // written.
            _reportSettings.CarbonNumberDistributionWeight = AttFlag("carbonnumberdistributionweight", _reportSettings.CarbonNumberDistributionWeight);
            _reportSettings.StripCommaFromDateTimeFields = AttFlag("stripcommafromdatetimefields", _reportSettings.StripCommaFromDateTimeFields);
            _reportSettings.ReportTempFandC = AttFlag("reporttempfandc", _reportSettings.ReportTempFandC);
            _reportSettings.PlotCalibrationCurve = AttFlag("PlotCalibrationCurve", _reportSettings.PlotCalibrationCurve);
            _reportSettings.PrintDistillationCurvesReport = AttFlag("PrintDistillationCurvesReport", _reportSettings.PrintDistillationCurvesReport);
            _reportSettings.MOV_D6417 = AttFlag("RepSet_mov_D6417", _reportSettings.MOV_D6417);
            _reportSettings.FLASH_D56 = AttFlag("RepSet_flash_D56", _reportSettings.FLASH_D56);
            _reportSettings.FLASH_D93 = AttFlag("RepSet_flash_D93", _reportSettings.FLASH_D93);
            _reportSettings.FLASH_D3828 = AttFlag("RepSet_flash_D3828", _reportSettings.FLASH_D3828);
            _reportSettings.OutputFileSaveCutpoints = AttFlag("RepSet_OutputFileSaveCutPoints", _reportSettings.OutputFileSaveCutpoints);
            _reportSettings.OutputFileSaveReversePctOffs = AttFlag("RepSet_OutputFileSaveReversePctOffs", _reportSettings.OutputFileSaveReversePctOffs);
            _reportSettings.IBPDefinition = AttNumber("RepSet_IBPDefinition", _reportSettings.IBPDefinition);
            _reportSettings.FBPDefinition = AttNumber("RepSet_FBPDefinition", _reportSettings.FBPDefinition);
            _reportSettings.OutputFilePctOffResolution = AttNumber("RepSet_OutputFilePctOffResolution", _reportSettings.OutputFilePctOffResolution);
            // Precision and copy counts are truncated by the cast, as with the integer settings
            // above, so a stored 3.7 gives 3.
            _reportSettings.TempPrecision = (Int32)AttNumber("RepSet_TempPrecision", _reportSettings.TempPrecision);
            _reportSettings.ReportPrecision = (Int32)AttNumber("RepSet_ReportPrecision", _reportSettings.ReportPrecision);
            _reportSettings.BlankQC = AttFlag("RepSet_BlankQC", _reportSettings.BlankQC);
            // A number of options here, this one among them, are fields of the processing object
            // itself rather than properties of _reportSettings. They follow the same fallback
            // rule.
            _customUnits = AttNumber("RepSet_CustomUnits", _customUnits);
            _reportSettings.CutPointsReport = AttFlag("RepSet_CutPointsReport", _reportSettings.CutPointsReport);
            // Model names are read as text. A number stored under this key would come back as its
            // ToString form instead of causing an error.
            _reportSettings.D1160Model = AttText("RepSet_D1160Model", _reportSettings.D1160Model);
            _reportSettings.D1160Report = AttFlag("RepSet_D1160Report", _reportSettings.D1160Report);
            _reportSettings.D86Model = AttText("RepSet_D86Model", _reportSettings.D86Model);
            _reportSettings.D86Report = AttFlag("RepSet_D86Report", _reportSettings.D86Report);
            _reportSettings.NOACK = AttFlag("RepSet_NOACK", _reportSettings.NOACK);
            _showD6417 = (Int32)AttNumber("RepSet_ShowD6417", _showD6417);
            _dayChange = AttNumber("RepSet_DayChange", _dayChange);
            _erWorkBook = (Int32)AttNumber("RepSet_ERWorkBook", _erWorkBook);
            _erWorkSheet = (Int32)AttNumber("RepSet_ERWorkSheet", _erWorkSheet);
            _reportSettings.ESTDQC = AttFlag("RepSet_ESTDQC", _reportSettings.ESTDQC);
            _reportSettings.NumCopies = (Int32)AttNumber("RepSet_NumCopies", _reportSettings.NumCopies);
            _paperSize = (Int32)AttNumber("RepSet_PaperSize", _paperSize);
            _reportSettings.PlotBP = AttFlag("RepSet_PlotBP", _reportSettings.PlotBP);
            _reportSettings.PlotGraph = AttFlag("RepSet_PlotGraph", _reportSettings.PlotGraph);
            _plotXasTime = (Int32)AttNumber("RepSet_PlotXasTime", _plotXasTime);
            _reportSettings.PrintSimDis = AttFlag("RepSet_PrintSimDis", _reportSettings.PrintSimDis);
            _reportSettings.PrintSimDis2 = AttFlag("RepSet_PrintSimDis2", _reportSettings.PrintSimDis2);
            _reportSettings.ReferenceQC = AttFlag("RepSet_ReferenceQC", _reportSettings.ReferenceQC);
            _repNameDate = (Int32)AttNumber("RepSet_RepNameDate", _repNameDate);
            _reportSettings.ReportPercOff = AttNumber("RepSet_ReportPercOff", _reportSettings.ReportPercOff);
            _reportSettings.RevFinal = AttNumber("RepSet_RevFinal", _reportSettings.RevFinal);
            _reportSettings.RevInit = AttNumber("RepSet_RevInit", _reportSettings.RevInit);
            _reportSettings.RevInterval = AttNumber("RepSet_RevInterval", _reportSettings.RevInterval);
            _reportSettings.RTQC = AttFlag("RepSet_RTQC", _reportSettings.RTQC);
            _reportSettings.ShowMaterialLines = AttFlag("RepSet_ShowMaterialLines", _reportSettings.ShowMaterialLines);
            _reportSettings.ShowFullPathNames = AttFlag("RepSet_ShowFullPathNames", _reportSettings.ShowFullPathNames);
            _reportSettings.StoreSigBP = AttFlag("RepSet_StoreSigBP", _reportSettings.StoreSigBP);
            _reportSettings.StoreSigCSV = AttFlag("RepSet_StoreSigCSV", _reportSettings.StoreSigCSV);
            _reportSettings.StoreToASCII = AttFlag("RepSet_StoreToASCII", _reportSettings.StoreToASCII);
            _reportSettings.StoreToDelim = AttFlag("RepSet_StoreToDelim", _reportSettings.StoreToDelim);
            _wbBaseName = AttText("RepSet_WBBaseName", _wbBaseName);
            _xReports = (Int32)AttNumber("RepSet_Xreports", _xReports);
            _reportSettings.LIMSExportFolder = AttText("RepSet_LIMSExportFolder", _reportSettings.LIMSExportFolder);
            _reportSettings.StripTextDateTime = AttFlag("RepSet_StripTextDateTime", _reportSettings.StripTextDateTime);
            _reportSettings.ReportBPForMerge = AttFlag("RepSet_ReportBPForMerge", _reportSettings.ReportBPForMerge);
            _reportSettings.ReportBPEveryOnePercent = AttFlag("RepSet_ReportBPEveryOnePercent", _reportSettings.ReportBPEveryOnePercent);
            _creaateXLWorkSheet = (Int32)AttNumber("RepSet_CreateXLWorkSheet", _creaateXLWorkSheet);
            _dailyWorkBook = (Int32)AttNumber("RepSet_DailyWorkBook", _dailyWorkBook);
            _wbName = AttText("RepSet_WBName", _wbName);
            _newDay = AttText("RepSet_NewDay", _newDay);
            // Called last, after every report option above has been assigned. It is the only step
            // in this method that does not go through the attribute helpers.
            LoadCustomBPList();
        }

        /// <summary>
        /// Element 0 of the global attribute's value, or null when the file has no such attribute.
        /// </summary>
        private object AttValue(string attributeName)
        {
            // The lookup runs in the global scope by passing nc_global as a string. Value is cast
            // to object[] and only element 0 is returned, so a multi-element attribute yields its
            // first entry. A Value that is not an object[] throws InvalidCastException, and an
            // empty array throws IndexOutOfRangeException. Neither case falls back to the caller's
            // value.
            CDF_AttribRec att = _rawData.Get_AttByName(attributeName, Constants.nc_global.ToString());
            return att == null ? null : ((object[])att.Value)[0];
        }

        /// <summary>
        /// The global attribute as a number, or current when the attribute is absent.
        /// </summary>
        private double AttNumber(string attributeName, double current)
        {
            object value = AttValue(attributeName);
            return value == null ? current : Convert.ToDouble(value);
        }

        /// <summary>
        /// A true/false setting, stored as 1 or 0: only 1 reads as true. An absent attribute gives
        /// current.
        /// </summary>
        private bool AttFlag(string attributeName, bool current)
        {
            // The fallback is turned into 1 or 0 before the lookup so that one equality test
            // serves both paths. An absent attribute with current true gives 1, which compares
            // back to true, so the flag is unchanged.
            return AttNumber(attributeName, current ? 1 : 0) == 1;
        }

        /// <summary>
        /// A text setting with its terminating nulls removed; its spaces are part of the text and
        /// stay. An absent attribute gives current.
        /// </summary>
        private string AttText(string attributeName, string current)
        {
            // TrimEnd removes only trailing '\0' characters, so "abc\0\0" gives "abc" while a
            // leading or embedded null stays. A value that is not a string is converted with
            // ToString first, so a stored 42 reads as "42".
            object value = AttValue(attributeName);
            return value == null ? current : value.ToString().TrimEnd('\0');
        }
    }
}
