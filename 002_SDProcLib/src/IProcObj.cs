using System;
using System.Linq;
using netCDF_AX;
using SDFileLib;

namespace SDProcLib
{
    /// <summary>
    /// Represents a stateful container of all settings, files, results, and properties required
    /// to produce a result based upon Chromatographic Data. It can be considered a Macro-Object
    /// to all related code within the Simdis software.
    /// </summary>
    public interface IProcObj
    {
        /// <summary>
        /// A description of the blank
        /// </summary>
        string BlankFileName { get; set; }
        /// <summary>
        /// A name of the calibration file that has been used to to convert chromatographic time to temperature
        /// </summary>
        string CalFileName { get; set; }
        /// <summary>
        /// A human readable description of this process
        /// </summary>
        string Description { get; set; }
        /// <summary>
        /// A name of the external standard that was used during the external standard process
        /// </summary>
        string ExtStdFileName { get; set; }
        /// <summary>
        /// A name of the file that contains settings and results of the process
        /// </summary>
        string FileName { get; set; }
        /// <summary>
        /// A human readable name of this process
        /// </summary>
        string Name { get; set; }
        /// <summary>
        /// the operator who made this assay
        /// </summary>
        string OperatorID { get; set; }
        /// <summary>
        /// The name of the reference oil.
        /// </summary>
        string RefOilName { get; set; }
        /// <summary>
        /// Represents the end of the auto quench range
        /// </summary>
        double AutoQuenchEnd { get; set; }
        /// <summary>
        /// Represents the factor applied by the auto quench
        /// </summary>
        double AutoQuenchFactor { get; set; }
        /// <summary>
        /// Represents the start of the auto quench range
        /// </summary>
        double AutoQuenchStart { get; set; }
        /// <summary>
        /// Represents the threshold at which the auto quench will begin
        /// </summary>
        double AutoQuenchThreshhold { get; set; }
        /// <summary>
        /// Represents the maximum count of peak heights that are possibly allowed to be within a blank file before it is considered suspect.
        /// </summary>
        int BlankMaxPeakCount { get; set; }
        /// <summary>
        /// Represents the maximum allowed area of any calculated blank peak
        /// </summary>
        double BlankMaxPeakArea { get; set; }
        /// <summary>
        /// When a user elects to force the EOM temeperature, this value represents the temperature to be used.
        /// </summary>
        double EOMForceValue { get; set; }
        /// <summary>
        /// When a user elects to restrict the EOM, this is the upper limit value of the range where a chromatograpy peak will be allowed to elute.
        /// </summary>
        double EOMRestrictValue { get; set; }
        /// <summary>
        /// The chromatographic time at which the external standard peak will no longer absorb chromatographic area.
        /// </summary>
        double ESTDEndTime { get; set; }
        /// <summary>
        /// A system specific value for the forced start of the external standard.
        /// </summary>
        double ESTDForcedStart { get; set; }
        /// <summary>
        /// The time in seconds where the chromatographic data is assumed to be no longer considered as being part of the methane elution peak, for the purposes of seperating external standard peak from the methane.
        /// </summary>
        double ESTDLockEndTime { get; set; }
        /// <summary>
        /// The time in seconds where the chromatographic data is assumed to have begun existing after the methane elution event, for the purposes of seperating external standard peak from the methane.
        /// </summary>
        double ESTDLockStartTime { get; set; }
        /// <summary>
        /// The sample sweight in grams
        /// </summary>
        double ESTDSampleWeight { get; set; }
        /// <summary>
        /// The solvent weight in grams
        /// </summary>
        double ESTDSolventWeight { get; set; }
        /// <summary>
        /// The time, where interpretation of all chromatographic data will start being included in the determination.
        /// </summary>
        double ESTDStartTime { get; set; }
        /// <summary>
        /// The final boiling point that the process expects to detect before generating the sample result.
        /// </summary>
        double ExpectedFBP { get; set; }
        /// <summary>
        /// The time that the final boiling point is expected to occur at. Generally calibration derived.
        /// </summary>
        double ExpectedFBPTime { get; set; }
        /// <summary>
        /// The initial boiling the point that the process expects to detect before generationg the sample result.
        /// </summary>
        double ExpectedIBP { get; set; }
        /// <summary>
        /// The time that the inital boiling point is expected to occur at. Generally calibration derived.
        /// </summary>
        double ExpectedIBPTime { get; set; }
        /// <summary>
        /// The window of acceptance above the specified final boiling point that the process will accept before failing with an error.
        /// </summary>
        double FBPWindow { get; set; }
        /// <summary>
        /// The percent different that the process will accept between the final boiling point and the calculated mat balance before correcting final boiling time.
        /// </summary>
        double ForceMatBalThreshold { get; set; }
        /// <summary>
        /// The window of acceptance below the specified initial boiling point that the process will accept before failing with an error.
        /// </summary>
        double IBPWindow { get; set; }
        /// <summary>
        /// The maximum difference allowed when an automatic baseline is used
        /// </summary>
        double MaxBaselineDiff { get; set; }
        /// <summary>
        /// The factor used by the NOACK algorithm.
        /// </summary>
        double NOACKFactor { get; set; }
        /// <summary>
        /// The response factor to use for processing.
        /// </summary>
        double ResponseFactor { get; set; }
        /// <summary>
        /// The minimum area that will be applied to the sample chromatographic data before the process fails the sample.
        /// </summary>
        double SampleMinimumArea { get; set; }
        /// <summary>
        /// The sample weight in grams.
        /// </summary>
        double SampleWeight { get; set; }
        /// <summary>
        /// The upper end of the linear intrapolation that the operator wishes to use when fitting the line
        /// </summary>
        double SlopeEndPercent { get; set; }
        /// <summary>
        /// The lower end of the linear intrapolation that the operator wishes to use when fitting the line
        /// </summary>
        double SlopeStartPercent { get; set; }
        /// <summary>
        /// The solvent weight in grams.
        /// </summary>
        double SolventWeight { get; set; }
        /// <summary>
        /// When forcing the SOM, this value represents the value to be used.
        /// </summary>
        double SOMForceValue { get; set; }
        /// <summary>
        /// When restricting the SOM, this represents the lower limit that the chromatographic peak must elute after before it is accepted. 
        /// </summary>
        double SOMRestrictValue { get; set; }
        /// <summary>
        /// Represents the target temperature.
        /// </summary>
        double TargetTemp { get; set; }
        /// <summary>
        /// The number of last slices used by the process.
        /// </summary>
        int LastSlices { get; set; }
        /// <summary>
        /// The number of RT Mix files held by the process.
        /// </summary>
        int RTMixCount { get; }
        /// <summary>
        /// Represents whether to abort or replace an invalid blank in the assay process.
        /// </summary>
        bool AbortReplaceOnInvalidBlank { get; set; }
        /// <summary>
        /// Represents whether or not that the process should auto quench the final boiling point caclulation.
        /// </summary>
        bool AutoQuench { get; set; }
        /// <summary>
        /// Represents whether the assay process will automatically replace the blank, if the blank is deemed to be invalid based upon current QC testing
        /// </summary>
        bool AutoReplaceBlank { get; set; }
        /// <summary>
        /// Represents whether the assay procss will automatically replace the calibration
        /// </summary>
        bool AutoReplaceCal { get; set; }
        /// <summary>
        /// Represents whether the assay process will bleed correct the blank
        /// </summary>
        bool BleedCorrectBlank { get; set; }
        /// <summary>
        /// Represents whether the assay process will calculate a baseline offset to apply to actual sample data
        /// </summary>
        bool CalcBaselineZero { get; set; }
        /// <summary>
        /// Represents whether the assay process will calculate the response factor
        /// </summary>
        bool CalcResponseFactor { get; set; }
        /// <summary>
        /// Represents whether the assay process will force the EOM into the process with a user or admin specied value
        /// </summary>
        bool EOMForceTemp { get; set; }
        /// <summary>
        /// Represents whether the assay procss will force the EOM detected time into the process with a user or admin specified value
        /// </summary>
        bool EOMForceTime { get; set; }
        /// <summary>
        /// Represents whether the assay process will restrict hydrocarbon elution assuming a user or admin EOM value
        /// </summary>
        bool EOMRestrictTemp { get; set; }
        /// <summary>
        /// Represents whether the assay process will restrict hydrocarbon elution based upon a user or admin assumed elution time
        /// </summary>
        bool EOMRestrictTime { get; set; }
        /// <summary>
        /// Represents whether the assay process should hide the BP readout after the final boiling point
        /// </summary>
        bool HideBPAfterFBP { get; set; }
        /// <summary>
        /// Represents a setting retrieved from the calibration file, where the temperatures represented by the data within the calibration file are assumed to be in 
        /// degrees Celcius
        /// </summary>
        bool IsCelsius { get; set; }
        /// <summary>
        /// Represents whether the blank QC reports should be printed
        /// </summary>
        bool PrintBlankQC { get; set; }
        /// <summary>
        /// Represents whether the expected values should be saved
        /// </summary>
        bool SaveExpected { get; set; }
        /// <summary>
        /// Represents whether temperatures lower than the first temperature of CAL(N) are displayed
        /// </summary>
        bool ShowTempsBelowCal { get; set; }
        /// <summary>
        /// Represents whether the SOM value should be fixed at a temperature
        /// </summary>
        bool SOMForceTemp { get; set; }
        /// <summary>
        /// Represents whether the SOM value should be fixed at a chromatographic time
        /// </summary>
        bool SOMForceTime { get; set; }
        /// <summary>
        /// Represents whether the SOM value should be restricted by an temperature value
        /// </summary>
        bool SOMRestrictTemp { get; set; }
        /// <summary>
        /// Represents whether the SOM value should be restricted by a chromatographic time value
        /// </summary>
        bool SOMRestrictTime { get; set; }
        /// <summary>
        /// Represents whether to subtract the blank from the sample chromatogram
        /// </summary>
        bool SubtractBlank { get; set; }
        /// <summary>
        /// Represents whether to use the calculated mat balance
        /// </summary>
        bool UseCalcMatBalance { get; set; }
        /// <summary>
        /// Represents whether peaks are used
        /// </summary>
        bool UsePeaks { get; set; }
        /// <summary>
        /// The date and time stamp at which these settings and results have been created
        /// </summary>
        DateTime DateCreated { get; set; }
        /// <summary>
        /// The date and tiem stamp at which these settings and results were last used to update the next calibration file.
        /// </summary>
        DateTime LastCalUpdate { get; set; }
        /// <summary>
        /// The date and time stamp at which these settings were last edited
        /// </summary>
        DateTime LastEdited { get; set; }
        /// <summary>
        /// A representation of the blank file data
        /// </summary>
        FileObj BlankObj { get; set; }
        /// <summary>
        /// A representation of the RT Mix file data
        /// </summary>
        FileObj RTMixObj { get; set; }
        /// <summary>
        /// A representation of teh sample file data
        /// </summary>
        FileObj SampObj { get; set; }
        /// <summary>
        /// A representation of the external standard file data
        /// </summary>
        FileObj ESTDObj { get; set; }
        /// <summary>
        /// A container object to represent all of the various settings that only applies to reporting the assay result
        /// </summary>
        ReportSettings ReportSettings { get; set; }
        /// <summary>
        /// A container object representing all blank QC resulting values
        /// </summary>
        BlankQCResults BlankQCData { get; set; }
        /// <summary>
        /// A collection of the calibration points used by the process
        /// </summary>
        Collection CalibrationPoints { get; set; }
        /// <summary>
        /// A collection of all cutpoint definitions that will be used to provide cutpoints during the assay and resulting reports
        /// </summary>
        Collection CutPoints { get; set; }
        /// <summary>
        /// A collection of exclusions that will be used to hide certain chromatographic peaks from the assay final boiling point determination
        /// </summary>
        Collection Exclusions { get; set; }
        /// <summary>
        /// A collection of RT Mix files that have been opened, analysed and is being used for calibration updates
        /// </summary>
        Collection RTMixFiles { get; set; }
        /// <summary>
        /// A collection of RT Mix items
        /// </summary>
        Collection RTMixList { get; set; }
        /// <summary>
        /// A collection of quench parameters that has specific factors applied to them 
        /// </summary>
        Collection QuenchFactors { get; set; }
        /// <summary>
        /// Represents the current type of analysis being performed on a given sample, and therefore what
        /// procedures will be uses.
        /// </summary>
        AnalysisTypes AnalysisType { get; set; }
        /// <summary>
        /// Saves the current settings to a file
        /// </summary>
        /// <param name="fileName">The file which the values will be saved to</param>
        void SaveToFile(string fileName);
    }
}
