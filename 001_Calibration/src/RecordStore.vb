' Keeps two module-level arrays of RecordEntry settings: primary records read from the ini file
' named by the analysis form's ActiveTitle, and secondary records read from the cut-point file
' that BreakpointSettings names. LoadRecords fills both arrays, and most other public methods read
' them, so LoadRecords has to run again after either settings file changes. An isOption of True
' selects the primary array and False (CutPointDef) selects the secondary array. ReadRecordFields
' and BuildRecordSummary pass a slot's four parameter fields through the private resolvers, which
' pick a path or a display label by each field's mode. AllRecordsNamed and ValidateRecordFile read
' the files directly instead of using the arrays.
Option Explicit On

''' <summary>
''' All members are shared module state, so every caller sees the same two arrays, and each call to
''' LoadRecords replaces both arrays entirely.
''' </summary>
Public Module RecordStore
    ''' <summary>
    ''' Slots 0 to GLOBAL_MAX_SHIPS, one per entry in the ActiveTitle settings file. Any index
    ''' passed with isOption True has to lie in that range, or the array access throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public PrimaryRecords(GLOBAL_MAX_SHIPS) As RecordEntry
    ''' <summary>
    ''' Declared with GLOBAL_MAX_SHIPS, but LoadRecords redims it to GLOBAL_MAX_CUTPOINT. The
    ''' declared size only holds until the first load, and the two bounds give the same length only
    ''' while both constants are equal.
    ''' </summary>
    Public SecondaryRecords(GLOBAL_MAX_SHIPS) As RecordEntry

    Public Sub LoadRecords()
        ' The settings file is named by the analysis form's active title, and LoadReportParams
        ' reads one slot from it per index.
        Dim settingsFile As IniFile = New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
        ' Dropping the old array and redimming it without Preserve gives a fresh array of default
        ' entries, and the loop then assigns every slot.
        PrimaryRecords = Nothing
        ReDim PrimaryRecords(GLOBAL_MAX_SHIPS)
        For index As Integer = 0 To GLOBAL_MAX_SHIPS
            PrimaryRecords(index) = SettingsStore.LoadReportParams(index, settingsFile)
        Next index
        settingsFile = Nothing

        ' The secondary array is reallocated before the cut-point file is looked up. If no file is
        ' configured or it is not found, every slot stays a default entry: FilePath and Identifier
        ' are Nothing and all flags are 0. ReadRecordFields then reports not found, and every flag
        ' query returns False.
        SecondaryRecords = Nothing
        ReDim SecondaryRecords(GLOBAL_MAX_CUTPOINT)
        ' A Nothing result means no cut-point file is set. Loading goes ahead only when
        ' NormalizePath reports found through its ByRef argument.
        Dim cutPointFile As String = BreakpointSettings.GetCutPointFile()
        Dim found As Boolean = False
        If IsNothing(cutPointFile) = False Then
            Dim cutPointPath As String = ReportWriter2.NormalizePath(cutPointFile, found)
            If (found) Then
                Dim cutPointSettings As IniFile = New IniFile(cutPointPath)

                For index As Integer = 0 To GLOBAL_MAX_CUTPOINT
                    SecondaryRecords(index) = SettingsStore.LoadReportParams(index, cutPointSettings)
                Next index
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs for one slot. On any early return, found is False and the other
    ''' outputs keep whatever the caller passed in, so callers must check found before using them.
    ''' On success, filePath is the slot's FilePath and the four values come from ResolveFieldPath
    ''' in field order.
    ''' </summary>
    Public Sub ReadRecordFields(index As Integer, isOption As Boolean,
                  ByRef filePath As String, ByRef primaryValue As String, ByRef secondaryValue As String, ByRef tertiaryValue As String,
                  ByRef quaternaryValue As String, ByRef found As Boolean)
        found = False
        Dim entry As RecordEntry = Nothing

        ' The second test compares isOption with CutPointDef (False). For any Boolean exactly one
        ' of the two blocks runs, so entry is always assigned unless an array is Nothing.
        If isOption Then
            If IsNothing(PrimaryRecords) Then
                Return
            Else
                entry = PrimaryRecords(index)
            End If
        End If

        If isOption = CutPointDef Then
            If IsNothing(SecondaryRecords) Then
                Return
            Else
                entry = SecondaryRecords(index)
            End If
        End If

        ' entry is a copy of the array slot because RecordEntry is a Structure. Reading from it
        ' cannot change the stored record.
        Dim entryPath As String = entry.FilePath
        ' The record counts only if its FilePath names a file that exists on disk at the time of
        ' the call. A slot that was never loaded has FilePath Nothing and stops here.
        If IsNothing(entryPath) Then
            Return
        Else
            If (IO.File.Exists(entryPath) = False) Then
                Return
            End If
        End If

        filePath = If(entryPath Is Nothing, "", entryPath)
        ' Each ResolveFieldPath call selects the entry again from index and isOption. A value can
        ' come back as Nothing (mode 0, an unknown mode, or no base path) or as an empty string,
        ' and found is still set to True.
        primaryValue = ResolveFieldPath(index, PrimaryField, isOption)
        secondaryValue = ResolveFieldPath(index, SecondaryField, isOption)
        tertiaryValue = ResolveFieldPath(index, TertiaryField, isOption)
        quaternaryValue = ResolveFieldPath(index, QuaternaryField, isOption)
        found = True
    End Sub

    ''' <summary>
    ''' Turns one parameter field of a slot into a path or value according to its mode. Example:
    ''' PrimaryMode ABSOLUTE_SHIPNAME with PrimaryText "  cfg.dat " trims to "cfg.dat" and returns
    ''' AppendSuffixToPath(DataDirectory, "cfg.dat"). With blank text the same mode returns
    ''' DataDirectory alone.
    ''' </summary>
    Private Function ResolveFieldPath(index As Integer, field As Integer, isOption As Boolean) As String
        Dim entry As RecordEntry = Nothing

        If isOption Then
            If IsNothing(PrimaryRecords) Then
                Return Nothing
            Else
                entry = PrimaryRecords(index)
            End If
        End If

        If isOption = CutPointDef Then
            If IsNothing(SecondaryRecords) Then
                Return Nothing
            Else
                entry = SecondaryRecords(index)
            End If
        End If

        Dim result As String = Nothing
        Dim fieldText As String = Nothing
        ' A field value outside 0 to 3 matches no case, so the function returns Nothing.
        Select Case field
            Case PrimaryField
                ' Text that is empty after trimming becomes Nothing. The mode branches below then
                ' return their base value without a suffix.
                fieldText = RTrim(LTrim(entry.PrimaryText))
                If (fieldText.Length = 0) Then
                    fieldText = Nothing
                End If
                ' The SecondaryField, TertiaryField and QuaternaryField cases repeat this mode chain on their own fields. Any change
                ' here has to be made in all four.
                If entry.PrimaryMode = NONE_ShipName Then
                    Return Nothing
                End If
                ' The text is treated as relative to the analysis form's data directory.
                If entry.PrimaryMode = ABSOLUTE_SHIPNAME Then
                    ' add abs path to file name
                    If IsNothing(fieldText) = False Then
                        Return GeneralHelpers.AppendSuffixToPath(AppContext.AppContext.AnalysisForm.DataDirectory, fieldText)
                    Else
                        Return AppContext.AppContext.AnalysisForm.DataDirectory
                    End If
                End If
                ' This mode returns an empty string rather than Nothing when there is no text, so
                ' its result is never Nothing.
                If entry.PrimaryMode = IDENTIFIER_IN_SHIPTYPE Then
                    If IsNothing(fieldText) = False Then
                        Return IDENTIFIER_PATH_ADD & fieldText
                    End If
                    Return ""
                End If
                ' The field text is ignored here; the result is whatever sample file name the
                ' analysis form returns.
                If entry.PrimaryMode = REQUEST_IN_SHIPNAMEFILE Then
                    Return AppContext.AppContext.AnalysisForm.GetSampleFileName()
                End If
                ' The base is ReportWriter.GroupLabel, with the trimmed text appended when there
                ' is any.
                If entry.PrimaryMode = ABSOLUTE_COMMONSIMS Then
                    If (IsNothing(fieldText) = False) Then
                        If fieldText.Length > 0 Then
                            Return GeneralHelpers.AppendSuffixToPath(ReportWriter.GroupLabel, fieldText)
                        End If
                    End If
                    Return ReportWriter.GroupLabel
                End If
                ' TitleText is preferred and ExportHeader is the fallback. If both are Nothing,
                ' the result is Nothing even when the field has text.
                If entry.PrimaryMode = REQUEST_IN_SHIPNAMEFILE_COMMON_SIMS Then
                    Dim basePath As String = Nothing
                    If (IsNothing(ReportWriter.TitleText) = False) Then
                        basePath = ReportWriter.TitleText
                    Else
                        basePath = ReportWriter.ExportHeader
                    End If
                    If (IsNothing(basePath)) Then
                        Return Nothing
                    End If
                    If (IsNothing(fieldText) = False) Then
                        If fieldText.Length > 0 Then
                            Return GeneralHelpers.AppendSuffixToPath(basePath, fieldText)
                        End If
                    End If
                    Return basePath
                End If
                ' The stored default is returned as it is: it is not trimmed, and the field text
                ' is ignored.
                If entry.PrimaryMode = CONTENT Then
                    Return entry.PrimaryDefault
                End If
            Case SecondaryField
                fieldText = RTrim(LTrim(entry.SecondaryText))
                If (fieldText.Length = 0) Then
                    fieldText = Nothing
                End If
                If entry.SecondaryMode = NONE_ShipName Then
                    Return Nothing
                End If
                If entry.SecondaryMode = ABSOLUTE_SHIPNAME Then
                    ' add abs path to file name
                    If IsNothing(fieldText) = False Then
                        Return GeneralHelpers.AppendSuffixToPath(AppContext.AppContext.AnalysisForm.DataDirectory, fieldText)
                    Else
                        Return AppContext.AppContext.AnalysisForm.DataDirectory
                    End If
                End If
                If entry.SecondaryMode = IDENTIFIER_IN_SHIPTYPE Then
                    If IsNothing(fieldText) = False Then
                        Return IDENTIFIER_PATH_ADD & fieldText
                    End If
                    Return ""
                End If
                If entry.SecondaryMode = REQUEST_IN_SHIPNAMEFILE Then
                    Return AppContext.AppContext.AnalysisForm.GetSampleFileName()
                End If
                If entry.SecondaryMode = ABSOLUTE_COMMONSIMS Then
                    If (IsNothing(fieldText) = False) Then
                        If fieldText.Length > 0 Then
                            Return GeneralHelpers.AppendSuffixToPath(ReportWriter.GroupLabel, fieldText)
                        End If
                    End If
                    Return ReportWriter.GroupLabel
                End If
                If entry.SecondaryMode = REQUEST_IN_SHIPNAMEFILE_COMMON_SIMS Then
                    Dim basePath As String = Nothing
                    If (IsNothing(ReportWriter.TitleText) = False) Then
                        basePath = ReportWriter.TitleText
                    Else
                        basePath = ReportWriter.ExportHeader
                    End If
                    If (IsNothing(basePath)) Then
                        Return Nothing
                    End If
                    If (IsNothing(fieldText) = False) Then
                        If fieldText.Length > 0 Then
                            Return GeneralHelpers.AppendSuffixToPath(basePath, fieldText)
                        End If
                    End If
                    Return basePath
                End If
                If entry.SecondaryMode = CONTENT Then
                    Return entry.SecondaryDefault
                End If


            Case TertiaryField
                fieldText = RTrim(LTrim(entry.TertiaryText))
                If (fieldText.Length = 0) Then
                    fieldText = Nothing
                End If
                If entry.TertiaryMode = NONE_ShipName Then
                    Return Nothing
                End If
                If entry.TertiaryMode = ABSOLUTE_SHIPNAME Then
                    ' add abs path to file name
                    If IsNothing(fieldText) = False Then
                        Return GeneralHelpers.AppendSuffixToPath(AppContext.AppContext.AnalysisForm.DataDirectory, fieldText)
                    Else
                        Return AppContext.AppContext.AnalysisForm.DataDirectory
                    End If
                End If
                If entry.TertiaryMode = IDENTIFIER_IN_SHIPTYPE Then
                    If IsNothing(fieldText) = False Then
                        Return IDENTIFIER_PATH_ADD & fieldText
                    End If
                    Return ""
                End If
                If entry.TertiaryMode = REQUEST_IN_SHIPNAMEFILE Then
                    Return AppContext.AppContext.AnalysisForm.GetSampleFileName()
                End If
                If entry.TertiaryMode = ABSOLUTE_COMMONSIMS Then
                    If (IsNothing(fieldText) = False) Then
                        If fieldText.Length > 0 Then
                            Return GeneralHelpers.AppendSuffixToPath(ReportWriter.GroupLabel, fieldText)
                        End If
                    End If
                    Return ReportWriter.GroupLabel
                End If
                If entry.TertiaryMode = REQUEST_IN_SHIPNAMEFILE_COMMON_SIMS Then
                    Dim basePath As String = Nothing
                    If (IsNothing(ReportWriter.TitleText) = False) Then
                        basePath = ReportWriter.TitleText
                    Else
                        basePath = ReportWriter.ExportHeader
                    End If
                    If (IsNothing(basePath)) Then
                        Return Nothing
                    End If
                    If (IsNothing(fieldText) = False) Then
                        If fieldText.Length > 0 Then
                            Return GeneralHelpers.AppendSuffixToPath(basePath, fieldText)
                        End If
                    End If
                    Return basePath
                End If
                If entry.TertiaryMode = CONTENT Then
                    Return entry.TertiaryDefault
                End If


            Case QuaternaryField
                fieldText = RTrim(LTrim(entry.QuaternaryText))
                If (fieldText.Length = 0) Then
                    fieldText = Nothing
                End If
                If entry.QuaternaryMode = NONE_ShipName Then
                    Return Nothing
                End If
                If entry.QuaternaryMode = ABSOLUTE_SHIPNAME Then
                    ' add abs path to file name
                    If IsNothing(fieldText) = False Then
                        Return GeneralHelpers.AppendSuffixToPath(AppContext.AppContext.AnalysisForm.DataDirectory, fieldText)
                    Else
                        Return AppContext.AppContext.AnalysisForm.DataDirectory
                    End If
                End If
                If entry.QuaternaryMode = IDENTIFIER_IN_SHIPTYPE Then
                    If IsNothing(fieldText) = False Then
                        Return IDENTIFIER_PATH_ADD & fieldText
                    End If
                    Return ""
                End If
                If entry.QuaternaryMode = REQUEST_IN_SHIPNAMEFILE Then
                    Return AppContext.AppContext.AnalysisForm.GetSampleFileName()
                End If
                If entry.QuaternaryMode = ABSOLUTE_COMMONSIMS Then
                    If (IsNothing(fieldText) = False) Then
                        If fieldText.Length > 0 Then
                            Return GeneralHelpers.AppendSuffixToPath(ReportWriter.GroupLabel, fieldText)
                        End If
                    End If
                    Return ReportWriter.GroupLabel
                End If
                If entry.QuaternaryMode = REQUEST_IN_SHIPNAMEFILE_COMMON_SIMS Then
                    Dim basePath As String = Nothing
                    If (IsNothing(ReportWriter.TitleText) = False) Then
                        basePath = ReportWriter.TitleText
                    Else
                        basePath = ReportWriter.ExportHeader
                    End If
                    If (IsNothing(basePath)) Then
                        Return Nothing
                    End If
                    If (IsNothing(fieldText) = False) Then
                        If fieldText.Length > 0 Then
                            Return GeneralHelpers.AppendSuffixToPath(basePath, fieldText)
                        End If
                    End If
                    Return basePath
                End If
                If entry.QuaternaryMode = CONTENT Then
                    Return entry.QuaternaryDefault
                End If
        End Select

        ' result is never assigned, so a mode outside 0 to 6 returns Nothing.
        Return result
    End Function

    ''' <summary>
    ''' Builds a command-line style preview of a slot. Unlike ReadRecordFields, it does not require
    ''' the file to exist. Example: path run.exe, a primary label L1, and secondary to quaternary
    ''' labels of Nothing give run.exe "L1".
    ''' </summary>
    Public Function BuildRecordSummary(index As Integer, isOption As Boolean) As String

        Dim summary As String = Nothing
        Dim primaryLabel As String = Nothing
        Dim secondaryLabel As String = Nothing
        Dim tertiaryLabel As String = Nothing
        Dim quaternaryLabel As String = Nothing

        Dim entry As RecordEntry = Nothing

        If isOption Then
            If IsNothing(PrimaryRecords) Then
                Return Nothing
            Else
                entry = PrimaryRecords(index)
            End If
        End If

        If isOption = CutPointDef Then
            If IsNothing(SecondaryRecords) Then
                Return Nothing
            Else
                entry = SecondaryRecords(index)
            End If
        End If

        ' VB's & treats a Nothing path as empty. A slot with no path therefore yields only its
        ' quoted labels, and it yields Nothing when every label is Nothing too.
        Dim entryPath As String = entry.FilePath

        summary = CDimages
        primaryLabel = ResolveFieldLabel(index, PrimaryField, isOption)
        secondaryLabel = ResolveFieldLabel(index, SecondaryField, isOption)
        tertiaryLabel = ResolveFieldLabel(index, TertiaryField, isOption)
        quaternaryLabel = ResolveFieldLabel(index, QuaternaryField, isOption)

        summary = entryPath
        ' Each label that is not Nothing is wrapped as a space, a quote, the label and a closing
        ' quote. Labels that are Nothing, such as those in mode 0, are left out, and the remaining
        ' labels keep primary-to-quaternary order.
        If IsNothing(primaryLabel) = False Then
            summary = summary & DimageSeperationLong & primaryLabel & DimageSeperationShort3
        End If
        If IsNothing(secondaryLabel) = False Then
            summary = summary & DimageSeperationLong & secondaryLabel & DimageSeperationShort3
        End If
        If IsNothing(tertiaryLabel) = False Then
            summary = summary & DimageSeperationLong & tertiaryLabel & DimageSeperationShort3
        End If
        If IsNothing(quaternaryLabel) = False Then
            summary = summary & DimageSeperationLong & quaternaryLabel & DimageSeperationShort3
        End If

        Return summary
    End Function

    ''' <summary>
    ''' Gives the display label for one field: the resource string for the field's mode followed by
    ''' the trimmed text, or the stored default for CONTENT. Unlike ResolveFieldPath, blank text is
    ''' not turned into Nothing here, and the resource ids are chosen only by mode.
    ''' </summary>
    Private Function ResolveFieldLabel(index As Integer, field As Integer, isOption As Boolean) As String
        Dim entry As RecordEntry = Nothing

        If isOption Then
            If IsNothing(PrimaryRecords) Then
                Return Nothing
            Else
                entry = PrimaryRecords(index)
            End If
        End If

        If isOption = CutPointDef Then
            If IsNothing(SecondaryRecords) Then
                Return Nothing
            Else
                entry = SecondaryRecords(index)
            End If
        End If

        Dim result As String = Nothing
        Dim fieldText As String = Nothing
        ' As in ResolveFieldPath, a field value outside 0 to 3 and a mode outside 0 to 6 both end
        ' at Return result, which gives Nothing.
        Select Case field
            Case PrimaryField
                fieldText = RTrim(LTrim(entry.PrimaryText))
                ' The SecondaryField, TertiaryField and QuaternaryField cases repeat this chain. Keep the four in step.
                If entry.PrimaryMode = NONE_ShipName Then
                    Return Nothing
                ElseIf entry.PrimaryMode = ABSOLUTE_SHIPNAME Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224455) & fieldText
                    End If
                    Return ResourceStrings.GetString(224455)
                ElseIf entry.PrimaryMode = IDENTIFIER_IN_SHIPTYPE Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224478) & fieldText
                    End If
                    Return ResourceStrings.GetString(224478)
                ElseIf entry.PrimaryMode = REQUEST_IN_SHIPNAMEFILE Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224501) & fieldText
                    End If
                    Return ResourceStrings.GetString(224501)
                ElseIf entry.PrimaryMode = ABSOLUTE_COMMONSIMS Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224524) & fieldText
                    End If
                    Return ResourceStrings.GetString(224524)
                ElseIf entry.PrimaryMode = REQUEST_IN_SHIPNAMEFILE_COMMON_SIMS Then
                    If IsNothing(fieldText) = False Then
                        If IsNothing(fieldText) = False Then
                            Return ResourceStrings.GetString(224559) & fieldText
                        End If
                        Return ResourceStrings.GetString(224559)
                    End If
                ElseIf entry.PrimaryMode = CONTENT Then
                    Return entry.PrimaryDefault
                End If
            Case SecondaryField
                fieldText = RTrim(LTrim(entry.SecondaryText))
                If entry.SecondaryMode = NONE_ShipName Then
                    Return Nothing
                ElseIf entry.SecondaryMode = ABSOLUTE_SHIPNAME Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224455) & fieldText
                    End If
                    Return ResourceStrings.GetString(224455)
                ElseIf entry.SecondaryMode = IDENTIFIER_IN_SHIPTYPE Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224478) & fieldText
                    End If
                    Return ResourceStrings.GetString(224478)
                ElseIf entry.SecondaryMode = REQUEST_IN_SHIPNAMEFILE Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224501) & fieldText
                    End If
                    Return ResourceStrings.GetString(224501)
                ElseIf entry.SecondaryMode = ABSOLUTE_COMMONSIMS Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224524) & fieldText
                    End If
                    Return ResourceStrings.GetString(224524)
                ElseIf entry.SecondaryMode = REQUEST_IN_SHIPNAMEFILE_COMMON_SIMS Then
                    If IsNothing(fieldText) = False Then
                        If IsNothing(fieldText) = False Then
                            Return ResourceStrings.GetString(224559) & fieldText
                        End If
                        Return ResourceStrings.GetString(224559)
                    End If
                ElseIf entry.SecondaryMode = CONTENT Then
                    Return entry.SecondaryDefault
                End If
            Case TertiaryField
                fieldText = RTrim(LTrim(entry.TertiaryText))
                If entry.TertiaryMode = NONE_ShipName Then
                    Return Nothing
                ElseIf entry.TertiaryMode = ABSOLUTE_SHIPNAME Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224455) & fieldText
                    End If
                    Return ResourceStrings.GetString(224455)
                ElseIf entry.TertiaryMode = IDENTIFIER_IN_SHIPTYPE Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224478) & fieldText
                    End If
                    Return ResourceStrings.GetString(224478)
                ElseIf entry.TertiaryMode = REQUEST_IN_SHIPNAMEFILE Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224501) & fieldText
                    End If
                    Return ResourceStrings.GetString(224501)
                ElseIf entry.TertiaryMode = ABSOLUTE_COMMONSIMS Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224524) & fieldText
                    End If
                    Return ResourceStrings.GetString(224524)
                ElseIf entry.TertiaryMode = REQUEST_IN_SHIPNAMEFILE_COMMON_SIMS Then
                    If IsNothing(fieldText) = False Then
                        If IsNothing(fieldText) = False Then
                            Return ResourceStrings.GetString(224559) & fieldText
                        End If
                        Return ResourceStrings.GetString(224559)
                    End If
                ElseIf entry.TertiaryMode = CONTENT Then
                    Return entry.TertiaryDefault
                End If
            Case QuaternaryField
                fieldText = RTrim(LTrim(entry.QuaternaryText))
                If entry.QuaternaryMode = NONE_ShipName Then
                    Return Nothing
                ElseIf entry.QuaternaryMode = ABSOLUTE_SHIPNAME Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224455) & fieldText
                    End If
                    Return ResourceStrings.GetString(224455)
                ElseIf entry.QuaternaryMode = IDENTIFIER_IN_SHIPTYPE Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224478) & fieldText
                    End If
                    Return ResourceStrings.GetString(224478)
                ElseIf entry.QuaternaryMode = REQUEST_IN_SHIPNAMEFILE Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224501) & fieldText
                    End If
                    Return ResourceStrings.GetString(224501)
                ElseIf entry.QuaternaryMode = ABSOLUTE_COMMONSIMS Then
                    If IsNothing(fieldText) = False Then
                        Return ResourceStrings.GetString(224524) & fieldText
                    End If
                    Return ResourceStrings.GetString(224524)
                ElseIf entry.QuaternaryMode = REQUEST_IN_SHIPNAMEFILE_COMMON_SIMS Then
                    If IsNothing(fieldText) = False Then
                        If IsNothing(fieldText) = False Then
                            Return ResourceStrings.GetString(224559) & fieldText
                        End If
                        Return ResourceStrings.GetString(224559)
                    End If
                ElseIf entry.QuaternaryMode = CONTENT Then
                    Return entry.QuaternaryDefault
                End If
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Trims both sides and upper-cases them before comparing, so " tool " matches an Identifier of
    ''' "TOOL" in either array. Primary slots are searched before secondary slots, and the first
    ''' match returns True.
    ''' </summary>
    Public Function ContainsRecordName(name As String) As Boolean
        name = LTrim(RTrim(name)).ToUpper
        Dim candidate As String = Nothing
        For index As Integer = 0 To PrimaryRecords.GetUpperBound(0)
            candidate = RTrim(LTrim(PrimaryRecords(index).Identifier)).ToUpper
            If (candidate = name) Then
                Return True
            End If
        Next index

        For index As Integer = 0 To SecondaryRecords.GetUpperBound(0)
            candidate = RTrim(LTrim(SecondaryRecords(index).Identifier)).ToUpper
            If (candidate = name) Then
                Return True
            End If
        Next index
        Return False
    End Function

    ''' <summary>
    ''' Selects the array by isOption as the other queries do. The result is True only when
    ''' ActiveFlag equals IDENTIFIER_IN_SHIPTYPE (1); any other byte, including the 0 of a slot that
    ''' was never loaded, gives False.
    ''' </summary>
    Public Function HasActiveFlag(index As Integer, isOption As Boolean) As Boolean
        If isOption Then
            If IsNothing(PrimaryRecords) Then
                Return False
            End If
            If PrimaryRecords(index).ActiveFlag = IDENTIFIER_IN_SHIPTYPE Then
                Return True
            End If
        End If

        If isOption = CutPointDef Then
            If IsNothing(SecondaryRecords) Then
                Return False
            End If
            If SecondaryRecords(index).ActiveFlag = IDENTIFIER_IN_SHIPTYPE Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Works the same way as HasActiveFlag, but tests HiddenFlag against IDENTIFIER_IN_SHIPTYPE.
    ''' </summary>
    Public Function HasHiddenFlag(index As Integer, isOption As Boolean) As Boolean
        If isOption Then
            If IsNothing(PrimaryRecords) Then
                Return False
            End If
            If PrimaryRecords(index).HiddenFlag = IDENTIFIER_IN_SHIPTYPE Then
                Return True
            End If
        End If

        If isOption = CutPointDef Then
            If IsNothing(SecondaryRecords) Then
                Return False
            End If
            If SecondaryRecords(index).HiddenFlag = IDENTIFIER_IN_SHIPTYPE Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Works the same way as HasActiveFlag, but tests RequiredFlag against IDENTIFIER_IN_SHIPTYPE.
    ''' </summary>
    Public Function HasRequiredFlag(index As Integer, isOption As Boolean) As Boolean
        If isOption Then
            If IsNothing(PrimaryRecords) Then
                Return False
            End If
            If PrimaryRecords(index).RequiredFlag = IDENTIFIER_IN_SHIPTYPE Then
                Return True
            End If
        End If

        If isOption = CutPointDef Then
            If IsNothing(SecondaryRecords) Then
                Return False
            End If
            If SecondaryRecords(index).RequiredFlag = IDENTIFIER_IN_SHIPTYPE Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns the first primary slot whose LookupKey equals key under VB's = comparison, with no
    ''' trimming or upper-casing as ContainsRecordName does. A duplicated key always resolves to the
    ''' lowest index. It returns NONE_FoundCutpoint (-1) for a Nothing array, a Nothing key, or no
    ''' match.
    ''' </summary>
    Public Function IndexOfPrimaryRecord(key As String) As Integer
        If IsNothing(PrimaryRecords) = True Then
            Return NONE_FoundCutpoint
        End If
        If IsNothing(key) = True Then
            Return NONE_FoundCutpoint
        End If
        For index As Integer = 0 To PrimaryRecords.GetUpperBound(0)
            If (PrimaryRecords(index).LookupKey = key) Then
                Return index
            End If
        Next index
        Return NONE_FoundCutpoint
    End Function

    ''' <summary>
    ''' The same search as IndexOfPrimaryRecord, run over the secondary array.
    ''' </summary>
    Public Function IndexOfSecondaryRecord(key As String) As Integer
        If IsNothing(SecondaryRecords) = True Then
            Return NONE_FoundCutpoint
        End If
        If IsNothing(key) = True Then
            Return NONE_FoundCutpoint
        End If
        For index As Integer = 0 To SecondaryRecords.GetUpperBound(0)
            If (SecondaryRecords(index).LookupKey = key) Then
                Return index
            End If
        Next index
        Return NONE_FoundCutpoint
    End Function

    ''' <summary>
    ''' Tests EnabledFlag against KeywordActionToGraphFlag rather than IDENTIFIER_IN_SHIPTYPE. Both
    ''' constants are 1, so they agree only while those values stay equal.
    ''' </summary>
    Public Function HasEnabledFlag(index As Integer, isOption As Boolean) As Boolean
        If isOption Then
            If IsNothing(PrimaryRecords) Then
                Return False
            End If
            If PrimaryRecords(index).EnabledFlag = KeywordActionToGraphFlag Then
                Return True
            End If
        End If

        If isOption = CutPointDef Then
            If IsNothing(SecondaryRecords) Then
                Return False
            End If
            If SecondaryRecords(index).EnabledFlag = KeywordActionToGraphFlag Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Reads every slot again from the ActiveTitle settings file instead of the arrays, so it does
    ''' not need LoadRecords first and sees file changes that have not been loaded yet. It returns
    ''' False at the first slot whose Identifier is Nothing.
    ''' </summary>
    Public Function AllRecordsNamed() As Boolean

        Dim settingsFile As IniFile = New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
        Dim entry As RecordEntry = Nothing

        For index As Integer = 0 To GLOBAL_MAX_SHIPS
            entry = SettingsStore.LoadReportParams(index, settingsFile)
            If IsNothing(entry.Identifier) = True Then
                settingsFile = Nothing
                Return False
            End If
        Next index


        settingsFile = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Checks the cut-point file slot by slot without touching SecondaryRecords. It returns True
    ''' when no cut-point file is set or NormalizePath does not report it found, and returns False
    ''' only when a file that was found has a slot with Identifier Nothing.
    ''' </summary>
    Public Function ValidateRecordFile() As Boolean
        Dim cutPointFile As String = BreakpointSettings.GetCutPointFile()
        Dim found As Boolean = False
        Dim entry As RecordEntry = Nothing


        If IsNothing(cutPointFile) = False Then
            Dim cutPointPath As String = ReportWriter2.NormalizePath(cutPointFile, found)
            If found Then
                Dim cutPointSettings As IniFile = New IniFile(cutPointPath)
                For index As Integer = 0 To GLOBAL_MAX_CUTPOINT
                    entry = SettingsStore.LoadReportParams(index, cutPointSettings)
                    If IsNothing(entry.Identifier) Then
                        cutPointSettings = Nothing
                        Return False
                    End If
                Next index
                cutPointSettings = Nothing
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Upper bounds of the record arrays: the options dialog's six applications, slots 0 to 5.
    ''' </summary>
    Public Const GLOBAL_MAX_SHIPS As Integer = 5
    ''' <summary>
    ''' Upper bound for the secondary array, used by LoadRecords and ValidateRecordFile. Secondary
    ''' indexes passed to the query methods must lie in 0 to this value.
    ''' </summary>
    Public Const GLOBAL_MAX_CUTPOINT As Integer = 5
    ' The four parameter fields of a record.
    Public Const PrimaryField As Integer = 0
    ''' <summary>
    ''' These values select the Select Case branch in both resolvers and are passed in field order
    ''' by ReadRecordFields and BuildRecordSummary.
    ''' </summary>
    Public Const SecondaryField As Integer = 1
    Public Const TertiaryField As Integer = 2
    Public Const QuaternaryField As Integer = 3
    ''' <summary>
    ''' Parameter modes as the options dialog stores them (0 none to 6 other). A flag byte counts as
    ''' set when it equals IDENTIFIER_IN_SHIPTYPE, the value a checked box and the auto-run and
    ''' print choices store.
    ''' </summary>
    Public Const NONE_ShipName As Integer = 0
    Public Const IDENTIFIER_IN_SHIPTYPE As Integer = 1
    Public Const ABSOLUTE_SHIPNAME As Integer = 2
    Public Const REQUEST_IN_SHIPNAMEFILE As Integer = 3
    Public Const ABSOLUTE_COMMONSIMS As Integer = 4
    Public Const REQUEST_IN_SHIPNAMEFILE_COMMON_SIMS As Integer = 5
    Public Const CONTENT As Integer = 6
    ''' <summary>
    ''' ResolveFieldPath prefixes this to the trimmed text for mode IDENTIFIER_IN_SHIPTYPE.
    ''' </summary>
    Public Const IDENTIFIER_PATH_ADD As String = ""
    ''' <summary>
    ''' The byte that HasEnabledFlag treats as set in EnabledFlag.
    ''' </summary>
    Public Const KeywordActionToGraphFlag As Byte = 1
    ' An isOption equal to this selects the secondary (procedure-level) records.
    Public Const CutPointDef As Boolean = False
    ''' <summary>
    ''' Returned by both IndexOf functions. It lies outside every valid slot index, so callers can
    ''' tell it apart from a real slot.
    ''' </summary>
    Public Const NONE_FoundCutpoint As Integer = -1
    ' The summary is a command-line preview: the path, then each argument in quotes.
    Public Const CDimages As String = ""
    ''' <summary>
    ''' Opens a quoted argument with a space and a quote, and DimageSeperationShort3 closes it with
    ''' a single quote. A label L1 therefore appends  "L1" to the summary.
    ''' </summary>
    Public Const DimageSeperationLong As String = " """
    Public Const DimageSeperationShort3 As String = """"

    ''' <summary>
    ''' One slot as LoadReportParams returns it: a file path, a lookup key, an identifier, four
    ''' parameter groups of text, mode, default and flag, and several single-byte flags. A
    ''' default-initialised entry has Nothing strings and zero numbers, and the queries read that as
    ''' not found or not set.
    ''' </summary>
    Public Structure RecordEntry
        ''' <summary>
        ''' Set when equal to KeywordActionToGraphFlag (see HasEnabledFlag).
        ''' </summary>
        Dim EnabledFlag As Byte
        ''' <summary>
        ''' Must name an existing file for ReadRecordFields to succeed. It also starts the summary
        ''' built by BuildRecordSummary.
        ''' </summary>
        Dim FilePath As String
        ''' <summary>
        ''' Matched with = by IndexOfPrimaryRecord and IndexOfSecondaryRecord.
        ''' </summary>
        Dim LookupKey As String
        ''' <summary>
        ''' The primary group: Text is trimmed and used as a suffix or label, Mode picks the
        ''' resolver branch, and Default is returned as-is for CONTENT. The secondary, tertiary and
        ''' quaternary groups below work the same way.
        ''' </summary>
        Dim PrimaryText As String
        Dim PrimaryMode As Integer
        Dim PrimaryDefault As String
        Dim PrimaryFlag As Byte
        Dim SecondaryText As String
        Dim SecondaryMode As Integer
        Dim SecondaryDefault As String
        Dim SecondaryFlag As Byte
        Dim TertiaryText As String
        Dim TertiaryMode As Integer
        Dim TertiaryDefault As String
        Dim TertiaryFlag As Byte
        Dim QuaternaryText As String
        Dim QuaternaryMode As Integer
        Dim QuaternaryDefault As String
        Dim QuaternaryFlag As Byte
        ''' <summary>
        ''' Compared trimmed and upper-cased by ContainsRecordName. A Nothing value in any file slot
        ''' makes AllRecordsNamed or ValidateRecordFile return False.
        ''' </summary>
        Dim Identifier As String
        Dim SpareFlag As Byte
        ''' <summary>
        ''' ActiveFlag, HiddenFlag and RequiredFlag count as set only when equal to
        ''' IDENTIFIER_IN_SHIPTYPE.
        ''' </summary>
        Dim ActiveFlag As Byte
        Dim LockedFlag As Byte
        Dim HiddenFlag As Byte
        Dim RequiredFlag As Byte
    End Structure


End Module
