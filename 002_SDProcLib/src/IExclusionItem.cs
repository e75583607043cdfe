namespace SDProcLib
{
    /// <summary>
    /// Represents a set of values that are used to create a time exclusion within a chromatogram
    /// for the final boiling point determination. Certain conditions, such as outliers or other known impurities
    /// can not be interpreted as products within a sample, so are excluded using these values.
    /// </summary>
    public interface IExclusionItem
    {
        /// <summary>
        /// A human readable label for this exclusion item
        /// </summary>
        string ExLabel { get; set; }
        /// <summary>
        /// The identifier of this exclusion item
        /// </summary>
        string ID { get; set; }
        /// <summary>
        /// Specifies the type of the specific final boiling point region this exclusion will affect.
        /// </summary>
        int Eregion { get; set; }
        /// <summary>
        /// Specifies the type of the specific region in a standard distillation assay
        /// </summary>
        int SRegion { get; set; }
        /// <summary>
        /// The time in seconds at which the exclusion will end
        /// </summary>
        double ExEnd { get; set; }
        /// <summary>
        /// The time in seconds at which the exclusion will begin
        /// </summary>
        double ExStart { get; set; }
    }
}
