/*
 * Copies the processing settings of a ProcObj into its netCDF data object, _rawData, as one global
 * attribute per setting. SaveGeneralSettings is a single long run of blocks that look up, fill and
 * write back a record. The blocks share two locals: attName, the key, and theAttRec, the record.
 * Text settings become nc_char attributes whose Len is the string length. Dates become OADate
 * doubles, and flags and other values go into nc_float or nc_double attributes with Len 1.
 * _rawData must exist before the call, and some null text fields on the object are replaced with
 * defaults as it runs.
 */
using System;
using netCDF_AX;

namespace SDProcLib
{
    public partial class ProcObj : IProcObj, IDisposable
    {

        /// <summary>
        /// Writes every processing setting as a global attribute of _rawData, one block per
        /// setting. Each block looks the attribute up first and reuses the record it gets back. It
        /// creates a record only when the lookup returns null, then sets Len and slot 0 of Value
        /// and writes the record back by name. The nc type passed to CreateAttRec only matters when
        /// the attribute is new, so changing a type here has no effect on files where the attribute
        /// already exists. Null text settings are replaced in place before they are written, so
        /// this method also changes those fields on the object.
        /// </summary>
        private void SaveGeneralSettings()
        {
            // attName is the key for both the lookup and the write-back of each block. Every block
            // assigns it before calling Get_AttByName, so if a block skipped that assignment, its
            // value would go under the previous block's name.
            String attName = string.Empty;
            CDF_AttribRec theAttRec = new CDF_AttribRec();
            theAttRec = null;

            // The attribute name is what a reader must ask for to get this value back, so renaming
            // it here moves the setting to a different attribute. The old name would stay as it
            // was in files that already have it.
            attName = "SDSet_name";
            // Global attributes are addressed by the string form of Constants.nc_global, not by
            // the name of a variable, so all of these settings sit at file level.
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            // For a new attribute, CreateAttRec gets the name, the ID 999 and the nc type. Every
            // block in this method passes 999, the same ID the exclusion and quench savers give
            // their new dimensions and variables.
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_char);
            // A null name is replaced with "Simdis" before writing, and the replacement is kept in
            // the field, so _name is no longer null after a save. The description below gets the
            // same default, while the other text settings that are checked for null default to an
            // empty string.
            if (_name == null) _name = "Simdis";
            // For these nc_char attributes Len is the character count of the string, so "Simdis"
            // gives Len 6 and an empty string gives Len 0. Len must be set after the null check,
            // because reading Length on null would throw.
            theAttRec.Len = _name.Length;
            ((object[])theAttRec.Value)[0] = _name;
            // The write-back uses the same name and the same global target as the lookup, so the
            // next save's Get_AttByName is aimed at this record and does not create a second one.
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            // The record reference is cleared after each write, so no block carries a record over
            // from the one before. Every block starts again from its own lookup.
            theAttRec = null;

            // The description block follows the same steps as the name block: lookup, create if
            // absent, null default, Len, value, write-back.
            attName = "SDSet_Description";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_char);
            if (_description == null) _description = "Simdis";
            // Len is read after the null replacement on the line above, so an unset description is
            // saved with Len 6, the length of "Simdis", and never reads Length on null.
            theAttRec.Len = _description.Length;
            ((object[])theAttRec.Value)[0] = _description;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The dates are written as numbers rather than formatted text, so no culture-dependent
            // date string reaches the file.
            attName = "SDSet_DateCreated";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            // The creation date goes into nc_double for the reason given on its value line, and
            // the last-edited date below uses the same type.
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            // A date is one double, so Len is 1 whatever the date is. Unlike the text blocks, Len
            // here never depends on the value.
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _dateCreated.ToOADate();
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Nothing in this method updates _lastEdited before it is written, so the stored value
            // is whatever the object last put in the field. An unset DateTime (DateTime.MinValue)
            // converts through ToOADate to 0.
            attName = "SDSet_LastEdited";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _lastEdited.ToOADate();
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The operator ID is a text attribute, so its Len follows the string's length and not
            // a fixed size like the 32-character labels used for exclusions and quench ranges.
            attName = "SDSet_OperatorID";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_char);
            // A missing operator ID is still written, as a zero-length text attribute, rather than
            // being left out of the file. The field itself becomes empty.
            if (_operatorID == null) _operatorID = string.Empty;
            // Because of the replacement on the line above, an unset operator ID gives Len 0 and
            // slot 0 holds the empty string rather than null.
            theAttRec.Len = _operatorID.Length;
            ((object[])theAttRec.Value)[0] = _operatorID;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // This is the first of the 1/0 flags. From here on, most true/false settings are
            // written through the same pair of comparisons.
            attName = "SDSet_SaveExpected";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            // For every numeric attribute Len is 1, a single value in slot 0. Only the text
            // attributes have a Len that changes with the data.
            theAttRec.Len = 1;
            // Flags are written as the integer 1 or 0 into an attribute declared nc_float, so the
            // file holds a number and a reader gets back a number, not a boolean. The same 1/0
            // mapping is used for every flag below that is written through a pair of comparisons.
            if (_saveExpected == true) ((object[])theAttRec.Value)[0] = 1;
            // The two comparisons are separate if statements with no else. If neither holds, slot
            // 0 keeps whatever value the looked-up or newly created record already had.
            if (_saveExpected == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // _3710ShowRGO is written as the field stands, without the 1/0 mapping used for the
            // flags on either side of it.
            attName = "SDSet_3710ShowRGO";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _3710ShowRGO;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The manual-response-factors setting is also written as the field stands, not through
            // the true/false comparisons. Its value goes into an nc_float attribute when the
            // attribute is new.
            attName = "SDSet_ManualResponseFactors";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _manualResponseFactors;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Whether the blank is subtracted is stored as 1/0. The blank file name and comment
            // that follow are written even when this flag is 0.
            attName = "SDSet_SubtractBlank";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_subtractBlank == true) ((object[])theAttRec.Value)[0] = 1;
            if (_subtractBlank == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The blank file name is kept as text next to the subtract-blank flag, so a reader can
            // see which blank was named even when subtraction is off.
            attName = "SDSet_BlankFileName";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_char);
            // Same null-to-empty rule as the operator ID. An unset blank file is saved as a
            // zero-length name, and _blankFileName is left as an empty string.
            if (_blankFileName == null) _blankFileName = string.Empty;
            // After the null replacement, an unset name gives Len 0, and a nine-character name
            // gives Len 9, one per character.
            theAttRec.Len = _blankFileName.Length;
            ((object[])theAttRec.Value)[0] = _blankFileName;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The reference oil name is another free-text setting stored at file level. It follows
            // the blank file name and precedes the blank comment.
            attName = "SDSet_RefOilName";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_char);
            // Same null-to-empty rule; an unset reference oil name is saved with Len 0.
            if (_refOilName == null) _refOilName = string.Empty;
            // An unset reference oil name is saved with Len 0 because the field was just replaced
            // with an empty string.
            theAttRec.Len = _refOilName.Length;
            ((object[])theAttRec.Value)[0] = _refOilName;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The blank comment is stored as text like the blank file name. Its Len is the
            // comment's character count.
            attName = "SDSet_BlankFileComment";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_char);
            theAttRec.Len = _blankFileComment.Length;
            ((object[])theAttRec.Value)[0] = _blankFileComment;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The auto-replace and abort-on-invalid-blank options are two separate 1/0 flags,
            // written one after the other with no link between them.
            attName = "SDSet_AutoReplaceBlank";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_autoReplaceBlank == true) ((object[])theAttRec.Value)[0] = 1;
            if (_autoReplaceBlank == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // This flag is stored as 1/0 in the same way as the auto-replace flag above, and each
            // keeps its own attribute.
            attName = "SDSet_AbortReplaceOnInvalidBlank";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_abortReplaceOnInvalidBlank == true) ((object[])theAttRec.Value)[0] = 1;
            if (_abortReplaceOnInvalidBlank == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Printing the blank QC report is a plain 1/0 flag. It is independent of the blank
            // subtraction flags written before it.
            attName = "SDSet_PrintBlankQC";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_printBlankQC == true) ((object[])theAttRec.Value)[0] = 1;
            if (_printBlankQC == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_ShowTempsBelowCal";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_showTempsBelowCal == true) ((object[])theAttRec.Value)[0] = 1;
            if (_showTempsBelowCal == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // _printRTQC goes in unmapped, unlike the print-blank-QC flag just before it, which is
            // converted to 1/0.
            attName = "SDSet_PrintRTQC";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _printRTQC;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Automatic replacement of the calibration is a 1/0 flag. The calibration file name is
            // written further down as its own text attribute.
            attName = "SDSet_AutoReplaceCal";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_autoReplaceCal == true) ((object[])theAttRec.Value)[0] = 1;
            if (_autoReplaceCal == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Only the choice of unit is saved here. None of the temperature values written later
            // in this method are converted, so they are stored in whatever unit their fields
            // already hold.
            attName = "SDSet_IsCelsius";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_isCelsius == true) ((object[])theAttRec.Value)[0] = 1;
            if (_isCelsius == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_BlankMaxPeakCount";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            // The peak count is kept in an nc_float attribute. A float holds whole numbers exactly
            // only up to 16,777,216, so counts above that would not read back unchanged.
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _blankMaxPeakCount;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_BlankMaxPeakArea";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            // The peak area limit uses nc_double, unlike the count above, and keeps about fifteen
            // significant digits.
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _blankMaxPeakArea;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The material balance threshold is written well before the UseCalcMatBalance flag
            // further down. Each attribute is looked up and written by its own name, so the two
            // blocks do not affect each other.
            attName = "SDSet_ForceMatBalThreshold";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _forceMatBalThreshold;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The ESTD lock start and end times are two separate doubles. Nothing here checks that
            // the start time is not after the end time.
            attName = "SDSet_ESTDLockStartTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _estdLockStartTime;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The ESTD lock end time is a double like its start time, and is written whether or
            // not ESTD is in use.
            attName = "SDSet_ESTDLockEndTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _estdLockEndTime;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The material lock start and end settings use nc_float, while the lock times that
            // follow use nc_double.
            attName = "SDSet_LockMatStart";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _lockMatStart;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The material lock end uses nc_float like its start, which keeps about seven
            // significant digits, fewer than the double lock times that follow.
            attName = "SDSet_LockMatEnd";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _lockMatEnd;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The end material lock time is written before the start time, the reverse of the ESTD
            // lock pair above. Each is its own attribute, so the order only changes the sequence
            // of writes.
            attName = "SDSet_EndMatLockTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _endMatLockTime;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_StartMatLockTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _startMatLockTime;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The allowable slope percentage goes into a double, so fractional percentages such as
            // 0.5 are kept as given.
            attName = "SDSet_AllowablePercSlope";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _allowablePercSlope;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The forced ESTD start is a double of its own. It is separate from the ESTD start and
            // end times written near the end of the method.
            attName = "SDSet_ESTDForcedStart";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _estdForcedStart;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The link-to-application setting and the four pass-to-application output choices
            // after it are written as their fields stand, with no 1/0 mapping, into nc_float
            // attributes.
            attName = "SDSet_LinkToApplication";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _linkToApplication;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Each output format has its own pass-to-application attribute, so CDF, ASCII, CSV and
            // XLS can be switched separately.
            attName = "SDSet_PassCDFToApp";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _passCDFToApp;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_PassASCIIToApp";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _passASCIIToApp;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_PassCSVToApp";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _passCSVToApp;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_PassXLSToApp";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _passXLSToApp;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The e-mail on/off setting is written as is into an nc_float attribute. The recipient
            // address after it is written whether or not e-mail is switched on.
            attName = "SDSet_ReportEmailOn";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _reportEmailOn;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The recipient address is stored as one text attribute, next to the e-mail on/off
            // setting it belongs with.
            attName = "SDSet_RecipAddress";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_char);
            // Len is the address's character count, so a 20-character address gives Len 20.
            theAttRec.Len = _recipAddress.Length;
            ((object[])theAttRec.Value)[0] = _recipAddress;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_CalFileName";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_char);
            // Same null-to-empty rule; an unset calibration file name is saved with Len 0, and
            // _calFileName becomes empty.
            if (_calFileName == null) _calFileName = string.Empty;
            theAttRec.Len = _calFileName.Length;
            ((object[])theAttRec.Value)[0] = _calFileName;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The RT area file name is a text attribute like the calibration file name before it.
            attName = "SDSet_RTAreaFileName";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_char);
            // Len comes straight from the string's length, so it matches the number of characters
            // in slot 0.
            theAttRec.Len = _rtAreaFileName.Length;
            ((object[])theAttRec.Value)[0] = _rtAreaFileName;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The ASCII, CSV and XLS e-mail options are written independently of the matching
            // pass-to-application options above, so each output can be set separately for the two
            // targets.
            attName = "SDSet_PassASCIIToEmail";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _passASCIIToEmail;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_PassCSVToEmail";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _passCSVToEmail;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The error-alert on/off setting and its address are two separate attributes, and the
            // address is written whatever the setting is.
            attName = "SDSet_EmailErrorAlert";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _emailErrorAlert;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The error alert address is a second text address, kept apart from the report
            // recipient address written earlier.
            attName = "SDSet_ErrorAlertAddress";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_char);
            // Len is the address's character count, read from the field as it stands.
            theAttRec.Len = _errorAlertAddress.Length;
            ((object[])theAttRec.Value)[0] = _errorAlertAddress;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_PassXLSToEmail";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _passXLSToEmail;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The minimum sample area goes into a double, the same type used for the blank peak
            // area limit.
            attName = "SDSet_SampleMinimumArea";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _sampleMinimumArea;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Uses the same OADate encoding as the creation and edit dates, so all three read back
            // as day counts with the time of day in the fraction.
            attName = "SDSet_LastCalUpdate";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _lastCalUpdate.ToOADate();
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Bleed correction of the blank is mapped to 1/0, while the remove-bleed setting near
            // the end of the method is written as its field stands.
            attName = "SDSet_BleedCorrectBlank";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_bleedCorrectBlank == true) ((object[])theAttRec.Value)[0] = 1;
            if (_bleedCorrectBlank == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The auto-quench flag is stored here. Its start, end, threshold and factor are
            // written much later as doubles, whatever this flag says.
            attName = "SDSet_AutoQuench";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_autoQuench == true) ((object[])theAttRec.Value)[0] = 1;
            if (_autoQuench == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The baseline-zero calculation flag is 1/0. The offset written next is a separate
            // number, not derived from the flag.
            attName = "SDSet_CalcBaselineZero";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_calcBaselineZero == true) ((object[])theAttRec.Value)[0] = 1;
            if (_calcBaselineZero == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The offset goes into an nc_float attribute, so it keeps about seven significant
            // digits.
            attName = "SDSet_CalcBaseOffset";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _calcBaseOffset;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The start (SOM) and end (EOM) of measurement each have their own force and restrict
            // flags for time and for temperature. All eight are stored as 1/0 and written
            // independently of each other, so any combination of them can be saved.
            attName = "SDSet_EOMForceTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_eomForceTime == true) ((object[])theAttRec.Value)[0] = 1;
            if (_eomForceTime == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_SOMForceTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_somForceTime == true) ((object[])theAttRec.Value)[0] = 1;
            if (_somForceTime == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The temperature force flags follow the time force flags, end of measurement before
            // start in each pair, the same order used for the restrict flags.
            attName = "SDSet_EOMForceTemp";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_eomForceTemp == true) ((object[])theAttRec.Value)[0] = 1;
            if (_eomForceTemp == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_SOMForceTemp";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_somForceTemp == true) ((object[])theAttRec.Value)[0] = 1;
            if (_somForceTemp == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_EOMRestrictTemp";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_eomRestrictTemp == true) ((object[])theAttRec.Value)[0] = 1;
            if (_eomRestrictTemp == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_SOMRestrictTemp";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_somRestrictTemp == true) ((object[])theAttRec.Value)[0] = 1;
            if (_somRestrictTemp == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_EOMRestrictTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_eomRestrictTime == true) ((object[])theAttRec.Value)[0] = 1;
            if (_eomRestrictTime == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_SOMRestrictTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_somRestrictTime == true) ((object[])theAttRec.Value)[0] = 1;
            if (_somRestrictTime == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The four force and restrict values are written as doubles whether or not the
            // matching flag above is set, so the file always holds a value for each of them.
            attName = "SDSet_EOMForceValue";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _eomForceValue;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_SOMForceValue";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _somForceValue;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_EOMRestrictValue";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _eomRestrictValue;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_SOMRestrictValue";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _somRestrictValue;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The slope start percentage is saved here and the matching end percentage near the
            // end of the method. They are separate attributes, and neither is checked against the
            // other.
            attName = "SDSet_SlopeStartPercent";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _slopeStartPercent;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Whether the response factor is calculated is stored as 1/0 through the same pair of
            // comparisons as the other flags.
            attName = "SDSet_CalcResponseFactor";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_calcResponseFactor == true) ((object[])theAttRec.Value)[0] = 1;
            if (_calcResponseFactor == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The response factor is written no matter how the calc-response-factor flag above is
            // set, so both the flag and the value are always present in the file.
            attName = "SDSet_ResponseFactor";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _responseFactor;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Expected IBP and FBP, their times and the two windows below are written as six
            // separate doubles. Nothing here checks how they relate to one another, e.g. that IBP
            // comes before FBP.
            attName = "SDSet_ExpectedIBP";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _expectedIBP;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Each expected boiling point has a matching time attribute, so IBP and IBPTime are
            // two independent doubles.
            attName = "SDSet_ExpectedIBPTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _expectedIBPTime;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_ExpectedFBP";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _expectedFBP;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_ExpectedFBPTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _expectedFBPTime;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The IBP and FBP windows are doubles saved beside the expected points, and are
            // written as given.
            attName = "SDSet_IBPWindow";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _ibpWindow;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_FBPWindow";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _fbpWindow;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Sample and solvent weights are written as given. A zero weight is stored as 0 with
            // no check at this point.
            attName = "SDSet_SampleWeight";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _sampleWeight;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_SolventWeight";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _solventWeight;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The ESTD weights are kept in attributes of their own, apart from the sample and
            // solvent weights above, and are written the same way with no check for zero.
            attName = "SDSet_ESTDSampleWeight";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _estdSampleWeight;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_ESTDSolventWeight";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _estdSolventWeight;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_UseCalcMatBalance";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            // Stored as 1/0. The force threshold for material balance written earlier is saved
            // whatever this flag says.
            if (_useCalcMatBalance == true) ((object[])theAttRec.Value)[0] = 1;
            if (_useCalcMatBalance == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The ASTM spec standard choice is written as its field stands. The related ASTM ISTD
            // range option further down is also written unmapped.
            attName = "SDSet_UseASTMSpecStandard";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _useASTMSpecStandard;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The target temperature is a double and, like the other temperatures, is not
            // converted by the Celsius flag stored earlier.
            attName = "SDSet_TargetTemp";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _targetTemp;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // ISTD start and end are two doubles written one after the other, and nothing here
            // compares them.
            attName = "SDSet_ISTDStart";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _ISTDStart;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_ISTDEnd";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _ISTDEnd;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The dual-run ISTD setting is written as its field stands into an nc_float attribute.
            attName = "SDSet_DualRunISTD";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _dualRunISTD;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The bunch factor follows the ISTD settings and is the only value in this run stored
            // as nc_float.
            attName = "SDSet_BunchFactor";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            // Stored as nc_float, so the bunch factor reads back exactly only while it stays a
            // whole number no larger than 16,777,216.
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _bunchFactor;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The last-slices value is kept as a double, unlike the bunch factor above, which uses
            // nc_float.
            attName = "SDSet_LastSlices";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _lastSlices;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The maximum baseline difference is a double written as given, with no check on its
            // sign or size.
            attName = "SDSet_MaxBaselineDiff";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _maxBaselineDiff;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // This completes the slope percentage pair started by SDSet_SlopeStartPercent. Both
            // are doubles.
            attName = "SDSet_SlopeEndPercent";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _slopeEndPercent;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The ESTD start and end times are separate attributes from the ESTD lock times and
            // the forced ESTD start written earlier.
            attName = "SDSet_ESTDStartTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _estdStartTime;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_ESTDEndTime";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _estdEndTime;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The remove-bleed setting goes in as its field stands, without the 1/0 mapping used
            // for the bleed-correct-blank flag.
            attName = "SDSet_RemoveBleed";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _removeBleed;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_UsePeaks";
            // Whether peaks are used is stored as 1/0, like the other flags. The area reject value
            // below is saved as a double whatever this flag says.
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_usePeaks == true) ((object[])theAttRec.Value)[0] = 1;
            if (_usePeaks == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Hiding boiling points after FBP is saved as 1/0. Writing it here leaves the expected
            // FBP values stored earlier unchanged.
            attName = "SDSet_HideBPAfterFBP";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            if (_hideBPAfterFBP == true) ((object[])theAttRec.Value)[0] = 1;
            if (_hideBPAfterFBP == false) ((object[])theAttRec.Value)[0] = 0;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The area reject limit is a double, so fractional limits are kept as given.
            attName = "SDSet_AreaReject";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _areaReject;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The analysis type is an enum cast to int, so slot 0 holds its underlying number. A
            // member with value 2 is stored as 2, and reading it back needs the same numbering.
            attName = "SDSet_AnalysisType";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = (int)_analysisType;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Only the number of RT mix files is saved, from _rtmixFiles.Get_Count(), so three
            // files give 3. This method does not write the file entries themselves.
            attName = "SDSet_RTMixCount";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _rtmixFiles.Get_Count();
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The auto-quench start, end, threshold and factor are four doubles written one after
            // another. None is checked against the others or against the AutoQuench flag.
            attName = "SDSet_AutoQuenchStart";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _autoQuenchStart;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The end of the auto-quench window is a double. Nothing here checks that it is not
            // before the start written just above.
            attName = "SDSet_AutoQuenchEnd";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _autoQuenchEnd;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Attributes are matched by their exact name, so reading this setting back needs this
            // spelling, "Threshhold", even though the field is spelled _autoQuenchThreshold.
            attName = "SDSet_AutoQuenchThreshhold";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _autoQuenchThreshold;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // This is a single factor, separate from the per-range factors that SaveQuenchFactors
            // writes into the QF_QFactor variable.
            attName = "SDSet_AutoQuenchFactor";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _autoQuenchFactor;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            attName = "SDSet_SDSet_BaseLineZero";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _baselineZero;
            _rawData.Put_AttByName("SDSet_BaseLineZero", Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The dilution factor is written as is, and a value of 0 or 1 is stored unchanged.
            attName = "SDSet_DilutionFactor";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _dilutionFactor;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // The ASTM ISTD range option is written as its field stands into an nc_float
            // attribute.
            attName = "SDSet_UseASTMISTDRange";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_float);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _useASTMISTDRange;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // Both NOACK settings are stored as doubles, independent of the response factor
            // options written earlier.
            attName = "SDSet_NOACKFactor";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _noackFactor;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;

            // NOACKCalcRF is stored as a double like the factor above. It is a separate setting
            // from CalcResponseFactor, which is stored as a 1/0 flag.
            attName = "SDSet_NOACKCalcRF";
            theAttRec = _rawData.Get_AttByName(attName, Constants.nc_global.ToString());
            if (theAttRec == null) theAttRec = CreateAttRec(attName, 999, Constants.nc_double);
            theAttRec.Len = 1;
            ((object[])theAttRec.Value)[0] = _NOACKCalcRF;
            _rawData.Put_AttByName(attName, Constants.nc_global.ToString(), theAttRec);
            theAttRec = null;
        }
    }
}
