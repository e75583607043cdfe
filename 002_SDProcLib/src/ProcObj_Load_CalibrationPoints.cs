/*
 * Reads calibration points from the raw netCDF data into _calibrationPoints. The point count comes
 * from the global "calpoint_number" dimension. Each per-point field is fetched as a variable by
 * name, and one CalibPointItem is built per index from element i of every variable found. Cal_Name
 * is required, while any other missing variable leaves its field at the default set for each new
 * item. Existing points survive when the dimension is absent or empty, but are discarded once
 * loading proceeds past that check.
 */
using System;
using netCDF_AX;

namespace SDProcLib
{
    public partial class ProcObj : IProcObj, IDisposable
    {
        #region Loading functions

        private void LoadCalibrationPoints()
        {
            CDF_DimRec dim;
            int i;

            // The dimension length is the number of calibration points; a missing or zero-length
            // dimension returns before the collection is cleared, so previously loaded points stay
            // in place.
            dim = _rawData.Get_DimByName("calpoint_number", Constants.nc_global);
            if (dim == null)
                return;
            int total = dim.Len;
            if (total == 0)
                return;
            // Slots 1 to 20 hold the looked-up variables and slot 0 is never used, so the indices
            // below line up with the field order in the loop.
            CDF_VarRec[] vars = new CDF_VarRec[21];

            // Clearing happens before the Cal_Name check, so a file that declares the dimension
            // but has no Cal_Name variable ends with an empty collection rather than the old one.
            ClearCollection(_calibrationPoints);
            vars[1] = _rawData.Get_VarByName("Cal_Name");
            vars[2] = _rawData.Get_VarByName("Cal_BPF");
            vars[3] = _rawData.Get_VarByName("Cal_BPC");
            vars[4] = _rawData.Get_VarByName("Cal_Retention_Time");
            vars[5] = _rawData.Get_VarByName("Cal_Weight");
            vars[6] = _rawData.Get_VarByName("Cal_Window");
            vars[7] = _rawData.Get_VarByName("Cal_Slope");
            vars[8] = _rawData.Get_VarByName("Cal_Y_int");
            vars[9] = _rawData.Get_VarByName("Cal_Area");
            vars[10] = _rawData.Get_VarByName("Cal_Volume");
            vars[11] = _rawData.Get_VarByName("Cal_Molecular_Weight");
            vars[12] = _rawData.Get_VarByName("Cal_Response_Factor");
            vars[13] = _rawData.Get_VarByName("Cal_AStart");
            vars[14] = _rawData.Get_VarByName("Cal_AEnd");
            vars[15] = _rawData.Get_VarByName("Cal_Apex");
            vars[16] = _rawData.Get_VarByName("Cal_RMR");
            vars[17] = _rawData.Get_VarByName("Cal_Density");
            vars[18] = _rawData.Get_VarByName("Cal_Width");
            vars[19] = _rawData.Get_VarByName("Cal_Weight");
            vars[20] = _rawData.Get_VarByName("Cal_Height");
            if (vars[1] == null)
                return;

            // Every found variable is indexed by the same i, which assumes each holds at least
            // total elements, one per calibration point.
            for(i=0;i<total;i++)
            {
                // The defaults give each point a known starting value, so a variable missing from
                // the file yields zero or an empty string instead of a leftover value.
                CalibPointItem cp = new CalibPointItem();
                cp.Name = string.Empty;
                cp.ID = string.Empty;
                cp.BPF = 0;
                cp.BPC = 0;
                cp.Retention_Time = 0;
                cp.Weight = 0;
                cp.Window = 0;
                cp.Slope = 0;
                cp.Y_int = 0;
                cp.Area = 0;
                cp.Volume = 0;
                cp.Molecular_Weight = 0;
                cp.Response_Factor = 0;
                cp.AStart = 0;
                cp.AEnd = 0;
                cp.Apex = 0;
                cp.RMR = 0;
                cp.Density = 0;

                // Name and ID take the same string; a non-string entry at this index leaves both
                // empty.
                if ((vars[1] != null) && (vars[1].Values[i] is string))
                {
                    cp.Name = vars[1].Values[i];
                    cp.ID = vars[1].Values[i];
                }
                if (vars[2] != null)
                    cp.BPF = vars[2].Values[i];
                if (vars[3] != null)
                    cp.BPC = vars[3].Values[i];
                if (vars[4] != null)
                    cp.Retention_Time = vars[4].Values[i];
                if (vars[5] != null)
                    cp.Weight = vars[5].Values[i];
                if (vars[6] != null)
                    cp.Window = vars[6].Values[i];
                if (vars[7] != null)
                    cp.Slope = vars[7].Values[i];
                if (vars[8] != null)
                    cp.Y_int = vars[8].Values[i];
                if (vars[9] != null)
                    cp.Area = vars[9].Values[i];
                if (vars[10] != null)
                    cp.Volume = vars[10].Values[i];
                if (vars[11] != null)
                    cp.Molecular_Weight = vars[11].Values[i];
                if (vars[12] != null)
                    cp.Response_Factor = vars[12].Values[i];
                if (vars[13] != null)
                    cp.AStart = vars[13].Values[i];
                if (vars[14] != null)
                    cp.AEnd = vars[14].Values[i];
                if (vars[15] != null)
                    cp.Apex = vars[15].Values[i];
                if (vars[16] != null)
                    cp.RMR = vars[16].Values[i];
                if (vars[17] != null)
                    cp.Density = vars[17].Values[i];
                if (vars[18] != null)
                    cp.Width = vars[18].Values[i];
                if (vars[19] != null)
                    cp.Weight = vars[19].Values[i];
                if (vars[20] != null)
                    cp.Height = vars[20].Values[i];

                // document the result
                _calibrationPoints.Add(cp, null, null);
                // The item is already held by the collection, so dropping the local reference does
                // not remove it.
                cp = null;
            }

            // done
            return;
        }

        #endregion
    }
}
