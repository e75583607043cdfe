' Reads and writes a pair of numbers stored beside a given file. Both readers build a companion
' INI path the same way: they trim the given path with offsets from ResourceData and append a
' suffix from ResourceStrings. Each then parses one key from the section that
' SettingsStore.SetSampleValue writes to. WriteResultLog writes the pair as plain text lines and
' asks before creating a missing folder unless batch mode is on. SaveCalibrationPair stores the
' pair into an existing file through SettingsStore.
Imports System.Globalization
Imports System.IO

Public Module ResultFileIO
    Public Function ReadFirstValueFromFile(ByVal filePath As String, ByRef found As Boolean) As Double
        Dim result As Double = 0
        ' Substring throws if the ResourceData offsets exceed the path length, so callers must
        ' pass a path long enough for them.
        Dim basePath As String = filePath.Substring(ResourceData.ReadInt32(143616), filePath.Length - ResourceData.ReadInt32(143620))
        found = False
        Dim iniPath As String = basePath & ResourceStrings.GetString(139536)
        If File.Exists(iniPath) = False Then
            found = False
        Else
            ' found means only that the file exists; a missing or unparsable key still returns 0,
            ' because TryParse sets val to 0 on failure.
            found = True
            Dim ini As IniFile = New IniFile(iniPath)
            Dim val As Double = 0
            Dim text As String = ini.ReadString(ResourceStrings.GetString(194380), ResourceStrings.GetString(194594), "")
            ' The invariant culture with NumberStyles.Any means "1,234.5" reads as 1234.5 on every
            ' locale.
            Dim parsed As Boolean = Double.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, val)
            ini = Nothing
            result = val
        End If
        Return result
    End Function

    Public Function ReadSecondValueFromFile(ByVal filePath As String, ByRef found As Boolean) As Double
        Dim result As Double = 0
        ' Same derivation as the first reader with its own offset pair; the suffix and section are
        ' shared and only the key differs.
        Dim basePath As String = filePath.Substring(ResourceData.ReadInt32(143652), filePath.Length - ResourceData.ReadInt32(143656))
        found = False
        Dim iniPath As String = basePath & ResourceStrings.GetString(139536)
        If File.Exists(iniPath) = False Then
            found = False
        Else
            found = True
            Dim ini As IniFile = New IniFile(iniPath)
            Dim val As Double = 0
            Dim text As String = ini.ReadString(ResourceStrings.GetString(194380), ResourceStrings.GetString(194611), "")
            Double.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, val)
            ini = Nothing
            result = val
        End If
        Return result
    End Function

    Public Sub WriteResultLog(ByVal filePath As String, ByVal firstValue As Double, ByVal secondValue As Double)
        If IsNothing(filePath) Then Return
        If filePath.Length = 0 Then Return
        If GeneralHelpers.IsExistingDirectoryPath(filePath) = CBool(ResourceData.ReadInt32(143692)) Then Return
        Dim folder As String = Path.GetDirectoryName(filePath)
        ' When the folder is missing and IsBatchMode is set, nothing is written and no prompt is shown.
        If Directory.Exists(folder) = False And AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode Then
        Else
            Dim logPath As String
            ' In interactive mode the user confirms creation first; the button set and the answer
            ' that cancels both come from ResourceData.
            If Directory.Exists(folder) = False And AppContext.AppContext.AnalysisForm.BaselineView.IsBatchMode = False Then
                Dim answer As DialogResult = MessageBox.Show(ResourceStrings.GetString(194630) & folder & ResourceStrings.GetString(134054), AppContext.AppContext.AnalysisForm.ApplicationTitle, CType(ResourceData.ReadInt32(143708), MessageBoxButtons))
                If CInt(answer) = ResourceData.ReadInt32(143712) Then Return
                Try
                    ' Any creation failure is shown in a message box and ends the call without
                    ' writing and without throwing.
                    Dim created As DirectoryInfo = Directory.CreateDirectory(folder)
                Catch ex As Exception
                    Dim failed As DialogResult = MessageBox.Show(ResourceStrings.GetString(134129), AppContext.AppContext.AnalysisForm.ApplicationTitle, CType(ResourceData.ReadInt32(143716), MessageBoxButtons), CType(ResourceData.ReadInt32(143720), MessageBoxIcon))
                    Return
                End Try
            End If
            ' The path is upper-cased before Replace, so the searched text must match in upper
            ' case; the replacement is the same suffix the readers append.
            logPath = filePath.ToUpper().Replace(ResourceStrings.GetString(68546), ResourceStrings.GetString(139536))
            ' FileMode comes from ResourceData, so how an existing file at logPath is treated is
            ' set there.
            Using writer As StreamWriter = New StreamWriter(File.Open(logPath, CType(ResourceData.ReadInt32(143724), FileMode)))
                writer.WriteLine(ResourceStrings.GetString(194866))
                writer.WriteLine(ResourceStrings.GetString(194891) & firstValue.ToString(CultureInfo.InvariantCulture))
                writer.WriteLine(ResourceStrings.GetString(194910) & secondValue.ToString(CultureInfo.InvariantCulture))
                writer.Close()
            End Using
        End If
    End Sub

    Public Sub SaveCalibrationPair(ByVal filePath As String, ByVal firstValue As Double, ByVal secondValue As Double, ByRef IS_UPDATED As Boolean)
        IS_UPDATED = False
        If File.Exists(filePath) = False Then
        Else
            Dim ini As IniFile = New IniFile(filePath)
            SettingsStore.SetSampleValue(CType(ResourceData.ReadInt32(143736), SettingsStore.SampleField), firstValue.ToString(CultureInfo.InvariantCulture), IS_UPDATED, ini)
            If IS_UPDATED = False Then
                ini = Nothing
            Else
                ' The second write runs only after the first reports success, so IS_UPDATED ends
                ' True only when both values were written; both are formatted with the invariant
                ' culture the readers parse with.
                SettingsStore.SetSampleValue(CType(ResourceData.ReadInt32(143744), SettingsStore.SampleField), secondValue.ToString(CultureInfo.InvariantCulture), IS_UPDATED, ini)
                If IS_UPDATED = False Then
                    ini = Nothing
                Else
                    ini = Nothing
                    IS_UPDATED = True
                End If
            End If
        End If
    End Sub
End Module
