/*
 * Copies the calibration point collection into the raw netCDF data object as a set of per-point
 * variables that all share one "calpoint_number" dimension. It first makes sure that dimension
 * exists and sets its length to the current point count, then writes it back. After that it
 * repeats one pattern per point property. It builds a fresh variable record, attaches the freshly
 * fetched dimension, sizes the value array, fills it in point order from the 1-based collection,
 * and hands it to Put_VarByName. Cal_Name is the one character variable, with a second
 * string-width dimension; every other variable is declared as double over the point dimension
 * alone.
 */
using System;
using netCDF_AX;

namespace SDProcLib
{
    public partial class ProcObj : IProcObj, IDisposable
    {
        /// <summary>
        /// Reads _calibrationPoints and changes _rawData only through Put_DimByName and
        /// Put_VarByName. Get_Count is called again for every variable and every loop test, so the
        /// collection has to keep the same size while this runs. Otherwise the stored dimension
        /// length, the variable shapes and the number of filled slots could differ.
        /// </summary>
        private void SaveCalibrationPoints()
        {
            // Looks the shared point dimension up at global scope. When the data has none yet, a
            // new record is made here with this name and ID 999. An existing record keeps its ID
            // and only has its length replaced.
            netCDF_AX.CDF_DimRec tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            if ((tempDim == null))
            {
                tempDim = new netCDF_AX.CDF_DimRec();
                tempDim.Name = "calpoint_number";
                tempDim.ID = 999;
            }
            // The dimension length is the number of points, so every variable below gets one entry
            // per point. With an empty collection the length becomes 0.
            tempDim.Len = this._calibrationPoints.Get_Count();
            // Written back before any variable is built, because each variable block fetches this
            // dimension again by name and attaches what it gets.
            this._rawData.Put_DimByName("calpoint_number", (int)Constants.nc_global, tempDim);
            
            // Cal_Name holds each point's ID as text. It is declared nc_char and gets two
            // dimensions: the point dimension first, then the fixed string width.
            netCDF_AX.CDF_VarRec tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Name";
            tempRec.ID = 999;
            // Shape records the point count. ResizeValues below is passed Shape minus one, which
            // equals the highest slot the fill loop writes; for 4 points that is 3, with writes
            // going to slots 0 through 3.
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_char;
            // Every variable block repeats these two steps: it refetches the dimension by name and
            // lowers the fetched record's ID by one before adding it to the variable's dimension
            // list.
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            // The string-width dimension is only read here, never created or sized. It has to be
            // present in _rawData under this exact name before this method runs.
            tempDim = this._rawData.Get_DimByName("_32_byte_string", (int)Constants.nc_global);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            // The collection is read 1-based. i runs from 1 to Count and each value lands in slot
            // i - 1, so 3 points fill slots 0, 1 and 2. With no points the loop body never runs,
            // and the record is stored with whatever ResizeValues left in it.
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1)); i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                // A null ID is turned into an empty string before padding; padding that empty
                // string then gives 32 NUL characters. PadRight only lengthens, so a shorter ID is
                // filled out to 32 characters with NUL, and a longer one keeps its full length.
                if ((calOBJ.ID == null))
                {
                    calOBJ.ID = string.Empty;
                }
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.ID.PadRight(32, '\0');
                calOBJ = null;
            }
            // The finished record is stored under the same name set on it. The local is then
            // cleared and replaced by a new record, so no values or dimensions carry over into the
            // next variable.
            this._rawData.Put_VarByName("Cal_Name", tempRec);
            tempRec = null;
            // Cal_BPF opens the run of numeric variables. Each is declared nc_double and attached
            // to the point dimension only, so it holds one value per point.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_BPF";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            // The same sizing rule as Cal_Name applies: the argument is the point count minus one,
            // matching the last slot index written below.
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1)); i++)
            {
                // Get_Item takes the 1-based position, so i is passed unchanged, while the array
                // slot uses i - 1.
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.BPF;
                calOBJ = null;
            }
            // Stored in the same way as Cal_Name, under the name set on the record.
            this._rawData.Put_VarByName("Cal_BPF", tempRec);
            tempRec = null;
            // Cal_BPC follows the Cal_BPF pattern and takes each point's BPC value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_BPC";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                // Each value is boxed into the object array as read from the item. No conversion
                // happens here; the nc_double type is only declared on the record.
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.BPC;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_BPC", tempRec);
            tempRec = null;
            // Cal_Retention_Time stores each point's Retention_Time, in the same point order as
            // the other variables. Slot k in every variable therefore describes the same
            // calibration point.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Retention_Time";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Retention_Time;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Retention_Time", tempRec);
            tempRec = null;
            // Cal_Weight is built from each point's Weight value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Weight";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Weight;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Weight", tempRec);
            tempRec = null;
            // Cal_Window is built from each point's Window value, again one double per point over
            // the shared dimension.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Window";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Window;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Window", tempRec);
            tempRec = null;
            // Cal_Slope stores each point's Slope. Together with Cal_Y_int below, it is saved as a
            // separate one-dimensional variable rather than as a paired record.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Slope";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Slope;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Slope", tempRec);
            tempRec = null;
            // Cal_Y_int stores each point's Y_int, following the same fetch, decrement, attach,
            // resize and fill order as the blocks above.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Y_int";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Y_int;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Y_int", tempRec);
            tempRec = null;
            // Cal_Area stores each point's Area value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Area";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Area;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Area", tempRec);
            tempRec = null;
            // Cal_Volume stores each point's Volume value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Volume";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Volume;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Volume", tempRec);
            tempRec = null;
            // Cal_Molecular_Weight stores each point's Molecular_Weight. The variable name keeps
            // the property's underscore spelling after the Cal_ prefix.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Molecular_Weight";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Molecular_Weight;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Molecular_Weight", tempRec);
            tempRec = null;
            // Cal_Response_Factor stores each point's Response_Factor value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Response_Factor";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Response_Factor;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Response_Factor", tempRec);
            tempRec = null;
            // Cal_AStart stores each point's AStart. Cal_AEnd and Cal_Apex follow it as separate
            // variables, each sized by the same point count.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_AStart";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.AStart;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_AStart", tempRec);
            tempRec = null;
            // Cal_AEnd stores each point's AEnd value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_AEnd";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.AEnd;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_AEnd", tempRec);
            tempRec = null;
            // Cal_Apex stores each point's Apex value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Apex";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Apex;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Apex", tempRec);
            tempRec = null;
            // Cal_Height stores each point's Height value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Height";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Height;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Height", tempRec);
            tempRec = null;
            // Cal_RMR stores each point's RMR value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_RMR";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.RMR;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_RMR", tempRec);
            tempRec = null;
            // Cal_Density stores each point's Density value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Density";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Density;
                calOBJ = null;
            }
            this._rawData.Put_VarByName("Cal_Density", tempRec);
            tempRec = null;
            // Cal_Width stores each point's Width value.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Width";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Width;
                calOBJ = null;
            }
            // Every block passes the name literal to Put_VarByName that it also set on
            // tempRec.Name, so the two stay in step for each variable.
            this._rawData.Put_VarByName("Cal_Width", tempRec);
            tempRec = null;
            // This block builds Cal_Weight from each point's Weight, as the earlier Cal_Weight
            // block does, and stores it under that same name.
            tempRec = new netCDF_AX.CDF_VarRec();
            tempRec.Name = "Cal_Weight";
            tempRec.ID = 999;
            tempRec.Shape = this._calibrationPoints.Get_Count();
            tempRec.VarType = (int)Constants.nc_double;
            tempDim = this._rawData.Get_DimByName("calpoint_number", (int)Constants.nc_global);
            tempDim.ID = (tempDim.ID - 1);
            tempRec.Dimensions.Add(tempDim);
            tempRec.ResizeValues((tempRec.Shape - 1));
            for (int i = 1; (i < (this._calibrationPoints.Get_Count() + 1));
                        i++)
            {
                CalibPointItem calOBJ = this._calibrationPoints.Get_Item(i);
                ((object[])tempRec.Values)[(i - 1)] = calOBJ.Weight;
                calOBJ = null;
            }
            // This is the last variable written; after this call, every record this method built
            // has been handed to Put_VarByName.
            this._rawData.Put_VarByName("Cal_Weight", tempRec);
            tempRec = null;
        }
    }    
}
