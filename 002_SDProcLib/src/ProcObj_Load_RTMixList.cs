/*
 * Loads the retention-time mix table from the raw data object `_rawData` into the `_rtmixList`
 * collection. The row count comes from the global dimension `rtmix_number`. Each column is a
 * separate variable prefixed `RT_`, and those variables are collected into an array indexed by
 * `ColIndx`. Each row becomes one `RTMixItem`: every field starts at a default and is overwritten
 * only where the column variable exists and its value for that row is non-null. The method reads
 * `_rawData` and rebuilds `_rtmixList`; the list is cleared only once the dimension is known to be
 * present and non-empty.
 */
namespace SDProcLib {
    using System.Windows.Forms;



    using netCDF_AX;



	

    public partial class ProcObj : IProcObj
    {
        /// <summary>
        /// Each member's position is the slot its column variable occupies in the lookup array.
        /// `Width` must stay last, because the array is sized as `Width + 1` (26 slots); a member
        /// added after it would fall outside the array.
        /// </summary>
        private enum ColIndx { Time, OrgTime, OrgBPF, CalcBPF, Area, Height, Name, CalibRangeOffset, CalibRangeOut, Response_Factor, ResponseOffset, ResponseRangeOut, Volume, OrgVolume, AStart, AEnd, Apex, Skew, RangePassed, PeakIndex, ResponsePassed, SkewPassed, VolumePassed, PolarityPassed, CalibIndex, Width }

        /// <summary>
        /// Returns early in three cases: no dimension, a zero-length dimension, or no `RT_Time`
        /// variable. Every column variable is indexed from 0 to the dimension length minus one, so
        /// each one present must hold at least that many values.
        /// </summary>
        private void LoadRTMixList()
        {
            CDF_DimRec dimRec;
  
            // The dimension is looked up at global scope; its length becomes the number of items
            // created, e.g. a length of 4 yields four items.
            dimRec = _rawData.Get_DimByName("rtmix_number", (int)Constants.nc_global);
            // A missing dimension returns before the clear, so whatever `_rtmixList` already held
            // is kept.
            if (dimRec == null)
                return;
            int listSize = dimRec.Len;
            if (listSize == 0)
                return;
			
            // One slot per `ColIndx` member; a slot stays null when the file has no variable of
            // that name, and each such column then keeps its default for every row.
            CDF_VarRec[] varRec = new CDF_VarRec[(int)(ColIndx.Width + 1)];
            // Clearing happens after the dimension checks but before the `RT_Time` check. A file
            // with rows but no `RT_Time` variable therefore leaves the list empty rather than
            // unchanged.
            ClearCollection(_rtmixList);
            varRec[(int)(ColIndx.Time)] = _rawData.Get_VarByName("RT_Time");
            varRec[(int)(ColIndx.OrgTime)] = _rawData.Get_VarByName("RT_OrgTime");

            varRec[(int)(ColIndx.OrgBPF)] = _rawData.Get_VarByName("RT_OrgBPF");
            varRec[(int)(ColIndx.CalcBPF)] = _rawData.Get_VarByName("RT_CalcBPF");
            varRec[(int)(ColIndx.Area)] = _rawData.Get_VarByName("RT_Area");
            varRec[(int)(ColIndx.Height)] = _rawData.Get_VarByName("RT_Height");
            varRec[(int)(ColIndx.Name)] = _rawData.Get_VarByName("RT_Name");
            varRec[(int)(ColIndx.CalibRangeOffset)] = _rawData.Get_VarByName("RT_CalibRangeOffset");
            varRec[(int)(ColIndx.CalibRangeOut)] = _rawData.Get_VarByName("RT_CalibRangeOut");
            varRec[(int)(ColIndx.Response_Factor)] = _rawData.Get_VarByName("RT_Response_Factor");
            varRec[(int)(ColIndx.ResponseOffset)] = _rawData.Get_VarByName("RT_ResponseOffset");
            varRec[(int)(ColIndx.ResponseRangeOut)] = _rawData.Get_VarByName("RT_ResponseRangeOut");
            varRec[(int)(ColIndx.Volume)] = _rawData.Get_VarByName("RT_Volume");
            varRec[(int)(ColIndx.OrgVolume)] = _rawData.Get_VarByName("RT_OrgVolume");
            varRec[(int)(ColIndx.AStart)] = _rawData.Get_VarByName("RT_AStart");
            varRec[(int)(ColIndx.AEnd)] = _rawData.Get_VarByName("RT_AEnd");
            varRec[(int)(ColIndx.Apex)] = _rawData.Get_VarByName("RT_Apex");
            varRec[(int)(ColIndx.Skew)] = _rawData.Get_VarByName("RT_Skew");

            varRec[(int)(ColIndx.RangePassed)] = _rawData.Get_VarByName("RT_RangePassed");
            varRec[(int)(ColIndx.PeakIndex)] = _rawData.Get_VarByName("RT_PeakIndex");
            varRec[(int)(ColIndx.ResponsePassed)] = _rawData.Get_VarByName("RT_ResponsePassed");
            varRec[(int)(ColIndx.SkewPassed)] = _rawData.Get_VarByName("RT_SkewPassed");
            varRec[(int)(ColIndx.VolumePassed)] = _rawData.Get_VarByName("RT_VolumePassed");
            varRec[(int)(ColIndx.PolarityPassed)] = _rawData.Get_VarByName("RT_PolarityPassed");

            varRec[(int)(ColIndx.CalibIndex)] = _rawData.Get_VarByName("RT_CalibIndex");
            varRec[(int)(ColIndx.Width)] = _rawData.Get_VarByName("RT_Width");
            // `RT_Time` is the only column that is required; every other column is optional.
            if (varRec[(int)(ColIndx.Time)] == null)
                return;

            for (int i = 0; i < listSize; i++)
            {
                // A new item per row, so no values carry over from one row to the next.
                RTMixItem item = new RTMixItem();
                item.Time = 0.0;
                item.OrgTime = 0.0;
                item.OrgBPF = 0.0;
                item.CalcBPF = 0.0;
                item.Area = 0.0;
                item.Height = 0.0;
                item.Name = string.Empty;
                item.CalibRangeOffset = 0.0;
                item.CalibRangeOut = false;
                item.Response_Factor = 0.0;
                item.ResponseOffset = 0.0;
                item.ResponseRangeOut = false;
                item.Volume = 0.0;
                item.OrgVolume = 0.0;
                item.AStart = 0.0;
                item.AEnd = 0.0;
                item.Apex = 0.0;
                item.Skew = 0.0;

                // These four pass flags start as true here, but each is set to false again just
                // before its own column is read. The value that counts is the one assigned further
                // down.
                item.RangePassed = false;
                item.PeakIndex = 0;
                item.ResponsePassed = true;
                item.SkewPassed = true;
                item.VolumePassed = true;
                item.PolarityPassed = true;

                item.CalibIndex = 0;
                item.Width = 0.0;

                // Numeric columns follow one pattern: the variable must exist and the row's value
                // must be non-null, otherwise the 0.0 default stays.
                if (varRec[(int)(ColIndx.Time)] != null)
                {
                    if (varRec[(int)(ColIndx.Time)].Values[i] != null)
                        item.Time = varRec[(int)(ColIndx.Time)].Values[i];
                }

                if (varRec[(int)(ColIndx.OrgTime)] != null)
                {
                    if (varRec[(int)(ColIndx.OrgTime)].Values[i] != null)
                        item.OrgTime = varRec[(int)(ColIndx.OrgTime)].Values[i];
                }

                if (varRec[(int)(ColIndx.OrgBPF)] != null)
                {
                    if (varRec[(int)(ColIndx.OrgBPF)].Values[i] != null)
                        item.OrgBPF = varRec[(int)(ColIndx.OrgBPF)].Values[i];
                }

                if (varRec[(int)(ColIndx.CalcBPF)] != null)
                {
                    if (varRec[(int)(ColIndx.CalcBPF)].Values[i] != null)
                        item.CalcBPF = varRec[(int)(ColIndx.CalcBPF)].Values[i];
                }

                if (varRec[(int)(ColIndx.Area)] != null)
                {
                    if (varRec[(int)(ColIndx.Area)].Values[i] != null)
                        item.Area = varRec[(int)(ColIndx.Area)].Values[i];
                }

                if (varRec[(int)(ColIndx.Height)] != null)
                {
                    if (varRec[(int)(ColIndx.Height)].Values[i] != null)
                        item.Height = varRec[(int)(ColIndx.Height)].Values[i];
                }

                // The name is taken only when the stored value is a string; any other type leaves
                // the empty string. Trailing or padding `\0` characters are handed to
                // `GetTrimmedString` for removal, since fixed-width character data can carry them.
                if (varRec[(int)(ColIndx.Name)] != null &&
                    varRec[(int)(ColIndx.Name)].Values[i] is string)
                {
                    item.Name = GetTrimmedString(varRec[(int)(ColIndx.Name)].Values[i], "\0");
                }

                if (varRec[(int)(ColIndx.CalibRangeOffset)] != null)
                {
                    if (varRec[(int)(ColIndx.CalibRangeOffset)].Values[i] != null)
                        item.CalibRangeOffset = varRec[(int)(ColIndx.CalibRangeOffset)].Values[i];
                }

                // Range-out and passed flags become true only when the stored value equals 1. A
                // missing variable, a null value or any other number such as 0 or 2 leaves them
                // false.
                item.CalibRangeOut = false;
                if (varRec[(int)(ColIndx.CalibRangeOut)] != null)
                {
                    if ((varRec[(int)(ColIndx.CalibRangeOut)].Values[i] != null) &&
                      (varRec[(int)(ColIndx.CalibRangeOut)].Values[i] == 1))
                        item.CalibRangeOut = true;
                }

                if (varRec[(int)(ColIndx.Response_Factor)] != null)
                {
                    if (varRec[(int)(ColIndx.Response_Factor)].Values[i] != null)
                        item.Response_Factor = varRec[(int)(ColIndx.Response_Factor)].Values[i];
                }

                if (varRec[(int)(ColIndx.ResponseOffset)] != null)
                {
                    if (varRec[(int)(ColIndx.ResponseOffset)].Values[i] != null)
                        item.ResponseOffset = varRec[(int)(ColIndx.ResponseOffset)].Values[i];
                }

                item.ResponseRangeOut = false;
                if (varRec[(int)(ColIndx.ResponseRangeOut)] != null)
                {
                    if ((varRec[(int)(ColIndx.ResponseRangeOut)].Values[i] != null) &&
                      (varRec[(int)(ColIndx.ResponseRangeOut)].Values[i] == 1))
                        item.ResponseRangeOut = true;
                }

                if (varRec[(int)(ColIndx.Volume)] != null)
                {
                    if (varRec[(int)(ColIndx.Volume)].Values[i] != null)
                        item.Volume = varRec[(int)(ColIndx.Volume)].Values[i];
                }

                if (varRec[(int)(ColIndx.OrgVolume)] != null)
                {
                    if (varRec[(int)(ColIndx.OrgVolume)].Values[i] != null)
                        item.OrgVolume = varRec[(int)(ColIndx.OrgVolume)].Values[i];
                }

                if (varRec[(int)(ColIndx.AStart)] != null)
                {
                    if (varRec[(int)(ColIndx.AStart)].Values[i] != null)
                        item.AStart = varRec[(int)(ColIndx.AStart)].Values[i];
                }

                if (varRec[(int)(ColIndx.AEnd)] != null)
                {
                    if (varRec[(int)(ColIndx.AEnd)].Values[i] != null)
                        item.AEnd = varRec[(int)(ColIndx.AEnd)].Values[i];
                }

                if (varRec[(int)(ColIndx.Apex)] != null)
                {
                    if (varRec[(int)(ColIndx.Apex)].Values[i] != null)
                        item.Apex = varRec[(int)(ColIndx.Apex)].Values[i];
                }

                if (varRec[(int)(ColIndx.Skew)] != null)
                {
                    if (varRec[(int)(ColIndx.Skew)].Values[i] != null)
                        item.Skew = varRec[(int)(ColIndx.Skew)].Values[i];
                }

                // `RangePassed` keeps the same rule as the flags before it: only a stored 1 makes
                // it true.
                item.RangePassed = false;
                if (varRec[(int)(ColIndx.RangePassed)] != null)
                {
                    if ((varRec[(int)(ColIndx.RangePassed)].Values[i] != null) &&
                        (varRec[(int)(ColIndx.RangePassed)].Values[i] == 1))
                        item.RangePassed = true;
                }

                // The peak index may be stored as a double or an int, so two checks follow. A
                // double is cast to int, which truncates toward zero, e.g. 3.7 becomes 3.
                if (varRec[(int)(ColIndx.PeakIndex)] != null)
                {
                    if (varRec[(int)(ColIndx.PeakIndex)].Values[i] != null &&
                        varRec[(int)(ColIndx.PeakIndex)].Values[i] is double)
                        item.PeakIndex = (int)varRec[(int)(ColIndx.PeakIndex)].Values[i];
                }

                // An int value is taken as is; a value of any other type leaves the index at 0.
                if (varRec[(int)(ColIndx.PeakIndex)] != null)
                {
                    if (varRec[(int)(ColIndx.PeakIndex)].Values[i] != null &&
                        varRec[(int)(ColIndx.PeakIndex)].Values[i] is int)
                        item.PeakIndex = varRec[(int)(ColIndx.PeakIndex)].Values[i];
                }

                // Resetting to false overrides the true set at creation. Without a
                // `RT_ResponsePassed` variable the item ends up not passed rather than passed.
                item.ResponsePassed = false;
                if (varRec[(int)(ColIndx.ResponsePassed)] != null)
                {
                    if ((varRec[(int)(ColIndx.ResponsePassed)].Values[i] != null) &&
                        (varRec[(int)(ColIndx.ResponsePassed)].Values[i] == 1))
                        item.ResponsePassed = true;
                }

                // The same rule holds for the skew flag: it is true only when the row holds
                // exactly 1.
                item.SkewPassed = false;
                if (varRec[(int)(ColIndx.SkewPassed)] != null)
                {
                    if ((varRec[(int)(ColIndx.SkewPassed)].Values[i] != null) &&
                        (varRec[(int)(ColIndx.SkewPassed)].Values[i] == 1))
                        item.SkewPassed = true;
                }

                // The volume flag follows the same pattern: it is false unless the row's stored
                // value is 1.
                item.VolumePassed = false;
                if (varRec[(int)(ColIndx.VolumePassed)] != null)
                {
                    if ((varRec[(int)(ColIndx.VolumePassed)].Values[i] != null) &&
                        (varRec[(int)(ColIndx.VolumePassed)].Values[i] == 1))
                        item.VolumePassed = true;
                }

                // The polarity flag is last of the four and likewise needs a stored 1 to end up
                // true.
                item.PolarityPassed = false;
                if (varRec[(int)(ColIndx.PolarityPassed)] != null)
                {
                    if ((varRec[(int)(ColIndx.PolarityPassed)].Values[i] != null) &&
                        (varRec[(int)(ColIndx.PolarityPassed)].Values[i] == 1))
                        item.PolarityPassed = true;
                }

                // The calibration index uses the same two-step type handling as the peak index: a
                // double is truncated to int, an int is copied, and anything else keeps 0.
                if (varRec[(int)(ColIndx.CalibIndex)] != null)
                {
                    if (varRec[(int)(ColIndx.CalibIndex)].Values[i] != null &&
                        varRec[(int)(ColIndx.CalibIndex)].Values[i] is double)
                        item.CalibIndex = (int)varRec[(int)(ColIndx.CalibIndex)].Values[i];
                }

                if (varRec[(int)(ColIndx.CalibIndex)] != null)
                {
                    if (varRec[(int)(ColIndx.CalibIndex)].Values[i] != null &&
                        varRec[(int)(ColIndx.CalibIndex)].Values[i] is int)
                        item.CalibIndex = varRec[(int)(ColIndx.CalibIndex)].Values[i];
                }

                // `Width` is the last column read and follows the plain numeric pattern with a 0.0
                // default.
                if (varRec[(int)(ColIndx.Width)] != null)
                {
                    if (varRec[(int)(ColIndx.Width)].Values[i] != null)
                        item.Width = varRec[(int)(ColIndx.Width)].Values[i];
                }

                // Items are appended in row order, so position k in `_rtmixList` matches row k of
                // the file's variables.
                _rtmixList.Add((object)item, null, null);
                item = null;
            }
        }
    }
}
