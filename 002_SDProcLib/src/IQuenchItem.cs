namespace SDProcLib
{
    /// <summary>
    /// A set of parameters that in some cases allow the final boiling point calculation to be aborted at
    /// a certain point based upon predefined or empirically defined boundaries. This could also provide a mathematical
    /// factor that is used in the distillation calculation to weight the boiling point results.
    /// </summary>
    public interface IQuenchItem
    {
        /// <summary>
        /// A human readable label of the auto quench parameters.
        /// </summary>
        string QLabel { get; set; }
        /// <summary>
        /// The identifier of the quench parameters
        /// </summary>
        string ID { get; set; }
        /// <summary>
        /// Specifies the type of the specific final boiling point cut region that these parameters might influence
        /// </summary>
        int Eregion { get; set; }
        /// <summary>
        /// Specifies the type of the specific starting region that these parameters might influence
        /// </summary>
        int SRegion { get; set; }
        /// <summary>
        /// The end of the quench range
        /// </summary>
        double QEnd { get; set; }
        /// <summary>
        /// The start of the quench range
        /// </summary>
        double QStart { get; set; }
        /// <summary>
        /// A mathematical factor which is applied to the boiling point calculations
        /// </summary>
        double QFactor { get; set; }
    }
}
