' Manages the user-application entry on the options form: it tags and colors the controls of one
' options page and of a nested tab control inside it, compares edited controls with stored values
' to drive the apply button, and saves, deletes or checks the entry selected by _retryCount.
' Saving copies each field from the form into an element of RecordStore.PrimaryRecords or
' RecordStore.SecondaryRecords and writes the same text to an IniFile through
' SettingsStore.SetReportItem. GetSelectedParameterType turns each parameter's radio group into
' the stored mode. _isDirty decides whether deletion and the file-existence check use the primary
' store and active-title file, or the secondary store and procedure file. ApplyStoredValues
' depends on _reportLabels being filled and _isLoading being cleared before controls change, and
' Option Compare Text makes every = comparison of strings here case-insensitive.
Option Compare Text

Option Explicit On
Option Infer Off

Imports System.IO

Partial Public NotInheritable Class OptionsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks the options page whose key comes from ResourceStrings, looking only at controls placed
    ''' directly in its group boxes. The page must exist, since its Controls collection is read
    ''' without a check. Top-level text boxes, check boxes and radio buttons are tagged only when
    ''' their upper-cased name starts with the prefix for their kind. A matching tab control is
    ''' searched one level deeper. Controls sitting directly on a page outside any group box are
    ''' never reached.
    ''' </summary>
    Public Sub TagControls()

      'Purpose: Enumerate all controls on tabs and set their tags

      'Example Usage: 
      '   TagControls()

      For Each TC As Control In tabOptions.TabPages.Item(ResourceStrings.GetString(91868)).Controls

        ' Debug.Print is compiled only into debug builds, so this trace of each top-level control
        ' name does nothing in release builds.
        Debug.Print(TC.Name)

        If TypeOf TC Is GroupBox Then
          Dim GB As GroupBox = DirectCast(TC, GroupBox)

          For Each GC As Control In GB.Controls

            ' The name is upper-cased before StartsWith, so the name's own casing does not matter
            ' as long as the resource prefix is itself upper case; String.StartsWith is not
            ' affected by Option Compare Text.
            If TypeOf GC Is TextBox And GC.Name.ToUpper.StartsWith(ResourceStrings.GetString(112479)) Then
              GC.Tag = ResourceData.ReadInt32(58936)
            End If

            If TypeOf GC Is CheckBox And GC.Name.ToUpper.StartsWith(ResourceStrings.GetString(112494)) Then
              GC.Tag = ResourceData.ReadInt32(58940)
            End If

            If TypeOf GC Is RadioButton And GC.Name.ToUpper.StartsWith(ResourceStrings.GetString(112509)) Then
              GC.Tag = ResourceData.ReadInt32(58944)
            End If

            ' Only a tab control whose name passes the prefix test is descended into; each of its
            ' pages is walked, but only the group boxes on those pages are opened.
            If TypeOf GC Is TabControl And GC.Name.ToUpper.StartsWith(ResourceStrings.GetString(112524)) Then
              Dim TControl As TabControl = CType(GC, TabControl)

              For Each SomeTP As TabPage In TControl.TabPages

                For Each TC2 As Control In SomeTP.Controls

                  If TypeOf TC2 Is GroupBox Then
                    Dim GB1 As GroupBox = DirectCast(TC2, GroupBox)

                    For Each GC2 As Control In GB1.Controls

                      ' Nested controls need no name prefix: every text box, check box and radio
                      ' button inside the nested group boxes gets the tag for its kind.
                      If TypeOf GC2 Is TextBox Then

                        GC2.Tag = ResourceData.ReadInt32(58948)
                      End If

                      If TypeOf GC2 Is CheckBox Then

                        GC2.Tag = ResourceData.ReadInt32(58952)
                      End If

                      If TypeOf GC2 Is RadioButton Then

                        GC2.Tag = ResourceData.ReadInt32(58956)
                      End If

                    Next
                  End If

                Next

              Next

            End If

          Next

        End If

      Next

    End Sub

    ''' <summary>
    ''' Compares the control passed in e with the stored value kept under its name in _reportLabels
    ''' and tags it by whether they match. It then asks HasModifiedSection whether the section still
    ''' has changes and calls UpdateApplyButton with one of two argument pairs accordingly. e is
    ''' read through late binding, so it must expose a Name member. A control whose name is not a
    ''' key in _reportLabels, or that is not a check box, radio button or text box, is left
    ''' untouched.
    ''' </summary>
    Private Sub ApplyStoredValues(ByVal e As Object)

      'Set the control tag value if the registry value is available
      ' and the tag value is different and
      ' disable/enable save/reset buttons as needed

      If _isLoading Then Return
      ' Both guards return before anything is compared, so nothing is tagged and the apply button
      ' is not touched while _isLoading is True or before _reportLabels has been assigned.
      If IsNothing(_reportLabels) Then Return

      If _reportLabels.ContainsKey(e.Name) And TypeOf e Is CheckBox Then
        Dim C As CheckBox = DirectCast(e, CheckBox)
        ' Checked.ToString yields "True" or "False", and under Option Compare Text the = test
        ' ignores case, so a stored "true" matches a checked box while a stored "1" does not.
        If C.Checked.ToString = CStr(_reportLabels.Item(C.Name)) Then
          C.Tag = ResourceData.ReadInt32(58972)
        Else
          C.Tag = ResourceData.ReadInt32(58976)
        End If
        C = Nothing
        ' The button state is recomputed on every matching change rather than set once, so which
        ' UpdateApplyButton call runs rests entirely on what HasModifiedSection returns at this
        ' moment.
        If HasModifiedSection(CType(ResourceData.ReadInt32(58980), AnalysisScope)) Then
          UpdateApplyButton(CType(ResourceData.ReadInt32(58984), AnalysisScope), CBool(ResourceData.ReadInt32(58988)))
        Else
          UpdateApplyButton(CType(ResourceData.ReadInt32(58992), AnalysisScope), CBool(ResourceData.ReadInt32(58996)))
        End If

      End If

      If _reportLabels.ContainsKey(e.Name) And TypeOf e Is RadioButton Then
        Dim R As RadioButton = DirectCast(e, RadioButton)
        ' Radio buttons follow the same rule as check boxes: the stored text must read True or
        ' False, in any case, for the control to count as unchanged.
        If R.Checked.ToString = CStr(_reportLabels.Item(R.Name)) Then
          R.Tag = ResourceData.ReadInt32(59012)
        Else
          R.Tag = ResourceData.ReadInt32(59016)
        End If
        R = Nothing
        If HasModifiedSection(CType(ResourceData.ReadInt32(59020), AnalysisScope)) Then
          UpdateApplyButton(CType(ResourceData.ReadInt32(59024), AnalysisScope), CBool(ResourceData.ReadInt32(59028)))
        Else
          UpdateApplyButton(CType(ResourceData.ReadInt32(59032), AnalysisScope), CBool(ResourceData.ReadInt32(59036)))
        End If

      End If

      If _reportLabels.ContainsKey(e.Name) And TypeOf e Is TextBox Then
        Dim TB As TextBox = DirectCast(e, TextBox)
        ' Text boxes compare their whole Text with the stored string; under Option Compare Text
        ' "Report" and "REPORT" count as equal, but a leading or trailing space makes them differ.
        If TB.Text = CStr(_reportLabels.Item(TB.Name)) Then
          TB.Tag = ResourceData.ReadInt32(59052)
        Else
          TB.Tag = ResourceData.ReadInt32(59056)
        End If
        TB = Nothing
        If HasModifiedSection(CType(ResourceData.ReadInt32(59060), AnalysisScope)) Then
          UpdateApplyButton(CType(ResourceData.ReadInt32(59064), AnalysisScope), CBool(ResourceData.ReadInt32(59068)))
        Else
          UpdateApplyButton(CType(ResourceData.ReadInt32(59072), AnalysisScope), CBool(ResourceData.ReadInt32(59076)))
        End If

      End If

    End Sub

    ''' <summary>
    ''' Writes the form's user application fields to entry _retryCount, both in
    ''' RecordStore.PrimaryRecords and in the settings file at AppContext.AppContext.AnalysisForm.ActiveTitle. _retryCount is the
    ''' record index and, as text, the settings key, so PrimaryRecords must have an element at that
    ''' index.
    ''' </summary>
    Private Sub SaveUserApplicationSettings()

      ' Below the threshold read from ResourceData, _retryCount is not used as an entry index, and
      ' nothing is written to either the record or the file.
      If _retryCount < ResourceData.ReadInt32(59080) Then
        Return
      End If

      Dim SVar As String = Nothing
      Dim AReboot As Boolean = CBool(ResourceData.ReadInt32(59084))
      ' One IniFile for the active title is opened here and passed to every SetReportItem call
      ' below, together with the same AReboot value.
      Dim R As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)

      ' CStr on a CheckState enum gives its number as text, so Unchecked, Checked and
      ' Indeterminate become "0", "1" and "2". CByte turns that text into the byte kept in
      ' EnabledFlag, and the same text goes to the file; a checked box gives "1" in the file and 1
      ' in the record.
      SVar = CStr(chkUserApplicationsEnabled.CheckState)
      RecordStore.PrimaryRecords(_retryCount).EnabledFlag = CByte(SVar)
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59088), SettingsStore.ReportItemSetting), SVar, AReboot, R)

      SVar = ""
      ' From here each field is written twice with the same value: once to the PrimaryRecords
      ' element and once to the file under key _retryCount.ToString, with a setting selector read
      ' from ResourceData for each field. Changing only one side makes the record and the file
      ' disagree.
      SVar = txtUserApplicationsFileName.Text
      RecordStore.PrimaryRecords(_retryCount).FilePath = SVar
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59092), SettingsStore.ReportItemSetting), SVar, AReboot, R)

      SVar = ""
      SVar = txtUserApplicationsMenuItemText.Text
      RecordStore.PrimaryRecords(_retryCount).LookupKey = SVar
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59096), SettingsStore.ReportItemSetting), SVar, AReboot, R)

      SVar = ""
      SVar = txtUserApplicationsUniqueIDName.Text
      RecordStore.PrimaryRecords(_retryCount).Identifier = SVar
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59100), SettingsStore.ReportItemSetting), SVar, AReboot, R)

      SVar = ""

      Dim Result As Integer = ResourceData.ReadInt32(59104)

      'Determine parameter 1
      SVar = txtUserApplicationsParameter1NewFileExtension.Text
      RecordStore.PrimaryRecords(_retryCount).PrimaryText = SVar
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59108), SettingsStore.ReportItemSetting), SVar, AReboot, R)

      SVar = ""

      ' GetSelectedParameterType reads the radio group for the slot chosen by this argument. The
      ' integer it returns is stored as the mode and written to the file as decimal text; a result
      ' of 3 is written as "3".
      Result = GetSelectedParameterType(ResourceData.ReadInt32(59112))
      RecordStore.PrimaryRecords(_retryCount).PrimaryMode = Result
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59116), SettingsStore.ReportItemSetting), CStr(Result), AReboot, R)
      Result = ResourceData.ReadInt32(59120)

      SVar = txtUserApplicationsParameter1Other.Text
      RecordStore.PrimaryRecords(_retryCount).PrimaryDefault = SVar
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59124), SettingsStore.ReportItemSetting), CStr(SVar), AReboot, R)

      'Determine parameter 2

      SVar = ""
      SVar = txtUserApplicationsParameter2NewFileExtension.Text
      RecordStore.PrimaryRecords(_retryCount).SecondaryText = SVar
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59128), SettingsStore.ReportItemSetting), SVar, AReboot, R)

      SVar = ""
      Result = GetSelectedParameterType(ResourceData.ReadInt32(59132))
      RecordStore.PrimaryRecords(_retryCount).SecondaryMode = Result
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59136), SettingsStore.ReportItemSetting), CStr(Result), AReboot, R)

      Result = ResourceData.ReadInt32(59140)
      SVar = txtUserApplicationsParameter2Other.Text
      RecordStore.PrimaryRecords(_retryCount).SecondaryDefault = SVar

      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59144), SettingsStore.ReportItemSetting), CStr(SVar), AReboot, R)

      'Determine parameter 3
      SVar = ""
      SVar = txtUserApplicationsParameter3NewFileExtension.Text
      RecordStore.PrimaryRecords(_retryCount).TertiaryText = SVar
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59148), SettingsStore.ReportItemSetting), SVar, AReboot, R)


      SVar = ""
      Result = GetSelectedParameterType(ResourceData.ReadInt32(59152))
      RecordStore.PrimaryRecords(_retryCount).TertiaryMode = Result
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59156), SettingsStore.ReportItemSetting), CStr(Result), AReboot, R)

      Result = ResourceData.ReadInt32(59160)
      SVar = txtUserApplicationsParameter3Other.Text
      RecordStore.PrimaryRecords(_retryCount).TertiaryDefault = SVar
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59164), SettingsStore.ReportItemSetting), CStr(SVar), AReboot, R)

      'Determine parameter 4
      SVar = ""
      SVar = txtUserApplicationsParameter4NewFileExtension.Text
      RecordStore.PrimaryRecords(_retryCount).QuaternaryText = SVar
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59168), SettingsStore.ReportItemSetting), SVar, AReboot, R)

      SVar = ""
      Result = GetSelectedParameterType(ResourceData.ReadInt32(59172))
      RecordStore.PrimaryRecords(_retryCount).QuaternaryMode = Result
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59176), SettingsStore.ReportItemSetting), CStr(Result), AReboot, R)

      Result = ResourceData.ReadInt32(59180)
      SVar = txtUserApplicationsParameter4Other.Text
      RecordStore.PrimaryRecords(_retryCount).QuaternaryDefault = SVar
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59184), SettingsStore.ReportItemSetting), CStr(SVar), AReboot, R)

      SVar = ""
      ' The auto-run radio picks one of two values read from ResourceData. That value passes
      ' through text and CByte, so it must lie between 0 and 255 or the conversion throws
      ' OverflowException.
      If rdoUserApplicationsAutoRunAfterReportPrintOrShow.Checked Then
        SVar = CStr(ResourceData.ReadInt32(59188))
      Else
        SVar = CStr(ResourceData.ReadInt32(59192))
      End If

      RecordStore.PrimaryRecords(_retryCount).ActiveFlag = CByte(SVar)
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59196), SettingsStore.ReportItemSetting), SVar, AReboot, R)

      SVar = ""
      ' Same two-value scheme as the auto-run choice, with the same 0 to 255 limit, stored in
      ' RequiredFlag.
      If rdoUserApplicationsPrintSimdisReport.Checked Then
        SVar = CStr(ResourceData.ReadInt32(59200))
      Else
        SVar = CStr(ResourceData.ReadInt32(59204))
      End If

      RecordStore.PrimaryRecords(_retryCount).RequiredFlag = CByte(SVar)
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59208), SettingsStore.ReportItemSetting), SVar, AReboot, R)

      SVar = ""
      ' Like EnabledFlag, HiddenFlag receives the CheckState number 0, 1 or 2 as a byte, and the
      ' file receives the same digit as text.
      SVar = CStr(chkUserApplicationsSaveSimdisPDFReport.CheckState)
      RecordStore.PrimaryRecords(_retryCount).HiddenFlag = CByte(SVar)
      SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59212), SettingsStore.ReportItemSetting), SVar, AReboot, R)

      SVar = ""

      R = Nothing

    End Sub

    ''' <summary>
    ''' Writes the same fields as SaveUserApplicationSettings, but to RecordStore.SecondaryRecords
    ''' and to the file from AppSettings.CurrentProcedureFile(). Keep the two field lists in step.
    ''' </summary>
    Private Sub SaveUserApplicationFileSettings()

      ' Same threshold rule as SaveUserApplicationSettings: below the ResourceData value nothing
      ' is written anywhere.
      If _retryCount < ResourceData.ReadInt32(59216) Then
        Return

      Else

        Dim RegToUse As String = AppSettings.CurrentProcedureFile()
        ' Without a file name from AppSettings.CurrentProcedureFile(), nothing is written, not even the in-memory
        ' record.
        If IsNothing(RegToUse) Then Return

        Dim REG As IniFile = Nothing
        Dim FilePath As String = Nothing
        Dim AReboot As Boolean = CBool(ResourceData.ReadInt32(59220))


        Dim VarExists As Boolean = CBool(ResourceData.ReadInt32(59224))

        ' FilePath starts as the path NormalizePath returns for the procedure file, and VarExists
        ' is read afterwards for the test below.
        FilePath = ReportWriter2.NormalizePath(RegToUse, VarExists)

        ' When VarExists equals the value read from ResourceData and the procedure file exists on
        ' disk, a report record titled with the procedure path is written to a second path. That
        ' path is made by replacing one substring of the procedure path, and FilePath switches to
        ' it. Because this happens before the IniFile is opened, the settings below go to that new
        ' file in this case, and to the normalized path otherwise.
        If CBool(VarExists) = CBool(ResourceData.ReadInt32(59228)) And File.Exists(RegToUse) Then

          'Copy to disk
          FilePath = RegToUse.Replace(ResourceStrings.GetString(112819), ResourceStrings.GetString(32425))
          Dim Record As ReportWriter2.ReportRecord
          Record.Title = RegToUse
          Record.Location = ReportWriter.GetPrinterName()
          Record.Detail = ConfigStore.GetKeyByPath(RegToUse)
          ReportWriter2.WriteReport(Record, FilePath)

        End If

        REG = New IniFile(FilePath)

        Dim SVar As String = Nothing

        ' SecondaryRecords must already hold an element at _retryCount, since each field is
        ' assigned straight into it. The same CheckState-to-byte conversion as the primary save
        ' applies.
        SVar = CStr(chkUserApplicationsEnabled.CheckState)
        RecordStore.SecondaryRecords(_retryCount).EnabledFlag = CByte(SVar)
        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59232), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""
        SVar = txtUserApplicationsFileName.Text
        RecordStore.SecondaryRecords(_retryCount).FilePath = SVar
        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59236), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""
        SVar = txtUserApplicationsMenuItemText.Text
        RecordStore.SecondaryRecords(_retryCount).LookupKey = SVar

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59240), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""
        SVar = txtUserApplicationsUniqueIDName.Text
        RecordStore.SecondaryRecords(_retryCount).Identifier = SVar

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59244), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""

        Dim Result As Integer = ResourceData.ReadInt32(59248)

        'Determine parameter 1

        SVar = txtUserApplicationsParameter1NewFileExtension.Text
        RecordStore.SecondaryRecords(_retryCount).PrimaryText = SVar

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59252), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""
        ' Each mode is read fresh from the radio group for its slot, so the argument here must
        ' select the same slot as the matching call in SaveUserApplicationSettings for the two
        ' stores to agree.
        Result = GetSelectedParameterType(ResourceData.ReadInt32(59256))
        RecordStore.SecondaryRecords(_retryCount).PrimaryMode = Result

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59260), SettingsStore.ReportItemSetting), CStr(Result), AReboot, REG)

        Result = ResourceData.ReadInt32(59264)
        SVar = txtUserApplicationsParameter1Other.Text

        RecordStore.SecondaryRecords(_retryCount).PrimaryDefault = SVar

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59268), SettingsStore.ReportItemSetting), CStr(SVar), AReboot, REG)

        'Determine parameter 2
        SVar = ""

        SVar = txtUserApplicationsParameter2NewFileExtension.Text
        RecordStore.SecondaryRecords(_retryCount).SecondaryText = SVar

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59272), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""
        Result = GetSelectedParameterType(ResourceData.ReadInt32(59276))
        RecordStore.SecondaryRecords(_retryCount).SecondaryMode = Result

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59280), SettingsStore.ReportItemSetting), CStr(Result), AReboot, REG)
        Result = ResourceData.ReadInt32(59284)

        SVar = txtUserApplicationsParameter2Other.Text
        RecordStore.SecondaryRecords(_retryCount).SecondaryDefault = SVar

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59288), SettingsStore.ReportItemSetting), CStr(SVar), AReboot, REG)

        'Determine parameter 3
        SVar = ""
        SVar = txtUserApplicationsParameter3NewFileExtension.Text
        RecordStore.SecondaryRecords(_retryCount).TertiaryText = SVar

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59292), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""

        Result = GetSelectedParameterType(ResourceData.ReadInt32(59296))
        RecordStore.SecondaryRecords(_retryCount).TertiaryMode = Result

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59300), SettingsStore.ReportItemSetting), CStr(Result), AReboot, REG)

        Result = ResourceData.ReadInt32(59304)
        SVar = txtUserApplicationsParameter3Other.Text
        RecordStore.SecondaryRecords(_retryCount).TertiaryDefault = SVar

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59308), SettingsStore.ReportItemSetting), CStr(SVar), AReboot, REG)

        'Determine parameter 4
        SVar = ""

        SVar = txtUserApplicationsParameter4NewFileExtension.Text
        RecordStore.SecondaryRecords(_retryCount).QuaternaryText = SVar

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59312), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""

        Result = GetSelectedParameterType(ResourceData.ReadInt32(59316))
        RecordStore.SecondaryRecords(_retryCount).QuaternaryMode = Result

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59320), SettingsStore.ReportItemSetting), CStr(Result), AReboot, REG)

        Result = ResourceData.ReadInt32(59324)
        SVar = txtUserApplicationsParameter4Other.Text
        RecordStore.SecondaryRecords(_retryCount).QuaternaryDefault = SVar

        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59328), SettingsStore.ReportItemSetting), CStr(SVar), AReboot, REG)

        SVar = ""

        If rdoUserApplicationsAutoRunAfterReportPrintOrShow.Checked Then
          SVar = CStr(ResourceData.ReadInt32(59332))
        Else
          SVar = CStr(ResourceData.ReadInt32(59336))
        End If


        ' Flag values go through text and CByte exactly as in the primary save, with the same 0 to
        ' 255 limit.
        RecordStore.SecondaryRecords(_retryCount).ActiveFlag = CByte(SVar)
        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59340), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""
        If rdoUserApplicationsPrintSimdisReport.Checked Then
          SVar = CStr(ResourceData.ReadInt32(59344))
        Else
          SVar = CStr(ResourceData.ReadInt32(59348))
        End If



        RecordStore.SecondaryRecords(_retryCount).RequiredFlag = CByte(SVar)
        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59352), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""
        SVar = CStr(chkUserApplicationsSaveSimdisPDFReport.CheckState)
        RecordStore.SecondaryRecords(_retryCount).HiddenFlag = CByte(SVar)
        SettingsStore.SetReportItem(_retryCount.ToString, CType(ResourceData.ReadInt32(59356), SettingsStore.ReportItemSetting), SVar, AReboot, REG)

        SVar = ""



        REG = Nothing

      End If

    End Sub

    ''' <summary>
    ''' Resets text box colors on the same page and along the same path as TagControls. Top-level
    ''' text boxes are recolored only when their upper-cased name has the text-box prefix, while
    ''' every text box in the group boxes of a matching nested tab control is recolored. Both colors
    ''' are read from AppContext.AppContext.AnalysisForm at call time. Check boxes and radio buttons
    ''' keep their colors.
    ''' </summary>
    Private Sub ApplyTextColors()

      For Each TC As Control In tabOptions.TabPages.Item(ResourceStrings.GetString(91868)).Controls

        If TypeOf TC Is GroupBox Then

          Dim GB As GroupBox = DirectCast(TC, GroupBox)

          For Each GC As Control In GB.Controls

            If TypeOf GC Is TextBox And GC.Name.ToUpper.StartsWith(ResourceStrings.GetString(112479)) Then
              GC.ForeColor = AppContext.AppContext.AnalysisForm.ValidForeColor
              GC.BackColor = AppContext.AppContext.AnalysisForm.ValidBackColor
            End If


            If TypeOf GC Is TabControl And GC.Name.ToUpper.StartsWith(ResourceStrings.GetString(112524)) Then
              Dim TControl As TabControl = CType(GC, TabControl)

              For Each SomeTP As TabPage In TControl.TabPages

                For Each TC2 As Control In SomeTP.Controls

                  If TypeOf TC2 Is GroupBox Then
                    Dim GB1 As GroupBox = DirectCast(TC2, GroupBox)

                    For Each GC2 As Control In GB1.Controls

                      Dim SomeControl As Control = GC2
                      ' Traces each nested control's name before the type test, so non-text-box
                      ' controls are listed too; release builds drop the call.
                      Debug.Print(SomeControl.Name)

                      If TypeOf GC2 Is TextBox Then

                        GC2.ForeColor = AppContext.AppContext.AnalysisForm.ValidForeColor
                        GC2.BackColor = AppContext.AppContext.AnalysisForm.ValidBackColor
                      End If

                    Next
                  End If

                Next

              Next

            End If

          Next

        End If

      Next

    End Sub

    ''' <summary>
    ''' Deletes entry _retryCount. When _isDirty, it clears the PrimaryRecords element and the key
    ''' in the file at AppContext.AppContext.AnalysisForm.ActiveTitle. Otherwise it removes the key from the file given by
    ''' AppSettings.CurrentProcedureFile().
    ''' </summary>
    Private Sub WriteUserApplicationEntry()

      Dim Dirty As Boolean = _isDirty

      If Dirty Then

        ' Inside the Dirty branch, this second test compares Dirty with a value read from
        ' ResourceData, and only when they agree is anything cleared.
        If Dirty = CBool(ResourceData.ReadInt32(59360)) Then

          If IsNothing(RecordStore.PrimaryRecords) Then Return

          ' The element at _retryCount is set to Nothing rather than removed, so the collection
          ' keeps its length and the indexes of other entries do not shift.
          RecordStore.PrimaryRecords(_retryCount) = Nothing
          Dim Ini As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
          Dim AReboot As Boolean = CBool(ResourceData.ReadInt32(59364))
          ' The key name is a prefix from ResourceStrings followed by the index in decimal; entry
          ' 4 becomes that prefix followed by "4".
          SettingsStore.DeleteKey(ResourceStrings.GetString(112830) & CStr(_retryCount), AReboot, Ini)
          Ini = Nothing

        End If

      Else

        ' This branch removes only the key in the procedure file; the SecondaryRecords element at
        ' _retryCount is left as it was.
        If IsNothing(RecordStore.SecondaryRecords) Then
          Return
        End If

        Dim REG As IniFile = Nothing
        Dim RegToUse As String = AppSettings.CurrentProcedureFile()
        Dim RegFilePath As String = Nothing
        Dim VarExists As Boolean = CBool(ResourceData.ReadInt32(59368))

        ' NormalizePath runs only when IsNothing(RegToUse) matches the value read from
        ' ResourceData.
        If IsNothing(RegToUse) = CBool(ResourceData.ReadInt32(59372)) Then

          RegFilePath = ReportWriter2.NormalizePath(RegToUse, VarExists)
          If VarExists Then

            REG = New IniFile(RegFilePath)

          End If
        End If

        ' No file is opened unless CurrentProcedureFile() passes the check above and VarExists is True after
        ' NormalizePath; in that case nothing is deleted.
        If IsNothing(REG) Then Return

        Dim AReboot1 As Boolean = CBool(ResourceData.ReadInt32(59376))
        SettingsStore.DeleteKey(ResourceStrings.GetString(112830) & CStr(_retryCount), AReboot1, REG)

        REG = Nothing

      End If

    End Sub

    ''' <summary>
    ''' Sets the Enabled state of the whole settings group at once; Windows Forms carries a disabled
    ''' container down to all of its child controls.
    ''' </summary>
    Private Sub EnableUserApplicationSettings()

      grpUserApplicationSettings.Enabled = CBool(ResourceData.ReadInt32(59380))

    End Sub

    ''' <summary>
    ''' Counterpart of EnableUserApplicationSettings, reading its Enabled value from a different
    ''' ResourceData entry.
    ''' </summary>
    Private Sub DisableUserApplicationSettings()

      grpUserApplicationSettings.Enabled = CBool(ResourceData.ReadInt32(59384))

    End Sub

    ''' <summary>
    ''' Picks one of four radio groups by subtracting a base value read from ResourceData from
    ''' PRTOPTION. A difference of 0 reads the parameter 1 buttons, 1 the parameter 2 buttons, and
    ''' so on up to 3 for parameter 4; with base B, PRTOPTION = B + 2 reads the parameter 3 group.
    ''' If the difference is outside 0 to 3, or no button in the group is checked, Ret keeps the
    ''' Integer default of 0.
    ''' </summary>
    Private Function GetSelectedParameterType(ByVal PRTOPTION As Integer) As Integer

      'Purpose:  return which option was selected based on radio button state

      'Example Usage:
      ' GetSelectedParameterType(Arg)

      Dim Ret As Integer

      Select Case PRTOPTION - ResourceData.ReadInt32(59388)

        Case 0

          ' The ElseIf chain stops at the first checked button and returns that button's own
          ' ResourceData value. In a normal radio group only one button is checked, so the test
          ' order matters only when several are set from code.
          If rdoUserApplicationsParameter1NoParameter.Checked Then
            Ret = ResourceData.ReadInt32(59392)
          ElseIf rdoUserApplicationsParameter1SampleFileName.Checked Then
            Ret = ResourceData.ReadInt32(59396)
          ElseIf rdoUserApplicationsParameter1ResultFileName.Checked Then
            Ret = ResourceData.ReadInt32(59400)
          ElseIf rdoUserApplicationsParameter1SampleName.Checked Then
            Ret = ResourceData.ReadInt32(59404)
          ElseIf rdoUserApplicationsParameter1CSVDetailedOutputFile.Checked Then
            Ret = ResourceData.ReadInt32(59408)
          ElseIf rdoUserApplicationsParameter1CSVStandardOutputFile.Checked Then
            Ret = ResourceData.ReadInt32(59412)

          ElseIf rdoUserApplicationsParameter1Other.Checked Then
            Ret = ResourceData.ReadInt32(59416)
          End If

        Case 1

          If rdoUserApplicationsParameter2NoParameter.Checked Then
            Ret = ResourceData.ReadInt32(59420)
          ElseIf rdoUserApplicationsParameter2SampleFileName.Checked Then
            Ret = ResourceData.ReadInt32(59424)
          ElseIf rdoUserApplicationsParameter2ResultFileName.Checked Then
            Ret = ResourceData.ReadInt32(59428)
          ElseIf rdoUserApplicationsParameter2SampleName.Checked Then
            Ret = ResourceData.ReadInt32(59432)
          ElseIf rdoUserApplicationsParameter2CSVDetailedOutputFile.Checked Then
            Ret = ResourceData.ReadInt32(59436)
          ElseIf rdoUserApplicationsParameter2CSVStandardOutputFile.Checked Then
            Ret = ResourceData.ReadInt32(59440)

          ElseIf rdoUserApplicationsParameter2Other.Checked Then
            Ret = ResourceData.ReadInt32(59444)
          End If

        Case 2

          If rdoUserApplicationsParameter3NoParameter.Checked Then
            Ret = ResourceData.ReadInt32(59448)
          ElseIf rdoUserApplicationsParameter3SampleFileName.Checked Then
            Ret = ResourceData.ReadInt32(59452)
          ElseIf rdoUserApplicationsParameter3ResultFileName.Checked Then
            Ret = ResourceData.ReadInt32(59456)
          ElseIf rdoUserApplicationsParameter3SampleName.Checked Then
            Ret = ResourceData.ReadInt32(59460)
          ElseIf rdoUserApplicationsParameter3CSVDetailedOutputFile.Checked Then
            Ret = ResourceData.ReadInt32(59464)
          ElseIf rdoUserApplicationsParameter3CSVStandardOutputFile.Checked Then
            Ret = ResourceData.ReadInt32(59468)

          ElseIf rdoUserApplicationsParameter3Other.Checked Then
            Ret = ResourceData.ReadInt32(59472)
          End If

        Case 3

          If rdoUserApplicationsParameter4NoParameter.Checked Then
            Ret = ResourceData.ReadInt32(59476)
          ElseIf rdoUserApplicationsParameter4SampleFileName.Checked Then
            Ret = ResourceData.ReadInt32(59480)
          ElseIf rdoUserApplicationsParameter4ResultFileName.Checked Then
            Ret = ResourceData.ReadInt32(59484)
          ElseIf rdoUserApplicationsParameter4SampleName.Checked Then
            Ret = ResourceData.ReadInt32(59488)
          ElseIf rdoUserApplicationsParameter4CSVDetailedOutputFile.Checked Then
            Ret = ResourceData.ReadInt32(59492)
          ElseIf rdoUserApplicationsParameter4CSVStandardOutputFile.Checked Then
            Ret = ResourceData.ReadInt32(59496)

          ElseIf rdoUserApplicationsParameter4Other.Checked Then
            Ret = ResourceData.ReadInt32(59500)
          End If

      End Select

      Return Ret

    End Function

    ''' <summary>
    ''' Tests the file name, menu item text and unique ID boxes in that order, comparing each
    ''' TextLength with a value read from ResourceData. The first box that matches decides the
    ''' result, and later boxes are not examined. When none matches, the final Else value is
    ''' returned.
    ''' </summary>
    Private Function HasEmptyUserApplicationField() As Boolean

      'Purpose: return TRUE if necessary registry fields are not populated

      'Example Usage: 
      '      HasEmptyUserApplicationField()

      If txtUserApplicationsFileName.TextLength = ResourceData.ReadInt32(59504) Then
        Return CBool(ResourceData.ReadInt32(59508))
      ElseIf txtUserApplicationsMenuItemText.TextLength = ResourceData.ReadInt32(59512) Then
        Return CBool(ResourceData.ReadInt32(59516))
      ElseIf txtUserApplicationsUniqueIDName.TextLength = ResourceData.ReadInt32(59520) Then
        Return CBool(ResourceData.ReadInt32(59524))
      Else
        Return CBool(ResourceData.ReadInt32(59528))
      End If

    End Function

    ''' <summary>
    ''' _isDirty chooses which store is consulted: PrimaryRecords when it is set and also equals the
    ''' ResourceData value, and SecondaryRecords otherwise. The element at _retryCount must exist
    ''' and not be Nothing, since its FilePath is read directly. File.Exists returns False instead
    ''' of throwing for a null, empty or inaccessible path, so such entries fall through to the
    ''' final return.
    ''' </summary>
    Private Function UserApplicationFileExists() As Boolean

      'Purpose:  determine whether or not the application file exists

      'Example Usage:
      'UserApplicationFileExists()

      Dim Dirty As Boolean = _isDirty

      If Dirty Then

        If Dirty = CBool(ResourceData.ReadInt32(59532)) Then

          If File.Exists(RecordStore.PrimaryRecords(_retryCount).FilePath) Then

            Return CBool(ResourceData.ReadInt32(59536))

          End If

        End If

      Else

        If File.Exists(RecordStore.SecondaryRecords(_retryCount).FilePath) Then

          Return CBool(ResourceData.ReadInt32(59540))

        End If

      End If

      Return CBool(ResourceData.ReadInt32(59544))

    End Function


End Class
