' Writes three plain-text logs under the application directory: a detailed crash report, a debug
' log and a trace log. Each log has an on/off level stored in an IniFile keyed by the analysis
' form's active title. Each writer checks its level, makes sure the folder exists, renames the
' current file aside when a size test against a stored limit passes, and appends text built in a
' StringBuilder with File.AppendText. The debug and trace writers pass their own write failures to
' WriteCrashReport, which reports its own failure in a message box, so the chain stops there. Only
' the debug level is cached in a field, filled by LoadDebugLogEnabled; the other settings are read
' from the IniFile on every access.
Imports SDFileLib

Module LogWriter
    ''' <summary>
    ''' Cached debug switch. DebugLogLevel's getter returns it and WriteDebugLog tests it, so until
    ''' LoadDebugLogEnabled runs it holds Byte's default of 0, and writing DebugLogLevel alone does
    ''' not change it.
    ''' </summary>
    Private gDebugLog_Allowed As Byte
    ''' <summary>
    ''' The Options dialog's message, trace and error logging boxes: the b names take the saved
    ''' check states, the g_Connection names the ones it shows (above 0 is on). Message logging is
    ''' the debug log, whose cached switch is read again once it is saved.
    ''' </summary>
    Public Property bMessageLogging As Byte
        Get
            Return DebugLogLevel
        End Get
        Set(ByVal value As Byte)
            DebugLogLevel = value
            LoadDebugLogEnabled()
        End Set
    End Property
    ''' <summary>
    ''' Unlike bMessageLogging, no reload follows the write, because TraceLogLevel's getter reads
    ''' the IniFile directly and sees the new value on the next read.
    ''' </summary>
    Public Property bTraceLogging As Byte
        Get
            Return TraceLogLevel
        End Get
        Set(ByVal value As Byte)
            TraceLogLevel = value
        End Set
    End Property
    ''' <summary>
    ''' Same pass-through as the trace box; ErrorLogLevel reads the IniFile each time, so there is
    ''' no cache to refresh.
    ''' </summary>
    Public Property bErrorLogging As Byte
        Get
            Return ErrorLogLevel
        End Get
        Set(ByVal value As Byte)
            ErrorLogLevel = value
        End Set
    End Property
    ''' <summary>
    ''' Whether the database server of the logs was reported unavailable, which has the Options
    ''' dialog force the logging switches. The logs here are files and no server is reported, so
    ''' never.
    ''' </summary>
    Public ReadOnly Property SQL_IsSQLServerUnavailable As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' The three g_Connection properties are aliases of the b properties, so both sets of names
    ''' read and write the same stored settings, and a message write through either one reloads the
    ''' debug cache.
    ''' </summary>
    Public Property g_Connection_Message_Logging As Byte
        Get
            Return bMessageLogging
        End Get
        Set(ByVal value As Byte)
            bMessageLogging = value
        End Set
    End Property
    Public Property g_Connection_Trace_Logging As Byte
        Get
            Return bTraceLogging
        End Get
        Set(ByVal value As Byte)
            bTraceLogging = value
        End Set
    End Property
    Public Property g_Connection_Error_Logging As Byte
        Get
            Return bErrorLogging
        End Get
        Set(ByVal value As Byte)
            bErrorLogging = value
        End Set
    End Property
    ''' <summary>
    ''' The three paths are fixed once, when the module is first used, by joining the application
    ''' directory with stored resource strings; later changes to that directory are not picked up.
    ''' </summary>
    Private ErrLogPath As String = AppContext.AppInfo.Info.DirectoryPath + ResourceStrings.GetString(190251)
    Private DebugLogPath As String = AppContext.AppInfo.Info.DirectoryPath + ResourceStrings.GetString(190325)
    Private TraceLogPath As String = AppContext.AppInfo.Info.DirectoryPath + ResourceStrings.GetString(190288)

    ''' <summary>
    ''' Each access opens a new IniFile for the AnalysisForm's active title and looks up a
    ''' SettingsStore.LogSetting chosen by a stored resource number, so the value follows whichever
    ''' title is active at that moment.
    ''' </summary>
    Public Property ErrorLogLevel() As Byte
        Get
            Dim e As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            Return SettingsStore.GetLogByte(CType(ResourceData.ReadInt32(146316), SettingsStore.LogSetting), e)
        End Get
        Set(ByVal value As Byte)
            Dim o As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            ' The byte is stored in its text form via CStr, and the getter reads it back through
            ' GetLogByte.
            SettingsStore.SetLogValue(CType(ResourceData.ReadInt32(146320), SettingsStore.LogSetting), CStr(value), o)
            o = Nothing
        End Set
    End Property
    ''' <summary>
    ''' Size limit for the error log, read fresh from the IniFile on each use; WriteCrashReport
    ''' compares the current file length with it to decide whether to rotate.
    ''' </summary>
    Private ReadOnly Property gMaxErrLogSize() As Long
        Get
            Dim e As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            Return SettingsStore.GetLogLong(CType(ResourceData.ReadInt32(146324), SettingsStore.LogSetting), e)
        End Get
    End Property
    ''' <summary>
    ''' The getter and setter use different stores: reading returns the cached gDebugLog_Allowed,
    ''' while writing goes only to the IniFile. LoadDebugLogEnabled must run afterwards, as
    ''' bMessageLogging's setter does, before readers and WriteDebugLog see the new value.
    ''' </summary>
    Public Property DebugLogLevel() As Byte
        Get
            Return gDebugLog_Allowed
        End Get
        Set(ByVal value As Byte)
            Dim o As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            SettingsStore.SetLogValue(CType(ResourceData.ReadInt32(146328), SettingsStore.LogSetting), CStr(value), o)
            o = Nothing
        End Set
    End Property
    ''' <summary>
    ''' Read twice per WriteDebugLog call when the log file exists, once in each half of the
    ''' rotation test, because VB's And evaluates both operands.
    ''' </summary>
    Private ReadOnly Property gMaxDebugLogSize() As Long
        Get
            Dim e As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            Return SettingsStore.GetLogLong(CType(ResourceData.ReadInt32(146332), SettingsStore.LogSetting), e)
        End Get
    End Property
    ''' <summary>
    ''' Read straight from the IniFile on each access, so WriteTraceLog sees a change made through
    ''' the setter on its next call without any reload step.
    ''' </summary>
    Public Property TraceLogLevel() As Byte
        Get
            Dim e As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            Return SettingsStore.GetLogByte(CType(ResourceData.ReadInt32(146336), SettingsStore.LogSetting), e)
        End Get
        Set(ByVal value As Byte)
            Dim o As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            SettingsStore.SetLogValue(CType(ResourceData.ReadInt32(146340), SettingsStore.LogSetting), CStr(value), o)
            o = Nothing
        End Set
    End Property
    ''' <summary>
    ''' Limit for the trace log; like the debug limit, it is used in two comparisons: the length
    ''' test and a test that it is above a stored number.
    ''' </summary>
    Private ReadOnly Property gMaxTraceLogSize() As Long
        Get
            Dim e As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
            Return SettingsStore.GetLogLong(CType(ResourceData.ReadInt32(146344), SettingsStore.LogSetting), e)
        End Get
    End Property

    ''' <summary>
    ''' Builds one report block with user, machine, memory, environment, application and open-file
    ''' details, followed by str, and appends it to the error log.
    ''' </summary>
    Public Sub WriteCrashReport(ByVal str As String, Optional ByVal e As UnhandledExceptionEventArgs = Nothing)
        ' The stored level is compared with a resource number; when they match, the method returns
        ' before touching the disk.
        If ErrorLogLevel = ResourceData.ReadInt32(146348) Then
            Exit Sub
        End If
        ' Folder creation and rotation run before the Try, so an exception from them goes to the
        ' caller instead of to the message box below.
        Dim dir As String = System.IO.Path.GetDirectoryName(ErrLogPath)
        ' Directory.Exists is turned into 1 or 0 and compared with a stored number;
        ' CreateDirectory runs only when they match, and it returns without error if the folder
        ' already exists.
        If If(System.IO.Directory.Exists(dir), 1, 0) = ResourceData.ReadInt32(146352) Then
            System.IO.Directory.CreateDirectory(dir)
        End If
        If System.IO.File.Exists(ErrLogPath) Then
            Dim v As IO.FileInfo = New IO.FileInfo(ErrLogPath)
            ' The length-below-limit test, as 1 or 0, is compared with a stored number. On a
            ' match, the file is renamed to its path plus a stored suffix plus the current time in
            ' a stored format, so the append below starts a new file. File.Move throws an
            ' IOException if a file with that name already exists.
            If If(v.Length < gMaxErrLogSize, 1, 0) = ResourceData.ReadInt32(146356) Then
                System.IO.File.Move(ErrLogPath, ErrLogPath + ResourceStrings.GetString(112476) + Format(Now, ResourceStrings.GetString(195476)))
            End If
        End If
        Try
            ' The whole report is built in memory and written in one call, so a failure while
            ' gathering details leaves the log file untouched.
            Dim log = New System.Text.StringBuilder
            log.AppendLine("")
            log.AppendLine(ResourceStrings.GetString(195505))
            log.AppendLine(Format(Now, ResourceStrings.GetString(195572)))
            log.AppendLine(ResourceStrings.GetString(20956))
            log.AppendLine(ResourceStrings.GetString(21049))
            log.AppendLine(ResourceStrings.GetString(20956))
            ' Two identities are recorded: Environment.UserName gives the bare user name, while
            ' WindowsIdentity.GetCurrent().Name gives the account name Windows reports for the
            ' running process.
            log.AppendLine(ResourceStrings.GetString(21058) + System.Environment.UserName)
            log.AppendLine(ResourceStrings.GetString(21099) + System.Security.Principal.WindowsIdentity.GetCurrent().Name)
            log.AppendLine("")
            log.AppendLine(ResourceStrings.GetString(20956))
            log.AppendLine(ResourceStrings.GetString(21140))
            log.AppendLine(ResourceStrings.GetString(20956))
            log.AppendLine(ResourceStrings.GetString(21058) + System.Environment.MachineName)
            log.AppendLine(ResourceStrings.GetString(21157) + CStr(System.Environment.ProcessorCount))
            log.AppendLine(ResourceStrings.GetString(21198) + AppContext.SystemInfo.Info.OSFullName)
            log.AppendLine(ResourceStrings.GetString(21239) + AppContext.SystemInfo.Info.OSPlatform)
            log.AppendLine(ResourceStrings.GetString(21280) + AppContext.SystemInfo.Info.OSVersion)
            log.AppendLine(ResourceStrings.GetString(21321) + System.Environment.OSVersion.ServicePack)
            log.AppendLine(ResourceStrings.GetString(21362) + CStr(System.Environment.Is64BitOperatingSystem))
            log.AppendLine(ResourceStrings.GetString(21403) + CStr(System.Environment.Is64BitProcess))
            log.AppendLine("")
            ' Memory figures are written as raw numbers through CStr, with no unit conversion.
            log.AppendLine(ResourceStrings.GetString(21444) + CStr(AppContext.SystemInfo.Info.TotalPhysicalMemory))
            log.AppendLine(ResourceStrings.GetString(21485) + CStr(AppContext.SystemInfo.Info.AvailablePhysicalMemory))
            log.AppendLine(ResourceStrings.GetString(21526) + CStr(AppContext.SystemInfo.Info.TotalVirtualMemory))
            log.AppendLine(ResourceStrings.GetString(21567) + CStr(AppContext.SystemInfo.Info.AvailableVirtualMemory))
            log.AppendLine(ResourceStrings.GetString(21608) + CStr(System.Environment.SystemPageSize))
            log.AppendLine(ResourceStrings.GetString(21649) + CStr(System.Environment.WorkingSet))
            log.AppendLine("")
            log.AppendLine(ResourceStrings.GetString(20956))
            log.AppendLine(ResourceStrings.GetString(21690))
            log.AppendLine(ResourceStrings.GetString(20956))
            log.AppendLine(ResourceStrings.GetString(21703) + AppContext.SystemInfo.Info.InstalledUICulture.DisplayName)
            log.AppendLine(ResourceStrings.GetString(21742) + System.Environment.SystemDirectory)
            log.AppendLine(ResourceStrings.GetString(21781) + System.Environment.CurrentDirectory)
            ' Environment.TickCount, the milliseconds since the system started, is divided by a
            ' stored double and rounded to a stored number of digits before being written.
            log.AppendLine(ResourceStrings.GetString(21820) + CStr(System.Math.Round(System.Environment.TickCount / ResourceData.ReadDouble(146360), ResourceData.ReadInt32(146368))))
            log.AppendLine("")
            log.AppendLine(ResourceStrings.GetString(21859) + System.Environment.CommandLine)
            log.AppendLine(ResourceStrings.GetString(21898) + CStr(System.Environment.ExitCode))
            log.AppendLine("")
            log.AppendLine(ResourceStrings.GetString(20956))
            log.AppendLine(ResourceStrings.GetString(21937))
            log.AppendLine(ResourceStrings.GetString(20956))
            log.AppendLine(ResourceStrings.GetString(21950) + AppContext.AppInfo.Info.AssemblyName)
            log.AppendLine(ResourceStrings.GetString(21989) + AppContext.AppInfo.Info.Version.ToString)
            ' Two versions are recorded: the assembly version from AppInfo and the file version
            ' read from the running executable's version resource.
            log.AppendLine(ResourceStrings.GetString(22028) + FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion)
            ' The text returned by TrialManager.BuildActiveBitList is written as given.
            log.AppendLine(ResourceStrings.GetString(22067) + TrialManager.BuildActiveBitList())
            ' Each Get...File helper returns Nothing when any link of its chain fails its check;
            ' the label is then written without a value, so the report has the same set of
            ' labelled lines whatever is loaded.
            Dim s As String = GetMainXFile()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(195617))
            Else
                log.AppendLine(ResourceStrings.GetString(195617) + s)
            End If
            s = Nothing

            s = GetBlankMainXFile()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(195656))
            Else
                log.AppendLine(ResourceStrings.GetString(195656) + s)
            End If
            s = Nothing

            s = GetMainTXFile()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(195695))
            Else
                log.AppendLine(ResourceStrings.GetString(195695) + s)
            End If
            s = Nothing

            s = GetSpectraFile()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(195734))
            Else
                log.AppendLine(ResourceStrings.GetString(195734) + s)
            End If
            s = Nothing

            s = GetRawF1File()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(195773))
            Else
                log.AppendLine(ResourceStrings.GetString(195773) + s)
            End If
            s = Nothing

            s = GetPercentileFile()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(195812))
            Else
                log.AppendLine(ResourceStrings.GetString(195812) + s)
            End If
            s = Nothing

            s = GetProcessingDefinitionFile()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(195851))
            Else
                log.AppendLine(ResourceStrings.GetString(195851) + s)
            End If
            s = Nothing

            s = GetRawMatFile()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(195890))
            Else
                log.AppendLine(ResourceStrings.GetString(195890) + s)
            End If
            s = Nothing

            s = GetESTDFile()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(195929))
            Else
                log.AppendLine(ResourceStrings.GetString(195929) + s)
            End If
            s = Nothing

            s = GetCalFile()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(195968))
            Else
                log.AppendLine(ResourceStrings.GetString(195968) + s)
            End If
            s = Nothing

            s = GetMainQFile()
            If IsNothing(s) Then
                log.AppendLine(ResourceStrings.GetString(196007))
            Else
                log.AppendLine(ResourceStrings.GetString(196007) + s)
            End If
            s = Nothing

            Dim f As String = GetMainFFile()
            If IsNothing(f) Then
                log.AppendLine(ResourceStrings.GetString(196046))
            Else
                log.AppendLine(ResourceStrings.GetString(196046) + f)
            End If
            ' The sample name is appended only when both ProcedureFile and its name pass the
            ' checks. Otherwise the label is written alone, as for the files above.
            If If(IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile), 1, 0) = ResourceData.ReadInt32(146372) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile.SampleName), 1, 0) = ResourceData.ReadInt32(146376) Then
                    log.AppendLine(ResourceStrings.GetString(196085) + AppContext.AppContext.AnalysisForm.ProcedureFile.SampleName)
                Else
                    log.AppendLine(ResourceStrings.GetString(196085))
                End If
            Else
                log.AppendLine(ResourceStrings.GetString(196085))
            End If

            ' The message passed in comes last, after a heading framed by separator lines, and is
            ' followed by a blank line that separates this report from the next one appended.
            log.AppendLine(ResourceStrings.GetString(20956))
            log.AppendLine(ResourceStrings.GetString(196124))
            log.AppendLine(ResourceStrings.GetString(20956))
            log.AppendLine(str)
            log.AppendLine("")

            ' File.AppendText creates the log when it is missing, including right after a
            ' rotation, and the Using block closes the writer even if Write fails.
            Using sw As IO.StreamWriter = IO.File.AppendText(ErrLogPath)
                sw.Write(log)
            End Using
            log = Nothing

        Catch ex As Exception
            ' A failure while building or writing the report is shown to the user together with
            ' the log path, using buttons and an icon chosen by stored numbers. The failure is not
            ' logged, so the debug and trace writers that call this method do not loop.
            AppContext.AppContext.AnalysisForm.ShowMessage(ResourceStrings.GetString(196147) + ErrLogPath, CType(ResourceData.ReadInt32(146380), MessageBoxButtons), CType(ResourceData.ReadInt32(146384), MessageBoxIcon))
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Returns the FileName of Host.CurrProc, checking AnalysisForm, Host, CurrProc and FileName in
    ''' turn. Each IsNothing result, as 1 or 0, is compared with a stored number, and the walk
    ''' returns Nothing at the first mismatch.
    ''' </summary>
    Private Function GetMainXFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146388) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.Host), 1, 0) = ResourceData.ReadInt32(146392) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc), 1, 0) = ResourceData.ReadInt32(146396) Then
                    If If(IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName), 1, 0) = ResourceData.ReadInt32(146400) Then
                        Return AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same chain as GetMainXFile, one step deeper, ending at the FileName of CurrProc.BlankObj.
    ''' </summary>
    Private Function GetBlankMainXFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146404) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.Host), 1, 0) = ResourceData.ReadInt32(146408) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc), 1, 0) = ResourceData.ReadInt32(146412) Then
                    If If(IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc.BlankObj), 1, 0) = ResourceData.ReadInt32(146416) Then
                        If If(IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc.BlankObj.FileName), 1, 0) = ResourceData.ReadInt32(146420) Then
                            Return AppContext.AppContext.AnalysisForm.Host.CurrProc.BlankObj.FileName
                        End If
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads AnalysisForm.ReferenceFile.FileName through the same step-by-step checks.
    ''' </summary>
    Private Function GetMainTXFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146424) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile), 1, 0) = ResourceData.ReadInt32(146428) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.ReferenceFile.FileName), 1, 0) = ResourceData.ReadInt32(146432) Then
                    Return AppContext.AppContext.AnalysisForm.ReferenceFile.FileName
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads AnalysisForm.TargetFile.FileName through the same step-by-step checks.
    ''' </summary>
    Private Function GetSpectraFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146436) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.TargetFile), 1, 0) = ResourceData.ReadInt32(146440) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.TargetFile.FileName), 1, 0) = ResourceData.ReadInt32(146444) Then
                    Return AppContext.AppContext.AnalysisForm.TargetFile.FileName
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads AnalysisForm.ProcedureFile.FileName, the same object the sample-name block in the
    ''' report reads.
    ''' </summary>
    Private Function GetMainFFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146448) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile), 1, 0) = ResourceData.ReadInt32(146452) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.ProcedureFile.FileName), 1, 0) = ResourceData.ReadInt32(146456) Then
                    Return AppContext.AppContext.AnalysisForm.ProcedureFile.FileName
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads one entry of CurrProc.RTMixFiles at an index given by a stored number, and only after
    ''' RTMixCount is above another stored number.
    ''' </summary>
    Private Function GetRawF1File() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146460) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.Host), 1, 0) = ResourceData.ReadInt32(146464) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc), 1, 0) = ResourceData.ReadInt32(146468) Then
                    If AppContext.AppContext.AnalysisForm.Host.CurrProc.RTMixCount > ResourceData.ReadInt32(146472) Then
                        ' The entry returned by Get_Item is cast to FileObj with CType; a value of
                        ' another type makes CType throw, and WriteCrashReport's Catch turns that
                        ' into the message box.
                        Dim F1 As FileObj = CType(AppContext.AppContext.AnalysisForm.Host.CurrProc.RTMixFiles.Get_Item(ResourceData.ReadInt32(146476)), FileObj)
                        If If(IsNothing(F1), 1, 0) = ResourceData.ReadInt32(146480) Then
                            If If(IsNothing(F1.FileName), 1, 0) = ResourceData.ReadInt32(146484) Then
                                ' F1 is cleared on every exit path, so the name is first copied
                                ' into a local and can still be returned.
                                Dim fileName As String = F1.FileName
                                F1 = Nothing
                                Return fileName
                            End If
                            F1 = Nothing
                        End If
                        F1 = Nothing
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads AnalysisForm.ActiveRTMixFile.FileName through the same step-by-step checks.
    ''' </summary>
    Private Function GetPercentileFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146488) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.ActiveRTMixFile), 1, 0) = ResourceData.ReadInt32(146492) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.ActiveRTMixFile.FileName), 1, 0) = ResourceData.ReadInt32(146496) Then
                    Return AppContext.AppContext.AnalysisForm.ActiveRTMixFile.FileName
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads AnalysisForm.NewRTMixFile.FileName through the same step-by-step checks.
    ''' </summary>
    Private Function GetProcessingDefinitionFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146500) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.NewRTMixFile), 1, 0) = ResourceData.ReadInt32(146504) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.NewRTMixFile.FileName), 1, 0) = ResourceData.ReadInt32(146508) Then
                    Return AppContext.AppContext.AnalysisForm.NewRTMixFile.FileName
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads AnalysisForm.ResultFile.FileName through the same step-by-step checks.
    ''' </summary>
    Private Function GetRawMatFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146512) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.ResultFile), 1, 0) = ResourceData.ReadInt32(146516) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.ResultFile.FileName), 1, 0) = ResourceData.ReadInt32(146520) Then
                    Return AppContext.AppContext.AnalysisForm.ResultFile.FileName
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Walks to Host.CurrProc.ESTDObj and returns its FileName, with one check for each link.
    ''' </summary>
    Private Function GetESTDFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146524) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.Host), 1, 0) = ResourceData.ReadInt32(146528) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc), 1, 0) = ResourceData.ReadInt32(146532) Then
                    If If(IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc.ESTDObj), 1, 0) = ResourceData.ReadInt32(146536) Then
                        If If(IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc.ESTDObj.FileName), 1, 0) = ResourceData.ReadInt32(146540) Then
                            Return AppContext.AppContext.AnalysisForm.Host.CurrProc.ESTDObj.FileName
                        End If
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads AnalysisForm.OutputFile.FileName through the same step-by-step checks.
    ''' </summary>
    Private Function GetCalFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146544) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.OutputFile), 1, 0) = ResourceData.ReadInt32(146548) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.OutputFile.FileName), 1, 0) = ResourceData.ReadInt32(146552) Then
                    Return AppContext.AppContext.AnalysisForm.OutputFile.FileName
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads AnalysisForm.LogFile.FileName through the same step-by-step checks.
    ''' </summary>
    Private Function GetMainQFile() As String
        If If(IsNothing(AppContext.AppContext.AnalysisForm), 1, 0) = ResourceData.ReadInt32(146556) Then
            If If(IsNothing(AppContext.AppContext.AnalysisForm.LogFile), 1, 0) = ResourceData.ReadInt32(146560) Then
                If If(IsNothing(AppContext.AppContext.AnalysisForm.LogFile.FileName), 1, 0) = ResourceData.ReadInt32(146564) Then
                    Return AppContext.AppContext.AnalysisForm.LogFile.FileName
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Appends one line holding str to the debug log. When Timestamp is True, the line starts with
    ''' the current time in a stored format and a stored separator. Directory and rotation handling
    ''' match the crash report, with one extra rotation condition.
    ''' </summary>
    Public Sub WriteDebugLog(ByVal str As String, ByVal Timestamp As Boolean)
        ' The test uses the cached gDebugLog_Allowed. A setting changed in the IniFile by other
        ' means is ignored until LoadDebugLogEnabled runs again.
        If DebugLogLevel = ResourceData.ReadInt32(146568) Then
            Exit Sub
        End If
        Dim dir As String = System.IO.Path.GetDirectoryName(DebugLogPath)
        If If(System.IO.Directory.Exists(dir), 1, 0) = ResourceData.ReadInt32(146572) Then
            Dim I As IO.DirectoryInfo = System.IO.Directory.CreateDirectory(dir)
        End If
        Dim log As System.Text.StringBuilder
        If System.IO.File.Exists(DebugLogPath) Then
            Dim v As IO.FileInfo = New IO.FileInfo(DebugLogPath)
            ' Unlike the error log, rotation here also needs gMaxDebugLogSize to be above a stored
            ' number, so a limit at or below that number lets the file keep growing without
            ' rotation.
            If If(v.Length < gMaxDebugLogSize, 1, 0) = ResourceData.ReadInt32(146576) And gMaxDebugLogSize > ResourceData.ReadInt32(146580) Then
                ' The rename uses the same pattern as the error log: path, stored suffix, then the
                ' time in a stored format. This happens outside the Try, so a File.Move exception
                ' here reaches the caller.
                System.IO.File.Move(DebugLogPath, DebugLogPath + ResourceStrings.GetString(112476) + Format(Now, ResourceStrings.GetString(195476)))
            End If
        End If
        log = New System.Text.StringBuilder
        ' With Timestamp True and str "start", the line holds the formatted time, the stored
        ' separator, then "start"; with False, only "start" is written. AppendLine adds one line
        ' ending per call.
        If Timestamp Then
            log.AppendLine(Format(Now, ResourceStrings.GetString(195572)) + ResourceStrings.GetString(131330) + str)
        Else
            log.AppendLine(str)
        End If
        Try
            Using sw As IO.StreamWriter = IO.File.AppendText(DebugLogPath)
                sw.Write(log)
            End Using
        Catch Ex As Exception
            ' A failed append is passed to the crash report with the exception text. That path
            ' writes a different file and shows a message box on its own failure, so the handling
            ' goes no deeper.
            WriteCrashReport(Ex.ToString)
        Finally
            log = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes gDebugLog_Allowed from the IniFile of the active title. bMessageLogging's setter
    ''' calls it after each save, and until it first runs, WriteDebugLog tests the field's default
    ''' of 0.
    ''' </summary>
    Public Sub LoadDebugLogEnabled()
        Dim e As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
        ' A fresh IniFile is opened on each call, so a value just saved by DebugLogLevel's setter
        ' is picked up.
        gDebugLog_Allowed = SettingsStore.GetLogByte(CType(ResourceData.ReadInt32(146584), SettingsStore.LogSetting), e)
        e = Nothing
    End Sub

    ''' <summary>
    ''' Appends a two-line entry to the trace log: the current time in a stored format, then str.
    ''' The level is read from the IniFile on each call, so no reload is needed after a change.
    ''' </summary>
    Public Sub WriteTraceLog(ByVal str As String)
        If TraceLogLevel = ResourceData.ReadInt32(146588) Then
            Exit Sub
        End If
        Dim dir As String = System.IO.Path.GetDirectoryName(TraceLogPath)
        If If(System.IO.Directory.Exists(dir), 1, 0) = ResourceData.ReadInt32(146592) Then
            Dim I As IO.DirectoryInfo = System.IO.Directory.CreateDirectory(dir)
        End If
        Dim log As System.Text.StringBuilder
        If System.IO.File.Exists(TraceLogPath) Then
            Dim v As IO.FileInfo = New IO.FileInfo(TraceLogPath)
            ' Same two-part rotation rule as the debug log: the length test must match a stored
            ' number, and gMaxTraceLogSize must be above another stored number.
            If If(v.Length < gMaxTraceLogSize, 1, 0) = ResourceData.ReadInt32(146596) And gMaxTraceLogSize > ResourceData.ReadInt32(146600) Then
                System.IO.File.Move(TraceLogPath, TraceLogPath + ResourceStrings.GetString(112476) + Format(Now, ResourceStrings.GetString(195476)))
            End If
        End If
        log = New System.Text.StringBuilder
        ' Unlike the debug log, the time is on its own line, so a multi-line str stays grouped
        ' beneath its timestamp.
        log.AppendLine(Format(Now, ResourceStrings.GetString(195572)))
        log.AppendLine(str)

        Try
            Using sw As IO.StreamWriter = IO.File.AppendText(TraceLogPath)
                sw.Write(log)
            End Using
        Catch Ex As Exception
            ' Write failures go to the crash report, as in the debug log; directory and rotation
            ' errors happen before the Try and reach the caller.
            WriteCrashReport(Ex.ToString)
        Finally
            log = Nothing
        End Try
    End Sub
End Module
