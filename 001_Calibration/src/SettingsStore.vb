' Typed get and set helpers work over an IniFile that each call receives from its caller, so one
' opened file can serve a whole sequence of reads and writes. Every key is the name of an enum
' member, produced by ToString. The section is the caller's string, a fixed name from
' ResourceStrings, or a fixed prefix joined to the caller's string. Getters return no success
' flag: a missing or unparsable value yields 0, an empty string, or a fallback named in the
' method. Most setters clear IS_UPDATED, write, then set it True, so the flag stays False if
' WriteString throws.
Imports System.Globalization

Public Module SettingsStore
    ''' <summary>
    ''' The key is the CutPointSetting name under the caller's section. NumberStyles.Any with the
    ''' invariant culture accepts group separators, so "1,200" gives 1200, while text too large for
    ''' Integer, such as "3000000000", gives 0.
    ''' </summary>
    Public Function GetCutPointInt(ByVal section As String, ByVal setting As CutPointSetting, ByRef ini As IniFile) As Integer
        Dim ret As Integer = 0
        Dim id As String = section
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Dim parsed As Boolean = Integer.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    ''' <summary>
    ''' Same lookup as GetCutPointInt but parsed as Double; "12.5" gives 12.5 on every locale
    ''' because the invariant culture fixes the dot as decimal separator.
    ''' </summary>
    Public Function GetCutPointDouble(ByVal section As String, ByVal setting As CutPointSetting, ByRef ini As IniFile) As Double
        Dim ret As Double = 0
        Dim id As String = section
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Double.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    ''' <summary>
    ''' Here the key is any string, and Byte.TryParse without a style uses the current culture and
    ''' integer syntax only: "200" gives 200, while "256", "-1" or "1.0" give 0.
    ''' </summary>
    Public Function GetByteByName(ByVal section As String, ByVal key As String, ByRef ini As IniFile) As Byte
        Dim ret As Byte = 0
        Dim id As String = section
        Dim val As String = ini.ReadString(id, key.ToString, "")
        Dim parsed As Boolean = Byte.TryParse(val, ret)
        Return ret
    End Function

    ''' <summary>
    ''' Round-trips with GetCutPointInt through the same section and enum-name key.
    ''' </summary>
    Public Sub SetCutPointInt(ByVal section As String, ByVal setting As CutPointSetting, ByVal value As Integer, ByRef ini As IniFile)
        ini.WriteString(section, setting.ToString, value.ToString)
    End Sub

    ''' <summary>
    ''' The double is written with the invariant culture so GetCutPointDouble, which parses
    ''' invariantly, reads back the same number on any locale; 98.6 is stored as "98.6", not "98,6".
    ''' </summary>
    Public Sub SetCutPointDouble(ByVal section As String, ByVal setting As CutPointSetting, ByVal value As Double, ByRef ini As IniFile)
        ini.WriteString(section, setting.ToString, value.ToString(CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>
    ''' Pairs with GetByteByName; a Byte is stored as plain digits, which that getter accepts.
    ''' </summary>
    Public Sub SetByteByName(ByVal section As String, ByVal key As String, ByVal value As Byte, ByRef ini As IniFile)
        ini.WriteString(section, key, value.ToString)
    End Sub

    ''' <summary>
    ''' The key is a fixed string from ResourceStrings rather than an enum name; a missing key gives
    ''' an empty string.
    ''' </summary>
    Public Function GetDefaultString(ByVal section As String, ByRef ini As IniFile) As String
        Return ini.ReadString(section, ResourceStrings.GetString(194345), "")
    End Function

    ''' <summary>
    ''' This uses a different fixed key than GetDefaultString. When that key is missing or empty,
    ''' the result falls back to HelpManager.HelpSubfolder, so the result is empty only if that
    ''' property is empty too.
    ''' </summary>
    Public Function GetDefaultStringOrNone(ByVal section As String, ByRef ini As IniFile) As String
        Dim ret As String = ini.ReadString(section, ResourceStrings.GetString(194352), "")
        If String.IsNullOrEmpty(ret) Then
            Return HelpManager.HelpSubfolder
        Else
            Return ret
        End If
    End Function

    ''' <summary>
    ''' Always reads from one fixed section. SetMemoryString takes its section from the caller, so a
    ''' value it writes is read back here only if the caller passed that same section.
    ''' </summary>
    Public Function GetMemoryByte(ByVal setting As MemorySetting, ByRef ini As IniFile) As Byte
        Dim ret As Byte = 0
        Dim id As String = ResourceStrings.GetString(21690)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Dim parsed As Boolean = Byte.TryParse(val, ret)
        Return ret
    End Function

    Public Sub SetMemoryString(ByVal section As String, ByVal setting As MemorySetting, ByVal value As String, ByRef ini As IniFile)
        ini.WriteString(section, setting.ToString, value)
    End Sub

    ''' <summary>
    ''' Returns the stored text unparsed, with an empty default.
    ''' </summary>
    Public Function GetProcedureValue(ByVal section As String, ByVal setting As ProcedureSetting, ByRef ini As IniFile) As String
        Dim ret As String = Nothing
        Dim id As String = section
        ret = ini.ReadString(id, setting.ToString, "")
        Return ret
    End Function

    ''' <summary>
    ''' Stores value unchanged; GetProcedureValue reads it back from the same section and key.
    ''' </summary>
    Public Sub SetProcedureValue(ByVal section As String, ByVal setting As ProcedureSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(section, setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' All log settings share one fixed section, so SetLogValue, GetLogLong and GetLogByte need no
    ''' section argument.
    ''' </summary>
    Public Sub SetLogValue(ByVal setting As LogSetting, ByVal value As String, ByRef ini As IniFile)
        ini.WriteString(ResourceStrings.GetString(194371), setting.ToString, value)
    End Sub

    ''' <summary>
    ''' Long.TryParse without a style uses the current culture and integer syntax; "2048" gives
    ''' 2048, while "2,048" or an empty value give 0.
    ''' </summary>
    Public Function GetLogLong(ByVal setting As LogSetting, ByRef ini As IniFile) As Long
        Dim ret As Long = 0
        Dim id As String = ResourceStrings.GetString(194371)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Dim parsed As Boolean = Long.TryParse(val, ret)
        Return ret
    End Function

    ''' <summary>
    ''' The range is 0 to 255; a flag stored as "1" reads as 1, while "True" reads as 0 because only
    ''' digits parse.
    ''' </summary>
    Public Function GetLogByte(ByVal setting As LogSetting, ByRef ini As IniFile) As Byte
        Dim ret As Byte = 0
        Dim id As String = ResourceStrings.GetString(194371)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Dim parsed As Boolean = Byte.TryParse(val, ret)
        Return ret
    End Function

    ''' <summary>
    ''' Raw text, read from the same section and key that SetRunValue writes.
    ''' </summary>
    Public Function GetRunValue(ByVal section As String, ByVal setting As RunSetting, ByRef ini As IniFile) As String
        Dim ret As String = Nothing
        Dim id As String = section
        ret = ini.ReadString(id, setting.ToString, "")
        Return ret
    End Function

    Public Sub SetRunValue(ByVal section As String, ByVal setting As RunSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(section, setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' The section is fixed, so only the field name selects the key; the readers in ResultFileIO
    ''' look up their keys in this same section.
    ''' </summary>
    Public Sub SetSampleValue(ByVal field As SampleField, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(ResourceStrings.GetString(194380), field.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' Export doubles parse invariantly with NumberStyles.Any. SetExportValue stores whatever
    ''' string it gets, so callers must format numbers invariantly. For example, "12,5" written
    ''' under a comma-decimal culture reads back here as 125.
    ''' </summary>
    Public Function GetExportDouble(ByVal section As String, ByVal setting As ExportSetting, ByRef ini As IniFile) As Double
        Dim ret As Double = 0
        Dim id As String = section
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Double.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    Public Function GetExportString(ByVal section As String, ByVal setting As ExportSetting, ByRef ini As IniFile) As String
        Dim ret As String = Nothing
        Dim id As String = section
        ret = ini.ReadString(id, setting.ToString, "")
        Return ret
    End Function

    Public Sub SetExportValue(ByVal section As String, ByVal setting As ExportSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(section, setting.ToString, value)
        IS_UPDATED = True
    End Sub

    Public Function GetRegressionDouble(ByVal section As String, ByVal setting As RegressionSetting, ByRef ini As IniFile) As Double
        Dim ret As Double = 0
        Dim id As String = section
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Dim parsed As Boolean = Double.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    ''' <summary>
    ''' An empty value is replaced by a fixed ResourceStrings text before parsing, so a missing key
    ''' yields what that text parses to rather than 0; GetOutputByte uses the same text as its
    ''' fallback.
    ''' </summary>
    Public Function GetRegressionByte(ByVal section As String, ByVal setting As RegressionSetting, ByRef ini As IniFile) As Byte
        Dim ret As Byte = 0
        Dim id As String = section
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        If String.IsNullOrEmpty(val) Then val = ResourceStrings.GetString(110998)
        Dim parsed As Boolean = Byte.TryParse(val, ret)
        If String.IsNullOrEmpty(CStr(ret)) Then ret = CByte(ResourceData.ReadInt32(143236))
        Return ret
    End Function

    Public Sub SetRegressionValue(ByVal section As String, ByVal setting As RegressionSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(section, setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' Same parsing rules as GetCutPointDouble: invariant culture, and 0 when missing or
    ''' unparsable.
    ''' </summary>
    Public Function GetCalibrationDouble(ByVal section As String, ByVal setting As CalibrationSetting, ByRef ini As IniFile) As Double
        Dim ret As Double = 0
        Dim id As String = section
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Double.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    Public Function GetCalibrationString(ByVal section As String, ByVal setting As CalibrationSetting, ByRef ini As IniFile) As String
        Dim ret As String = Nothing
        Dim id As String = section
        ret = ini.ReadString(id, setting.ToString, "")
        Return ret
    End Function

    ''' <summary>
    ''' Stores the string unchanged, so number formatting is the caller's job.
    ''' </summary>
    Public Sub SetCalibrationValue(ByVal section As String, ByVal setting As CalibrationSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(section, setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' The section is a fixed ResourceStrings prefix joined to section, and LoadReportParams
    ''' rebuilds it from an Integer code. For the two to meet, section must be the code's decimal
    ''' text, for example "3" for code 3.
    ''' </summary>
    Public Sub SetReportItem(ByVal section As String, ByVal setting As ReportItemSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(ResourceStrings.GetString(112830) & section, setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' Builds a RecordEntry from one prefixed report section. Each TryParse writes straight into a
    ''' field of row and sets it to 0 when the text is missing or not a number, so an absent flag or
    ''' mode reads as 0.
    ''' </summary>
    Public Function LoadReportParams(ByVal code As Integer, ByRef ini As IniFile) As RecordStore.RecordEntry
        Dim row As New RecordStore.RecordEntry
        Dim pre As String = ResourceStrings.GetString(112830) & CStr(code)
        Dim typ As String = Nothing
        typ = ini.ReadString(pre, (ReportItemSetting.AppEnabled).ToString, "")
        Byte.TryParse(typ, NumberStyles.Any, CultureInfo.InvariantCulture, row.EnabledFlag)
        typ = Nothing
        row.FilePath = ini.ReadString(pre, (ReportItemSetting.FileName).ToString, "")
        row.LookupKey = ini.ReadString(pre, (ReportItemSetting.ItemText).ToString, "")
        ' Key-to-field pairing is fixed by this sequence, not by names. Param1_FileExt fills
        ' Identifier. Each ParamN_ParamType and ParamN_OtherText fill the Nth slot's Text and
        ' Mode. Each later FileExt fills the previous slot's Default, and IDName fills
        ' QuaternaryDefault.
        row.Identifier = ini.ReadString(pre, (ReportItemSetting.Param1_FileExt).ToString, "")
        row.PrimaryText = ini.ReadString(pre, (ReportItemSetting.Param1_ParamType).ToString, "")
        typ = ini.ReadString(pre, (ReportItemSetting.Param1_OtherText).ToString, "")
        Dim parsed1 As Boolean = Int32.TryParse(typ, NumberStyles.Any, CultureInfo.InvariantCulture, row.PrimaryMode)
        typ = Nothing
        row.PrimaryDefault = ini.ReadString(pre, (ReportItemSetting.Param2_FileExt).ToString, "")
        row.SecondaryText = ini.ReadString(pre, (ReportItemSetting.Param2_ParamType).ToString, "")
        typ = ini.ReadString(pre, (ReportItemSetting.Param2_OtherText).ToString, "")
        Dim parsed2 As Boolean = Int32.TryParse(typ, NumberStyles.Any, CultureInfo.InvariantCulture, row.SecondaryMode)
        typ = Nothing
        row.SecondaryDefault = ini.ReadString(pre, (ReportItemSetting.Param3_FileExt).ToString, "")
        row.TertiaryText = ini.ReadString(pre, (ReportItemSetting.Param3_ParamType).ToString, "")
        typ = ini.ReadString(pre, (ReportItemSetting.Param3_OtherText).ToString, "")
        Dim parsed3 As Boolean = Int32.TryParse(typ, NumberStyles.Any, CultureInfo.InvariantCulture, row.TertiaryMode)
        typ = Nothing
        row.TertiaryDefault = ini.ReadString(pre, (ReportItemSetting.Param4_FileExt).ToString, "")
        row.QuaternaryText = ini.ReadString(pre, (ReportItemSetting.Param4_ParamType).ToString, "")
        typ = ini.ReadString(pre, (ReportItemSetting.Param4_OtherText).ToString, "")
        Dim parsed4 As Boolean = Int32.TryParse(typ, NumberStyles.Any, CultureInfo.InvariantCulture, row.QuaternaryMode)
        typ = Nothing
        row.QuaternaryDefault = ini.ReadString(pre, (ReportItemSetting.IDName).ToString, "")
        typ = ini.ReadString(pre, (ReportItemSetting.RunAfterReport).ToString, "")
        ' The last three keys are parsed as bytes into ActiveFlag, HiddenFlag and RequiredFlag;
        ' any value outside 0 to 255 becomes 0.
        Dim parsed5 As Boolean = Byte.TryParse(typ, NumberStyles.Any, CultureInfo.InvariantCulture, row.ActiveFlag)
        typ = Nothing
        typ = ini.ReadString(pre, (ReportItemSetting.SavePDF).ToString, "")
        Dim parsed6 As Boolean = Byte.TryParse(typ, NumberStyles.Any, CultureInfo.InvariantCulture, row.HiddenFlag)
        typ = Nothing
        typ = ini.ReadString(pre, (ReportItemSetting.PrintReport).ToString, "")
        Byte.TryParse(typ, NumberStyles.Any, CultureInfo.InvariantCulture, row.RequiredFlag)
        typ = Nothing
        Return row
    End Function

    ''' <summary>
    ''' Processing settings share one fixed section; the four getters differ only in how they parse,
    ''' so the same key can be read as text or as a number.
    ''' </summary>
    Public Function GetProcessingInt(ByVal setting As ProcessingSetting, ByRef ini As IniFile) As Integer
        Dim ret As Integer = 0
        Dim id As String = ResourceStrings.GetString(194401)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Integer.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    Public Function GetProcessingDouble(ByVal setting As ProcessingSetting, ByRef ini As IniFile) As Double
        Dim ret As Double = 0
        Dim id As String = ResourceStrings.GetString(194401)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Dim parsed As Boolean = Double.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    Public Function GetProcessingString(ByVal setting As ProcessingSetting, ByRef ini As IniFile) As String
        Dim ret As String = Nothing
        Dim id As String = ResourceStrings.GetString(194401)
        ret = ini.ReadString(id, setting.ToString, "")
        Return ret
    End Function

    ''' <summary>
    ''' Unlike GetProcessingInt and GetProcessingDouble, this parses in the current culture without
    ''' NumberStyles.Any; " 1" still parses because leading white space is allowed, but "1.0" gives
    ''' 0.
    ''' </summary>
    Public Function GetProcessingByte(ByVal setting As ProcessingSetting, ByRef ini As IniFile) As Byte
        Dim ret As Byte = 0
        Dim id As String = ResourceStrings.GetString(194401)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Dim parsed As Boolean = Byte.TryParse(val, ret)
        Return ret
    End Function

    Public Sub SetProcessingValue(ByVal setting As ProcessingSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(ResourceStrings.GetString(194401), setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' Range values stay raw strings in one fixed section; parsing is left to the caller.
    ''' </summary>
    Public Function GetMethodRange(ByVal setting As ReferenceMethodRange, ByRef ini As IniFile) As String
        Dim ret As String = Nothing
        Dim id As String = ResourceStrings.GetString(194436)
        ret = ini.ReadString(id, setting.ToString, "")
        Return ret
    End Function

    Public Sub SetMethodRange(ByVal setting As ReferenceMethodRange, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(ResourceStrings.GetString(194436), setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' Chart settings share one fixed section; a value stored as "16,777,215" reads as 16777215
    ''' because group separators are accepted.
    ''' </summary>
    Public Function GetChartLong(ByVal setting As ChartSetting, ByRef ini As IniFile) As Long
        Dim ret As Long = 0
        Dim id As String = ResourceStrings.GetString(194447)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Long.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    Public Function GetChartInt(ByVal setting As ChartSetting, ByRef ini As IniFile) As Integer
        Dim ret As Integer = 0
        Dim id As String = ResourceStrings.GetString(194447)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Dim parsed As Boolean = Integer.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    Public Function GetChartByte(ByVal setting As ChartSetting, ByRef ini As IniFile) As Byte
        Dim ret As Byte = 0
        Dim id As String = ResourceStrings.GetString(194447)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Dim parsed As Boolean = Byte.TryParse(val, ret)
        Return ret
    End Function

    Public Sub SetChartValue(ByVal setting As ChartSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(ResourceStrings.GetString(194447), setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' The text is parsed into a Byte and widened to Integer, so results stay within 0 to 255: "12"
    ''' gives 12, while "300" or "-1" give 0.
    ''' </summary>
    Public Function GetGeneralInt(ByVal setting As GeneralSetting, ByRef ini As IniFile) As Integer
        Dim ret As Byte = 0
        Dim id As String = ResourceStrings.GetString(194476)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        Byte.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, ret)
        Return ret
    End Function

    Public Function GetGeneralString(ByVal setting As GeneralSetting, ByRef ini As IniFile) As String
        Dim ret As String = Nothing
        Dim id As String = ResourceStrings.GetString(194476)
        ret = ini.ReadString(id, setting.ToString, "")
        Return ret
    End Function

    Public Sub SetGeneralValue(ByVal setting As GeneralSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(ResourceStrings.GetString(194476), setting.ToString, value)
        IS_UPDATED = True
    End Sub

    Public Sub SetOutputFormatValue(ByVal setting As OutputSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(ResourceStrings.GetString(194525), setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' The result is always one of three accepted Codes.ReferenceModel names or a fallback name,
    ''' each chosen by a ResourceData integer. An empty value first becomes a default name, then
    ''' anything not among the three is replaced by the fallback. An integer that is not a defined
    ''' member turns into its digits.
    ''' </summary>
    Public Function GetOutputFormat(ByVal setting As OutputSetting, ByRef ini As IniFile) As String
        Dim ret As String = Nothing
        Dim id As String = ResourceStrings.GetString(194525)
        ret = ini.ReadString(id, setting.ToString, "")
        If String.IsNullOrEmpty(ret) Then ret = CType(ResourceData.ReadInt32(143476), Codes.ReferenceModel).ToString
        If ret <> CType(ResourceData.ReadInt32(143480), Codes.ReferenceModel).ToString And ret <> CType(ResourceData.ReadInt32(143492), Codes.ReferenceModel).ToString And ret <> CType(ResourceData.ReadInt32(143504), Codes.ReferenceModel).ToString Then ret = CType(ResourceData.ReadInt32(143516), Codes.ReferenceModel).ToString
        Return ret
    End Function

    ''' <summary>
    ''' Normalises value as GetOutputFormat does, using its own ResourceData indices, so an
    ''' unrecognised string is stored as the fallback name; value is ByVal, so the caller's variable
    ''' keeps its text.
    ''' </summary>
    Public Sub SetOutputFormat(ByVal setting As OutputSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        If String.IsNullOrEmpty(value) Then value = CType(ResourceData.ReadInt32(143524), Codes.ReferenceModel).ToString
        If value <> CType(ResourceData.ReadInt32(143528), Codes.ReferenceModel).ToString And value <> CType(ResourceData.ReadInt32(143540), Codes.ReferenceModel).ToString And value <> CType(ResourceData.ReadInt32(143552), Codes.ReferenceModel).ToString Then value = CType(ResourceData.ReadInt32(143564), Codes.ReferenceModel).ToString
        ini.WriteString(ResourceStrings.GetString(194525), setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' An empty value falls back to the shared ResourceStrings text only for the setting whose
    ''' integer equals a ResourceData entry; other OutputSetting keys read as 0 when empty.
    ''' </summary>
    Public Function GetOutputByte(ByVal setting As OutputSetting, ByRef ini As IniFile) As Byte
        Dim ret As Byte = 0
        Dim id As String = ResourceStrings.GetString(194525)
        Dim val As String = ini.ReadString(id, setting.ToString, "")
        If CInt(setting) = ResourceData.ReadInt32(143576) And String.IsNullOrEmpty(val) Then val = ResourceStrings.GetString(110998)
        Dim parsed As Boolean = Byte.TryParse(val, ret)
        Return ret
    End Function

    ''' <summary>
    ''' A fixed ResourceStrings prefix is put before the caller's section, so callers pass the bare
    ''' name and GetFolderValue rebuilds the same section.
    ''' </summary>
    Public Sub SetFolderValue(ByVal section As String, ByVal setting As FolderSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(ResourceStrings.GetString(193599) & section, setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' Reads what SetFolderValue writes, from the same prefixed section.
    ''' </summary>
    Public Function GetFolderValue(ByVal section As String, ByVal setting As FolderSetting, ByRef ini As IniFile) As String
        Return ini.ReadString(ResourceStrings.GetString(193599) & section, setting.ToString, "")
    End Function

    ''' <summary>
    ''' Calls DeleteSection on the name exactly as given, with no prefix added, so for folder or
    ''' report sections the caller must pass the prefixed name that SetFolderValue or SetReportItem
    ''' build.
    ''' </summary>
    Public Sub DeleteKey(ByVal section As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.DeleteSection(section)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' An empty or missing value falls back to the name of a Codes.SettingKey member chosen by a
    ''' ResourceData integer; unlike GetOutputFormat, a non-empty value is returned unchecked.
    ''' </summary>
    Public Function GetAppearance(ByVal setting As AppearanceSetting, ByRef ini As IniFile) As String
        Dim ret As String = Nothing
        Dim id As String = ResourceStrings.GetString(194556)
        ret = ini.ReadString(id, setting.ToString, "")
        If String.IsNullOrEmpty(ret) Then ret = CType(ResourceData.ReadInt32(143596), Codes.SettingKey).ToString
        Return ret
    End Function

    Public Sub SetAppearance(ByVal setting As AppearanceSetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(ResourceStrings.GetString(194556), setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' FileHistorySetting has a single member, so this reads one key of one fixed section.
    ''' </summary>
    Public Function GetLastFileOpened(ByVal setting As FileHistorySetting, ByRef ini As IniFile) As String
        Dim ret As String = Nothing
        Dim id As String = ResourceStrings.GetString(194561)
        ret = ini.ReadString(id, setting.ToString, "")
        Return ret
    End Function

    Public Sub SetLastFileOpened(ByVal setting As FileHistorySetting, ByVal value As String, ByRef IS_UPDATED As Boolean, ByRef ini As IniFile)
        IS_UPDATED = False
        ini.WriteString(ResourceStrings.GetString(194561), setting.ToString, value)
        IS_UPDATED = True
    End Sub

    ''' <summary>
    ''' The helpers store each setting under its member name, so renaming a member orphans values
    ''' saved under the old name, while renumbering leaves stored keys unchanged.
    ''' </summary>
    Public Enum LogSetting As Integer
        EnableErrorLog = 0
        ErrorLogMaxKB = 1
        EnableTraceLog = 2
        TraceLogMaxKB = 3
        EnableWarningsLog = 4
        WarningsLogMaxKB = 5
        EnableMessages = 6
        MessagesMaxKB = 7
    End Enum

    ''' <summary>
    ''' Numbering jumps from 10 to 22 and has further gaps; stored keys are names, but an integer
    ''' cast to this enum at a gap value would give its digits as the key.
    ''' </summary>
    Public Enum RegressionSetting As Integer
        PercentOff = 0
        Slope = 1
        Intercept = 2
        Simdis_F = 3
        D86_F = 4
        Predicted = 5
        Residual = 6
        Modification_Date = 7
        Simdis = 8
        D86 = 9
        AddResidualToIntercept = 10
        Deviation = 22
        Included = 25
        MarkedPredicted = 29
        MarkedResidual = 30
        Weight = 36
    End Enum

    ''' <summary>
    ''' Values run 0 to 35 with no gaps, so any integer in that range converts to a member whose
    ''' ToString is its name; integers outside it give their digits.
    ''' </summary>
    Public Enum ScreenId As Integer
        HOME = 0
        MAIN_CHARTING = 1
        MAIN_BOILING_POINT_DISTRIBUTION = 2
        MAIN_ANALYSIS_SETTINGS = 3
        MAIN_BLANK_SETTINGS = 4
        MAIN_CALIBRATION_SETTINGS = 5
        MAIN_RGO_INFO = 6
        MAIN_EXCLUSIONS = 7
        MAIN_CUT_POINTS = 8
        MAIN_ESTD_SETTINGS = 9
        MAIN_QUENCH_RANGES = 10
        MAIN_FILE_INFO = 11
        OPTIONS_ANALYSIS = 12
        OPTIONS_CHARTS = 13
        OPTIONS_FOLDERS_AND_FILES = 14
        OPTIONS_USER_APPLICATIONS = 15
        OPTIONS_REPORTING = 16
        TOOLS_CORRELATIONS_EDITOR = 17
        TOOLS_RGO_EDITOR = 18
        TOOLS_MASTER_COMPONENT_LIBRARY_EDITOR = 19
        TOOLS_SAMPLE_TYPES_EDITOR = 20
        TOOLS_CONFIG_FILE_EDITOR = 21
        TOOLS_NOACK_FACTOR = 22
        TOOLS_SAMPLE_AND_SOLVENT_WEIGHTS_EDITOR = 23
        TOOLS_FILE_VIEWER = 24
        Chart = 25
        Export = 26
        General = 27
        MainForm = 28
        MainFormHelp = 29
        Method = 30
        Processing = 31
        Report = 32
        Results = 33
        Sample = 34
        Settings = 35
    End Enum

    Public Enum FileHistorySetting As Integer
        LastProcFileOpened = 0
    End Enum

    Public Enum ChartSetting As Integer
        PeakTextSize = 0
        PeakTextColor = 1
        PeakLineColor = 2
        PeakFillColor = 3
        ExcludeTextSize = 4
        ExcludeTextColor = 5
        ExcludeLineColor = 6
        ExcludeFillColor = 7
        CutTextSize = 8
        CutTextColor = 9
        CutLineColor = 10
        CutFillColor = 11
        QuenchTextSize = 12
        QuenchTextColor = 13
        QuenchLineColor = 14
        QuenchFillColor = 15
        BlankPlotColor = 16
        ActiveRTMixPlotColor = 17
        NewRTMixPlotColor = 18
        SecondaryRTMixPlotColor = 19
        SampleRawPlotColor = 20
        SampleCorrPlotColor = 21
        ISTDPlotColor = 22
        ESTDPlotColor = 23
        BPCurvePlotColor = 24
        BlankVisible = 25
        SampRawVisible = 26
        ISTDVisible = 27
        SampCorrVisible = 28
        ESTDVisible = 29
        ShowBlankCDFPath = 30
        ShowSampleCDFPath = 31
        ShowRTMixCDFPath = 32
        MaterialLinesColor = 33
        IBPLineColor = 34
        FBPLineColor = 35
        BPCurveMarkerIncrement = 36
        SetBPDistributionYAxisScaleToSample = 37
        StopPeakRectAtChartTop = 38
        LabelBackColor = 39
        MixColor = 40
        MixColorMode = 41
        OverlayMode = 42
    End Enum

    Public Enum CutPointSetting As Integer
        CarbonNumber = 0
        StartTemp = 1
        EndTemp = 2
        SubstituteSOMTempAsStartingTemp = 3
        BeginCutPointsAtCalTableFirstComponent = 4
        EndCutPointsAtCalTableLastComponent = 5
        UseCalTablePeaksToDetermineCutPointTemps = 6
        CutPointRangesAreLimitedToCalTableComponents = 7
        CutPointTemperaturesAreInDegC = 8
        CalTemperatureRounding = 9
    End Enum

    Public Enum AppearanceSetting As Integer
        Appearance = 0
    End Enum

    Public Enum MemorySetting As Integer
        GarbageCollection = 0
    End Enum

    Public Enum FolderSetting As Integer
        Name = 0
        PRCFolder = 1
        SampleFolder = 2
        ResultFolder = 3
        ReportFolder = 4
        DefaultPRCFile = 5
        CDFFolder = 6
    End Enum

    Public Enum CalibrationSetting As Integer
        Enabled = 0
        PercentOff = 1
        a0 = 2
        a1 = 3
        a2 = 4
        a3 = 5
        Modification_Date = 6
        CutPointTemperature = 7
        FirstValue = 8
        FourthValue = 9
        SecondValue = 10
        ThirdValue = 11
    End Enum

    Public Enum GeneralSetting As Integer
        CreateDayFolders = 0
        LastActiveLocation = 1
        SaveType = 2
        MRULimit = 3
        CreateSDFinAutoRunMode = 4
        ChemstationAutomationFilePath = 5
        CreateAutomatedQCReportPDFs = 6
        CreateAutomatedSampleReportPDFs = 7
        DisableCleaningTemporaryFiles = 8
        TemporaryFilesMaxMinutesAge = 9
        TechnicianAnalysisMode = 10
        SummaryMode = 11
        AutoRunMode = 12
        BuildType = 13
        BuildVariant = 14
        WavelengthListType = 15
    End Enum

    Public Enum OutputSetting As Integer
        LegacyOutputFileFormat = 0
        DownloadCSVtoLIMS = 1
        OwnerIndex = 2
        OwnerLabel = 3
    End Enum

    Public Enum ProcedureSetting As Integer
        EP = 0
        Simple = 1
        WorkingOpen = 2
    End Enum

    ''' <summary>
    ''' SaveCalibrationPair picks two of these members by casting ResourceData integers, so
    ''' renumbering members changes which keys that routine writes even when names stay the same.
    ''' </summary>
    Public Enum SampleField As Integer
        Datafile = 0
        SampleName = 1
        MethodName = 2
        SampleWt = 3
        ISTDWt = 4
        SolventWt = 5
        CFG_File = 6
    End Enum

    Public Enum ReferenceMethodRange As Integer
        D2887MinF = 0
        D2887MaxF = 1
        D2887MinComp = 2
        D2887MaxComp = 3
        D7798MinF = 4
        D7798MaxF = 5
        D7798MinComp = 6
        D7798MaxComp = 7
        D7213MinF = 8
        D7213MaxF = 9
        D7213MinComp = 10
        D7213MaxComp = 11
        D7500MinF = 12
        D7500MaxF = 13
        D7500MinComp = 14
        D7500MaxComp = 15
        D6352MinF = 16
        D6352MaxF = 17
        D6352MinComp = 18
        D6352MaxComp = 19
        D7169MinF = 20
        D7169MaxF = 21
        D7169MinComp = 22
        D7169MaxComp = 23
        D3710MinF = 24
        D3710MaxF = 25
        D3710MinComp = 26
        D3710MaxComp = 27
        D7096MinF = 28
        D7096MaxF = 29
        D7096MinComp = 30
        D7096MaxComp = 31
    End Enum

    ''' <summary>
    ''' LoadReportParams reads every member listed here; the gaps at 6, 10, 14, 18, 20 and 22 do not
    ''' affect storage because keys are member names.
    ''' </summary>
    Public Enum ReportItemSetting As Integer
        AppEnabled = 0
        FileName = 1
        ItemText = 2
        Param1_FileExt = 3
        Param1_ParamType = 4
        Param1_OtherText = 5
        Param2_FileExt = 7
        Param2_ParamType = 8
        Param2_OtherText = 9
        Param3_FileExt = 11
        Param3_ParamType = 12
        Param3_OtherText = 13
        Param4_FileExt = 15
        Param4_ParamType = 16
        Param4_OtherText = 17
        IDName = 19
        RunAfterReport = 21
        SavePDF = 23
        PrintReport = 24
    End Enum

    Public Enum ProcessingSetting As Integer
        DefaultPRCFile = 0
        AutoLoad = 1
        MinimumRunTime = 2
        BlankSamplePointOffset = 3
        ForbidManualMoves = 4
        ManualRecalc = 5
        D3710_ManualRF = 6
        AlwaysCelsius = 7
        AutoCalc = 8
        BlankCodes = 9
        RTMixCodes = 10
        ReferenceCodes = 11
        ESTDCodes = 12
        D7169SetEOMatFET = 13
        ShowWarningsByDefault = 14
        D7169IncludeFBP = 15
    End Enum

    ''' <summary>
    ''' The value 2 is skipped; keys are member names, so the gap matters only where an integer is
    ''' cast to this enum.
    ''' </summary>
    Public Enum ExportSetting As Integer
        IBP = 0
        IBP_Window = 1
        FBP = 3
        FBP_Window = 4
        Correlation_Name = 5
        Sample_Name = 6
        Temp_Unit = 7
    End Enum

    Public Enum RunSetting As Integer
        DefaultProcedureFile = 0
        ReportPrinter = 1
        Location = 2
        PostRunAppID = 3
    End Enum
End Module
