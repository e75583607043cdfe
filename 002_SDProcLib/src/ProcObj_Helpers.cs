/*
 * Private helpers for the partial ProcObj class. They trim strings, build random temporary file
 * paths next to a given file, map numeric codes to AnalysisTypes values, read fixed-size byte
 * blocks from streams, build netCDF attribute records and empty netCDF collections. No helper here
 * reads or writes class fields, so they can be called in any order.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using netCDF_AX;
using SDFileLib;

namespace SDProcLib
{
    public partial class ProcObj : IProcObj, IDisposable
    {
        #region Working String Routines
        /// <summary>
        /// Removes every occurrence of trimString, including ones in the middle, and then trims
        /// whitespace. For example, "  ab-xy-cd " with "-" becomes "abxycd". A null or empty input
        /// gives an empty string, and an empty trimString returns the input unchanged without
        /// trimming.
        /// </summary>
        private string GetTrimmedString(string input, string trimString)
        {
            if (string.IsNullOrEmpty(input)) return string.Empty;
            if (string.IsNullOrEmpty(trimString)) return input;

            string tempStr = input.Replace(trimString, string.Empty);
            return tempStr.Trim();
        }

        #region Working Temp File Name Routines
        private string GetProcedureTemporaryFileName_REV1(string fileNameAndPath)
        {
            return string.Empty;
        }
        private string GetBlankTemporaryFileName_REV1(string fileName)
        { return string.Empty; }
        private string GetRTMixTemporaryFileName_REV1(string fileName)
        { return string.Empty; }
        private string GetESTDTemporaryFileName_REV1(string fileName)
        { return string.Empty; }

        private string GetProcedureTemporaryFileName(string fileNameAndPath)
        {
            return string.Empty;
        }

        private string GetBlankTemporaryFileName(string fileName)
        { return string.Empty; }
        private string GetRTMixTemporaryFileName(string fileName)
        { return string.Empty; }
        private string GetESTDTemporaryFileName(string fileName)
        { return string.Empty; }

        private string GetTemporaryFileName_XXX( string fileName, string prefix, string fileExt)
        {
           return string.Empty;
        }
        /// <summary>
        /// Builds a new name in the same directory as fileName by joining prefix, an underscore, a
        /// random part and an extension. For "C:\data\run.cdf" with prefix "BLK" and no fileExt,
        /// the result is "C:\data\BLK_" plus the random part plus ".cdf".
        /// </summary>
        private string GetTemporaryFileName(string fileName, string prefix, string fileExt)
        {
            if (string.IsNullOrEmpty(fileName))
            {
                return string.Empty;
            }
            else
            {
                string dirName = Path.GetDirectoryName(fileName);
                string fileExtension = Path.GetExtension(fileName);
                // A non-blank fileExt replaces the source extension and is appended as given, so
                // it must include its leading dot.
                if (!string.IsNullOrWhiteSpace(fileExt))
                {
                    fileExtension = fileExt;
                }

                // Dots are removed so the random 8.3-style name does not add a second extension.
                string randName = Path.GetRandomFileName().Replace(".", "");
                string fileStrName = prefix + "_" + randName + fileExtension;
                return Path.Combine(dirName, fileStrName);
            }
        }
        #endregion
        #endregion

        #region Convert Value to AnalysisType
        /// <summary>
        /// Uses exact double comparison, so only the whole values 1 to 10 select a type. Any other
        /// value, such as 0, 2.5 or NaN, falls through to atD2887.
        /// </summary>
        private AnalysisTypes GetAnalysisTypeFromValue(double value)
        {
            if (value == 1d)
                return AnalysisTypes.atD7169;
            else if (value == 2d)
                return AnalysisTypes.atD6352;
            else if (value == 3d)
                return AnalysisTypes.atD7213;
            else if (value == 4d)
                return AnalysisTypes.atD7500;
            else if (value == 5d)
                return AnalysisTypes.atD3710;
            else if (value == 6d)
                return AnalysisTypes.atD7096;
            else if (value == 7d)
                return AnalysisTypes.atViewOnly;
            else if (value == 8d)
                return AnalysisTypes.atIP507;
            else if (value == 9d)
                return AnalysisTypes.atIP545;
            else if (value == 10d)
                return AnalysisTypes.atD7798;

            return AnalysisTypes.atD2887;
        }
        #endregion

        #region Stream Helper Routines
        /// <summary>
        /// Returns null for a null stream or a size of zero or less. Read may fill fewer than size
        /// bytes, in which case the rest of the buffer stays zero. The stream position advances by
        /// the number of bytes actually read.
        /// </summary>
        private byte[] GetFileStreamBuffer(ref FileStream fileStream, int size)
        {
            if (fileStream == null) return null;
            if (!(size > 0)) return null;

            byte[] buffer = new byte[size];
            fileStream.Read(buffer, 0, size);

            return buffer;
        }
        /// <summary>
        /// Follows the same rules as GetFileStreamBuffer, but reads from a MemoryStream.
        /// </summary>
        private byte[] GetMemoryStreamBuffer(ref MemoryStream memoryStream, int size)
        {
            if (memoryStream == null) return null;
            if (!(size > 0)) return null;

            byte[] buffer = new byte[size];
            memoryStream.Read(buffer, 0, size);

            return buffer;
        }
        #endregion

        #region NetCDF Helper Routines
        private CDF_AttribRec CreateAttRec(string attributeName, int ID, sbyte type)
        {
            CDF_AttribRec attribRec = new CDF_AttribRec();

            { attribRec.Name = attributeName;
            attribRec.ID = ID;
            // The signed byte type code is widened to an int.
            attribRec.AttType = (int)type; }

            return attribRec;
        }
        #endregion

        #region Misc Routines
        private string GetBinHeaderOrgFileName(string fileName)
        {
            return string.Empty;
        }
        /// <summary>
        /// Removes the item at index 1 until the count falls below 1. The loop only ends if each
        /// Remove lowers the count. A null collection is ignored.
        /// </summary>
        private void ClearCollection(netCDF_AX.Collection collection)
        {
            if (collection == null) return;

            while (collection.Get_Count() >= 1)
            {
                collection.Remove(1);
            }
        }
        #endregion
    }
}
