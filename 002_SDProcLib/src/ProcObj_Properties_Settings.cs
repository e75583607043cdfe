/*
 * Copies the object's report settings into global attributes of _rawData, one named attribute per
 * setting, and then calls SaveCustomBPList. Each setting makes the same round trip. Get_AttByName
 * fetches the record under the global scope, and CreateAttRec builds one only when that lookup
 * returns null. The code then sets Len and element 0 of the record's Value array, and
 * Put_AttByName writes it back under the same name. Flags are stored as 1 or 0, numbers and
 * several instance fields are stored as they are, and strings take Len from their length.
 */
using System;

namespace SDProcLib
{

    public partial class ProcObj : IProcObj, IDisposable
    {
        /// <summary>
        /// Takes no arguments and returns nothing. Its output is the set of attributes it puts into
        /// _rawData plus whatever SaveCustomBPList writes. Each attribute is put as soon as it is
        /// filled. So if one block throws, the earlier attributes are already written, the later
        /// ones are left as they were, and SaveCustomBPList is never reached.
        /// </summary>
        private void SaveReportSettings( )
        {

            // sUid holds the attribute name for the block in progress. It is passed unchanged to
            // the lookup, the create and the put, so all three calls in a block address the same
            // attribute name.
            string sUid = string.Empty;
            netCDF_AX.CDF_AttribRec att = new netCDF_AX.CDF_AttribRec();

            // att is reset before every lookup and then replaced by the lookup's result. A null
            // result is the only thing that makes the next line build a new record.
            att = null;
            sUid = "carbonnumberdistributionweight";
            // Every lookup in this method passes the string form of Constants.nc_global as the
            // scope. All of these settings therefore live as global attributes of _rawData, not on
            // any particular variable.
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            // Only a missing attribute gets a new record. An attribute that already exists keeps
            // the type it was stored with, so the nc_float passed here takes effect only the first
            // time this setting is saved. Every call in the method passes the name, 999 and a type
            // constant.
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            // A flag is a single value, so Len is 1 whether the record was just created or
            // fetched.
            att.Len = 1;
            // The flag becomes 1 when true and 0 when false. The two ifs test opposite conditions,
            // so exactly one assignment runs. For CarbonNumberDistributionWeight true, element 0
            // ends as 1 and Len as 1. The cast requires Value to be an object[] with at least one
            // slot; otherwise InvalidCastException or IndexOutOfRangeException stops the method
            // here.
            if( _reportSettings.CarbonNumberDistributionWeight ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.CarbonNumberDistributionWeight ) ( ( object[] )att.Value )[ 0 ] = 0;
            // The put uses the same sUid and the same global scope as the lookup, so the write is
            // paired with the read that began this block.
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            // The name string is used exactly as written, including its case. Changing any
            // character means a different attribute in _rawData, and an attribute stored under the
            // old spelling would no longer be read or written here.
            sUid = "stripcommafromdatetimefields";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.StripCommaFromDateTimeFields ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.StripCommaFromDateTimeFields ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            // Like the blocks before it, this flag is created as nc_float when missing and stored
            // as 1 or 0. A false value writes 0 rather than removing the attribute.
            sUid = "reporttempfandc";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.ReportTempFandC ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.ReportTempFandC ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            // This name mixes upper and lower case while the first three are all lower case.
            // Because the match is on the exact string, each name must stay as it is for this
            // method to update the same attribute.
            sUid = "PlotCalibrationCurve";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.PlotCalibrationCurve ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.PlotCalibrationCurve ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "PrintDistillationCurvesReport";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.PrintDistillationCurvesReport ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.PrintDistillationCurvesReport ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            // Most names from here on begin with RepSet_. The prefix is simply part of the exact
            // name string; the code gives it no special handling.
            sUid = "RepSet_mov_D6417";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.MOV_D6417 ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.MOV_D6417 ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_flash_D56";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.FLASH_D56 ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.FLASH_D56 ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_flash_D93";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.FLASH_D93 ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.FLASH_D93 ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_flash_D3828";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.FLASH_D3828 ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.FLASH_D3828 ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_OutputFileSaveCutPoints";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            // Each block rebuilds Len and element 0 from scratch. Whatever an existing record held
            // before, only the current setting is left in slot 0 after this method runs.
            att.Len = 1;
            if( _reportSettings.OutputFileSaveCutpoints ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.OutputFileSaveCutpoints ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_OutputFileSaveReversePctOffs";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.OutputFileSaveReversePctOffs ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.OutputFileSaveReversePctOffs ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            // IBPDefinition is a number rather than a flag, so there is no 1/0 mapping.
            sUid = "RepSet_IBPDefinition";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            // When missing, this attribute is created as nc_double, and element 0 receives the
            // property value unchanged.
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_double );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.IBPDefinition;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_FBPDefinition";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_double );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.FBPDefinition;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_OutputFilePctOffResolution";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_double );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.OutputFilePctOffResolution;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_TempPrecision";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            // The precision settings are created as nc_int when missing. The property value is
            // boxed into element 0 with no conversion.
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_int );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.TempPrecision;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ReportPrecision";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_int );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.ReportPrecision;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_BlankQC";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // BlankQC returns to the flag pattern: true stores 1, false stores 0, in a record
            // created as nc_float.
            if( _reportSettings.BlankQC ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.BlankQC ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_CustomUnits";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_double );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _customUnits;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_CutPointsReport";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.CutPointsReport ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.CutPointsReport ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_D1160Model";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_char );
            // For a string setting, Len is the character count instead of 1. If D1160Model is
            // "ABC", Len becomes 3 and element 0 holds the whole string "ABC". A null D1160Model
            // makes .Length throw NullReferenceException. An empty string is stored with Len 0.
            att.Len = _reportSettings.D1160Model.Length;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.D1160Model;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_D1160Report";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // D1160Report is a flag stored as 1 or 0, separate from the D1160Model string saved
            // just above.
            if( _reportSettings.D1160Report ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.D1160Report ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_D86Model";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_char );
            // D86Model follows the D1160Model rule. It must not be null, Len equals its length,
            // and the entire string goes into element 0.
            att.Len = _reportSettings.D86Model.Length;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.D86Model;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_D86Report";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // D86Report is a flag stored as 1 or 0, independent of D86Model.
            if( _reportSettings.D86Report ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.D86Report ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_NOACK";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // NOACK is a flag stored as 1 or 0 in a record created as nc_float when missing.
            if( _reportSettings.NOACK ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.NOACK ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ShowD6417";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _showD6417;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_DayChange";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_double );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _dayChange;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ERWorkBook";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _erWorkBook;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ERWorkSheet";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _erWorkSheet;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ESTDQC";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // ESTDQC is a flag stored as 1 or 0.
            if( _reportSettings.ESTDQC ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.ESTDQC ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_NumCopies";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_int );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.NumCopies;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_PaperSize";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_int );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _paperSize;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_PlotBP";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.PlotBP ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.PlotBP ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_PlotGraph";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // PlotGraph is stored as 1 or 0. If it is true, the record ends with Len 1 and element
            // 0 equal to 1.
            if( _reportSettings.PlotGraph ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.PlotGraph ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_PlotXasTime";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _plotXasTime;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_PrintSimDis";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // PrintSimDis and PrintSimDis2 are two separate flags with their own attribute names.
            // Each is stored as 1 or 0.
            if( _reportSettings.PrintSimDis ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.PrintSimDis ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_PrintSimDis2";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.PrintSimDis2 ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.PrintSimDis2 ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ReferenceQC";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.ReferenceQC ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.ReferenceQC ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_RepNameDate";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _repNameDate;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ReportPercOff";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_double );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.ReportPercOff;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_RevFinal";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_double );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.RevFinal;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_RevInit";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_double );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.RevInit;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_RevInterval";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_double );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.RevInterval;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_RTQC";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // RTQC is a flag stored as 1 or 0, like the other QC settings (BlankQC, ESTDQC,
            // ReferenceQC).
            if( _reportSettings.RTQC ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.RTQC ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ShowMaterialLines";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.ShowMaterialLines ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.ShowMaterialLines ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ShowFullPathNames";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.ShowFullPathNames ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.ShowFullPathNames ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_StoreSigBP";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // The Store flags in this block and the next three each get their own attribute,
            // stored as 1 or 0. Setting one does not affect the others.
            if( _reportSettings.StoreSigBP ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.StoreSigBP ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_StoreSigCSV";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.StoreSigCSV ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.StoreSigCSV ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_StoreToASCII";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.StoreToASCII ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.StoreToASCII ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_StoreToDelim";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.StoreToDelim ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.StoreToDelim ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_WBBaseName";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            // When missing, this attribute is created as nc_char. _wbBaseName must not be null,
            // because its Length is read next.
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_char );
            // Like the model names and the LIMS folder, this string attribute takes Len from the
            // length of _wbBaseName.
            att.Len = _wbBaseName.Length;
            ( ( object[] )att.Value )[ 0 ] = _wbBaseName;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_Xreports";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _xReports;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_LIMSExportFolder";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_char );
            // LIMSExportFolder is handled like the other strings, with Len from its Length. A null
            // folder throws NullReferenceException before anything is stored for it. An empty
            // folder is stored with Len 0.
            att.Len = _reportSettings.LIMSExportFolder.Length;
            ( ( object[] )att.Value )[ 0 ] = _reportSettings.LIMSExportFolder;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_StripTextDateTime";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // StripTextDateTime is a flag stored as 1 or 0, separate from the
            // StripCommaFromDateTimeFields attribute saved near the start of the method.
            if( _reportSettings.StripTextDateTime ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.StripTextDateTime ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ReportBPForMerge";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            // ReportBPForMerge and ReportBPEveryOnePercent are two independent flags, each written
            // as 1 or 0.
            if( _reportSettings.ReportBPForMerge ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.ReportBPForMerge ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_ReportBPEveryOnePercent";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            if( _reportSettings.ReportBPEveryOnePercent ) ( ( object[] )att.Value )[ 0 ] = 1;
            if( !_reportSettings.ReportBPEveryOnePercent ) ( ( object[] )att.Value )[ 0 ] = 0;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_CreateXLWorkSheet";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _creaateXLWorkSheet;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_DailyWorkBook";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_float );
            att.Len = 1;
            ( ( object[] )att.Value )[ 0 ] = _dailyWorkBook;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_WBName";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            // _wbName must be non-null for the Length read that follows. When this attribute is
            // missing, it is created as nc_char.
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_char );
            // Like the base name, this string attribute takes Len from the string's length.
            att.Len = _wbName.Length;
            ( ( object[] )att.Value )[ 0 ] = _wbName;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            att = null;
            sUid = "RepSet_NewDay";
            att = _rawData.Get_AttByName( sUid, Constants.nc_global.ToString( ) );
            // _newDay is stored as a string, so a null _newDay throws NullReferenceException at
            // the Length read. An empty value is stored with Len 0.
            if( att == null ) att = CreateAttRec( sUid, 999, Constants.nc_char );
            // This one is also created as nc_char, with Len from _newDay's length, and element 0
            // is taken from _newDay.
            att.Len = _newDay.Length;
            ( ( object[] )att.Value )[ 0 ] = _newDay;
            _rawData.Put_AttByName( sUid, Constants.nc_global.ToString( ), att );

            // The last record is released before the custom boiling-point list is saved. Nothing
            // below uses att.
            att = null;
            // SaveCustomBPList runs only after every attribute above has been put. It is skipped
            // entirely if any earlier block threw.
            SaveCustomBPList( );
        }
    }
}
