namespace SDProcLib
{
    /// <summary>
    /// A collection of standard analysis types that have different processes for chromatogram
    /// interpretation and reporting. Analysis are designated by their ASTM, method number where
    /// applicable.
    /// </summary>
    public enum AnalysisTypes
    {
        /// <summary>
        /// Described in ASTM method D2887, STANDARD TEST METHOD FOR BOILING RANGE DISTRIBUTION OF PETROLEUM
        /// FRACTIONS BY GAS CHROMATOGRAPHY
        /// </summary>
        atD2887 = 0,
        /// <summary>
        /// Described in ASTM method D7169, STANDARD TEST METHOD FOR BOILING POINT DISTRIBUTION OF LIGHT
        /// AND HEAVY PETROLEUM PRODUCTS AND CRUDE OILS BY GAS CHROMATOGRAPHY
        /// </summary>
        atD7169 = 1,
        /// <summary>
        /// Described in ASTM method D6352, STANDARD TEST METHOD FOR BOILING RANGE DISTRIBUTION OF LIGHT PETROLEUM
        /// DISTILLATES IN THE BOILING RANGE FROM 174 TO 700 DEG C BY GAS CHROMATOGRAPHY
        /// </summary>
        atD6352 = 2,
        /// <summary>
        /// Described in ASTM method D7096, STANDARD TEST METHOD FOR DETERMINATION OF BOILING RANGE
        /// DISTRIBUTION OF GASOLINE AND GASOLINE COMPONENT BLENDING STOCKS BY GAS CHROMATOGRAPHY
        /// </summary>
        atD7096 = 6,
        /// <summary>
        /// Not a defined ASTM method, but is a generic distillation method used within the Simdis
        /// software, and does not require a calibration curve or any specific defined
        /// procedures
        /// </summary>
        atViewOnly = 7,
        /// <summary>
        /// Described in ASTM method D7213
        /// </summary>
        atD7213 = 3,
        /// <summary>
        /// Described in ASTM method D7500
        /// </summary>
        atD7500 = 4,
        /// <summary>
        /// Described in ASTM method D3710, STANDARD TEST METHOD FOR BOILING RANGE DISTRIBUTION OF GASOLINE
        /// AND GASOLINE FRACTIONS BY GAS CHROMATOGRAPHY
        /// </summary>
        atD3710 = 5,
        /// <summary>
        /// Described in ASTM method D7798
        /// </summary>
        atD7798 = 10,
        /// <summary>
        /// Described in Institute for Petroleum (IP) 507, METHOD FOR THE DETERMINATION OF THE BOILING RANGE DISTRIBUTION
        /// OF CRUDE PETROLEUM AND PETROLEUM PRODUCTS BY GAS LIQUID CHROMATOGRAPHY
        /// </summary>
        atIP507 = 8,
        /// <summary>
        /// Described in Institute for Petroleum (IP) 545, METHOD FOR THE DETERMINATION OF THE BOILING RANGE DISTRIBUTION
        /// OF MIDDLE DISTILLATE FUELS BY GAS LIQUID CHROMATOGRAPHY
        /// </summary>
        atIP545 = 9
    }

}
