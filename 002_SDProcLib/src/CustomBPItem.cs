/*
 * Wraps a single double, Percent, behind the ICustomBPItem interface. It stores whatever value is
 * set with no range check and reads 0 until set.
 */
namespace SDProcLib
{
    public class CustomBPItem : ICustomBPItem
    {
        #region Private Variables
        private double _percent;
        #endregion

        #region Construction/Destruction
        public CustomBPItem()
        {

        }
        #endregion

        #region Public Properties
        public double Percent
        {
            get
            {
                return _percent;
            }
            set
            {
                _percent = value;
            }
        }
        #endregion
    }
}
