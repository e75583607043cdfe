namespace SDProcLib
{
    /// <summary>
    /// Represents a component in a distribution and the weight percentage object in an assay
    /// </summary>
    public interface IDistItem
    {
        /// <summary>
        /// The boiling point in degrees Celsius of a given component in the distribution
        /// </summary>
        double BPC { get; set; }
        /// <summary>
        /// The boiling point in degrees Fahrenheit of a given component in the distribution
        /// </summary>
        double BPF { get; set; }
        /// <summary>
        /// The time in seconds since injection that this component has elluted
        /// </summary>
        double Time { get; set; }
        /// <summary>
        /// The percent of the distribution by volume of this component
        /// </summary>
        double VolPercent { get; set; }
        /// <summary>
        /// The percent of the distribution by weight of this component
        /// </summary>
        double WtPercent { get; set; }
        /// <summary>
        /// The Complete data in any text format.
        /// </summary>
        string ItemString { get; set; }
    }
}
