using System;
using System.Collections.Generic;
using System.Linq;

using netCDF_AX;

namespace SDProcLib
{
    /// <summary>
    /// Represents the collection of settings that are used to control the output reports used by
    /// the Simdis analysis software.
    /// </summary>
    public class ReportSettings:
        IReportSettings,
        IDisposable
    {
        private string _d1160Model;
        private string _d86Model;
        private string _limsExportFolder;

        private int _numCopies;
        private int _reportPrecision;
        private int _tempPrecision;

        private double _fbpDefinition;
        private double _ibpDefinition;
        private double _outputFilePctOffResolution;
        private double _reportPercOff;
        private double _revFinal;
        private double _revInit;
        private double _revInterval;

        private bool _blankQC;
        private bool _carbonNumberDistributionWeight;
        private bool _cutPointsReport;
        private bool _d1160Report;
        private bool _d86Report;
        private bool _estdQC;
        private bool _flashD56;
        private bool _flashD93;
        private bool _flashD3828;
        private bool _movD6417;
        private bool _noack;
        private bool _outputFileSaveCutpoints;
        private bool _outputFileSaveReversePctOffs;
        private bool _plotCalibrationCurve;
        private bool _printDistillationCurvesReport;
        private bool _plotBP;
        private bool _plotGraph;
        private bool _printSimdis;
        private bool _printSimdis2;
        private bool _referenceQC;
        private bool _reportBPEveryOnePercent;
        private bool _reportBPForMerge;
        private bool _reportTempFandC;
        private bool _rtQC;
        private bool _showFullPathNames;
        private bool _showMaterialLines;
        private bool _storeSigBP;
        private bool _storeSigCSV;
        private bool _storeToASCII;
        private bool _storeToDelim;
        private bool _stripTextDateTime;
        private bool _stripCommaFromDateTimeFields;

        private Collection _customBPList;

        /// <summary>
        /// A system specific model name used for the D1160 report
        /// </summary>
        public string D1160Model
        {
            get { return _d1160Model; }
            set { _d1160Model = value; }
        }

        /// <summary>
        /// A system specific model name used for the D86 report
        /// </summary>
        public string D86Model
        {
            get { return _d86Model; }
            set { _d86Model = value; }
        }

        /// <summary>
        /// Specifies that commas should be stripped from date time fields in CSV results
        /// </summary>
        public bool StripCommaFromDateTimeFields
        {
            get { return _stripCommaFromDateTimeFields; }
            set { _stripCommaFromDateTimeFields = value; }
        }

        private bool _disposed = false;

        /// <summary>
        /// Initialises the settings to logical default values
        /// </summary>
        public ReportSettings()
        {
            // Fields not assigned below keep the language defaults: false for the flags, and 0 for
            // ReportPrecision, TempPrecision, FBPDefinition, IBPDefinition and
            // OutputFilePctOffResolution. Callers that need other values must set them after
            // construction.
            _blankQC = false;
            _cutPointsReport = false;
            _d1160Model = string.Empty;
            _d1160Report = false;
            _d86Model = string.Empty;
            _d86Report = false;
            _estdQC = false;
            // One printed copy by default; the setter does not enforce a minimum, so 0 or a
            // negative value can be stored.
            _numCopies = 1;
            // Of the printing options, only the boiling point plot, the chromatogram, the main
            // simdis printout and the material lines start switched on.
            _plotBP = true;
            _plotGraph = true;
            _printSimdis = true;
            _printSimdis2 = false;
            _referenceQC = false;
            // Rows default to every 1.0 percent off, giving 0, 1, 2 … 100 for a full curve, 101
            // rows in all.
            _reportPercOff = 1.0;
            // All three reverse settings start at 0, so until they are set there is no range or
            // step to work from.
            _revFinal = 0;
            _revInit = 0;
            _revInterval = 0;
            _rtQC = false;
            _showMaterialLines = true;
            _storeSigBP = false;
            _storeSigCSV = false;
            _storeToASCII = false;
            _storeToDelim = false;
            _noack = false;
            // Starts empty rather than null, because Dispose walks this collection without a null
            // check.
            _customBPList = new Collection();
            _flashD56 = false;
            _flashD93 = false;
            _flashD3828 = false;
            _plotCalibrationCurve = false;
            _printDistillationCurvesReport = false;
            // Empty string, not null, until a folder is assigned.
            _limsExportFolder = string.Empty;
        }

        /// <summary>
        /// Releases all resources used by the current object instance
        /// </summary>
        public void Dispose()
        {
            // This logs on every call, including repeated ones, because it runs before the
            // disposed check in Dispose(bool).
            Console.WriteLine("ReportSettings Dispose called at: " + DateTime.Now.ToString("hh:mm:ss.fff"));
            // Do the cleanup first, then suppress finalization, so the object is only marked
            // finished after the custom list has been drained.
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Releases the the allocated resources for this object
        /// </summary>
        /// <param name="disposing">True - releases both managed and unmanaged memory</param>
        protected virtual void Dispose(bool disposing)
        {
            // This also logs on every call, before the early return, so a second Dispose still
            // writes a line even though it does nothing else.
            Console.WriteLine("ReportSettings virtual Dispose called at: " + DateTime.Now.ToString("hh:mm:ss.fff"));
            // A second call returns here, so the custom list is drained at most once per instance.
            if (_disposed)
                return;

            // The managed collection is only touched when called from Dispose(); a call with false
            // skips the drain but still marks the object disposed.
            if (disposing)
            {
                // The loop relies on Remove lowering Get_Count, otherwise it never ends. It drains
                // whatever collection CustomBPList currently holds, so a collection assigned
                // through the setter and shared elsewhere is emptied for every holder. The list
                // must be non-null here.
                while (this._customBPList.Get_Count() > 0)
                {
                    // The collection is indexed from 1. Taking and removing the head each pass
                    // empties it from the front whatever its size; an empty list skips the loop.
                    CustomBPItem item = this._customBPList.Get_Item(1);
                    this._customBPList.Remove(1);
                    // This only clears the local reference; the item itself gets no further
                    // cleanup here.
                    item = null;
                }
            }

            // This is set whether or not disposing was true, so a later Dispose() will not drain
            // the list either.
            _disposed = true;
        }

        /// <summary>
        /// Specifies that BP Values should be tabulated for every one percent distilled
        /// </summary>
        public bool ReportBPEveryOnePercent
        {
            get { return _reportBPEveryOnePercent; }
            set { _reportBPEveryOnePercent = value; }
        }

        /// <summary>
        /// Specifies that BP Values smaller than the calibrated range are included in the report
        /// </summary>
        public bool ReportBPForMerge
        {
            get { return _reportBPForMerge; }
            set { _reportBPForMerge = value; }
        }

        /// <summary>
        /// Specifies that the fahrenheit and celcius temperatures should be displayed side by side on the report.
        /// Only applicable to D6352 analysis.
        /// </summary>
        public bool ReportTempFandC
        {
            get { return _reportTempFandC; }
            set { _reportTempFandC = value; }
        }

        /// <summary>
        /// The number of copies of each report to print. Used by the Report Manager.
        /// </summary>
        public int NumCopies
        {
            // Stored as given, with no range check.
            get { return _numCopies; }
            set { _numCopies = value; }
        }

        /// <summary>
        /// The number of significant figures displayed on the final report.
        /// </summary>
        public int ReportPrecision
        {
            // Stored as given, with no range check; the default is 0 when left unset.
            get { return _reportPrecision; }
            set { _reportPrecision = value; }
        }

        /// <summary>
        /// The number of significant figures displayed for temperatures.
        /// </summary>
        public int TempPrecision
        {
            get { return _tempPrecision; }
            set { _tempPrecision = value; }
        }

        /// <summary>
        /// The ending PCTOFF for final boiling point curve.
        /// </summary>
        public double FBPDefinition
        {
            // Stored as given. Nothing here checks it against IBPDefinition, so the two can be set
            // in either order.
            get { return _fbpDefinition; }
            set { _fbpDefinition = value; }
        }

        /// <summary>
        /// The starting PCTOFF for the final boiling point curve.
        /// </summary>
        public double IBPDefinition
        {
            get { return _ibpDefinition; }
            set { _ibpDefinition = value; }
        }

        /// <summary>
        /// The resolution of the interpolated signal.
        /// </summary>
        public double OutputFilePctOffResolution
        {
            get { return _outputFilePctOffResolution; }
            set { _outputFilePctOffResolution = value; }
        }

        /// <summary>
        /// The percent off interval between the rows of the reported results.
        /// </summary>
        public double ReportPercOff
        {
            // Stored as given. A value of 0 is accepted here even though it gives no row spacing.
            get { return _reportPercOff; }
            set { _reportPercOff = value; }
        }

        /// <summary>
        /// Maximum revision value applicable for a given distribution.
        /// </summary>
        public double RevFinal
        {
            get { return _revFinal; }
            set { _revFinal = value; }
        }

        /// <summary>
        /// Initial revision value starting the distribution calculation.
        /// </summary>
        public double RevInit
        {
            get { return _revInit; }
            set { _revInit = value; }
        }

        /// <summary>
        /// The resolution value for specified revision.
        /// </summary>
        public double RevInterval
        {
            // Stored as given; the default is 0 until it is set.
            get { return _revInterval; }
            set { _revInterval = value; }
        }

        /// <summary>
        /// Specified if the a comprehensive quality control report for blank should be generated
        /// </summary>
        public bool BlankQC
        {
            get { return _blankQC; }
            set { _blankQC = value; }
        }

        /// <summary>
        /// Assign a distribution weight to a molecular distribution derived from carbon number
        /// </summary>
        public bool CarbonNumberDistributionWeight
        {
            get { return _carbonNumberDistributionWeight; }
            set { _carbonNumberDistributionWeight = value; }
        }

        /// <summary>
        /// Requests a cut point report for every distribution profile created
        /// </summary>
        public bool CutPointsReport
        {
            get { return _cutPointsReport; }
            set { _cutPointsReport = value; }
        }

        public bool D1160Report
        {
            get { return _d1160Report; }
            set { _d1160Report = value; }
        }

        public bool D86Report
        {
            get { return _d86Report; }
            set { _d86Report = value; }
        }

        /// <summary>
        /// Specifies that a quality control report for the External Standard should be generated
        /// </summary>
        public bool ESTDQC
        {
            get { return _estdQC; }
            set { _estdQC = value; }
        }

        public bool FLASH_D56
        {
            get { return _flashD56; }
            set { _flashD56 = value; }
        }

        public bool FLASH_D93
        {
            get { return _flashD93; }
            set { _flashD93 = value; }
        }

        public bool FLASH_D3828
        {
            get { return _flashD3828; }
            set { _flashD3828 = value; }
        }

        public bool MOV_D6417
        {
            get { return _movD6417; }
            set { _movD6417 = value; }
        }

        /// <summary>
        /// Specifies that the NOACK algorithm should be applied to the analysis
        /// </summary>
        public bool NOACK
        {
            get { return _noack; }
            set { _noack = value; }
        }

        /// <summary>
        /// Specifies that cut points should be stored with the output files
        /// </summary>
        public bool OutputFileSaveCutpoints
        {
            get { return _outputFileSaveCutpoints; }
            set { _outputFileSaveCutpoints = value; }
        }

        /// <summary>
        /// Specifies that reverse percent off for cut points should be stored with the output files
        /// </summary>
        public bool OutputFileSaveReversePctOffs
        {
            get { return _outputFileSaveReversePctOffs; }
            set { _outputFileSaveReversePctOffs = value; }
        }

        /// <summary>
        /// Specifies that the calibration curve can be plotted
        /// </summary>
        public bool PlotCalibrationCurve
        {
            get { return _plotCalibrationCurve; }
            set { _plotCalibrationCurve = value; }
        }

        /// <summary>
        /// Specifies that the distillation curves report should be generated
        /// </summary>
        public bool PrintDistillationCurvesReport
        {
            get { return _printDistillationCurvesReport; }
            set { _printDistillationCurvesReport = value; }
        }

        /// <summary>
        /// The boiling point results should be plotted in the simdis chromatogram form
        /// </summary>
        public bool PlotBP
        {
            get { return _plotBP; }
            set { _plotBP = value; }
        }

        /// <summary>
        /// The chromatogram is printed along with the detailed information on the chromatogram
        /// </summary>
        public bool PlotGraph
        {
            get { return _plotGraph; }
            set { _plotGraph = value; }
        }

        /// <summary>
        /// Specifies that the simulated distillation results should be printed.
        /// </summary>
        public bool PrintSimDis
        {
            get { return _printSimdis; }
            set { _printSimdis = value; }
        }

        /// <summary>
        /// Specifies that a secondary printout of the simulated distillation results should be created.
        /// </summary>
        public bool PrintSimDis2
        {
            get { return _printSimdis2; }
            set { _printSimdis2 = value; }
        }

        /// <summary>
        /// Specifies that a quality control report for the reference oil should be generated
        /// </summary>
        public bool ReferenceQC
        {
            get { return _referenceQC; }
            set { _referenceQC = value; }
        }

        /// <summary>
        /// Specifies that a quality control report for retention time standard should be generated
        /// </summary>
        public bool RTQC
        {
            get { return _rtQC; }
            set { _rtQC = value; }
        }

        /// <summary>
        /// Specifies that the complete path names should be displayed on the header of the pages.
        /// </summary>
        public bool ShowFullPathNames
        {
            get { return _showFullPathNames; }
            set { _showFullPathNames = value; }
        }

        /// <summary>
        /// Specifies that the reference material lines should be shown on the chromatogram.
        /// </summary>
        public bool ShowMaterialLines
        {
            get { return _showMaterialLines; }
            set { _showMaterialLines = value; }
        }

        /// <summary>
        /// Specifies that the chromatogram derived Boiling Point Distribution shoiuld be saved as a binary signal file
        /// </summary>
        public bool StoreSigBP
        {
            get { return _storeSigBP; }
            set { _storeSigBP = value; }
        }

        /// <summary>
        /// Specifies that the binary BP signal file should also be exported in csv format
        /// </summary>
        public bool StoreSigCSV
        {
            get { return _storeSigCSV; }
            set { _storeSigCSV = value; }
        }

        /// <summary>
        /// Specifies that ASCII results for BP and PCT Off vs Time should be saved
        /// </summary>
        public bool StoreToASCII
        {
            get { return _storeToASCII; }
            set { _storeToASCII = value; }
        }

        /// <summary>
        /// Specifies that BP or PCTOff results should be saved in the form of a delimited file
        /// </summary>
        public bool StoreToDelim
        {
            get { return _storeToDelim; }
            set { _storeToDelim = value; }
        }

        /// <summary>
        /// Specifies that the date time field of an ASCII result output should have commas stripped out
        /// </summary>
        public bool StripTextDateTime
        {
            get { return _stripTextDateTime; }
            set { _stripTextDateTime = value; }
        }

        /// <summary>
        /// Specifies the path of the LIMS export folder
        /// </summary>
        public string LIMSExportFolder
        {
            get
            {
                return _limsExportFolder;
            }

            set
            {
                // Stored as given; null is accepted and replaces the empty default.
                _limsExportFolder = value;
            }
        }

        /// <summary>
        /// Represents a collection of custom breakpoints to be used to create final boiling point results
        /// </summary>
        public Collection CustomBPList
        {
            get
            {
                return _customBPList;
            }

            set
            {
                // The setter replaces the reference without copying and without draining the old
                // list. Dispose later empties the new list, and null is accepted here but not by
                // Dispose.
                _customBPList = value;
            }
        }
    }
}
