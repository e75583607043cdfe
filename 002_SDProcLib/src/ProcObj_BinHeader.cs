using System;
namespace SDProcLib
{
    public partial class ProcObj : IProcObj, IDisposable
    {
        /// <summary>
        /// Value type nested privately in ProcObj, so only ProcObj code can use it.
        /// </summary>
        private struct BinHeader
        {
            public string OrgFileName;
            /// <summary>
            /// In a default instance this is zero and OrgFileName is null.
            /// </summary>
            public int RecSize;

        }
    }
}
