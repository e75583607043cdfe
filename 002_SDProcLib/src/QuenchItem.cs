/*
 * Holds one quench record as seven settable values, where each property reads and writes its own
 * backing field, with no checks and no derived state.
 */
namespace SDProcLib
{
    /// <summary>
    /// Setters store values as given, so nothing here keeps QStart below QEnd or SRegion below
    /// Eregion.
    /// </summary>
    public class QuenchItem : IQuenchItem
    {
        private string _qLabel;
        private string _id;
        private int _eRegion;
        private int _sRegion;
        private double _qEnd;
        private double _qStart;
        /// <summary>
        /// Until a setter runs, the strings stay null and the numbers stay zero.
        /// </summary>
        private double _qFactor;

        public string QLabel
        {
            get { return _qLabel; }
            set { _qLabel = value; }
        }
        public string ID
        {
            get { return _id; }
            set { _id = value; }
        }
        public int Eregion
        {
            get { return _eRegion; }
            set { _eRegion = value; }
        }
        public int SRegion
        {
            get { return _sRegion; }
            set { _sRegion = value; }
        }
        public double QEnd
        {
            get { return _qEnd; }
            set { _qEnd = value; }
        }
        public double QStart
        {
            get { return _qStart; }
            set { _qStart = value; }
        }
        public double QFactor
        {
            get { return _qFactor; }
            set { _qFactor = value; }
        }
    }

}
