/*
 * Holds the outcome of two pass/fail checks as a pair of settable flags behind the IBlankQCResults
 * interface. Both read false until a caller sets them.
 */
namespace SDProcLib
{
    public class BlankQCResults : IBlankQCResults
    {
        #region Private Variables
        private bool _passedPeakAreaTest;
        private bool _passedPeakMaxTest;
        #endregion
        #region Construction/Destruction
        public BlankQCResults()
        {
            // Both flags start false, so a result that nothing sets reports neither test as
            // passed.
            _passedPeakAreaTest = false;
            _passedPeakMaxTest = false;
        }
        #endregion
        #region Public Properties

        public bool PassedPeakAreaTest
        {
            get
            {
                return _passedPeakAreaTest;
            }
            set
            {
                _passedPeakAreaTest = value;
            }
        }

        public bool PassedPeakMaxTest
        {
            get
            {
                return _passedPeakMaxTest;
            }
            set
            {
                _passedPeakMaxTest = value;
            }
        }

        #endregion
    }
}
