using System.Linq;

namespace SDProcLib
{
    /// <summary>
    /// Represents a set of definitions for cut points. The Simdis software will interpret a given distribution into fractions using the values
    /// within these calibration points. A comprensive report can be printed to show the yields and cut points that have been derived from a sample.
    /// </summary>
    public interface ICutPointItem
    {
        /// <summary>
        /// The name of the Initial Cut Point
        /// </summary>
        string CP1 { get; set; }
        /// <summary>
        /// The name of the Final Cut Point
        /// </summary>
        string CP2 { get; set; }
        /// <summary>
        /// The identifier of the cut point definition
        /// </summary>
        string ID { get; set; }
        /// <summary>
        /// The temperatures as defined within each cut point in degrees Celcius, separated by a semicolon where there is 1 or 2 cut points.
        /// </summary>
        string ItemString { get; set; }
        /// <summary>
        /// A human readable name of the full set of defined cut points
        /// </summary>
        string Name { get; set; }
        /// <summary>
        /// The boiling point based percentage off that will include the weight fraction from this particular cut
        /// </summary>
        double Percent { get; set; }
        /// <summary>
        /// The time to begin deriving the area within a boiling point controlled cut
        /// </summary>
        double Time1 { get; set; }
        /// <summary>
        /// The time to end deriving the area within a boiling point controlled cut
        /// </summary>
        double Time2 { get; set; }
    }
}
