/*
 * Holds the settings of a processing method as fields behind plain properties, together with
 * FileObj runs for a blank, a set of RT mix runs and an external standard, and stores all of them
 * in one binary file. SaveToFile first writes the settings through the Save* helpers into a netCDF
 * object and then into a temporary .cdf. It then writes a sequence of header-plus-bytes records:
 * settings, blank, one per RTMixFiles item, ESTD, and a closing header of size zero. LoadFromFile
 * reads the records back in that same order. It rebuilds the settings through the Load* helpers
 * from a temporary copy and reopens each embedded run from its own temporary file. _rawData is
 * created at the start of each method and cleared once the settings record has been written or
 * read. The constructor sets defaults and creates the collections and FileObj instances that both
 * methods dereference without null checks.
 */
using System;
using System.IO;
using netCDF_AX;
using SDFileLib;

namespace SDProcLib
{
    /// <summary>
    ///  Class for the proc file object
    /// </summary>
    public partial class ProcObj : IProcObj, IDisposable
    {
        // Raw CDF Data
        private netCDF _rawData;

        private Distribution _bpDistribution;

        private string _blankFileName;
        private string _calFileName;
        private string _extStdFileName;
        private string _fileName;
        private double _estdForcedStart;
        private double _forceMatBalThreshold;
        /// <summary>
        /// Cached RT mix count. LoadFromFile reads exactly this many RT mix records. In the shown
        /// code it is set only by the constructor (to 0) and refreshed by the RTMixCount getter.
        /// </summary>
        private Int32 _rtmixCount;
        private FileObj _blankObj;
        private FileObj _rtmixObj;
        private FileObj _estdObj;
        /// <summary>
        /// One FileObj per RT mix run, indexed from 1 as SaveToFile's loop uses it. Each item is
        /// written as its own record, and LoadFromFile appends every run it reads here.
        /// </summary>
        private Collection _rtmixFiles;
        private string _description;
        private string _name;
        private string _operatorID;
        private string _refOilName;
        private double _autoQuenchEnd;
        private double _autoQuenchFactor;
        private double _autoQuenchStart;
        private double _autoQuenchThreshold;
        private double _blankMaxPeakArea;
        private double _eomForceValue;
        private double _eomRestrictValue;
        private double _estdEndTime;
        private double _estdLockEndTime;
        private double _estdLockStartTime;
        private double _estdSampleWeight;
        private double _estdSolventWeight;
        private double _estdStartTime;
        private double _expectedFBP;
        private double _expectedFBPTime;
        private double _expectedIBP;
        private double _expectedIBPTime;
        private double _fbpWindow;
        private double _ibpWindow;
        private double _maxBaselineDiff;
        private double _noackFactor;
        private double _responseFactor;
        private double _sampleMinimumArea;
        private double _sampleWeight;
        private double _slopeEndPercent;
        private double _slopeStartPercent;
        private double _solventWeight;
        private double _somForceValue;
        private double _somRestrictValue;
        private double _targetTemp;
        private Int32 _blankMaxPeakCount;
        private Int32 _lastSlices;
        private bool _abortReplaceOnInvalidBlank;
        private bool _autoQuench;
        private bool _autoReplaceBlank;
        private bool _autoReplaceCal;
        private bool _bleedCorrectBlank;
        private bool _calcBaselineZero;
        private bool _calcResponseFactor;
        private bool _eomForceTemp;
        private bool _eomForceTime;
        private bool _eomRestrictTemp;
        private bool _eomRestrictTime;
        private bool _hideBPAfterFBP;
        private bool _isCelsius;
        private bool _printBlankQC;
        private bool _saveExpected;
        private bool _showTempsBelowCal;
        private bool _somForceTemp;
        private bool _somForceTime;
        private bool _somRestrictTemp;
        private bool _somRestrictTime;
        private bool _subtractBlank;
        private bool _useCalcMatBalance;
        private bool _usePeaks;
        private System.DateTime _dateCreated;
        private System.DateTime _lastCalUpdate;
        private System.DateTime _lastEdited;
        private ReportSettings _reportSettings;
        private BlankQCResults _blankQCData;
        private Collection _calibrationPoints;
        private Collection _cutPoints;
        private Collection _exclusions;
        private Collection _rtmixList;
        private Collection _quenchFactors;
        private AnalysisTypes _analysisType;

        public string BlankFileName
        {
            get { return _blankFileName; }
            set { _blankFileName = value; }
        }
        public string CalFileName
        {
            get { return _calFileName; }
            set { _calFileName = value; }
        }
        public string Description { get { return _description; } set { _description = value; } }
        public string ExtStdFileName
        {
            get { return _extStdFileName; }
            set { _extStdFileName = value; }
        }
        public string FileName
        {
            get { return _fileName; }
            set { _fileName = value; }
        }
        public string Name { get { return _name; } set { _name = value; } }
        public string OperatorID { get { return _operatorID; } set { _operatorID = value; } }
        public string RefOilName { get { return _refOilName; } set { _refOilName = value; } }

        public double AutoQuenchEnd { get { return _autoQuenchEnd; } set { _autoQuenchEnd = value; } }
        public double AutoQuenchFactor { get { return _autoQuenchFactor; } set { _autoQuenchFactor = value; } }
        public double AutoQuenchStart { get { return _autoQuenchStart; } set { _autoQuenchStart = value; } }
        public double AutoQuenchThreshhold { get { return _autoQuenchThreshold; } set { _autoQuenchThreshold = value; } }
        public double BlankMaxPeakArea { get { return _blankMaxPeakArea; } set { _blankMaxPeakArea = value; } }
        public double EOMForceValue { get { return _eomForceValue; } set { _eomForceValue = value; } }
        public double EOMRestrictValue { get { return _eomRestrictValue; } set { _eomRestrictValue = value; } }
        public double ESTDEndTime { get { return _estdEndTime; } set { _estdEndTime = value; } }
        public double ESTDForcedStart
        {
            get { return _estdForcedStart; }
            set { _estdForcedStart = value; }
        }
        public double ESTDLockEndTime { get { return _estdLockEndTime; } set { _estdLockEndTime = value; } }
        public double ESTDLockStartTime { get { return _estdLockStartTime; } set { _estdLockStartTime = value; } }
        public double ESTDSampleWeight { get { return _estdSampleWeight; } set { _estdSampleWeight = value; } }
        public double ESTDSolventWeight { get { return _estdSolventWeight; } set { _estdSolventWeight = value; } }
        public double ESTDStartTime { get { return _estdStartTime; } set { _estdStartTime = value; } }
        public double ExpectedFBP { get { return _expectedFBP; } set { _expectedFBP = value; } }
        public double ExpectedFBPTime { get { return _expectedFBPTime; } set { _expectedFBPTime = value; } }
        public double ExpectedIBP { get { return _expectedIBP; } set { _expectedIBP = value; } }
        public double ExpectedIBPTime { get { return _expectedIBPTime; } set { _expectedIBPTime = value; } }
        public double FBPWindow { get { return _fbpWindow; } set { _fbpWindow = value; } }
        public double ForceMatBalThreshold
        {
            get { return _forceMatBalThreshold; }
            set { _forceMatBalThreshold = value; }
        }
        public double IBPWindow { get { return _ibpWindow; } set { _ibpWindow = value; } }
        public double MaxBaselineDiff { get { return _maxBaselineDiff; } set { _maxBaselineDiff = value; } }
        public double NOACKFactor { get { return _noackFactor; } set { _noackFactor = value; } }
        public double ResponseFactor { get { return _responseFactor; } set { _responseFactor = value; } }
        public double SampleMinimumArea { get { return _sampleMinimumArea; } set { _sampleMinimumArea = value; } }
        public double SampleWeight { get { return _sampleWeight; } set { _sampleWeight = value; } }
        public double SlopeEndPercent { get { return _slopeEndPercent; } set { _slopeEndPercent = value; } }
        public double SlopeStartPercent { get { return _slopeStartPercent; } set { _slopeStartPercent = value; } }
        public double SolventWeight { get { return _solventWeight; } set { _solventWeight = value; } }
        public double SOMForceValue { get { return _somForceValue; } set { _somForceValue = value; } }
        public double SOMRestrictValue { get { return _somRestrictValue; } set { _somRestrictValue = value; } }
        public double TargetTemp { get { return _targetTemp; } set { _targetTemp = value; } }

        public Int32 RTMixCount
        {
            get
            {
                // With no collection the getter returns 0 and leaves the cached field alone.
                // Otherwise reading the property overwrites _rtmixCount, which is the field
                // LoadFromFile's RT mix loop uses; three files, for example, give 3.
                if (_rtmixFiles == null)
                    return 0;
                else
                {
                    _rtmixCount = _rtmixFiles.Get_Count();

                    return _rtmixCount;
                }
            }
        }
        public Int32 BlankMaxPeakCount { get { return _blankMaxPeakCount; } set { _blankMaxPeakCount = value; } }
        public Int32 LastSlices { get { return _lastSlices; } set { _lastSlices = value; } }

        public bool AbortReplaceOnInvalidBlank { get { return _abortReplaceOnInvalidBlank; } set { _abortReplaceOnInvalidBlank = value; } }
        public bool AutoQuench { get { return _autoQuench; } set { _autoQuench = value; } }
        public bool AutoReplaceBlank { get { return _autoReplaceBlank; } set { _autoReplaceBlank = value; } }
        public bool AutoReplaceCal { get { return _autoReplaceCal; } set { _autoReplaceCal = value; } }
        public bool BleedCorrectBlank { get { return _bleedCorrectBlank; } set { _bleedCorrectBlank = value; } }
        public bool CalcBaselineZero { get { return _calcBaselineZero; } set { _calcBaselineZero = value; } }
        public bool CalcResponseFactor { get { return _calcResponseFactor; } set { _calcResponseFactor = value; } }
        public bool EOMForceTemp { get { return _eomForceTemp; } set { _eomForceTemp = value; } }
        public bool EOMForceTime { get { return _eomForceTime; } set { _eomForceTime = value; } }
        public bool EOMRestrictTemp { get { return _eomRestrictTemp; } set { _eomRestrictTemp = value; } }
        public bool EOMRestrictTime { get { return _eomRestrictTime; } set { _eomRestrictTime = value; } }
        public bool HideBPAfterFBP { get { return _hideBPAfterFBP; } set { _hideBPAfterFBP = value; } }
        public bool IsCelsius { get { return _isCelsius; } set { _isCelsius = value; } }
        public bool PrintBlankQC { get { return _printBlankQC; } set { _printBlankQC = value; } }
        public bool SaveExpected { get { return _saveExpected; } set { _saveExpected = value; } }
        public bool ShowTempsBelowCal { get { return _showTempsBelowCal; } set { _showTempsBelowCal = value; } }
        public bool SOMForceTemp { get { return _somForceTemp; } set { _somForceTemp = value; } }
        public bool SOMForceTime { get { return _somForceTime; } set { _somForceTime = value; } }
        public bool SOMRestrictTemp { get { return _somRestrictTemp; } set { _somRestrictTemp = value; } }
        public bool SOMRestrictTime { get { return _somRestrictTime; } set { _somRestrictTime = value; } }
        public bool SubtractBlank { get { return _subtractBlank; } set { _subtractBlank = value; } }
        public bool UseCalcMatBalance { get { return _useCalcMatBalance; } set { _useCalcMatBalance = value; } }
        public bool UsePeaks { get { return _usePeaks; } set { _usePeaks = value; } }

        public System.DateTime DateCreated { get { return _dateCreated; } set { _dateCreated = value; } }
        public System.DateTime LastCalUpdate { get { return _lastCalUpdate; } set { _lastCalUpdate = value; } }
        public System.DateTime LastEdited { get { return _lastEdited; } set { _lastEdited = value; } }

        public FileObj BlankObj
        {
            get { return _blankObj; }
            set { _blankObj = value; }
        }
        public FileObj RTMixObj
        {
            get { return _rtmixObj; }
            set { _rtmixObj = value; }
        }
        /// <summary>
        /// The constructor does not assign this auto-property, so it stays null until a caller sets
        /// it. Neither SaveToFile nor LoadFromFile reads it.
        /// </summary>
        public FileObj SampObj { get; set; }
        public FileObj ESTDObj
        {
            get { return _estdObj; }
            set { _estdObj = value; }
        }

        public ReportSettings ReportSettings { get { return _reportSettings; } set { _reportSettings = value; } }

        public BlankQCResults BlankQCData { get { return _blankQCData; } set { _blankQCData = value; } }

        public Collection CalibrationPoints { get { return _calibrationPoints; } set { _calibrationPoints = value; } }
        public Collection CutPoints { get { return _cutPoints; } set { _cutPoints = value; } }
        public Collection Exclusions { get { return _exclusions; } set { _exclusions = value; } }
        public Collection RTMixFiles
        {
            get { return _rtmixFiles; }
            set { _rtmixFiles = value; }
        }
        public Collection RTMixList { get { return _rtmixList; } set { _rtmixList = value; } }
        public Collection QuenchFactors { get { return _quenchFactors; } set { _quenchFactors = value; } }

        public AnalysisTypes AnalysisType { get { return _analysisType; } set { _analysisType = value; } }

        private bool _disposed = false;

        /// <summary>
        /// SaveToFile and LoadFromFile both return without doing anything while this is false. It
        /// starts true and the constructor sets it true again.
        /// </summary>
        private bool _isLicensed = true;

        // Load/Save From Or To File Vars
        private Int32 _bunchFactor = 1;
        /// <summary>
        /// These file-level values take their starting values here. Of this group, the constructor
        /// resets only _dilutionFactor and _bunchFactor, and it gives them the same value of 1.
        /// _bunchFactor is what LoadFromFile passes when it opens the blank run.
        /// </summary>
        private Int32 _paperSize = 0;
        private Int32 _3710ShowRGO = 0;
        private Int32 _manualResponseFactors = 0;
        private Int32 _printRTQC = 0;
        private Int32 _lockMatStart = 0;
        private Int32 _lockMatEnd = 0;
        private Int32 _linkToApplication = 0;
        private Int32 _passCDFToApp = 0;
        private Int32 _passASCIIToApp = 0;
        private Int32 _passCSVToApp = 0;
        private Int32 _passXLSToApp = 0;
        private Int32 _reportEmailOn = 0;
        private Int32 _passASCIIToEmail = 0;
        private Int32 _passCSVToEmail = 0;
        private Int32 _passXLSToEmail = 0;
        private Int32 _emailErrorAlert = 0;
        private Int32 _calcBaseOffset = 0;
        private Int32 _useASTMSpecStandard = 1;
        private Int32 _dualRunISTD = 1;
        private Int32 _removeBleed = 0;
        private Int32 _useASTMISTDRange = 1;
        private Int32 _showD6417 = 0;
        private Int32 _erWorkBook = 0;
        private Int32 _erWorkSheet = 0;
        private Int32 _plotXasTime = 1;
        private Int32 _repNameDate = 1;
        private Int32 _xReports = 0;
        private Int32 _creaateXLWorkSheet = 0;
        private Int32 _dailyWorkBook = 0;

        private double _endMatLockTime = 0;
        private double _startMatLockTime = 0;
        private double _allowablePercSlope = 10;
        private double _ISTDStart = 0;
        private double _ISTDEnd = 0;
        private double _areaReject = 0;
        private double _baselineZero = 0;
        private double _dilutionFactor = 1;
        private double _NOACKCalcRF = 0;
        private double _customUnits = 1;
        private double _dayChange = 0;

        private string _blankFileComment = string.Empty;
        private string _recipAddress = string.Empty;
        private string _rtAreaFileName = string.Empty;
        private string _errorAlertAddress = string.Empty;
        private string _wbBaseName = string.Empty;
        private string _wbName = string.Empty;
        private string _newDay = string.Empty;

        /// <summary>
        /// Sets the defaults a new method starts with and creates every collection and FileObj.
        /// SaveToFile calls Get_Count on the collections and reads FileName on _blankObj and
        /// _estdObj without null checks, so none of these may be set to null before saving.
        /// </summary>
        public ProcObj()
        {
            // Writes the start and end times to the console in 12-hour form with milliseconds. The
            // two lines bracket everything the constructor does.
            Console.WriteLine("ProcObj constructor called at: " + DateTime.Now.ToString("hh:mm:ss.fff"));
            Name = string.Empty;
            Description = string.Empty;
            DateCreated = DateTime.Now;
            LastEdited = DateTime.Now;
            OperatorID = string.Empty;
            // Blank subtraction, automatic blank replacement and aborting the replacement on an
            // invalid blank all start enabled. Replacing the calibration starts disabled.
            SubtractBlank = true;
            BlankFileName = string.Empty;
            CalFileName = string.Empty;
            ExtStdFileName = string.Empty;
            AutoReplaceBlank = true;
            AbortReplaceOnInvalidBlank = true;
            PrintBlankQC = false;
            AutoReplaceCal = false;
            IsCelsius = false;
            BlankMaxPeakCount = 0;
            BlankMaxPeakArea = 0;
            SampleMinimumArea = 0;
            LastCalUpdate = DateTime.Now;
            AutoQuench = false;
            QuenchFactors = new Collection();
            Exclusions = new Collection();
            CalibrationPoints = new Collection();
            CutPoints = new Collection();
            CalcBaselineZero = false;
            EOMForceTime = false;
            SOMForceTime = false;
            EOMForceTemp = false;
            SOMForceTemp = false;
            SOMForceValue = 0;
            EOMForceValue = 0;
            EOMForceTime = false;
            EOMForceTemp = false;
            EOMForceValue = 0;
            SOMForceValue = 0;
            ShowTempsBelowCal = false;
            HideBPAfterFBP = false;
            // Both slope percentages start at 0.0001 rather than 0; SlopeEndPercent gets the same
            // value further down.
            SlopeStartPercent = 0.0001;
            CalcResponseFactor = false;
            ResponseFactor = 0;
            ESTDObj = new FileObj();
            // Sample weight, solvent weight and _dilutionFactor all start at 1.
            SampleWeight = 1;
            SolventWeight = 1;
            _dilutionFactor = 1;
            UseCalcMatBalance = true;
            TargetTemp = 0;
            _bunchFactor = 1;
            // LastSlices starts at 10 while MaxBaselineDiff starts at 0.
            LastSlices = 10;
            MaxBaselineDiff = 0;
            SlopeEndPercent = 0.0001;
            ESTDStartTime = 0;
            ESTDEndTime = 0;
            UsePeaks = false;
            BlankObj = new FileObj();
            RTMixObj = new FileObj();
            RTMixFiles = new Collection();
            RTMixList = new Collection();
            ReportSettings = new ReportSettings();
            _bpDistribution = new Distribution();
            RefOilName = string.Empty;
            AutoQuenchStart = 0;
            AutoQuenchEnd = 0;
            AutoQuenchThreshhold = 0;
            AutoQuenchFactor = 0;
            _rtmixCount = 0;
            BlankQCData = new BlankQCResults();
            _isLicensed = true;
            _estdForcedStart = 0;
            // The forced material balance threshold starts at 100, while the forced ESTD start
            // stays at 0.
            _forceMatBalThreshold = 100;
            Console.WriteLine("ProcObj constructor ended at: " + DateTime.Now.ToString("hh:mm:ss.fff"));
        }

        /// <summary>
        /// Save to an existing proc file
        /// </summary>
        /// <param name="fileName"></param>
        public void SaveToFile(string fileName)
        {
            // A null or empty name returns silently, and so does an unlicensed object. In both
            // cases nothing is written and any existing file is left as it is.
            if (string.IsNullOrEmpty(fileName))
                return;
            if (!_isLicensed)
                return;
            string fname = string.Empty;
            string tempFile = string.Empty;

            // Save TPROF to CDF
            _rawData = new netCDF();
            // The temp name is derived from the target name. Its directory becomes the netCDF
            // output path, while CDFFileName holds the real target name.
            tempFile = GetTemporaryFileName(fileName, "Proc_Temp", ".proc");
            _rawData.CDFFileName = fileName;
            _rawData.CDFPath = System.IO.Path.GetDirectoryName(tempFile);

            // Add in new 32 byte string dimension
            CDF_DimRec dm = null;
            // Makes sure a global dimension named _32_byte_string with length 32 is present before
            // any settings are written. An existing dimension is reused with its length forced to
            // 32; otherwise a new record is built with ID 999.
            string dmstr = "_32_byte_string";
            dm = _rawData.Get_DimByName(dmstr, (int)Constants.nc_global);
            if (dm == null)
            {
                dm = new CDF_DimRec();
                dm.Name = dmstr;
                dm.ID = 999;
            }
            dm.Len = 32;
            _rawData.Put_DimByName(dmstr, (int)Constants.nc_global, dm);

            // General and report settings are always saved. The collection helpers below run only
            // when their collection has at least one item.
            SaveGeneralSettings();
            SaveReportSettings();

            // Save quench factors if we have them.
            if (QuenchFactors.Get_Count() > 0)
                SaveQuenchFactors();

            // Save exclusions if we have them
            if (Exclusions.Get_Count() > 0)
                SaveExclusions();
            // Save cal points if we have them
            if (CalibrationPoints.Get_Count() > 0)
                SaveCalibrationPoints();

            // Save cut points if we have them
            if (CutPoints.Get_Count() > 0)
                SaveCutPoints();

            // Save the rt mix settings if we have them.
            if (RTMixList.Get_Count() > 0)
                SaveRTMixList();

            // The settings record is read back from the temp name with its extension changed to
            // .cdf. The whole content of that file becomes the payload of the first record.
            int myerr = _rawData.Output2CDF(tempFile, "cdf");
            _rawData = null;
            string tempname = Path.ChangeExtension(tempFile, ".cdf");
            MemoryStream ms = new MemoryStream(File.ReadAllBytes(tempname));

            // FileMode.Create creates the target or truncates an existing file before any record
            // is written. An exception later in the method therefore leaves the file only partly
            // written.
            FileStream fs = new FileStream(fileName, FileMode.Create);

            // One header object is reused for every record. OrgFileName and RecSize are set before
            // each WriteBinaryHeader call, and exactly RecSize bytes follow each header. _fileName
            // is updated here, before the records are written.
            BinHeader bh = new BinHeader();
            bh.OrgFileName = fileName;
            _fileName = fileName;
            // RecSize is an Int32, so the stream's long length is cast and each record has to stay
            // within Int32 range.
            bh.RecSize = (Int32)ms.Length;

            BinaryWriter br = new BinaryWriter(fs);

            WriteBinaryHeader(ref fs, ref br, ref bh);
            fs.Write(ms.ToArray(), 0, bh.RecSize);
            File.Delete(tempname);
            ms.Close();
            ms.Dispose();
            ms = null;
            byte[] buffer;

            // Save BlankObj
            if (!string.IsNullOrEmpty(_blankObj.FileName))
            {
                fname = _blankObj.FileName;
                string tempName = GetTemporaryFileName(fileName, "Blank_Temp", ".cdf");
                // Deletes any earlier temp file of the same name first, so the bytes read next
                // come from this SaveDataFile call.
                if (File.Exists(tempName))
                    File.Delete(tempName);
                _blankObj.SaveDataFile(tempName);
                // Reassigns the name saved before the call, so FileName ends as it was before the
                // save whatever SaveDataFile leaves in it.
                _blankObj.FileName = fname;
                ms = new MemoryStream(File.ReadAllBytes(tempName));
                bh.OrgFileName = fname;
                bh.RecSize = (Int32)ms.Length;
                File.Delete(tempName);
            }
            else
            {
                // With no blank file, an empty header with RecSize 0 still takes the blank slot.
                // This keeps the fixed record order that LoadFromFile expects.
                bh.OrgFileName = string.Empty;
                bh.RecSize = 0;
            }

            WriteBinaryHeader(ref fs, ref br, ref bh);
            // ms is null here when no blank was written, because it was cleared right after the
            // settings record. The null check covers that case.
            if (bh.RecSize > 0 && ms != null)
            {
                buffer = GetMemoryStreamBuffer(ref ms, bh.RecSize);
                fs.Write(buffer, 0, bh.RecSize);
                buffer = null;
                ms.Close();
                ms.Dispose();
                ms = null;
            }

            // Save RTMixers
            FileObj rtmObj = null;
            // RTMixFiles is indexed from 1, so cnt runs from 1 to Count; three files give cnt 1,
            // 2, 3. Every item writes one header, including an item with an empty FileName, so the
            // number of RT mix records equals Count.
            for (int cnt = 1; cnt < (_rtmixFiles.Get_Count() + 1); cnt++)
            {
                // Releases a stream left over from the previous item. That happens when a saved
                // run produced an empty file: RecSize is then 0, the write block is skipped and ms
                // stays open.
                if (ms != null)
                {
                    ms.Close();
                    ms.Dispose();
                    ms = null;
                }
                rtmObj = _rtmixFiles.Get_Item(cnt);
                if (!string.IsNullOrEmpty(rtmObj.FileName))
                {
                    fname = rtmObj.FileName;
                    string tempName = GetTemporaryFileName(fileName, "RTMix_Temp", ".cdf");
                    if (File.Exists(tempName))
                        File.Delete(tempName);
                    rtmObj.SaveDataFile(tempName);
                    // As with the blank, the item's own name is put back after SaveDataFile, and
                    // that name is stored in the header.
                    rtmObj.FileName = fname;
                    ms = new MemoryStream(File.ReadAllBytes(tempName));
                    bh.OrgFileName = fname;
                    bh.RecSize = (Int32)ms.Length;
                    File.Delete(tempName);
                }
                else
                {
                    bh.OrgFileName = string.Empty;
                    bh.RecSize = 0;
                }

                WriteBinaryHeader(ref fs, ref br, ref bh);
                if (bh.RecSize > 0 && ms != null)
                {
                    buffer = GetMemoryStreamBuffer(ref ms, bh.RecSize);
                    fs.Write(buffer, 0, bh.RecSize);
                    buffer = null;
                    ms.Close();
                    ms.Dispose();
                    ms = null;
                }
            }

            // Save ESTD File
            if (!string.IsNullOrEmpty(_estdObj.FileName))
            {
                fname = _estdObj.FileName;
                string tempName = GetTemporaryFileName(fileName, "ESTD_Temp", ".cdf");
                if (File.Exists(tempName))
                    File.Delete(tempName);
                _estdObj.SaveDataFile(tempName);
                _estdObj.FileName = fname;
                ms = new MemoryStream(File.ReadAllBytes(tempName));
                bh.OrgFileName = fname;
                bh.RecSize = (Int32)ms.Length;
                File.Delete(tempName);
            }
            else
            {
                bh.OrgFileName = string.Empty;
                bh.RecSize = 0;
            }

            WriteBinaryHeader(ref fs, ref br, ref bh);
            if (bh.RecSize > 0 && ms != null)
            {
                buffer = GetMemoryStreamBuffer(ref ms, bh.RecSize);
                fs.Write(buffer, 0, bh.RecSize);
                buffer = null;
                ms.Close();
                ms.Dispose();
                ms = null;
            }

            // Save last header which is the endheader which isn't as fancy as
            // the othe headers as there is no data behind it

            bh.OrgFileName = string.Empty;
            bh.RecSize = 0;
            WriteBinaryHeader(ref fs, ref br, ref bh);
            // ms can still be open here when the ESTD temp file was empty, because the write block
            // above runs only for RecSize > 0.
            if (ms != null)
            {
                ms.Close();
                ms.Dispose();
                ms = null;
            }

            // Clean up our IO objects
            fs.Close();
            fs.Dispose();
            fs = null;
            br.Close();
            br.Dispose();
            br = null;
            buffer = null;
        }

        /// <summary>
        /// Loads a .proc file into our memory.
        /// </summary>
        /// <param name="fileName"></param>
        public void LoadFromFile(string fileName)
        {
            // An empty name, a missing file or an unlicensed object all make the method return
            // silently, leaving every setting as it was.
            if (string.IsNullOrEmpty(fileName))
                return;
            if (!File.Exists(fileName))
                return;
            if (!_isLicensed)
                return;

            Console.WriteLine("ProcObj.LoadFromFile called, fileName passed: " + fileName);
            // _fileName keeps a trimmed copy of the name, while the stream below opens the name
            // exactly as it was passed.
            _fileName = fileName.Trim();

            _rawData = new netCDF();

            FileStream fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);
            BinaryReader br = new BinaryReader(fs);
            BinHeader bh = new BinHeader();
            // The first record must be the settings CDF. A size of zero means there is nothing to
            // load, so both streams are closed and the method returns. Only _fileName and _rawData
            // have changed at that point.
            ReadBinaryHeader(ref fs, ref br, ref bh);
            if (bh.RecSize == 0)
            {
                fs.Close();
                fs.Dispose();
                fs = null;
                br.Close();
                br.Dispose();
                br = null;
                return;
            }
            // Proc Settings

            byte[] buffer = GetFileStreamBuffer(ref fs, bh.RecSize);

            // Load cdf
            string baseName = Path.GetFileNameWithoutExtension(fileName) + "_Temp";
            // The temp base name is the input's file name with "_Temp" added; for example,
            // method.proc gives method_Temp.
            string tempFile = GetTemporaryFileName(fileName, baseName, ".proc");
            CreateTemporaryFile(tempFile, buffer);

            // Load the cdf
            _rawData.OpenCDF(tempFile);
            // The temp copy is deleted before any Load* call runs, so those calls work only from
            // what OpenCDF took into _rawData.
            File.Delete(tempFile);

            // Unlike SaveToFile, which skips empty collections, the load side calls each helper
            // whether or not its data was saved.
            LoadGeneralSettings();
            LoadReportSettings();

            // Load quench factors if we have them.
            LoadQuenchFactors();

            // Load exclusions if we have them
            LoadExclusions();

            // Get the cal points if we have them
            LoadCalibrationPoints();

            // Get the cut points if we have them
            LoadCutPoints();

            // Get the rt mix settings if we have them
            LoadRTMixList();

            // Clean up the cdf
            _rawData = null;
            // /Proc Settings

            // Blank File
            ReadBinaryHeader(ref fs, ref br, ref bh);
            // A zero-size blank header skips this block, which leaves _blankObj and _blankFileName
            // unchanged.
            if (bh.RecSize > 0)
            {
                buffer = GetFileStreamBuffer(ref fs, bh.RecSize);
                tempFile = string.Empty;
                tempFile = GetTemporaryFileName(fileName, "Blank_Temp", ".cdf");
                CreateTemporaryFile(tempFile, buffer);
                // The blank run opens with the current _bunchFactor, while the RT mix and ESTD
                // runs below open with 1.
                _blankObj.OpenDataFile(tempFile, _bunchFactor);
                _blankObj.FileName = bh.OrgFileName;
                _blankFileName = bh.OrgFileName;
                File.Delete(tempFile);
            }
            // /Blank File
            // RTMix File
            for (int cnt = 0; cnt < _rtmixCount; cnt++)
            {
                FileObj rtmObj = cnt == 0 ? _rtmixObj : new FileObj();
                ReadBinaryHeader(ref fs, ref br, ref bh);
                // A zero-size record adds nothing, so RTMixFiles can end up with fewer new items
                // than _rtmixCount.
                if (bh.RecSize > 0)
                {
                    buffer = GetFileStreamBuffer(ref fs, bh.RecSize);
                    tempFile = string.Empty;
                    tempFile = GetTemporaryFileName(fileName, "RTMix_Temp", ".cdf");
                    CreateTemporaryFile(tempFile, buffer);
                    // One record per RT-mix run, RTMixCount of them: the first is read into _rtmixObj,
                    // which also stays in RTMixObj, each later one into a new FileObj, and each is
                    // appended to RTMixFiles.
                    rtmObj.OpenDataFile(tempFile, 1);
                    rtmObj.FileName = bh.OrgFileName;
                    // Items are appended without clearing RTMixFiles first, so loading into an
                    // object that already holds RT mix files adds to the existing ones.
                    _rtmixFiles.Add(rtmObj);
                    // _calFileName is overwritten for each record, so after three records it holds
                    // the third record's name.
                    _calFileName = bh.OrgFileName;
                    File.Delete(tempFile);
                }
            }
            // /RTMIX File
            // ESTD FILE
            ReadBinaryHeader(ref fs, ref br, ref bh);
            // The ESTD record fills _estdObj and _extStdFileName. A zero-size header leaves both
            // unchanged.
            if (bh.RecSize > 0)
            {
                buffer = GetFileStreamBuffer(ref fs, bh.RecSize);
                tempFile = string.Empty;
                tempFile = GetTemporaryFileName(fileName, "ESTD_Temp", ".cdf");
                CreateTemporaryFile(tempFile, buffer);
                _estdObj.OpenDataFile(tempFile, 1);
                _estdObj.FileName = bh.OrgFileName;
                _extStdFileName = bh.OrgFileName;
                File.Delete(tempFile);
            }
            // /ESTD FILE

            fs.Close();
            fs.Dispose();
            fs = null;
            br.Close();
            br.Dispose();
            br = null;
            buffer = null;
        }
    }
}
