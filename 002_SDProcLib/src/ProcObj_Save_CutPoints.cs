/*
 * Writes the in-memory cut point list into the raw netCDF data object as one global dimension and
 * six variables. The "cutpoint_number" dimension is looked up or created, sized to the cut point
 * count and stored back. Each variable record then gets that dimension, plus the "_32_byte_string"
 * dimension for text fields, and a value array filled from the one-based cut point collection, and
 * is written by name. Name, CP1 and CP2 become NUL-padded strings, while Percent, Time1 and Time2
 * are stored as doubles.
 */
using System;
using netCDF_AX;
using SDFileLib;

namespace SDProcLib
{
    public partial class ProcObj : IProcObj, IDisposable
    {
        private void SaveCutPoints()
        {
            CDF_DimRec dr = _rawData.Get_DimByName("cutpoint_number", Constants.nc_global);
            // A file without the dimension gets a fresh record here; an existing one keeps its
            // name and ID and only has its length replaced below.
            if (dr == null)
            {
                dr = new CDF_DimRec();
                dr.Name = "cutpoint_number";
                dr.ID = 999;
            }

            // With zero cut points the dimension length is 0 and every loop below runs no
            // iterations.
            dr.Len = _cutPoints.Get_Count();
            _rawData.Put_DimByName("cutpoint_number", Constants.nc_global, dr);

            CDF_VarRec vr = new CDF_VarRec();
            vr.Name = "Cut_Name";
            vr.ID = 999;
            vr.Shape = _cutPoints.Get_Count();
            vr.VarType = Constants.nc_char;
            // The dimension is fetched again after the Put so each variable uses the record as
            // stored in _rawData.
            dr = _rawData.Get_DimByName("cutpoint_number", Constants.nc_global);
            dr.ID -= 1;
            vr.Dimensions.Add(dr);
            // The string-length dimension is only looked up here, never created, so it has to be
            // present in _rawData already.
            dr = _rawData.Get_DimByName("_32_byte_string", Constants.nc_global);
            vr.Dimensions.Add(dr);
            // Passes the count minus one, the highest index the loop writes; with 3 cut points
            // that is 2, for slots 0 to 2.
            vr.ResizeValues((dynamic)vr.Shape - 1);
            // The cut point collection is indexed from 1, so item i fills slot i - 1: items 1, 2,
            // 3 go to slots 0, 1, 2.
            for (int i = 1; i < _cutPoints.Get_Count() + 1; i++)
            {
                var cp = (CutPointItem)_cutPoints.Get_Item(i);
                // A null name is replaced on the cut point item itself. The value is then
                // NUL-padded to 32 characters ("A" gains 31 '\0'), and PadRight leaves longer
                // strings at their full length.
                if (cp.Name == null)
                {
                    cp.Name = string.Empty;
                }
                ((object[])vr.Values)[i - 1] = cp.Name.PadRight(32, '\0');
                cp = null;
            }

            _rawData.Put_VarByName("Cut_Name", vr);
            vr = null;

            // CP1 follows the same text layout as Cut_Name, including the null-to-empty
            // replacement on the item.
            vr = new CDF_VarRec();
            vr.Name = "Cut_CP1";
            vr.ID = 999;
            vr.Shape = _cutPoints.Get_Count();
            vr.VarType = Constants.nc_char;
            dr = _rawData.Get_DimByName("cutpoint_number", Constants.nc_global);
            dr.ID -= 1;
            vr.Dimensions.Add(dr);
            dr = _rawData.Get_DimByName("_32_byte_string", Constants.nc_global);
            vr.Dimensions.Add(dr);
            vr.ResizeValues((dynamic)vr.Shape - 1);
            for (int i = 1; i < _cutPoints.Get_Count() + 1; i++)
            {
                var cp = (CutPointItem)_cutPoints.Get_Item(i);
                if (cp.CP1 == null)
                {
                    cp.CP1 = string.Empty;
                }
                ((object[])vr.Values)[i - 1] = cp.CP1.PadRight(32, '\0');
                cp = null;
            }

            _rawData.Put_VarByName("Cut_CP1", vr);
            vr = null;

            vr = new CDF_VarRec();
            vr.Name = "Cut_CP2";
            vr.ID = 999;
            vr.Shape = _cutPoints.Get_Count();
            vr.VarType = Constants.nc_char;
            dr = _rawData.Get_DimByName("cutpoint_number", Constants.nc_global);
            dr.ID -= 1;
            vr.Dimensions.Add(dr);
            dr = _rawData.Get_DimByName("_32_byte_string", Constants.nc_global);
            vr.Dimensions.Add(dr);
            vr.ResizeValues((dynamic)vr.Shape - 1);
            for (int i = 1; i < _cutPoints.Get_Count() + 1; i++)
            {
                var cp = (CutPointItem)_cutPoints.Get_Item(i);
                if (cp.CP2 == null)
                {
                    cp.CP2 = string.Empty;
                }

                ((object[])vr.Values)[i - 1] = cp.CP2.PadRight(32, '\0');
                cp = null;
            }

            _rawData.Put_VarByName("Cut_CP2", vr);
            vr = null;

            // Numeric variables take only the cutpoint_number dimension, since each cut point
            // holds one double rather than a padded string.
            vr = new CDF_VarRec();
            vr.Name = "Cut_Percent";
            vr.ID = 999;
            vr.Shape = _cutPoints.Get_Count();
            vr.VarType = Constants.nc_double;
            dr = _rawData.Get_DimByName("cutpoint_number", Constants.nc_global);
            dr.ID -= 1;
            vr.Dimensions.Add(dr);
            vr.ResizeValues((dynamic)vr.Shape - 1);
            for (int i = 1; i < _cutPoints.Get_Count() + 1; i++)
            {
                var cp = (CutPointItem)_cutPoints.Get_Item(i);
                ((object[])vr.Values)[i - 1] = cp.Percent;
                cp = null;
            }

            _rawData.Put_VarByName("Cut_Percent", vr);
            vr = null;

            vr = new CDF_VarRec();
            vr.Name = "Cut_Time1";
            vr.ID = 999;
            vr.Shape = _cutPoints.Get_Count();
            vr.VarType = Constants.nc_double;
            dr = _rawData.Get_DimByName("cutpoint_number", Constants.nc_global);
            dr.ID -= 1;
            vr.Dimensions.Add(dr);
            vr.ResizeValues((dynamic)vr.Shape - 1);
            for (int i = 1; i < _cutPoints.Get_Count() + 1; i++)
            {
                var cp = (CutPointItem)_cutPoints.Get_Item(i);
                ((object[])vr.Values)[i - 1] = cp.Time1;
                cp = null;
            }

            _rawData.Put_VarByName("Cut_Time1", vr);
            vr = null;

            vr = new CDF_VarRec();
            vr.Name = "Cut_Time2";
            vr.ID = 999;
            vr.Shape = _cutPoints.Get_Count();
            vr.VarType = Constants.nc_double;
            dr = _rawData.Get_DimByName("cutpoint_number", Constants.nc_global);
            dr.ID -= 1;
            vr.Dimensions.Add(dr);
            vr.ResizeValues((dynamic)vr.Shape - 1);
            for (int i = 1; i < _cutPoints.Get_Count() + 1; i++)
            {
                var cp = (CutPointItem)_cutPoints.Get_Item(i);
                ((object[])vr.Values)[i - 1] = cp.Time2;
                cp = null;
            }

            // Cut_Time2 is the last variable written; the dimension record was stored before any
            // of the six variables.
            _rawData.Put_VarByName("Cut_Time2", vr);
            vr = null;
        }
    }
}
