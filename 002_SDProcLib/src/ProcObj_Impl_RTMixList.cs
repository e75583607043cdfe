/*
 * Copies every RTMixItem in _rtmixList into _rawData as netCDF-style variables, one variable per
 * item property, each indexed by the rtmix_number dimension. SaveRTMixList first makes sure
 * rtmix_number exists and sets its length to the list count. For each property it then builds a
 * fresh CDF_VarRec, attaches the dimension read back from _rawData, fills Values by walking the
 * list, and stores the record by name. Numbers go out as nc_double or nc_int, flags become 1 or 0
 * under nc_int, and names become nc_char strings over an extra _32_byte_string dimension.
 */
using System;
using System.Runtime.CompilerServices;

namespace SDProcLib
{
  public partial class ProcObj : IProcObj, IDisposable
  {
    /// <summary>
    /// Writes one variable per RTMixItem property, so adding a property to the saved set means
    /// adding a block like those below. The dimension has to be written first, because every
    /// variable looks rtmix_number up again by name and takes its length from the list count.
    /// </summary>
    private void SaveRTMixList() {
      // The lookup is done in the global scope (Constants.nc_global), and the same name and scope
      // are used for every later lookup in this method.
      netCDF_AX.CDF_DimRec RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      // If rtmix_number is missing, a new record is built here. If it exists, the existing record
      // is kept and only its length is changed below.
      if (RTMixNumberDim == null)
      {
        RTMixNumberDim = new netCDF_AX.CDF_DimRec();
        RTMixNumberDim.Name = "rtmix_number";
        // The new dimension starts with ID 999. Each variable block below lowers the ID it
        // attaches by one.
        RTMixNumberDim.ID = 999;

      }
      // The length is reset on every save, whether the dimension is new or existing. With 5 items
      // in the list, Len becomes 5.
      RTMixNumberDim.Len = _rtmixList.Get_Count();
      // The dimension is stored before any variable is built, so the Get_DimByName calls in each
      // block below can find it.
      _rawData.Put_DimByName("rtmix_number", Constants.nc_global, RTMixNumberDim);
      // Builds the first variable, which holds each item's Time. Every block in this method
      // follows the same pattern: name, ID 999, Shape, type, dimension, resize, fill, store.
      netCDF_AX.CDF_VarRec RT_Time = new netCDF_AX.CDF_VarRec();
      RT_Time.Name = "RT_Time";
      RT_Time.ID = 999;
      // Shape is the element count, so it matches the dimension length set above.
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      // Reads the dimension back from _rawData rather than reusing the earlier reference. This is
      // why the Put_DimByName call must come first.
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      // Lowers the ID by one before attaching it. Each later block repeats the read and decrement,
      // so each variable's dimension ID is one below whatever Get_DimByName returns at that
      // moment. For example, a returned ID of 999 is attached as 998.
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      // The loop below writes indices 0 through Count − 1, so the resized Values array must hold
      // at least Count elements. The argument passed is the highest index written, Shape − 1. With
      // an empty list, the call gets −1 and the loop does nothing.
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      // The list is read 1-based through Get_Item and stored 0-based. With 3 items, Get_Item(1),
      // (2) and (3) fill slots 0, 1 and 2.
      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.Time;
        // Clearing the local only drops this reference. The item remains in _rtmixList.
        tmpVar = null;
      }
      // Stores the filled record under its name. The same name string is used for both
      // CDF_VarRec.Name and the lookup key.
      _rawData.Put_VarByName("RT_Time", RT_Time);
      RT_Time = null;

      // RT_Time is reused as the variable for each following record. Because a new CDF_VarRec is
      // created each time, no dimensions or values carry over from the previous record.
      RT_Time = new netCDF_AX.CDF_VarRec();
      RT_Time.Name = "RT_OrgTime";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      // Sized the same way as RT_Time, so both arrays line up item by item.
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.OrgTime;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_OrgTime", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores each item's OrgBPF as a double, with the same layout and indexing as the two time
      // variables.
      RT_Time.Name = "RT_OrgBPF";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.OrgBPF;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_OrgBPF", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores CalcBPF. It shares the rtmix_number dimension with OrgBPF, so the two can be
      // compared item by item.
      RT_Time.Name = "RT_CalcBPF";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.CalcBPF;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_CalcBPF", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores each item's Area as a double.
      RT_Time.Name = "RT_Area";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.Area;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_Area", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores each item's Height as a double.
      RT_Time.Name = "RT_Height";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.Height;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_Height", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores item names as fixed-width character data, not as numbers. This block therefore
      // differs from the others in its type and its second dimension.
      RT_Time.Name = "RT_Name";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      // nc_char is used here instead of nc_double, because each element is a padded string.
      RT_Time.VarType = Constants.nc_char;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      // rtmix_number is added first, so it is the outer dimension with one row per item. The
      // string dimension below is added second, so it is the inner dimension.
      RT_Time.Dimensions.Add(RTMixNumberDim);
      // _32_byte_string is looked up but not created in this method, so it must already exist in
      // _rawData's global scope for RT_Name to get its second dimension.
      netCDF_AX.CDF_DimRec Var32Byte = _rawData.Get_DimByName("_32_byte_string", Constants.nc_global);
      RT_Time.Dimensions.Add(Var32Byte);
      // Shape is still the item count rather than count × 32, because each element of Values holds
      // one whole padded string.
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        // A null name is replaced on the item itself, not on a copy, because RTMixItem is a
        // reference type (the local can be set to null). After saving, the list holds an empty
        // string instead of null.
        if (tmpVar.Name == null)
          tmpVar.Name = string.Empty;
        ((object[])RT_Time.Values)[i - 1] = tmpVar.Name.PadRight(32, '\0');
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_Name", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores CalibRangeOffset per item as a double.
      RT_Time.Name = "RT_CalibRangeOffset";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.CalibRangeOffset;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_CalibRangeOffset", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores the CalibRangeOut flag. Because it is written as nc_int, the booleans are converted
      // below.
      RT_Time.Name = "RT_CalibRangeOut";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      // Flag variables use nc_int, and the loop writes only 0 or 1 into them.
      RT_Time.VarType = Constants.nc_int;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        // true becomes 1 and false becomes 0. For example, items with flags true, false, true are
        // written as 1, 0, 1.
        if (tmpVar.CalibRangeOut == true) {
          ((object[])RT_Time.Values)[i - 1] = 1;
        } else {
          ((object[])RT_Time.Values)[i - 1] = 0;
        }
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_CalibRangeOut", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores Response_Factor per item as a double.
      RT_Time.Name = "RT_Response_Factor";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.Response_Factor;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_Response_Factor", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores ResponseOffset per item as a double. It sits at the same indices as
      // Response_Factor.
      RT_Time.Name = "RT_ResponseOffset";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.ResponseOffset;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_ResponseOffset", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores the ResponseRangeOut flag as 1 or 0 under nc_int, converted the same way as
      // CalibRangeOut.
      RT_Time.Name = "RT_ResponseRangeOut";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_int;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        // The explicit true test maps every value other than true to 0.
        if (tmpVar.ResponseRangeOut == true) {
          ((object[])RT_Time.Values)[i - 1] = 1;
        } else {
          ((object[])RT_Time.Values)[i - 1] = 0;
        }
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_ResponseRangeOut", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores each item's Volume as a double.
      RT_Time.Name = "RT_Volume";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.Volume;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_Volume", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores OrgVolume alongside Volume, indexed the same way.
      RT_Time.Name = "RT_OrgVolume";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.OrgVolume;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_OrgVolume", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores AStart as a double. RT_AEnd below uses the same layout, so entry k of each belongs
      // to item k.
      RT_Time.Name = "RT_AStart";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.AStart;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_AStart", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores AEnd per item as a double.
      RT_Time.Name = "RT_AEnd";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.AEnd;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_AEnd", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores each item's Apex as a double.
      RT_Time.Name = "RT_Apex";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.Apex;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_Apex", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores each item's Skew as a double. The matching pass flag is written as RT_SkewPassed
      // further down.
      RT_Time.Name = "RT_Skew";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.Skew;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_Skew", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores the RangePassed flag as 1 or 0 under nc_int.
      RT_Time.Name = "RT_RangePassed";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_int;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        // Converted like the other flags: true becomes 1, anything else becomes 0.
        if (tmpVar.RangePassed == true) {
          ((object[])RT_Time.Values)[i - 1] = 1;
        } else {
          ((object[])RT_Time.Values)[i - 1] = 0;
        }
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_RangePassed", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      RT_Time.Name = "RT_PeakIndex";
      // Stores PeakIndex under nc_int. Unlike the flag blocks, the value is placed into Values as
      // it is, with no conversion.
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_int;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.PeakIndex;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_PeakIndex", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores the ResponsePassed flag as 1 or 0 under nc_int.
      RT_Time.Name = "RT_ResponsePassed";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_int;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        if (tmpVar.ResponsePassed == true) {
          ((object[])RT_Time.Values)[i - 1] = 1;
        } else {
          ((object[])RT_Time.Values)[i - 1] = 0;
        }
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_ResponsePassed", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores the SkewPassed flag as 1 or 0 under nc_int.
      RT_Time.Name = "RT_SkewPassed";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_int;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        if (tmpVar.SkewPassed == true) {
          ((object[])RT_Time.Values)[i - 1] = 1;
        } else {
          ((object[])RT_Time.Values)[i - 1] = 0;
        }
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_SkewPassed", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores the VolumePassed flag as 1 or 0 under nc_int.
      RT_Time.Name = "RT_VolumePassed";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_int;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        if (tmpVar.VolumePassed == true) {
          ((object[])RT_Time.Values)[i - 1] = 1;
        } else {
          ((object[])RT_Time.Values)[i - 1] = 0;
        }
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_VolumePassed", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores the PolarityPassed flag as 1 or 0 under nc_int.
      RT_Time.Name = "RT_PolarityPassed";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_int;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        // The same true-to-1, else-to-0 rule as the other flag blocks applies here.
        if (tmpVar.PolarityPassed == true) {
          ((object[])RT_Time.Values)[i - 1] = 1;
        } else {
          ((object[])RT_Time.Values)[i - 1] = 0;
        }
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_PolarityPassed", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores CalibIndex under nc_int, copying the value without the 1/0 conversion that the
      // flags get.
      RT_Time.Name = "RT_CalibIndex";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_int;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.CalibIndex;
        tmpVar = null;
      }
      _rawData.Put_VarByName("RT_CalibIndex", RT_Time);
      RT_Time = null;

      RT_Time = new netCDF_AX.CDF_VarRec();
      // Stores Width as a double. This is the last variable written, and each block stores its
      // record as soon as it is filled.
      RT_Time.Name = "RT_Width";
      RT_Time.ID = 999;
      RT_Time.Shape = _rtmixList.Get_Count();
      RT_Time.VarType = Constants.nc_double;
      RTMixNumberDim = _rawData.Get_DimByName("rtmix_number", Constants.nc_global);
      RTMixNumberDim.ID = (RTMixNumberDim.ID - 1);
      RT_Time.Dimensions.Add(RTMixNumberDim);
      RT_Time.ResizeValues(RT_Time.Shape - 1);

      for (int i = 1; i <= (_rtmixList.Get_Count()); i++) {
        RTMixItem tmpVar = _rtmixList.Get_Item(i);
        ((object[])RT_Time.Values)[i - 1] = tmpVar.Width;
        tmpVar = null;
      }
      // After this call, every variable in _rawData under the rtmix_number dimension has one entry
      // per list item, all in list order.
      _rawData.Put_VarByName("RT_Width", RT_Time);
      RT_Time = null;
    }
  }
}
