using System;
using System.Windows.Forms;

using netCDF_AX;
using SDFileLib;

namespace SDProcLib
{
    public partial class ProcObj : SDProcLib.IProcObj, IDisposable
    {
        private void SaveExclusions()
        {
            // Update the 'exclusion_number' dimension. If the dimension isn't there, then create it. Set its
            // length (Len) to the number of exclusions. Save the exclusion dimension in the netCDF object.
            CDF_DimRec excludeDim = _rawData.Get_DimByName("exclusion_number", (int)Constants.nc_global);
            if (excludeDim == null)
            { 
                excludeDim = new CDF_DimRec();
                excludeDim.Name = "exclusion_number";
                excludeDim.ID = 999; // temporary ID marker until we write out data
            }
            // Set the length before storing, so every later Get_DimByName sees the current
            // exclusion count.
            excludeDim.Len = _exclusions.Get_Count();
            _rawData.Put_DimByName("exclusion_number", (int)Constants.nc_global, excludeDim);

            // Add exclusion start info first.
            CDF_VarRec var = new CDF_VarRec();
            var.Name = "Ex_ExStart";
            var.ID = 999;    // temporary ID marker until we write out data
            var.Shape = _exclusions.Get_Count();
            var.VarType = (int)Constants.nc_double;
            // Re-read the dimension stored above so this variable carries the updated Len.
            excludeDim = _rawData.Get_DimByName("exclusion_number", (int)Constants.nc_global);
            excludeDim.ID -= 1;
            var.Dimensions.Add(excludeDim, null, null);
            // The argument is the highest index, not the length: 3 exclusions give ResizeValues(2)
            // and slots 0 to 2, matching the i - 1 writes below.
            var.ResizeValues(var.Shape - 1);
            // The exclusion collection is indexed from 1, while Values is indexed from 0, hence i
            // - 1.
            for (int i = 1; i < _exclusions.Get_Count() + 1; i++)
            {
                ExclusionItem itemE = (ExclusionItem) _exclusions.Get_Item(i);
                ((object[])var.Values)[i - 1] = itemE.ExStart;
                itemE = null;
            }
            _rawData.Put_VarByName("Ex_ExStart", var);
            var = null;

            // Now the exclusion end info.
            var = new CDF_VarRec();
            var.Name = "Ex_ExEnd";
            var.ID = 999;    // temporary ID marker until we write out data
            var.Shape = _exclusions.Get_Count();
            var.VarType = (int)Constants.nc_double;
            excludeDim = _rawData.Get_DimByName("exclusion_number", (int)Constants.nc_global);
            excludeDim.ID -= 1;
            var.Dimensions.Add(excludeDim, null, null);
            var.ResizeValues(var.Shape - 1);
            for (int j = 1; j < _exclusions.Get_Count() + 1; j++)
            {
                ExclusionItem itemE = (ExclusionItem) _exclusions.Get_Item(j);
                ((object[])var.Values)[j - 1] = itemE.ExEnd;
                itemE = null;
            }
            _rawData.Put_VarByName("Ex_ExEnd", var);
            var = null;

            // Now the exclusion label info.
            var = new CDF_VarRec();
            var.Name = "Ex_ExLabel";
            var.ID = 999;    // temporary ID marker until we write out data
            var.Shape = _exclusions.Get_Count();
            // These are nc_char rather than nc_double because the labels are stored as fixed-width
            // character rows.
            var.VarType = (int)Constants.nc_char;
            excludeDim = _rawData.Get_DimByName("exclusion_number", (int)Constants.nc_global);
            excludeDim.ID -= 1;
            var.Dimensions.Add(excludeDim, null, null);
            // The label is two-dimensional: the exclusion dimension first, then the 32-character
            // string length.
            excludeDim = _rawData.Get_DimByName("_32_byte_string", (int)Constants.nc_global);
            var.Dimensions.Add(excludeDim, null, null);
            var.ResizeValues(var.Shape - 1);
            for (int k = 1; k < _exclusions.Get_Count() + 1; k++)
            {
                ExclusionItem itemE = (ExclusionItem) _exclusions.Get_Item(k);
                // This writes the empty string back into the item itself, so PadRight has a string
                // to work on.
                if (itemE.ExLabel == null) itemE.ExLabel = string.Empty;
                // Pad to 32 characters.
                ((object[])var.Values)[k - 1] = itemE.ExLabel.PadRight(32, '\0');
                itemE = null;
            }
            _rawData.Put_VarByName("Ex_ExLabel", var);
            var = null;
        }
    }
}
