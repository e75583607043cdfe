using System.Linq;

namespace SDProcLib
{
    /// <summary>
    /// Represents a Calibration Point. A series of calibration points are used to form the basis
    /// for interpreting the results of a chromatogram.
    /// </summary>
    public interface ICalibPointItem
    {
        /// <summary>
        /// Specifies that these calibration points are assigned to a given project
        /// </summary>
        bool Assigned { get; set; }
        /// <summary>
        /// The identifier of the calibration point
        /// </summary>
        string ID { get; set; }
        /// <summary>
        /// The human readable name of the calibration point. This name is also used to query the products database
        /// to find the respective properties defined by the user, or system administrator
        /// </summary>
        string Name { get; set; }
        /// <summary>
        /// The ending time of the peak
        /// </summary>
        double AEnd { get; set; }
        /// <summary>
        /// The apex of the peak
        /// </summary>
        double Apex { get; set; }
        /// <summary>
        /// The area of the peak
        /// </summary>
        double Area { get; set; }
        /// <summary>
        /// The starting time of the peak
        /// </summary>
        double AStart { get; set; }
        /// <summary>
        /// The boiling point in degrees Celsius
        /// </summary>
        double BPC { get; set; }
        /// <summary>
        /// The boiling point in degrees Fahrenheit
        /// </summary>
        double BPF { get; set; }
        /// <summary>
        /// The density in the case that there has been density data gathered for this point
        /// </summary>
        double Density { get; set; }
        /// <summary>
        /// The height of the calibration peak
        /// </summary>
        double Height { get; set; }
        /// <summary>
        /// The molecular weight of this calibration point
        /// </summary>
        double Molecular_Weight { get; set; }
        /// <summary>
        /// The response factor of a given compound in the actual calibration point, which will be used to derive the true response factor of a sample
        /// </summary>
        double Response_Factor { get; set; }
        /// <summary>
        /// The time from injection to receving the peak in seconds
        /// </summary>
        double Retention_Time { get; set; }
        /// <summary>
        /// The RMR is a calibration point calculation derived from other results stored in the product properties database
        /// </summary>
        double RMR { get; set; }
        /// <summary>
        /// A calculation on relative detector sensitivity on the assumption that all compounds have an equal response to the detector.
        /// </summary>
        double Slope { get; set; }
        /// <summary>
        /// The volume of the calibration point in microliters
        /// </summary>
        double Volume { get; set; }
        /// <summary>
        /// The weight of the calibration point in grams
        /// </summary>
        double Weight { get; set; }
        /// <summary>
        /// The width in seconds, is a predetermined calibration point paramater used by the chromatogram interpretation
        /// algorithms to derive the Area and Area percentages of a given chromatogram signal.
        /// </summary>
        double Width { get; set; }
        /// <summary>
        /// The window is the an analysis paramater set in response to the window paramater on the simulated distillation instrument
        /// </summary>
        double Window { get; set; }
        /// <summary>
        /// Derived from the Slope, this represents the offset from zero in the intercept plot
        /// </summary>
        double Y_int { get; set; }
    }
}
