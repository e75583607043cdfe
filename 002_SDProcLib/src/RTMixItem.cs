/*
 * Holds the measured and calibration values for one item, such as times, area, volume, weight,
 * boiling points and response factors, plus pass/fail flags, all set and read by callers through
 * the IRTMixItem properties. Every property reads and writes its own backing field directly,
 * except the CalcBPF setter, which also overwrites the Celsius value. Setting CalcBPF to 212
 * stores (212 - 32) * 0.5555555555555 = 99.99999999999 in CalcBPC. Order of assignment therefore
 * matters: setting CalcBPC after CalcBPF keeps the later Celsius value and leaves CalcBPF as it
 * was, so the two can disagree.
 */
namespace SDProcLib
{
    public class RTMixItem : IRTMixItem
    {
        /// <summary>
        /// Numeric fields start at 0 until a caller assigns them, and nothing in this class
        /// computes them from one another except the Celsius boiling point.
        /// </summary>
        private double _aEnd;
        private double _apex;
        private double _area;
        private double _aStart;
        /// <summary>deg C</summary>
        private double _calcBPC;
        /// <summary>deg F</summary>
        private double _calcBPF;
        private double _calibRangeOffset;
        private double _height;
        /// <summary>deg F</summary>
        private double _orgBPF;
        private double _orgTime;
        private double _orgVolume;
        private double _responseFactor;
        private double _responseOffset;
        private double _skew;
        private double _time;
        private double _volume;
        private double _weight;
        private double _width;

        /// <summary>
        /// Both indexes start at 0, so an index that was never assigned looks the same as index 0.
        /// </summary>
        private int _calibIndex;
        private int _peakIndex;

        /// <summary>
        /// Every flag starts false and is only changed by callers; no flag here is derived from the
        /// numeric fields or offsets.
        /// </summary>
        private bool _calibRangeOut;
        private bool _polarityPassed;
        private bool _rangePassed;
        private bool _responsePassed;
        private bool _responseRangeOut;
        private bool _skewPassed;
        private bool _volumePassed;

        /// <summary>
        /// Both strings stay null until assigned.
        /// </summary>
        private string _id;
        private string _name;

        /// <summary>
        /// These setters store whatever they are given, including negative values or NaN, without
        /// any range check.
        /// </summary>
        public double AEnd { get => _aEnd; set => _aEnd = value; }
        public double Apex { get => _apex; set => _apex = value; }
        public double Area { get => _area; set => _area = value; }
        public double AStart { get => _aStart; set => _aStart = value; }

        /// <summary>deg C</summary>
        public double CalcBPC { get => _calcBPC; set => _calcBPC = value; }

        /// <summary>deg F.
        /// NOTE!!! - Conversion to Celsius performed!
        /// </summary>
        public double CalcBPF { get => _calcBPF; set { _calcBPF = value; _calcBPC = (_calcBPF - 32) * 0.5555555555555; } }

        public double CalibRangeOffset { get => _calibRangeOffset; set => _calibRangeOffset = value; }
        public double Height { get => _height; set => _height = value; }

        /// <summary>deg F</summary>
        public double OrgBPF { get => _orgBPF; set => _orgBPF = value; }

        public double OrgTime { get => _orgTime; set => _orgTime = value; }
        public double OrgVolume { get => _orgVolume; set => _orgVolume = value; }
        public double Response_Factor { get => _responseFactor; set => _responseFactor = value; }
        public double ResponseOffset { get => _responseOffset; set => _responseOffset = value; }
        public double Skew { get => _skew; set => _skew = value; }
        public double Time { get => _time; set => _time = value; }
        public double Volume { get => _volume; set => _volume = value; }
        public double Weight { get => _weight; set => _weight = value; }
        public double Width { get => _width; set => _width = value; }

        public int CalibIndex { get => _calibIndex; set => _calibIndex = value; }
        public int PeakIndex { get => _peakIndex; set => _peakIndex = value; }

        /// <summary>
        /// Plain flag accessors; reading one returns exactly what a caller last stored.
        /// </summary>
        public bool CalibRangeOut { get => _calibRangeOut; set => _calibRangeOut = value; }
        public bool PolarityPassed { get => _polarityPassed; set => _polarityPassed = value; }
        public bool RangePassed { get => _rangePassed; set => _rangePassed = value; }
        public bool ResponsePassed { get => _responsePassed; set => _responsePassed = value; }
        public bool ResponseRangeOut { get => _responseRangeOut; set => _responseRangeOut = value; }
        public bool SkewPassed { get => _skewPassed; set => _skewPassed = value; }
        public bool VolumePassed { get => _volumePassed; set => _volumePassed = value; }

        public string ID { get => _id; set => _id = value; }
        public string Name { get => _name; set => _name = value; }
    }
}
