namespace SDProcLib
{
    /// <summary>
    /// A set of test results that provide evidence with Quality Control testing procedures continue to
    /// provide accurate results. This container represents the results of the Blank Quality Control test.
    /// </summary>
    public interface IBlankQCResults
    {
        /// <summary>
        /// The current peak area has passed the test
        /// </summary>
        bool PassedPeakAreaTest { get; set; }
        /// <summary>
        /// The current blank height has passed the test
        /// </summary>
        bool PassedPeakMaxTest { get; set; }
    }
}
