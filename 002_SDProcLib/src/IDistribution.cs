using netCDF_AX;
using SDFileLib;

namespace SDProcLib
{
    /// <summary>
    /// Represents the calculated distribution as a result of a Repeat that can possibly
    /// be included in the calculation of an assay result
    /// </summary>
    public interface IDistribution
    {
        /// <summary>
        /// Stores the user requested percent off spacing, for printing the final distribution output
        /// </summary>
        int PercCounter { get; set; }
        /// <summary>
        /// Specifies whether the user has requested the use of Custom Boiling Points instead of interpolated distribution points
        /// </summary>
        bool UseCustom { get; set; }
        /// <summary>
        /// The collection of custom Boiling Points the user has requested
        /// </summary>
        Collection CustomList { get; set; }
        /// <summary>
        /// The Interpolated Boiling Point Distribution as calculated by the processing engine
        /// </summary>
        Collection PercList { get; set; }
    }

}
