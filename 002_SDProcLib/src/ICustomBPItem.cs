namespace SDProcLib
{
    /// <summary>
    /// Represents a Boiling Point that is included in a list of custom Boiling Points
    /// </summary>
    public interface ICustomBPItem
    {
        /// <summary>
        /// A percentage off value which relates to a Boiling Point population in a calibrated chromatogram.
        /// </summary>
        double Percent { get; set; }
    }
}
