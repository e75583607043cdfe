using System.Linq;

namespace SDProcLib
{
    /// <summary>
    /// Represents a single compound within the RT Mix file that was used in the calibration, and will be analysed
    /// in the chromatogam as a unique peak containing defined calibration properties
    /// </summary>
    public interface IRTMixItem
    {
        /// <summary>
        /// Specifies the ending time of the peak analysis
        /// </summary>
        double AEnd { get; set; }
        /// <summary>
        /// Specifies the peak of the gaussian top of the peak
        /// </summary>
        double Apex { get; set; }
        /// <summary>
        /// Specifies the area of the peak from the beginning of the peak to the end of the peak in a given congiguration
        /// </summary>
        double Area { get; set; }
        /// <summary>
        /// Specifies the beginning time of the peak analysis
        /// </summary>
        double AStart { get; set; }
        /// <summary>
        /// The calculated boiling point in degrees Celsius
        /// </summary>
        double CalcBPC { get; set; }
        /// <summary>
        /// The calculated boiling point in degrees Fahrenheit
        /// </summary>
        double CalcBPF { get; set; }
        /// <summary>
        /// Specifies the calibration range offset of a given compound in the current calibration
        /// </summary>
        double CalibRangeOffset { get; set; }
        /// <summary>
        /// Specifies the height of the current peak
        /// </summary>
        double Height { get; set; }
        /// <summary>
        /// The boiling point that was stored in the calibration, prior to having been updated
        /// </summary>
        double OrgBPF { get; set; }
        /// <summary>
        /// Specifies the time at which the compound was found during analysis of the chromatogram and that was stored within the calibration file
        /// </summary>
        double OrgTime { get; set; }
        /// <summary>
        /// The members below carry no documentation of their own. The interface only declares
        /// storage and does not tie any of them together.
        /// </summary>
        double OrgVolume { get; set; }
        double Response_Factor { get; set; }
        double ResponseOffset { get; set; }
        double Skew { get; set; }
        double Time { get; set; }
        double Volume { get; set; }
        double Weight { get; set; }
        double Width { get; set; }
        /// <summary>
        /// Both indexes are plain ints. Nothing at this level bounds them to a list size or to a 0-
        /// or 1-based range.
        /// </summary>
        int CalibIndex { get; set; }
        int PeakIndex { get; set; }
        /// <summary>
        /// Each outcome flag is set on its own. The interface does not require the Passed flags to
        /// agree with the RangeOut flags or with each other.
        /// </summary>
        bool CalibRangeOut { get; set; }
        bool PolarityPassed { get; set; }
        bool RangePassed { get; set; }
        bool ResponsePassed { get; set; }
        bool ResponseRangeOut { get; set; }
        bool SkewPassed { get; set; }
        bool VolumePassed { get; set; }
        /// <summary>
        /// ID and Name are separate values, and neither is required to be unique or non-null here.
        /// </summary>
        string ID { get; set; }
        string Name { get; set; }


    }
}
