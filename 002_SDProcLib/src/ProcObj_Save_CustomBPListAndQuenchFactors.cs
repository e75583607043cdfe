/*
 * Copies the report settings' CustomBPList percentages and each _quenchFactors item into _rawData
 * as netCDF-style records. Each list first gets a global dimension whose length is the list count.
 * One variable per field is then built over that dimension, filled from the 1-based list and
 * stored by name with Put_VarByName. An existing dimension of the same name is reused with only
 * its Len changed; otherwise a new one is created with ID 999.
 */
using System;
using netCDF_AX;
using SDFileLib;

namespace SDProcLib
{
    public partial class ProcObj : IProcObj, IDisposable
    {
        #region "Private"

        /// <summary>
        /// Without report settings nothing is written, and any earlier CustomBP_number dimension
        /// and CustomBP_Percent variable in _rawData stay as they were.
        /// </summary>
        private void SaveCustomBPList()
        {
            if (_reportSettings == null) { return; }
            CDF_DimRec tmpDim = this._rawData.Get_DimByName("CustomBP_number", (int)Constants.nc_global);
            if (tmpDim == null)
            {
                tmpDim = new CDF_DimRec();
                tmpDim.Name = "CustomBP_number";
                tmpDim.ID = 999;
            }
            tmpDim.Len = this._reportSettings.CustomBPList.Get_Count();
            this._rawData.Put_DimByName("CustomBP_number", (int)Constants.nc_global, tmpDim);
            CDF_VarRec tmpVar = new CDF_VarRec();
            //build dim
            tmpVar.Name = "CustomBP_Percent";
            tmpVar.ID = 999;
            tmpVar.Shape = this._reportSettings.CustomBPList.Get_Count();
            tmpVar.VarType = (int)Constants.nc_double;
            // The dimension is read back after Put_DimByName, so the variable is attached to the
            // record held in _rawData, which carries the new Len.
            tmpDim = this._rawData.Get_DimByName("CustomBP_number", (int)Constants.nc_global);
            tmpDim.ID--;
            tmpVar.Dimensions.Add(tmpDim, null, null);
            // ResizeValues is passed the count minus one; the loop below then fills slots 0 to
            // count-1.
            tmpVar.ResizeValues(tmpVar.Shape - 1);
            // The list is indexed from 1, so item i lands in slot i-1: with 3 items, items 1, 2
            // and 3 fill slots 0, 1 and 2. A count of zero runs no iterations.
            for (int i = 1; i < _reportSettings.CustomBPList.Get_Count() + 1; i++)
            {
                CustomBPItem tmpItem = _reportSettings.CustomBPList.Get_Item(i);
                ((object[])tmpVar.Values)[i - 1] = tmpItem.Percent;
            }
            this._rawData.Put_VarByName("CustomBP_Percent", tmpVar);
        }

        /// <summary>
        /// Writes the quench_number dimension plus four variables, QF_QStart, QF_QEnd, QF_QFactor
        /// and QF_QLabel. All four are built the same way over that dimension and in the same item
        /// order, so slot k of each describes the same quench item.
        /// </summary>
        private void SaveQuenchFactors()
        {
            CDF_DimRec tmpDim = this._rawData.Get_DimByName("quench_number", (int)Constants.nc_global);
            if (tmpDim == null)
            {
                tmpDim = new CDF_DimRec();
                tmpDim.Name = "quench_number";
                tmpDim.ID = 999;
            }
            tmpDim.Len = this._quenchFactors.Get_Count();
            this._rawData.Put_DimByName("quench_number", (int)Constants.nc_global, tmpDim);
            CDF_VarRec tmpVar = new CDF_VarRec();
            //build dim
            tmpVar.Name = "QF_QStart";
            tmpVar.ID = 999;
            tmpVar.Shape = this._quenchFactors.Get_Count();
            tmpVar.VarType = (int)Constants.nc_double;
            tmpDim = this._rawData.Get_DimByName("quench_number", (int)Constants.nc_global);
            tmpDim.ID--;
            tmpVar.Dimensions.Add(tmpDim, null, null);
            tmpVar.ResizeValues(tmpVar.Shape - 1);
            for (int i = 1; i < _quenchFactors.Get_Count() + 1; i++)
            {
                QuenchItem tmpItem = _quenchFactors.Get_Item(i);
                ((object[])tmpVar.Values)[i - 1] = tmpItem.QStart;
            }
            this._rawData.Put_VarByName("QF_QStart", tmpVar);
            // Each field gets a fresh CDF_VarRec, so later settings do not touch the record just
            // passed to Put_VarByName.
            tmpVar = null;
            tmpVar = new CDF_VarRec();
            //build dim
            tmpVar.Name = "QF_QEnd";
            tmpVar.ID = 999;
            tmpVar.Shape = this._quenchFactors.Get_Count();
            tmpVar.VarType = (int)Constants.nc_double;
            tmpDim = this._rawData.Get_DimByName("quench_number", (int)Constants.nc_global);
            tmpDim.ID--;
            tmpVar.Dimensions.Add(tmpDim, null, null);
            tmpVar.ResizeValues(tmpVar.Shape - 1);
            for (int i = 1; i < _quenchFactors.Get_Count() + 1; i++)
            {
                QuenchItem tmpItem = _quenchFactors.Get_Item(i);
                ((object[])tmpVar.Values)[i - 1] = tmpItem.QEnd;
            }
            this._rawData.Put_VarByName("QF_QEnd", tmpVar);
            tmpVar = null;
            tmpVar = new CDF_VarRec();
            //build dim
            tmpVar.Name = "QF_QFactor";
            tmpVar.ID = 999;
            tmpVar.Shape = this._quenchFactors.Get_Count();
            tmpVar.VarType = (int)Constants.nc_double;
            tmpDim = this._rawData.Get_DimByName("quench_number", (int)Constants.nc_global);
            tmpDim.ID--;
            tmpVar.Dimensions.Add(tmpDim, null, null);
            tmpVar.ResizeValues(tmpVar.Shape - 1);
            for (int i = 1; i < _quenchFactors.Get_Count() + 1; i++)
            {
                QuenchItem tmpItem = _quenchFactors.Get_Item(i);
                ((object[])tmpVar.Values)[i - 1] = tmpItem.QFactor;
            }
            this._rawData.Put_VarByName("QF_QFactor", tmpVar);
            tmpVar = null;
            tmpVar = new CDF_VarRec();
            //build dim
            tmpVar.Name = "QF_QLabel";
            tmpVar.ID = 999;
            tmpVar.Shape = this._quenchFactors.Get_Count();
            // Labels are char data with a second dimension, _32_byte_string, which is looked up
            // here but not created.
            tmpVar.VarType = (int)Constants.nc_char;
            tmpDim = this._rawData.Get_DimByName("quench_number", (int)Constants.nc_global);
            tmpDim.ID--;
            tmpVar.Dimensions.Add(tmpDim, null, null);
            tmpDim = this._rawData.Get_DimByName("_32_byte_string", (int)Constants.nc_global);
            tmpVar.Dimensions.Add(tmpDim, null, null);
            tmpVar.ResizeValues(tmpVar.Shape - 1);
            for (int i = 1; i < _quenchFactors.Get_Count() + 1; i++)
            {
                QuenchItem tmpItem = _quenchFactors.Get_Item(i);
                // A null label is replaced on the item itself with an empty string, which then
                // pads to 32 NUL characters.
                if (tmpItem.QLabel == null) tmpItem.QLabel = string.Empty;
                ((object[])tmpVar.Values)[i - 1] = tmpItem.QLabel.PadRight(32, '\0');
            }
            this._rawData.Put_VarByName("QF_QLabel", tmpVar);
            tmpVar = null;
        }


        #endregion
    }
}
