' Builds comma-separated strings from rows of the calibration and QC grids, and drives LocalReport
' output either to a printer or to a file. ShowReport and the three Save methods pick an embedded
' report definition and a parameter builder, load the parameters and refresh the report.
' ShowReport then prints through RenderReportPages; the Save methods render bytes and write them
' to a path from the caller or from a save dialog. Printing runs as a chain: RenderReportPages
' renders pages into streams held in the shared field _openStreams, ResolveReportPrinter chooses a
' printer name, and PrintReportPages starts a PrintDocument whose DrawNextPage handler draws one
' stored page per event, indexed by the shared counter _pageCount.
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Partial Friend Module ReportWriter

    ''' <summary>
    ''' Walks the calibration grid in six-row groups and reads column 11 from the first row of each
    ''' group, rounding it to a digit count read from ResourceData. A comma follows each entry, so a
    ''' non-empty result ends in one. With fewer than five rows the loop never runs and Nothing is
    ''' returned. For example, 12 rows give adx 0 and 6, so two entries.
    ''' </summary>
    Private Function JoinCalibrationValues() As String
        Dim currCalibrationResult As String = Nothing

        For adx As Integer = 0 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 5 Step 6
            ' 10 MHz Average
            Dim result As Double = Math.Round(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(adx).Cells(11).Value, ResourceData.ReadInt32(159696))
            ' Positive values use the first section of the custom format "+#; - #; ", which adds a
            ' leading plus sign, so 3 becomes "+3". That section has no decimal places, so any
            ' fraction left after Math.Round is rounded away in the text. Zero and negatives take
            ' the default ToString, so -2 stays "-2".
            If result > 0 Then
                currCalibrationResult = currCalibrationResult & result.ToString("+#; - #; ") & ","
            Else
                currCalibrationResult = currCalibrationResult & result.ToString & ","
            End If
        Next

        Return currCalibrationResult
    End Function

    ''' <summary>
    ''' Rounds with its own ResourceData digit count and formats positives with a leading plus, as
    ''' JoinCalibrationValues does. Like that list, it produces nothing unless the grid has at least
    ''' five rows, because the start is 1 and the bound is Rows.Count - 4.
    ''' </summary>
    Private Function JoinCalibrationBands() As String
        Dim currCalibrationResult As String = Nothing

        ' Same six-row groups as JoinCalibrationValues, taking row 1 of each, so entries line up
        ' by position with that list: the bound is one higher, as row 1 sits one after the group's
        ' start.
        For adx As Integer = 1 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 4 Step 6
            ' 10 MHz Avg
            Dim result As Double = Math.Round(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(adx).Cells(11).Value, ResourceData.ReadInt32(159756))
            If result > 0 Then
                currCalibrationResult = currCalibrationResult & result.ToString("+#; - #; ") & ","
            Else
                currCalibrationResult = currCalibrationResult & result.ToString & ","
            End If
        Next

        Return currCalibrationResult
    End Function

    ''' <summary>
    ''' Needs at least five rows for any entry, since it starts at 2 with a bound of Rows.Count - 3.
    ''' Rounding and sign formatting match the other two calibration lists.
    ''' </summary>
    Private Function JoinCalibrationOffsets() As String
        Dim currCalibrationResult As String = Nothing

        ' Same six-row groups, taking row 2 of each, with the bound two higher.
        For adx As Integer = 2 To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - 3 Step 6
            ' 10 MHz AVG
            Dim result As Double = Math.Round(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(adx).Cells(11).Value, ResourceData.ReadInt32(159816))
            If result > 0 Then
                currCalibrationResult = currCalibrationResult & result.ToString("+#; - #; ") & ","
            Else
                currCalibrationResult = currCalibrationResult & result.ToString & ","
            End If
        Next

        Return currCalibrationResult
    End Function

    '
    ' Populate rf tune report string
    '
    ''' <summary>
    ''' Tune decay
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinSkewValues() As String
        Dim currTuneString As String = Nothing

        ' Reads column 1 from the first row of each eight-row skew group. The value is appended as
        ' it is, and VB concatenation treats Nothing as an empty string, so an empty cell adds
        ' just a comma and keeps its position. For 16 rows the loop visits rows 0 and 8.
        For adx As Integer = 0 To AppContext.AppContext.QcReportForm.gridSkew.Rows.Count - 1 Step 8
            Dim LDR As String = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(1).Value

            currTuneString = currTuneString & LDR & ","
        Next

        Return currTuneString
    End Function

    ''' <summary>
    ''' Decay Time
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinSkewRangeChecked() As String
        Dim currTuneString As String = Nothing
        Dim LDR As String = Nothing
        Dim LDRMin As String = Nothing
        Dim LDRMax As String = Nothing

        ' Reads a value from column 2 of each group's first row, with a minimum and a maximum from
        ' columns 3 and 4 of the same row. It prefixes the value with an asterisk when all three
        ' are numeric and the value lies outside that range.
        For adx As Integer = 0 To AppContext.AppContext.QcReportForm.gridSkew.Rows.Count - 1 Step 8
            LDR = Nothing
            LDRMin = Nothing
            LDRMax = Nothing

            LDR = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(2).Value
            LDRMin = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(3).Value
            LDRMax = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(4).Value

            ' An empty value writes a blank placeholder entry, a single space followed by a comma.
            If String.IsNullOrEmpty(LDR) Then
                currTuneString = currTuneString & " " & ","
            End If

            ' The nested tests compare the emptiness of the value, the minimum and the maximum
            ' against flags read from ResourceData, so which branch runs depends on those flags.
            If String.IsNullOrEmpty(LDR) = CBool(ResourceData.ReadInt32(159888)) Then
                If String.IsNullOrEmpty(LDRMin) = CBool(ResourceData.ReadInt32(159892)) And String.IsNullOrEmpty(LDRMax) = CBool(ResourceData.ReadInt32(159896)) Then
                    ' IsNumeric guards the CDbl conversions below. VB's And evaluates all three
                    ' operands, but none of them converts anything.
                    If IsNumeric(LDR) And IsNumeric(LDRMin) And IsNumeric(LDRMax) Then
                        ' The bounds are inclusive: with a minimum of 1 and a maximum of 4, a
                        ' value of 4 gives "4," while 5 gives "*5,". Or does not short-circuit, so
                        ' both comparisons always run.
                        If CDbl(LDR) < CDbl(LDRMin) Or CDbl(LDR) > CDbl(LDRMax) Then
                            currTuneString = currTuneString & "*" & LDR & ","
                        Else
                            currTuneString = currTuneString & LDR & ","
                        End If
                    Else
                        ' Non-numeric text is copied without the out-of-range marker.
                        currTuneString = currTuneString & LDR & ","
                    End If

                Else
                    currTuneString = currTuneString & LDR & ","
                End If
            End If
        Next

        Return currTuneString
    End Function

    ''' <summary>
    ''' Discharge Current
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinSkewLabels() As String
        Dim currTuneString As String = Nothing

        ' Each skew list after the first takes a fixed row offset within the eight-row group and
        ' the matching column: offset 1 uses column 5 here, up to offset 7 with column 11 in
        ' JoinSkewTags. All of them use the bound Rows.Count - 1, so a short final group still
        ' yields entries for the offsets it has. For example, 10 rows give rows 1 and 9 here, two
        ' entries, but only row 7 in JoinSkewTags.
        For adx As Integer = 1 To AppContext.AppContext.QcReportForm.gridSkew.Rows.Count - 1 Step 8
            Dim LDR As String = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(5).Value

            ' An empty or Nothing cell becomes a single space, so the slot shows as " ," rather
            ' than just ",".
            If String.IsNullOrEmpty(LDR) Then
                currTuneString = currTuneString & " " & ","
            Else
                currTuneString = currTuneString & LDR & ","
            End If
        Next

        Return currTuneString
    End Function

    ''' <summary>
    ''' LDR Before Skew
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinSkewNames() As String
        Dim currTuneString As String = Nothing

        ' Row offset 2 of each group pairs with column 6. An empty cell gives the same space
        ' placeholder.
        For adx As Integer = 2 To AppContext.AppContext.QcReportForm.gridSkew.Rows.Count - 1 Step 8
            Dim LDR As String = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(6).Value

            If String.IsNullOrEmpty(LDR) Then
                currTuneString = currTuneString & " " & ","
            Else
                currTuneString = currTuneString & LDR & ","
            End If
        Next

        Return currTuneString
    End Function

    ''' <summary>
    ''' LDR After Skew
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinSkewUnits() As String
        Dim currTuneString As String = Nothing

        ' Row offset 3 of each group pairs with column 7.
        For adx As Integer = 3 To AppContext.AppContext.QcReportForm.gridSkew.Rows.Count - 1 Step 8
            Dim LDR As String = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(7).Value

            If String.IsNullOrEmpty(LDR) Then
                currTuneString = currTuneString & " " & ","
            Else
                currTuneString = currTuneString & LDR & ","
            End If
        Next

        Return currTuneString
    End Function

    ''' <summary>
    ''' Capacitance
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinSkewNotes() As String
        Dim currTuneString As String = Nothing

        ' Row offset 4 of each group pairs with column 8.
        For adx As Integer = 4 To AppContext.AppContext.QcReportForm.gridSkew.Rows.Count - 1 Step 8
            Dim LDR As String = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(8).Value

            If String.IsNullOrEmpty(LDR) Then
                currTuneString = currTuneString & " " & ","
            Else
                currTuneString = currTuneString & LDR & ","
            End If
        Next

        Return currTuneString
    End Function

    ''' <summary>
    ''' Efficiency
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinSkewCodes() As String
        Dim currTuneString As String = Nothing

        ' Row offset 5 of each group pairs with column 9.
        For adx As Integer = 5 To AppContext.AppContext.QcReportForm.gridSkew.Rows.Count - 1 Step 8
            Dim LDR As String = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(9).Value

            If String.IsNullOrEmpty(LDR) Then
                currTuneString = currTuneString & " " & ","
            Else
                currTuneString = currTuneString & LDR & ","
            End If
        Next

        Return currTuneString
    End Function

    ''' <summary>
    ''' Leakage Current
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinSkewRemarks() As String
        Dim currTuneString As String = Nothing

        ' Row offset 6 of each group pairs with column 10.
        For adx As Integer = 6 To AppContext.AppContext.QcReportForm.gridSkew.Rows.Count - 1 Step 8
            Dim LDR As String = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(10).Value

            If String.IsNullOrEmpty(LDR) Then
                currTuneString = currTuneString & " " & ","
            Else
                currTuneString = currTuneString & LDR & ","
            End If
        Next

        Return currTuneString
    End Function

    ''' <summary>
    ''' HV
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinSkewTags() As String
        Dim currTuneString As String = Nothing

        ' Row offset 7, the last row of each eight-row group, pairs with column 11. A final group
        ' shorter than eight rows adds nothing here.
        For adx As Integer = 7 To AppContext.AppContext.QcReportForm.gridSkew.Rows.Count - 1 Step 8
            Dim LDR As String = AppContext.AppContext.QcReportForm.gridSkew.Rows(adx).Cells(11).Value

            If String.IsNullOrEmpty(LDR) Then
                currTuneString = currTuneString & " " & ","
            Else
                currTuneString = currTuneString & LDR & ","
            End If
        Next

        Return currTuneString
    End Function

    '
    ' Populate rf validation report string
    '
    ''' <summary>
    ''' LDR PWR (Before Skew)
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinRvrfValues() As String
        Dim currRFValidationString As String = Nothing

        ' Reads column 1 from rows 0, 5, 10 and so on of the RF validation grid. It appends
        ' without a placeholder, so an empty cell leaves only a comma.
        For adx As Integer = 0 To AppContext.AppContext.QcReportForm.gridRVRF.Rows.Count - 1 Step 5
            Dim LDRPWR As String = AppContext.AppContext.QcReportForm.gridRVRF.Rows(adx).Cells(1).Value

            currRFValidationString = currRFValidationString & LDRPWR & ","
        Next

        Return currRFValidationString
    End Function

    ''' <summary>
    ''' Freq
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinRvrfLabels() As String
        Dim currRFValidationString As String = Nothing

        ' The remaining RF validation lists each start one row further and read one column
        ' further: row 1 with column 2 here, through row 5 with column 6 in JoinRvrfRemarks. Empty
        ' cells become a single-space entry.
        For adx As Integer = 1 To AppContext.AppContext.QcReportForm.gridRVRF.Rows.Count - 1 Step 5
            Dim LDRPWR As String = AppContext.AppContext.QcReportForm.gridRVRF.Rows(adx).Cells(2).Value

            If String.IsNullOrEmpty(LDRPWR) Then
                currRFValidationString = currRFValidationString & " " & ","
            Else
                currRFValidationString = currRFValidationString & LDRPWR & ","
            End If
        Next

        Return currRFValidationString
    End Function

    ''' <summary>
    ''' Expected Power
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinRvrfNames() As String
        Dim currRFValidationString As String = Nothing

        For adx As Integer = 2 To AppContext.AppContext.QcReportForm.gridRVRF.Rows.Count - 1 Step 5
            Dim LDRPWR As String = AppContext.AppContext.QcReportForm.gridRVRF.Rows(adx).Cells(3).Value

            If String.IsNullOrEmpty(LDRPWR) Then
                currRFValidationString = currRFValidationString & " " & ","
            Else
                currRFValidationString = currRFValidationString & LDRPWR & ","
            End If
        Next

        Return currRFValidationString
    End Function

    ''' <summary>
    ''' Measured Power
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinRvrfUnits() As String
        Dim currRFValidationString As String = Nothing

        For adx As Integer = 3 To AppContext.AppContext.QcReportForm.gridRVRF.Rows.Count - 1 Step 5
            Dim LDRPWR As String = AppContext.AppContext.QcReportForm.gridRVRF.Rows(adx).Cells(4).Value

            If String.IsNullOrEmpty(LDRPWR) Then
                currRFValidationString = currRFValidationString & " " & ","
            Else
                currRFValidationString = currRFValidationString & LDRPWR & ","
            End If
        Next

        Return currRFValidationString
    End Function

    ''' <summary>
    ''' Difference
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinRvrfCodes() As String
        Dim currRFValidationString As String = Nothing

        For adx As Integer = 4 To AppContext.AppContext.QcReportForm.gridRVRF.Rows.Count - 1 Step 5
            Dim LDRPWR As String = AppContext.AppContext.QcReportForm.gridRVRF.Rows(adx).Cells(5).Value

            If String.IsNullOrEmpty(LDRPWR) Then
                currRFValidationString = currRFValidationString & " " & ","
            Else
                currRFValidationString = currRFValidationString & LDRPWR & ","
            End If
        Next

        Return currRFValidationString
    End Function

    ''' <summary>
    ''' LDR PWR (After Skew)
    ''' </summary>
    ''' <returns></returns>
    Private Function JoinRvrfRemarks() As String
        Dim currRFValidationString As String = Nothing

        ' Starting at row 5 with step 5 reads rows 5, 10, 15 and so on. With 10 rows this returns
        ' one entry, while JoinRvrfValues returns two, from rows 0 and 5.
        For adx As Integer = 5 To AppContext.AppContext.QcReportForm.gridRVRF.Rows.Count - 1 Step 5
            Dim LDRPWR As String = AppContext.AppContext.QcReportForm.gridRVRF.Rows(adx).Cells(6).Value

            If String.IsNullOrEmpty(LDRPWR) Then
                currRFValidationString = currRFValidationString & " " & ","
            Else
                currRFValidationString = currRFValidationString & LDRPWR & ","
            End If
        Next

        Return currRFValidationString
    End Function

    '
    ' Populate finger replica test string
    '
    Private Function JoinRelativeRfValues() As String
        Dim currFingerReplicaString As String = Nothing

        ' Three-row groups: row offsets 0, 1 and 2 map to columns 3, 4 and 5 across
        ' JoinRelativeRfValues, JoinRelativeRfNames and JoinRelativeRfUnits. No space placeholder
        ' is used here, so an empty cell yields an empty entry. With 7 rows this visits rows 0, 3
        ' and 6.
        For adx As Integer = 0 To AppContext.AppContext.QcReportForm.grid2887RelativeRFValidation.Rows.Count - 1 Step 3
            Dim fingerReplicaPesnt As String = AppContext.AppContext.QcReportForm.grid2887RelativeRFValidation.Rows(adx).Cells(3).Value

            currFingerReplicaString = currFingerReplicaString & fingerReplicaPesnt & ","
        Next

        Return currFingerReplicaString
    End Function

    Private Function JoinRelativeRfNames() As String
        Dim currFingerReplicaString As String = Nothing

        For adx As Integer = 1 To AppContext.AppContext.QcReportForm.grid2887RelativeRFValidation.Rows.Count - 1 Step 3
            Dim fingerReplicaPesnt As String = AppContext.AppContext.QcReportForm.grid2887RelativeRFValidation.Rows(adx).Cells(4).Value

            currFingerReplicaString = currFingerReplicaString & fingerReplicaPesnt & ","
        Next

        Return currFingerReplicaString
    End Function

    Private Function JoinRelativeRfUnits() As String
        Dim currFingerReplicaString As String = Nothing

        For adx As Integer = 2 To AppContext.AppContext.QcReportForm.grid2887RelativeRFValidation.Rows.Count - 1 Step 3
            Dim fingerReplicaPesnt As String = AppContext.AppContext.QcReportForm.grid2887RelativeRFValidation.Rows(adx).Cells(5).Value

            currFingerReplicaString = currFingerReplicaString & fingerReplicaPesnt & ","
        Next

        Return currFingerReplicaString
    End Function

    ''' <summary>
    ''' Builds a LocalReport for the current setting slot and prints it through RenderReportPages.
    ''' Nothing happens when there is no active filter or when CopyCount is below a threshold read
    ''' from ResourceData. selectedItems is used only by the Fourth slot, which passes it to
    ''' BuildExtendedParameters.
    ''' </summary>
    Public Sub ShowReport(Optional selectedItems As List(Of String) = Nothing)
        '
        ' Set the main report parameters (e.g., titles) and render the TDC calculations
        '
        If IsNothing(ReportSettingsCache.ActiveFilter) Then Exit Sub
        If ReportSettingsCache.ActiveFilter.CopyCount < ResourceData.ReadInt32(160160) Then Exit Sub

        Dim sourceRep As LocalReport = New LocalReport

        '
        ' Set the report (.rdlc) to be used as well as set the report parameters
        '
        '  Titles: Partname, Revision, Version & TestDate
        '
        Select Case ReportSettingsCache.CurrentSlot
            ' In every slot the embedded definition is assigned before SetParameters, because
            ' parameter names are matched against the loaded definition. Refresh comes last.
            Case ReportSettingsCache.SettingSlot.First
                With sourceRep
                    .EnableExternalImages = CBool(ResourceData.ReadInt32(160164))
                    '
                    ' Check audit flag and use proper report
                    '
                    If ReportSettingsCache.ActiveFilter.AuditEnabled Then
                        .ReportEmbeddedResource = ResourceStrings.GetString(74891)
                        sourceRep.SetParameters(BuildParameters)
                    Else
                        .ReportEmbeddedResource = ResourceStrings.GetString(74697)
                        sourceRep.SetParameters(BuildReportParameters)
                    End If

                    .ShowDetailedSubreportMessages = CBool(ResourceData.ReadInt32(160168))
                End With
                sourceRep.Refresh()

            Case ReportSettingsCache.SettingSlot.Second
                With sourceRep
                    .EnableExternalImages = CBool(ResourceData.ReadInt32(160172))
                    .ReportEmbeddedResource = ResourceStrings.GetString(74982)
                    .ShowDetailedSubreportMessages = CBool(ResourceData.ReadInt32(160176))
                End With

                sourceRep.SetParameters(BuildReportParameters2)
                sourceRep.Refresh()

            Case ReportSettingsCache.SettingSlot.Third
                With sourceRep
                    .EnableExternalImages = CBool(ResourceData.ReadInt32(160180))
                    .ReportEmbeddedResource = ResourceStrings.GetString(75039)
                    .ShowDetailedSubreportMessages = CBool(ResourceData.ReadInt32(160184))
                End With

                sourceRep.SetParameters(BuildDetailedParameters)
                sourceRep.Refresh()

            Case ReportSettingsCache.SettingSlot.Fourth
                With sourceRep
                    .EnableExternalImages = CBool(ResourceData.ReadInt32(160188))
                    .ReportEmbeddedResource = ResourceStrings.GetString(75100)
                    .ShowDetailedSubreportMessages = CBool(ResourceData.ReadInt32(160192))
                End With

                sourceRep.SetParameters(BuildExtendedParameters(selectedItems))
                sourceRep.Refresh()

            Case ReportSettingsCache.SettingSlot.Fifth
                With sourceRep
                    .EnableExternalImages = CBool(ResourceData.ReadInt32(160196))
                    .ReportEmbeddedResource = ResourceStrings.GetString(75238)
                    .ShowDetailedSubreportMessages = CBool(ResourceData.ReadInt32(160200))
                End With

                sourceRep.SetParameters(BuildSummaryParameters)
                sourceRep.Refresh()
        End Select

        ' Add the initial no skew test results
        ' The report will update the skew test results.

        If ReportSettingsCache.ActiveFilter.CopyCount > ResourceData.ReadInt32(160204) Then
            ' One print job for each of the copies set in the options, e.g. CopyCount 3 gives three.
            For adx As Integer = 1 To ReportSettingsCache.ActiveFilter.CopyCount
                ' Each copy calls RenderReportPages again, which renders the report afresh into
                ' new streams and sends a separate print job.
                RenderReportPages(sourceRep)
            Next
        Else
            ' At or below the threshold, exactly one job is printed.
            RenderReportPages(sourceRep)
        End If

        sourceRep = Nothing
    End Sub

    ''' <summary>
    ''' Renders the report for the First, Second or Third slot into a byte array and writes it to
    ''' reportPath. When reportPath is Nothing, the path comes from a save dialog. The written file
    ''' is then opened with GeneralHelpers.OpenFile. In batch mode a missing or empty path ends the
    ''' call before anything is built, so no dialog appears.
    ''' </summary>
    Public Sub SaveReportToFile(Optional reportPath As String = Nothing)
        '
        ' Configure and run the report.  Automatically save the report to file
        '
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode And String.IsNullOrEmpty(reportPath) Then Exit Sub

        Dim sourceRep As LocalReport = New LocalReport
        '
        ' Set the report (.rdlc) to be used as well as set the report parameters
        '
        '  Titles: Partname, Revision, Version & TestDate
        '
        Select Case ReportSettingsCache.CurrentSlot
            Case ReportSettingsCache.SettingSlot.First
                With sourceRep
                    .EnableExternalImages = CBool(ResourceData.ReadInt32(160216))
                    '
                    ' Check audit flag and use proper report
                    '
                    If ReportSettingsCache.ActiveFilter.AuditEnabled Then
                        .ReportEmbeddedResource = ResourceStrings.GetString(74891)
                        sourceRep.SetParameters(BuildParameters)
                    Else
                        .ReportEmbeddedResource = ResourceStrings.GetString(74697)
                        sourceRep.SetParameters(BuildReportParameters)
                    End If

                    .ShowDetailedSubreportMessages = CBool(ResourceData.ReadInt32(160220))
                End With
                sourceRep.Refresh()

            Case ReportSettingsCache.SettingSlot.Second
                With sourceRep
                    .EnableExternalImages = CBool(ResourceData.ReadInt32(160224))
                    .ReportEmbeddedResource = ResourceStrings.GetString(74982)
                    .ShowDetailedSubreportMessages = CBool(ResourceData.ReadInt32(160228))
                End With

                sourceRep.SetParameters(BuildReportParameters2)
                sourceRep.Refresh()

            Case ReportSettingsCache.SettingSlot.Third
                With sourceRep
                    .EnableExternalImages = CBool(ResourceData.ReadInt32(160232))
                    .ReportEmbeddedResource = ResourceStrings.GetString(75039)
                    .ShowDetailedSubreportMessages = CBool(ResourceData.ReadInt32(160236))
                End With

                sourceRep.SetParameters(BuildDetailedParameters)
                sourceRep.Refresh()
        End Select

        ' The string held in mimeType is passed to Render as its second argument, which
        ' LocalReport treats as device information. The format string is the same one
        ' PromptReportSavePath uses for the default file path.
        Dim mimeType As String = ResourceStrings.GetString(219207)
        ' Render the sourceReport to a byte array using Excel format.
        Dim reportBytes As Byte() = sourceRep.Render(ResourceStrings.GetString(138971), mimeType)

        ' Rendering happens before the prompt, so the bytes are discarded if the dialog is
        ' cancelled. PromptReportSavePath returns Nothing on cancel or for a name not ending in
        ' .xls, and then nothing is written.
        If IsNothing(reportPath) Then reportPath = PromptReportSavePath()
        If IsNothing(reportPath) Then Exit Sub

        ' FileMode.Create replaces any existing file of that name.
        Dim saveFileOpen As FileStream = New FileStream(reportPath, FileMode.Create)
        saveFileOpen.Write(reportBytes, 0, reportBytes.Length)
        saveFileOpen.Close()

        ' The file is opened only if it now exists on disk.
        If File.Exists(reportPath) Then GeneralHelpers.OpenFile(reportPath)

        sourceRep = Nothing
    End Sub

    ''' <summary>
    ''' Follows the same flow as SaveReportToFile, but always uses the definition and
    ''' BuildExtendedParameters pairing that ShowReport uses for the Fourth slot, fed with items. A
    ''' Nothing items list ends the call before any report is created.
    ''' </summary>
    Public Sub SaveListReportToFile(reportPath As String, items As List(Of String))
        '
        ' Configure and run the report.  Automatically save the report to file
        '
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode And String.IsNullOrEmpty(reportPath) Then Exit Sub
        If IsNothing(items) Then Exit Sub

        Dim sourceRep As LocalReport = New LocalReport
        '
        ' Set the report (.rdlc) to be used as well as set the report parameters
        '
        '  Titles: Partname, Revision, Version & TestDate
        '
        With sourceRep
            .EnableExternalImages = CBool(ResourceData.ReadInt32(160248))
            .ReportEmbeddedResource = ResourceStrings.GetString(75100)
            .ShowDetailedSubreportMessages = CBool(ResourceData.ReadInt32(160252))
        End With

        sourceRep.SetParameters(BuildExtendedParameters(items))
        sourceRep.Refresh()

        Dim mimeType As String = ResourceStrings.GetString(219207)
        '
        ' Render the sourceReport to a byte array using Excel format.
        '
        Dim reportBytes As Byte() = sourceRep.Render(ResourceStrings.GetString(138971), mimeType)

        If IsNothing(reportPath) Then reportPath = PromptReportSavePath()
        If IsNothing(reportPath) Then Exit Sub

        Dim saveFileOpen As FileStream = New FileStream(reportPath, FileMode.Create)
        saveFileOpen.Write(reportBytes, 0, reportBytes.Length)
        saveFileOpen.Close()

        If File.Exists(reportPath) Then GeneralHelpers.OpenFile(reportPath)

        sourceRep = Nothing
    End Sub

    ''' <summary>
    ''' Follows the same flow, fixed to the definition and BuildSummaryParameters pairing of the
    ''' Fifth slot, whatever CurrentSlot holds.
    ''' </summary>
    Public Sub SaveGraphReportToFile(reportPath As String)
        '
        ' Configure and run the report.  Automatically save the report to file
        '
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode And String.IsNullOrEmpty(reportPath) Then Exit Sub

        Dim sourceRep As LocalReport = New LocalReport
        '
        ' Set the report (.rdlc) to be used as well as set the report parameters
        '
        '  Titles: Partname, Revision, Version & TestDate
        '
        With sourceRep
            .EnableExternalImages = CBool(ResourceData.ReadInt32(160264))
            .ReportEmbeddedResource = ResourceStrings.GetString(75238)
            .ShowDetailedSubreportMessages = CBool(ResourceData.ReadInt32(160268))
        End With

        sourceRep.SetParameters(BuildSummaryParameters)
        sourceRep.Refresh()

        Dim mimeType As String = ResourceStrings.GetString(219207)
        '
        ' Render the sourceReport to a byte array using Excel format.
        '
        Dim reportBytes As Byte() = sourceRep.Render(ResourceStrings.GetString(138971), mimeType)

        If IsNothing(reportPath) Then reportPath = PromptReportSavePath()
        If IsNothing(reportPath) Then Exit Sub

        Dim saveFileOpen As FileStream = New FileStream(reportPath, FileMode.Create)
        saveFileOpen.Write(reportBytes, 0, reportBytes.Length)
        saveFileOpen.Close()

        If File.Exists(reportPath) Then GeneralHelpers.OpenFile(reportPath)

        sourceRep = Nothing
    End Sub

    ''' <summary>
    ''' Opens a save dialog at the folder and file name of the default path from GetReportFilePath,
    ''' with the filter and filter index taken from resources. It returns the chosen full path only
    ''' when the user confirms and the name ends in .XLS in any letter case. For example, "out.xls"
    ''' passes and "out.xlsx" does not; anything else returns Nothing.
    ''' </summary>
    Private Function PromptReportSavePath() As String
        Dim saveFileString As String = GetReportFilePath(ResourceStrings.GetString(138971), True)
        Dim saveFileStringNoExt As String = Path.GetFileName(saveFileString)

        Dim saveFileDlg As SaveFileDialog = New SaveFileDialog

        With saveFileDlg
            .InitialDirectory = Path.GetDirectoryName(saveFileString)
            .Filter = ResourceStrings.GetString(219721)
            .FilterIndex = ResourceData.ReadInt32(160284)
            .FileName = saveFileStringNoExt
        End With

        Dim Result As DialogResult = saveFileDlg.ShowDialog()

        If (Result = DialogResult.OK) Then
            saveFileStringNoExt = saveFileDlg.FileName

            Dim Verifier As String = saveFileStringNoExt.ToUpper()

            If Right(Verifier, 4) = ".XLS" Then Return saveFileStringNoExt
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Renders the report through the OpenOutputStream callback, which supplies the streams that
    ''' Render writes pages into. The loop below and DrawNextPage then read the pages from
    ''' _openStreams, which is created empty here for each job. _pageCount is reset before printing
    ''' because DrawNextPage uses it as the index of the next page. ResolveReportPrinter prints
    ''' synchronously, so the streams are not touched again until it returns.
    ''' </summary>
    Private Sub RenderReportPages(report As LocalReport)
        Dim deviceInfo As String = ResourceStrings.GetString(219770)
        Dim warnings As Warning() = Nothing
        _openStreams = New List(Of Stream)

        report.Render(ResourceStrings.GetString(220284), deviceInfo, AddressOf OpenOutputStream, warnings)

        Dim pageStream As Stream

        For Each pageStream In _openStreams
            ' Every stream is set to the same position before printing, since writing leaves it at
            ' the end of the page data and Metafile reads from the current position.
            pageStream.Position = ResourceData.ReadInt32(160304)
        Next

        '
        ' Reset the page number
        '
        _pageCount = ResourceData.ReadInt32(160308)
        '
        ' Print report
        '
        ResolveReportPrinter()

        ' Whether the streams are closed depends on the nullness of _openStreams matching a
        ' ResourceData flag. When they are closed, the field is cleared, so a later
        ' ResolveReportPrinter call without a new render exits at once.
        If IsNothing(_openStreams) = CBool(ResourceData.ReadInt32(160312)) Then
            For Each pageStream In _openStreams
                pageStream.Close()
            Next
            _openStreams = Nothing
        End If

        report = Nothing
    End Sub

    ''' <summary>
    ''' Chooses a printer name and passes it to PrintReportPages. It does nothing when no streams
    ''' were rendered or when their count equals a value read from ResourceData.
    ''' </summary>
    Private Sub ResolveReportPrinter()
        If _openStreams Is Nothing Or _openStreams.Count = ResourceData.ReadInt32(160316) Then Exit Sub

        Dim printer As String = Nothing

        ' In batch mode the name comes from ReportWriter2.ReadSecondValue on the normalised file
        ' name of the current process, when pass is true after NormalizePath. That name is kept
        ' only if the printer is installed; otherwise GetPrinterName supplies one.
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode Then
            '
            ' Use new printer location utility
            '
            Dim pass As Boolean = CBool(ResourceData.ReadInt32(160320))
            Dim pathIn As String = ReportWriter2.NormalizePath(AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName, pass)

            If pass Then
                Dim printerIn As String = Nothing
                '
                ' Get the printer
                '
                printerIn = ReportWriter2.ReadSecondValue(pathIn)

                If IsNothing(printerIn) = CBool(ResourceData.ReadInt32(160324)) Then
                    If GeneralHelpers.IsPrinterInstalled(printerIn) Then printer = printerIn
                End If
            End If

            If IsNothing(printer) Then
                ' Both inner branches end in GetPrinterName. The first runs only after tests on
                ' BatchSource, including whether it names an installed printer.
                If IsNothing(AppContext.AppContext.AnalysisForm.BaselineView.BatchSource) = CBool(ResourceData.ReadInt32(160328)) Then
                    If GeneralHelpers.IsPrinterInstalled(AppContext.AppContext.AnalysisForm.BaselineView.BatchSource) = CBool(ResourceData.ReadInt32(160332)) Then
                        printer = GetPrinterName()
                    End If
                End If

                If IsNothing(printer) Then
                    printer = GetPrinterName()
                End If
            End If
        End If

        ' This second block runs when IsBatchMode matches a ResourceData flag. It repeats the
        ' lookup from the process file name and keeps what ReadSecondValue returns unless the
        ' installed-printer test, compared against a flag, replaces it with GetPrinterName. A
        ' Nothing result also falls back to GetPrinterName.
        If AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode = CBool(ResourceData.ReadInt32(160336)) Then
            Dim pass As Boolean = CBool(ResourceData.ReadInt32(160340))
            Dim pathIn As String = ReportWriter2.NormalizePath(AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName, pass)

            If pass Then
                '
                ' Get the printer
                '
                printer = ReportWriter2.ReadSecondValue(pathIn)

                If IsNothing(printer) = CBool(ResourceData.ReadInt32(160344)) Then
                    If GeneralHelpers.IsPrinterInstalled(printer) = CBool(ResourceData.ReadInt32(160348)) Then
                        printer = GetPrinterName()
                    End If
                End If
            End If

            If IsNothing(printer) Then
                printer = GetPrinterName()
            End If
        End If

        PrintReportPages(printer)
    End Sub

    ''' <summary>
    ''' Prints the stored pages on the named printer. If the IsValid check of the printer settings
    ''' equals a ResourceData flag, a formatted message goes to the debug output and nothing prints.
    ''' Print raises PrintPage repeatedly within the call, each event handled by DrawNextPage, until
    ''' the handler reports no more pages.
    ''' </summary>
    Private Sub PrintReportPages(printerName As String)
        Dim document As New PrintDocument

        document.PrinterSettings.PrinterName = printerName

        ' Hides the printing dialog
        Dim controller As New StandardPrintController

        document.PrintController = controller

        If document.PrinterSettings.IsValid = CBool(ResourceData.ReadInt32(160352)) Then
            Dim message As String = String.Format(ResourceStrings.GetString(220295), printerName)
            Debug.WriteLine(message)
            Exit Sub
        End If

        ' The handler is attached only to this new document, so repeated prints do not stack
        ' handlers.
        AddHandler document.PrintPage, AddressOf DrawNextPage

        document.Print()
        document = Nothing
        controller = Nothing
    End Sub

    ''' <summary>
    ''' Draws the page stored at index _pageCount as a Metafile, then advances the counter by a step
    ''' read from ResourceData. It asks for another page while the counter is still below the number
    ''' of stored streams. It depends on RenderReportPages having filled _openStreams and reset
    ''' _pageCount before Print was called.
    ''' </summary>
    Private Sub DrawNextPage(sender As Object, ev As PrintPageEventArgs)
        '
        ' Position number used to cycle through a list of streams
        '
        Dim pageImage As New Metafile(_openStreams(_pageCount))

        ' PageBounds covers the whole sheet rather than the margin area, so the page image is
        ' scaled to the full page.
        ev.Graphics.DrawImage(pageImage, ev.PageBounds)

        _pageCount += ResourceData.ReadInt32(160356)

        ev.HasMorePages = (_pageCount < _openStreams.Count)
    End Sub
End Module
