/*
 * Fills the _cutPoints collection from cut-point variables in the netCDF data held in _rawData.
 * The global "cutpoint_number" dimension sets how many items are built, and each item takes its
 * i-th value from up to six per-cut variables. Missing variables or entries leave defaults in
 * place, but without Cut_Name no items are added.
 */
using System;
using netCDF_AX;

namespace SDProcLib
{
    public partial class ProcObj : IProcObj, IDisposable
    {
        private void LoadCutPoints()
        {
            CDF_DimRec tDimRec = null;

            tDimRec = _rawData.Get_DimByName("cutpoint_number",
                (int)Constants.nc_global);
            // With no such dimension, or a zero length, the method returns before clearing, so
            // earlier cut points stay in _cutPoints.
            if (tDimRec == null) return;
            int cutPointCount = tDimRec.Len;
            if (cutPointCount == 0) return;

            // Slot 0 stays unset; slots 1 to 6 hold Cut_Name, Cut_CP1, Cut_CP2, Cut_Percent,
            // Cut_Time1 and Cut_Time2 in that order.
            CDF_VarRec[] tVarRec = new CDF_VarRec[7];
            ClearCollection(_cutPoints);
            tVarRec[1] =
                _rawData.Get_VarByName("Cut_Name");
            tVarRec[2] =
                _rawData.Get_VarByName("Cut_CP1");
            tVarRec[3] =
                _rawData.Get_VarByName("Cut_CP2");
            tVarRec[4] =
                _rawData.Get_VarByName("Cut_Percent");
            tVarRec[5] =
                _rawData.Get_VarByName("Cut_Time1");
            tVarRec[6] =
                _rawData.Get_VarByName("Cut_Time2");

            // This check comes after the clear, so a file lacking Cut_Name leaves _cutPoints
            // empty.
            if (tVarRec[1] == null) return;

            for (int i = 0; i < cutPointCount; i++)
            {
                // These defaults stand for any variable that is absent or has no usable value at
                // index i; each Values array present must hold at least cutPointCount entries.
                CutPointItem newItem = new CutPointItem();
                newItem.Name = string.Empty;
                newItem.CP1 = string.Empty;
                newItem.CP2 = string.Empty;
                newItem.Percent = 0.0;
                newItem.Time1 = 0.0;
                newItem.Time2 = 0.0;
                // Text fields are read only when the element is a string, and the "\0" passed to
                // GetTrimmedString names the character to trim.
                if ((tVarRec[1] != null) &&
                    ((((dynamic[])tVarRec[1].Values)[i]) is string))
                {
                    newItem.Name = GetTrimmedString(
                        ((dynamic[])tVarRec[1].Values)[i], "\0");
                }
                if ((tVarRec[2] != null) &&
                    ((((dynamic[])tVarRec[2].Values)[i]) is string))
                {
                    newItem.CP1 = GetTrimmedString(
                        ((dynamic[])tVarRec[2].Values)[i], "\0");
                }
                if ((tVarRec[3] != null) &&
                    ((((dynamic[])tVarRec[3].Values)[i]) is string))
                {
                    newItem.CP2 = GetTrimmedString(
                        ((dynamic[])tVarRec[3].Values)[i], "\0");
                }
                // Numeric fields only need a non-null element; the dynamic value is converted at
                // run time when assigned.
                if ((tVarRec[4] != null) &&
                    ((((dynamic[])tVarRec[4].Values)[i]) != null))
                {
                    newItem.Percent =
                        ((dynamic[])tVarRec[4].Values)[i];
                }
                if ((tVarRec[5] != null) &&
                    ((((dynamic[])tVarRec[5].Values)[i]) != null))
                {
                    newItem.Time1 =
                        ((dynamic[])tVarRec[5].Values)[i];
                }
                if ((tVarRec[6] != null) &&
                    ((((dynamic[])tVarRec[6].Values)[i]) != null))
                {
                    newItem.Time2 =
                        ((dynamic[])tVarRec[6].Values)[i];
                }

                _cutPoints.Add(newItem, null, null);
                newItem = null;
            }
        }
    }
}
