using System.Linq;

using netCDF_AX;

namespace SDProcLib
{
    /// <summary>
    /// Represents the settings used to control the output reports
    /// </summary>
    public interface IReportSettings
    {
        /// <summary>
        /// A system specific model name used for the D1160 report
        /// </summary>
        string D1160Model { get; set; }
        /// <summary>
        /// A system specific model name used for the D86 report
        /// </summary>
        string D86Model { get; set; }
        /// <summary>
        /// The LIMS Export folder where the LIMS Exports should be saved
        /// </summary>
        string LIMSExportFolder { get; set; }
        /// <summary>
        /// Represents the number of printed reports a user would like to print
        /// </summary>
        int NumCopies { get; set; }
        /// <summary>
        /// The precision of the output boiling point data
        /// </summary>
        int ReportPrecision { get; set; }
        /// <summary>
        /// The precision of output temperature data
        /// </summary>
        int TempPrecision { get; set; }
        /// <summary>
        /// The ending percentage off that the user wants the final boiling point distribution to end at.
        /// </summary>
        double FBPDefinition { get; set; }
        /// <summary>
        /// The beginning percentage off of the final boiling point distribution.
        /// </summary>
        double IBPDefinition { get; set; }
        /// <summary>
        /// The resolution in PCT off to interpolate the final distribution representation
        /// </summary>
        double OutputFilePctOffResolution { get; set; }
        /// <summary>
        /// Represents the percentage off multiple by which each interval of the final results displayed will represent.
        /// </summary>
        double ReportPercOff { get; set; }
        /// <summary>
        /// If reverting to Weight or Volume, this represents the ending point of the distribution.
        /// </summary>
        double RevFinal { get; set; }
        /// <summary>
        /// If reverting to Volume or Weight, this represents the intial starting position to use when calculating the curve.
        /// </summary>
        double RevInit { get; set; }
        /// <summary>
        /// When in reverted mode, this represents the interval at which to record the reverted percentage off.
        /// </summary>
        double RevInterval { get; set; }
        /// <summary>
        /// A Binary value that specifies whether to include the more comprehensive blank QC report with reporting procedures
        /// </summary>
        bool BlankQC { get; set; }
        /// <summary>
        /// A boolean that flags whether a custom carbon number distribution weight should be applied to the distribution derived from carbon numbers
        /// </summary>
        bool CarbonNumberDistributionWeight { get; set; }
        /// <summary>
        /// A boolean that indicates whether the cut points (either custom or analysis specifc) are included in the report output
        /// </summary>
        bool CutPointsReport { get; set; }
        /// <summary>
        /// To include the D1160 report when printing the full set of reports pertaining to the single result
        /// </summary>
        bool D1160Report { get; set; }
        /// <summary>
        /// To force the D86 output report on during printing of the collection of all reports pertaining to a single sample
        /// </summary>
        bool D86Report { get; set; }
        /// <summary>
        /// To include ESTD Quality Control reporting when printing the full set of reports applying to a single sample
        /// </summary>
        bool ESTDQC { get; set; }
        /// <summary>
        /// To include D56 FLASH reporting when printing the full set of reports pertaining to a single sample
        /// </summary>
        bool FLASH_D56 { get; set; }
        /// <summary>
        /// To include D93 FLASH reporting when printing the full set of reports pertaining to a single sample
        /// </summary>
        bool FLASH_D93 { get; set; }
        /// <summary>
        /// To include D3828 FLASH reporting when printing the full set of reports pertaining to a single sample
        /// </summary>
        bool FLASH_D3828 { get; set; }
        /// <summary>
        /// To include D6417 reporting when printing the full set of reports pertaining to a given sample
        /// </summary>
        bool MOV_D6417 { get; set; }
        /// <summary>
        /// Represents if the user wants the SIMDIS engine to apply the NOACK algorithm to this analysis
        /// </summary>
        bool NOACK { get; set; }
        /// <summary>
        /// Specifies that cutpoints will be stored in the output files
        /// </summary>
        bool OutputFileSaveCutpoints { get; set; }
        /// <summary>
        /// Specifies that reverse percentage offs will be stored in the output files
        /// </summary>
        bool OutputFileSaveReversePctOffs { get; set; }
        /// <summary>
        /// Display the calibration curve on the final chromatogram printout, for clarity and quality control purposes
        /// </summary>
        bool PlotCalibrationCurve { get; set; }
        /// <summary>
        /// Specifies whether the distillation curves report should be printed
        /// </summary>
        bool PrintDistillationCurvesReport { get; set; }
        /// <summary>
        /// Specifies that the Final Boiling Point Readout Output should be displayed over the chromatogram
        /// </summary>
        bool PlotBP { get; set; }
        /// <summary>
        /// Specifies that the chromatogram should be printed with the result
        /// </summary>
        bool PlotGraph { get; set; }
        /// <summary>
        /// Specifies that the SIMDIS simulated distillation results should be printed
        /// </summary>
        bool PrintSimDis { get; set; }
        /// <summary>
        /// Specifies that a second copy of the result should be printed if possible
        /// </summary>
        bool PrintSimDis2 { get; set; }
        /// <summary>
        /// To include Reference Material Quality Control reporting when printing the full set of reports pertaining to a sample with a single pass result
        /// </summary>
        bool ReferenceQC { get; set; }
        /// <summary>
        /// Specifies that a BP value should be included in increments of 1 percent to the final distribution result
        /// </summary>
        bool ReportBPEveryOnePercent { get; set; }
        /// <summary>
        /// Specifies that every Boiling Point should be displayed in the printed result, including values below the boiling points which were calibrated
        /// </summary>
        bool ReportBPForMerge { get; set; }
        /// <summary>
        /// To include Fahrenheit and Celcius values in a side by side comparison
        /// </summary>
        bool ReportTempFandC { get; set; }
        /// <summary>
        /// To include Retention Time Quality Control reporting when printing the full set of reports pertaining to a sample with a single pass result
        /// </summary>
        bool RTQC { get; set; }
        /// <summary>
        /// Specifies that the full path should be displayed in the chromatogram, for quality control purposes
        /// </summary>
        bool ShowFullPathNames { get; set; }
        /// <summary>
        /// Specifies that the reference material lines should be displayed in the chromatogram
        /// </summary>
        bool ShowMaterialLines { get; set; }
        /// <summary>
        /// Specifies that the BP curve should be saved in a *.BP.sig file representing BP at time
        /// </summary>
        bool StoreSigBP { get; set; }
        /// <summary>
        /// Specifies that a CSV should accompany the *.BP.sig signal file
        /// </summary>
        bool StoreSigCSV { get; set; }
        /// <summary>
        /// Specifies that the result will be output to an ASCII file
        /// </summary>
        bool StoreToASCII { get; set; }
        /// <summary>
        /// Specifies that the result will be saved as a delimited file type
        /// </summary>
        bool StoreToDelim { get; set; }
        /// <summary>
        /// Specifies that any timestamps within a result will be stripped of commas or other delimiting charaters
        /// </summary>
        bool StripTextDateTime { get; set; }
        /// <summary>
        /// Specifies that any time stamps that appear in a CSV results file  will be stripped of commas or other delimiting characters
        /// </summary>
        bool StripCommaFromDateTimeFields { get; set; }
        /// <summary>
        /// Represents a collection of custom BP Definitions that will be used to report the results.
        /// </summary>
        Collection CustomBPList { get; set; }
    }

}
