' Writes diagnostic output for the current analysis. OpenOutputStream builds a file path from the
' current procedure name (or a timestamp), a category and a file name, opens it, and keeps the
' stream in the module-level _openStreams collection. GetPrinterName reads the printer name from a
' fresh PrinterSettings. WriteReport runs only when the debug log level is nonzero and both
' CurveCalculations.Series and the analysis host exist. It gathers file names from AppContext,
' option values from AppSettings and figures from CurveCalculations into one text and writes it to
' a file in Application.StartupPath.
Imports System.Math
Imports System.Text
Imports System.IO
Imports System.Drawing.Printing

Partial Module ReportWriter

    ''' <summary>
    ''' Opens a new writable file stream for one output item and returns it; the caller gets the
    ''' stream while the module also keeps it in _openStreams.
    ''' </summary>
    Private Function OpenOutputStream(ByVal category As String, ByVal fileName As String, _
                                 ByVal encoding As System.Text.Encoding, ByVal description As String, ByVal overwrite As Boolean) As Stream

        ' The procedure name is the first part of the file name, so output from different
        ' procedures lands in different files.
        Dim procName As String = AppContext.AppContext.AnalysisForm.Host.CurrProc.Name

        If String.IsNullOrEmpty(procName) Then
            ' With no procedure name, the current time in the form "_yyyyMMddHHmmss_" stands in,
            ' so unnamed runs differ by the second they started.
            procName = Format(DateAndTime.Now, "_yyyyMMddHHmmss_")
        End If

        ' For example, procName "P1", category "Log" and fileName "a.emf" give
        ' "<DirectoryPath>\P1_Log_a.emf".
        Dim fullPath As String = String.Concat(AppContext.AppInfo.Info.DirectoryPath, "\", procName, "_", category, "_", fileName)

        If String.IsNullOrEmpty(fullPath) Then
            fullPath = String.Concat(AppContext.AppInfo.Info.DirectoryPath, "\", procName, "_", fileName)
        End If

        ' When the file is already there, the stream is opened at whatever path
        ' PathBuilder.BuildBackupPath returns for this path and file name instead.
        If File.Exists(fullPath) Then
            fullPath = PathBuilder.BuildBackupPath(fullPath, fileName)
        End If

        ' FileMode.Create opens the file for reading and writing, so the page that the renderer
        ' writes here can be read back as a Metafile when it is printed (DrawNextPage).
        Dim outputStream As Stream = New FileStream(fullPath, FileMode.Create)

        ' Each stream opened here is recorded in the shared _openStreams collection, so a stream
        ' stays reachable after this method returns.
        _openStreams.Add(outputStream)

        Return outputStream

    End Function

    ''' <summary>
    ''' A new PrinterSettings starts out describing the system default printer, so this returns that
    ''' printer's name.
    ''' </summary>
    Public Function GetPrinterName() As String

        Dim settings As New PrinterSettings
        Dim printerName As String = settings.PrinterName
        Return printerName

    End Function

    ''' <summary>
    ''' Builds a plain-text report of the current analysis from AppContext, AppSettings and
    ''' CurveCalculations, then writes it in one call; nothing is written when the inputs are
    ''' missing.
    ''' </summary>
    Public Sub WriteReport()

        ' With the debug log off (DebugLogLevel 0) the report is not written at all.
        If LogWriter.DebugLogLevel = 0 Then Exit Sub

        LogWriter.WriteDebugLog("YG.CurrProcStatus", True)

        ' Every figure below comes from CurveCalculations.Series, so without it there is nothing
        ' to report.
        If IsNothing(CurveCalculations.Series) Then
            Exit Sub
        Else
            If IsNothing(AppContext.AppContext.AnalysisForm.Host) Then Exit Sub

            Dim report As System.Text.StringBuilder = New System.Text.StringBuilder
            ' IsNothing returns a Boolean, and comparing it with 0 tests for False, so the file
            ' name is appended only when the object is present; otherwise only the label is
            ' written.
            If IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc) = 0 Then
                report.Append(String.Concat("【Proc】", AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName))
            Else
                report.Append("【Proc】")
            End If
            report.AppendLine()
            If IsNothing(AppContext.AppContext.AnalysisForm.ActiveRTMixFile) = 0 Then
                report.Append(String.Concat("【Missile】", AppContext.AppContext.AnalysisForm.ActiveRTMixFile.FileName))
            Else
                report.Append("【Missile】")
            End If
            report.AppendLine()
            If IsNothing(AppContext.AppContext.AnalysisForm.OutputFile) = 0 Then
                report.Append(String.Concat("【Ship】", AppContext.AppContext.AnalysisForm.OutputFile.FileName))
            Else
                report.Append("【Ship】")
            End If
            report.AppendLine()
            If IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile) = 0 Then
                report.Append(String.Concat("【Submarine】", AppContext.AppContext.AnalysisForm.ReferenceFile.FileName))
            Else
                report.Append("【Submarine】")
            End If
            report.AppendLine()
            If IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile) = 0 Then
                ' The label text for the procedure-file line comes from ResourceStrings, with one
                ' id used when a file is present and another when it is not.
                report.Append(String.Concat(ResourceStrings.GetString(220680), AppContext.AppContext.AnalysisForm.ProcedureFile.FileName))
            Else
                report.Append(ResourceStrings.GetString(220707))
            End If
            report.AppendLine()
            report.AppendLine()
            report.Append("【移动轨迹】")
            report.AppendLine()
            ' Exclusions is read as an array: each entry gives one "start-->end" line, and an
            ' empty array (upper bound -1) gives none.
            If IsNothing(AppSettings.Exclusions) = 0 Then
                Dim startText As String = ""
                Dim endText As String = ""
                Dim upper As Integer = AppSettings.Exclusions.GetUpperBound(0)
                For index = 0 To upper
                    startText = AppSettings.Exclusions(index).ExStart
                    endText = AppSettings.Exclusions(index).ExEnd
                    report.Append(String.Concat(startText, "-->", endText))
                    report.AppendLine()
                Next
            Else
                report.AppendLine()
            End If
            report.AppendLine()
            report.Append("【Ship】")
            report.AppendLine()
            report.AppendLine()
            ' Round(..., 1) keeps one decimal place, so a Ratio of 12.34 is written as 12.3.
            report.Append(String.Concat("Ship_最大速废", Round(CurveCalculations.Series.Ratio, 1)))
            report.AppendLine()
            report.Append(String.Concat("Ship_最大机动时闯 ", CurveCalculations.Series.Scale))
            report.AppendLine()
            report.Append(String.Concat("Ship_最大装载数目", CurveCalculations.Series.Interval))
            report.AppendLine()
            ' Each of these two lines picks one of two fixed labels by whether the option value is
            ' zero, and no number is appended.
            If AppSettings.ActiveOptions.IsEnabled = 0 Then
                report.Append("【Ship_不具有SAMM能愚")
            Else
                report.Append("【Ship_具有SAMM能愚")
            End If
            report.AppendLine()
            If AppSettings.DisplayOptions.ShowFooter = 0 Then
                report.Append("【Ship_不具有ASSM能愚")
            Else
                report.Append("【Ship_具有ASSM能愚")
            End If
            report.AppendLine()
            report.AppendLine()
            report.Append(String.Concat("Missile_SAMM_最大速屋", Round(CurveCalculations.Limits.UpperLimit, 1)))
            report.AppendLine()
            report.Append(String.Concat("Missile_SAMM_最大射暐 ", AppSettings.ActiveOptions.MaxValue))
            report.AppendLine()
            ' Each flag pair is checked in three combinations; when both flags are True, none of
            ' them matches and only the line break below is written.
            If AppSettings.HasDepth = True And AppSettings.HasDepthOverride = False Then
                report.Append(String.Concat("【Missile_SAMM_最大机动深废", AppSettings.ActiveOptions.DepthValue))
            End If
            If AppSettings.HasDepth = False And AppSettings.HasDepthOverride = True Then
                report.Append(String.Concat("【Missile_SAMM_最大深废【导偁Missile损凡", AppSettings.ActiveOptions.DepthValue))
            End If
            If AppSettings.HasDepth = False And AppSettings.HasDepthOverride = False Then
                report.Append("【Missile_SAMM_最大深废【导偁Missile损凡")
            End If
            report.AppendLine()
            If AppSettings.HasRange = True And AppSettings.HasRangeOverride = False Then
                report.Append(String.Concat("【Missile_SAMM_最大搜寻半径", AppSettings.ActiveOptions.RangeValue))
            End If
            If AppSettings.HasRange = False And AppSettings.HasRangeOverride = True Then
                report.Append(String.Concat("【Missile_SAMM_最大搜寻半径", AppSettings.ActiveOptions.RangeValue))
            End If
            If AppSettings.HasRange = False And AppSettings.HasRangeOverride = False Then
                report.Append("【Missile_SAMM_最大洢孤氡径【导偁Missile损凡")
            End If
            report.AppendLine()
            report.Append(String.Concat("Missile_SAMM mach", Round(CurveCalculations.Limits.LowerLimit, 1)))
            report.AppendLine()
            report.Append(String.Concat("Missile_SAMM 抡 ", AppSettings.ActiveOptions.RatioValue))
            report.AppendLine()
            If AppSettings.HasLoad = True And AppSettings.HasLoadOverride = False Then
                report.Append(String.Concat("【Missile_SAMM_最大机动载系", AppSettings.ActiveOptions.LoadValue))
            End If
            If AppSettings.HasLoad = False And AppSettings.HasLoadOverride = True Then
                report.Append(String.Concat("【Missile_SAMM_最大机动载人】", AppSettings.ActiveOptions.LoadValue))
            End If
            If AppSettings.HasLoad = False And AppSettings.HasLoadOverride = False Then
                report.Append("【Missile_SAMM_最大机动载人应败偁")
            End If
            report.AppendLine()
            If AppSettings.HasCount = True And AppSettings.HasCountOverride = False Then
                report.Append(String.Concat("【Missile_SAMM_最大攻击融目】", AppSettings.ActiveOptions.CountValue))
            End If
            If AppSettings.HasCount = False And AppSettings.HasCountOverride = True Then
                report.Append(String.Concat("【Missile_SAMM_最大攻击融目】", AppSettings.ActiveOptions.CountValue))
            End If
            If AppSettings.HasCount = False And AppSettings.HasCountOverride = False Then
                report.Append("【Missile_SAMM_最大攻击对象数目应答制")
            End If
            report.AppendLine()
            report.AppendLine()
            report.Append(String.Concat("Ship_经度", CurveCalculations.Series.Length))
            report.AppendLine()
            report.Append(String.Concat("Ship_纬度", CurveCalculations.Series.Offset))
            report.AppendLine()
            report.AppendLine()
            report.Append(String.Concat("【Ship_运动速度】", CurveCalculations.Series.Index))
            report.AppendLine()
            report.Append(String.Concat("【Ship_运动方向】", CurveCalculations.Series.Ratio))
            report.AppendLine()
            report.AppendLine()
            ' The sums start at 0.0, so a series that is Nothing contributes 0 instead of failing
            ' in Sum().
            Dim secondarySum As Double = 0.0
            Dim weightsSum As Double = 0.0
            Dim marginsSum As Double = 0.0
            Dim samplesSum As Double = 0.0
            Dim readingsSum As Double = 0.0
            Dim ticksSum As Double = 0.0
            Dim spareSum As Double = 0.0
            If IsNothing(CurveCalculations.Series.Secondary) = False Then
                secondarySum = CurveCalculations.Series.Secondary.Sum()
            End If
            If IsNothing(CurveCalculations.Series.Weights) = False Then
                weightsSum = CurveCalculations.Series.Weights.Sum()
            End If
            If IsNothing(CurveCalculations.Series.Margins) = False Then
                marginsSum = CurveCalculations.Series.Margins.Sum()
            End If
            If IsNothing(CurveCalculations.Series.Samples) = False Then
                samplesSum = CurveCalculations.Series.Samples.Sum()
            End If
            If IsNothing(CurveCalculations.Series.Readings) = False Then
                readingsSum = CurveCalculations.Series.Readings.Sum()
            End If
            If IsNothing(CurveCalculations.Series.Ticks) = False Then
                ticksSum = CurveCalculations.Series.Ticks.Sum()
            End If
            ' The summary line has six sums when Secondary exists and four otherwise, which is the
            ' same split the row layout below uses.
            If IsNothing(CurveCalculations.Series.Secondary) = False Then
                report.Append(String.Concat("【Ship_诱偔[target[当前[标数目", secondarySum, vbTab, weightsSum, vbTab, marginsSum, vbTab, samplesSum, vbTab, readingsSum, vbTab, ticksSum))
            Else
                report.Append(String.Concat("【Ship_诱偔[target[当前[标数目", marginsSum, vbTab, samplesSum, vbTab, readingsSum, vbTab, ticksSum))
            End If
            report.AppendLine()
            report.AppendLine()
            report.Append("【Missile_Ship_Ship_targets_仗送时间】")
            report.AppendLine()
            Dim lastIndex As Integer
            ' The row loop runs up to the larger of Series.Length and Series.Index, both
            ' inclusive.
            If CurveCalculations.Series.Length > CurveCalculations.Series.Index Then
                lastIndex = CurveCalculations.Series.Length
            Else
                lastIndex = CurveCalculations.Series.Index
            End If
            ' Only every sixth row is written: with lastIndex 13, rows 0, 6 and 12 appear.
            For row = 0 To lastIndex Step 6
                With CurveCalculations.Series
                    Dim line As String
                    ' Without Secondary a row has 8 columns; with it, Primary, Secondary and
                    ' Weights are added for 11. This matches the choice of sums above; a column
                    ' whose series the sums find Nothing is left empty.
                    If IsNothing(CurveCalculations.Series.Secondary) Then
                        line = String.Concat(.Amounts(row), vbTab, .Baselines(row), vbTab, .Margins?(row), vbTab, .Samples?(row), vbTab, .Readings?(row), vbTab, .Levels(row), vbTab, .Ticks?(row), vbTab, .Timestamps(row))
                    Else
                        line = String.Concat(.Amounts(row), vbTab, .Primary(row), vbTab, .Secondary(row), vbTab, .Weights?(row), vbTab, .Baselines(row), vbTab, .Margins?(row), vbTab, .Samples?(row), vbTab, .Readings?(row), vbTab, .Levels(row), vbTab, .Ticks?(row), vbTab, .Timestamps(row))
                    End If
                    report.Append(line)
                    report.AppendLine()
                End With
            Next
            Try
                ' WriteAllText creates or replaces ZZZ.txt in the startup folder, so each call
                ' keeps only the latest report.
                System.IO.File.WriteAllText(String.Concat(Application.StartupPath, "\ZZZ.txt"), report.ToString)
            Catch ex As System.Exception
                ' Every exception from the write is caught and dropped, so a failed write leaves
                ' no report file and raises no error to the caller.
                If TypeOf ex Is System.IO.IOException Then
                    '如果文件已经打开，会抛IO Exception.
                End If
            Finally
                ' The Finally block clears the builder whether or not the write succeeded.
                report = Nothing
            End Try
        End If

    End Sub

End Module
