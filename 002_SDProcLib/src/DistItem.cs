/*
 * Holds one row of values behind the IDistItem interface: five doubles and a text field. Each is a
 * plainly stored property with no validation and no derived value.
 */
namespace SDProcLib
{
    public class DistItem : IDistItem
    {
        #region Private Variables
        private double _bpc;
        private double _bpf;
        private double _time;
        private double _volPercent;
        private double _wtPercent;
        private string _itemString;
        #endregion

        #region Construction/Destruction
        /// <summary>
        /// Leaves every field at its default, so the five doubles read 0 and ItemString reads null
        /// until a caller sets them.
        /// </summary>
        public DistItem()
        {
            
        }
        #endregion

        #region Public Properties

        public double BPC
        {
            get
            {
                return _bpc;
            }
            set
            {
                _bpc = value;
            }
        }
 
        public double BPF
        {
            get
            {
                return _bpf;
            }
            set
            {
                _bpf = value;
            }
        }
       
        public double Time
        {
            get
            {
                return _time;
            }
            set
            {
                _time = value;
            }
        }
  
        /// <summary>
        /// VolPercent and WtPercent are stored independently, and nothing here keeps them
        /// consistent with each other or with Time.
        /// </summary>
        public double VolPercent
        {
            get
            {
                return _volPercent;
            }
            set
            {
                _volPercent = value;
            }
        }
   
        public double WtPercent
        {
            get
            {
                return _wtPercent;
            }
            set
            {
                _wtPercent = value;
            }
        }

        /// <summary>
        /// ItemString is not built from the numeric properties, and setting those properties does
        /// not change it.
        /// </summary>
        public string ItemString
        {
            get
            {
                return _itemString;
            }
            set
            {
                _itemString = value;
            }
        }

        #endregion
    }
}
