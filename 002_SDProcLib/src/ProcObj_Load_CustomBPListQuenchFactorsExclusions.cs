/*
 * Reads three optional tables from the netCDF raw data into ProcObj state: custom BP percentages
 * into the report settings, quench factor rows into _quenchFactors, and exclusion rows into
 * _exclusions. Each loader takes its row count from a global dimension and stops early if that
 * dimension is absent or zero. It then looks up one variable per field by name and builds one item
 * per row index. Fields whose variable is missing keep their defaults.
 */
namespace SDProcLib
{
  using System;
  using netCDF_AX;
  using xuint = System.UInt32;


  /// <summary>
  /// Process file data
  /// </summary>
  public partial class ProcObj : IProcObj, IDisposable
  {

    /// <summary>
    /// Load the custom bp settings.
    /// </summary>
    private void LoadCustomBPList()
    {
      // Reset first so that every early return leaves custom BP turned off; it becomes true only
      // once both the dimension and CustomBP_Percent exist.
      _bpDistribution.UseCustom = false;
      CDF_DimRec dim = null;

      dim = _rawData.Get_DimByName("CustomBP_number", Constants.nc_global);

      if (dim == null)
        return;

      int len = dim.Len;
      if (len == 0)
        return;

      CDF_VarRec cp = null;
      cp = _rawData.Get_VarByName("CustomBP_Percent");

      if (cp == null)
        return;

      _bpDistribution.UseCustom = true;

      // Any existing list is kept, and the new items are appended after its current entries.
      if (_reportSettings.CustomBPList == null)
        _reportSettings.CustomBPList = new Collection();

      for (int i = 0; i < len; ++i)
      {
        CustomBPItem item = new CustomBPItem();
        item.Percent = cp.Values[i];

        _reportSettings.CustomBPList.Add(item);

        item = null;
      }
    }

    /// <summary>
    /// Load the quench factors.
    /// </summary>
    private void LoadQuenchFactors()
    {
      CDF_DimRec dim = null;

      dim = _rawData.Get_DimByName("quench_number", Constants.nc_global);

      if (dim == null)
        return;

      int len = dim.Len;
      if (len == 0)
        return;

      

      // Slot 0 is never filled, so indices 1 to 6 line up with the six quench fields.
      CDF_VarRec[] vrx = new CDF_VarRec[7];
      // The clear runs after the dimension check, so a missing or zero-length dimension leaves the
      // previous quench factors untouched.
      ClearCollection(_quenchFactors);

      //prime our CDF_VarRec objects
      vrx[1] = _rawData.Get_VarByName("QF_QStart");
      vrx[2] = _rawData.Get_VarByName("QF_QEnd");
      vrx[3] = _rawData.Get_VarByName("QF_QFactor");
      vrx[4] = _rawData.Get_VarByName("QF_ERegion");
      vrx[5] = _rawData.Get_VarByName("QF_SRegion");
      vrx[6] = _rawData.Get_VarByName("QF_QLabel");

      // Without QF_QStart no rows are built, and because the clear has already run, the collection
      // ends up empty.
      if (vrx[1] == null)
        return;

      // Row i is read from every present variable, so each one needs at least len values.
      for (int i = 0; i < len; ++i)
      {
        QuenchItem item = new QuenchItem();
        item.QLabel = string.Empty;
        item.QStart = 0.0;
        item.QEnd = 0.0;
        item.Eregion = -1;
        item.SRegion = -1;
        item.QFactor = 0.0;

        if (vrx[1] != null)
          item.QStart = vrx[1].Values[i];

        if (vrx[2] != null)
          item.QEnd = vrx[2].Values[i];

        if (vrx[3] != null)
          item.QFactor = vrx[3].Values[i];

        // Region values may be stored as double or int; a double is truncated by the cast, so 2.9
        // gives 2, and any other type leaves -1.
        if (vrx[4] != null && vrx[4].Values[i] is double)
          item.Eregion = (int)vrx[4].Values[i];

        if (vrx[4] != null && vrx[4].Values[i] is int)
          item.Eregion = vrx[4].Values[i];

        if (vrx[5] != null && vrx[5].Values[i] is double)
          item.SRegion = (int)vrx[5].Values[i];

        if (vrx[5] != null && vrx[5].Values[i] is int)
          item.SRegion = vrx[5].Values[i];

        // Non-string labels keep the empty default; strings are trimmed of NUL padding.
        if (vrx[6] != null && vrx[6].Values[i] is string)
          item.QLabel = GetTrimmedString(vrx[6].Values[i], "\0");

        _quenchFactors.Add(item);

        item = null;
      }
    }

    /// <summary>
    /// Load the exclusions.
    /// </summary>
    private void LoadExclusions()
    {
      CDF_DimRec dim = null;

      dim = _rawData.Get_DimByName("exclusion_number", Constants.nc_global);

      if (dim == null)
        return;

      int len = dim.Len;
      if (len == 0)
        return;



      // Slot 0 is unused, and indices 1 to 5 match the five exclusion fields.
      CDF_VarRec[] vrx = new CDF_VarRec[6];
      ClearCollection(_exclusions);

      //prime our CDF_VarRec objects
      vrx[1] = _rawData.Get_VarByName("Ex_ExStart");
      vrx[2] = _rawData.Get_VarByName("Ex_ExEnd");
      vrx[3] = _rawData.Get_VarByName("Ex_ERegion");
      vrx[4] = _rawData.Get_VarByName("Ex_SRegion");
      vrx[5] = _rawData.Get_VarByName("Ex_ExLabel");

      // Without Ex_ExStart the already cleared exclusion collection stays empty.
      if (vrx[1] == null)
        return;

      for (int i = 0; i < len; ++i)
      {
        ExclusionItem item = new ExclusionItem();
        item.ExLabel = string.Empty;
        item.ExStart = 0.0;
        item.ExEnd = 0.0;
        item.Eregion = -1;
        item.SRegion = -1;

        if (vrx[1] != null)
          item.ExStart = vrx[1].Values[i];

        if (vrx[2] != null)
          item.ExEnd = vrx[2].Values[i];

        // A double region is truncated to int, and other value types keep -1.
        if (vrx[3] != null && vrx[3].Values[i] is double)
          item.Eregion = (int)vrx[3].Values[i];

        if (vrx[3] != null && vrx[3].Values[i] is int)
          item.Eregion = (int)vrx[3].Values[i];

        if (vrx[4] != null && vrx[4].Values[i] is double)
          item.SRegion = (int)vrx[4].Values[i];

        if (vrx[4] != null && vrx[4].Values[i] is int)
          item.SRegion = (int)vrx[4].Values[i];

        if (vrx[5] != null && vrx[5].Values[i] is string)
          item.ExLabel = GetTrimmedString(vrx[5].Values[i], "\0");

        _exclusions.Add(item);

        item = null;
      }
    }



  }
}
