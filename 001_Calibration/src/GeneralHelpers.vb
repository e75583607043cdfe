' Gathers unrelated helpers for the program: placing dialogs, opening files in external viewers,
' saving chart images, moving array items, converting and formatting measured values, building
' output file names, and probing printers, the registry and folders. The Format* functions each
' read a decimal count from a format pattern through CountDecimals, then round through ScaleRound,
' UnscaleRound or a fixed factor, so a change to CountDecimals changes all of them. The timestamp
' and sequence-number file-name builders join their output from the module's SL, DOT, AMPERSAND,
' parenthesis and CSV constants. Helpers that report errors or inspect the current proc reach the
' analysis form through AppContext.AppContext.AnalysisForm, and logging goes through LogWriter.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO
Imports System.Drawing.Printing

Friend Module GeneralHelpers

    ' Pieces of paths and file names, and the registry keys that the checks below open.
    Public ReadOnly SL As String = Path.DirectorySeparatorChar
    Public Const DOT As String = "."
    Public Const CSV_EXTENSION As String = "csv"
    Public Const AMPERSAND As String = "&"
    Public Const PARENTHESIS_OPEN As String = "("
    Public Const PARENTHESIS_CLOSE As String = ")"
    ''' <summary>
    ''' Read once when the module is first used; IsBaseDirectoryMatch compares the running folder
    ''' against this prefix.
    ''' </summary>
    Public ReadOnly PROGRAM_FILES_PATH As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
    Public Const PROGRAM_CURRENTVERSIONAPPPATHS_MSACCESSEXE As String = "Software\Microsoft\Windows\CurrentVersion\App Paths\MSACCESS.EXE"
    Public Const CLASSES_ROOT_LOCALSETTINGS_MUICACHE_28_52C64B7E As String = "Local Settings\MuiCache\28\52C64B7E"

    ' Show a dialog window in the center of the parent form
    Public Sub CenterFormOver(ByVal Form_Parent As Form, ByVal Form_Dialog As Form, ByVal WindowStartPosition As FormStartPosition)
        Dim X As Long
        Dim Y As Long
        ' NOTE : The WindowStartPosition property needs to be set as "Manual" to
        '        avoid the default position selected by VB.NET
        Select Case WindowStartPosition
            Case FormStartPosition.CenterParent
                ' This Screen point relative to the current screen the form is displayed on
                X = Form_Parent.Left
                Y = Form_Parent.Top
                ' Offsets the parent's top-left corner by half the size difference; a parent at
                ' (100,100) sized 800x600 with a 400x200 dialog gives (300,300). The Double from
                ' the division is rounded into the Long, and a dialog larger than the parent gets
                ' a negative offset.
                X += (Form_Parent.Width - Form_Dialog.Width) / 2
                Y += (Form_Parent.Height - Form_Dialog.Height) / 2
                Form_Dialog.Location = New Point(X, Y)
                Form_Dialog.Show()
        End Select
    End Sub

    '
    ' Saves an image from a chart
    '
    Public Sub SaveChartImage(ByVal Chart1 As Chart, ByVal FilePath As String)
        ' Any failure while deleting, creating the folder or saving is caught and written to the
        ' trace log, so callers get no exception and no sign that the PNG was not written.
        Try
            If (LogWriter.DebugLogLevel = 1) Then
                LogWriter.WriteDebugLog(ISD.A.a_m_SAVE_IMAGE_F, False)
            End If
            ' Check if the file exists --- if so, remove it
            If (File.Exists(FilePath)) Then
                File.Delete(FilePath)
            End If
            ' Check if the image save directory exists, and if not, create it.
            Dim DirPath As String
            DirPath = Path.GetDirectoryName(FilePath)
            ' CreateDirectory builds every missing level of the folder path in one call.
            If (Directory.Exists(DirPath) = False) Then
                Dim dinfo As DirectoryInfo
                dinfo = Directory.CreateDirectory(DirPath)
            End If
            Chart1.SaveImage(FilePath, System.Drawing.Imaging.ImageFormat.Png)
        Catch ex As Exception
            If (LogWriter.DebugLogLevel = 1) Then
                LogWriter.WriteDebugLog(ISD.A.a_m_SAVE_IMAGE_F, False)
            End If
            LogWriter.WriteTraceLog(ISD.A.a_m_SAVE_IMAGE_F)
        End Try
    End Sub

    Public Sub ShrinkArray(Of T)(ByRef Dat As T(), ByVal i As Integer)
    End Sub

    Public Sub NoOpGeneric(Of T)()
    End Sub

    ' Call notepad
    Public Sub OpenFileInViewer(S As String)
        ' Null, empty or missing paths return quietly, with no message to the user.
        If String.IsNullOrEmpty(S) Then
            Exit Sub
        End If
        If Not File.Exists(S) Then
            Exit Sub
        End If

        ' Input a file of any format, and if it isn't a CSV, 
        ' start Notepad with it.
        Dim Extension As String = Path.GetExtension(S)
        ' The extension is upper-cased before the compare, so .csv, .CSV and .Csv are all skipped;
        ' other files go to Notepad.
        If String.Equals(Extension.ToUpper, ".CSV") Then
            Exit Sub
        End If
        Try
            ' The path is wrapped in double quotes so a path containing spaces reaches the viewer
            ' as one argument.
            Process.Start("notepad.exe", """" & S & """")
        Catch ex As Exception
            ' A launch failure is shown through the analysis form instead of being rethrown.
            Dim msg As String = "Failed : " & ex.Message
            AppContext.AppContext.AnalysisForm.ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Open the file in Internet Explorer
    Public Sub OpenFile(ByVal FilePath As String)
        If String.IsNullOrEmpty(FilePath) Then
            Exit Sub
        End If
        If Not File.Exists(FilePath) Then
            Exit Sub
        End If

        Try
            ' Same guards and quoting as OpenFileInViewer, but the file goes to Internet Explorer
            ' whatever its extension.
            Process.Start("iexplore.exe", """" & FilePath & """")
        Catch ex As Exception
            Dim msg As String = "Failed : " & ex.Message
            AppContext.AppContext.AnalysisForm.ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '
    ' Slide the element pointed to by the index of an array forward or backward.
    '
    Public Sub MoveArrayItem(ByRef DATA() As String, ByVal index As Integer, ByVal destination As Integer)
        ' Slide the data after the index
        Dim tmp As String
        ' Takes out the item at index, shifts the items between index and destination one place
        ' toward the gap, then stores the item at destination. {A,B,C,D} with index 1 and
        ' destination 3 becomes {A,C,D,B}; index 3 and destination 1 gives {A,D,B,C}. Both
        ' positions must lie inside the array.
        tmp = DATA(index)
        DATA(index) = Nothing
        If (destination > index) Then
            For i As Integer = index To destination - 1
                DATA(i) = DATA(i + 1)
            Next
            DATA(destination) = tmp
        ElseIf (destination < index) Then
            For i As Integer = index To destination + 1 Step -1
                DATA(i) = DATA(i - 1)
            Next
            DATA(destination) = tmp
        End If
    End Sub

    ''' <summary>
    ''' Inverse of ScaleRound: subtracts 32, divides by 1.8 and rounds to r decimals, so 212 gives
    ''' 100 and 68 gives 20.
    ''' </summary>
    Public Function UnscaleRound(ByVal m As Double, ByVal r As Integer) As Double
        If (IsNumeric(m) = True) Then
            Return Math.Round((m - 32) / 1.8, r)
        End If
        Return Double.NaN
    End Function
    ''' <summary>
    ''' Multiplies by 1.8, adds 32 and rounds to r decimals; 20 with r = 1 gives 68. Math.Round
    ''' rounds midpoints to the even digit by default.
    ''' </summary>
    Public Function ScaleRound(ByVal m As Double, ByVal r As Integer) As Double
        If (IsNumeric(m) = True) Then
            Return Math.Round(m * 1.8 + 32, r)
        End If
        Return Double.NaN
    End Function
    ''' <summary>
    ''' Returns Nothing for a null or empty format or a NaN value. The decimals counted in format
    ''' set the precision, less one after scaling: m = 20 with "0.00" gives n = 2, ScaleRound(20, 1)
    ''' = 68 and the text "68.0". A format without a '.' gives a whole number in default ToString
    ''' form.
    ''' </summary>
    Public Function FormatScaled(ByVal m As Double, ByVal format As String) As String
        If (IsNothing(format)) Then
            Return Nothing
        End If
        If (format.Length = 0) Then
            Return Nothing
        End If
        If (Double.IsNaN(m)) Then
            Return Nothing
        End If
        Dim r As Double
        Dim n As Integer = CountDecimals(format)
        If (n > 0) Then
            r = ScaleRound(m, n - 1)
            Return r.ToString("f" & (n - 1))
        Else
            r = ScaleRound(m, 0)
            Return r.ToString
        End If
    End Function
    ''' <summary>
    ''' Mirror of FormatScaled that shows one more decimal than the format has: f = 68 with "0.0"
    ''' gives n = 1, UnscaleRound(68, 2) = 20, printed as "20.00".
    ''' </summary>
    Public Function FormatUnscaled(ByVal f As Double, ByVal format As String) As String
        If (IsNothing(format)) Then
            Return Nothing
        End If
        If (format.Length = 0) Then
            Return Nothing
        End If
        If Double.IsNaN(f) Then
            Return Nothing
        End If
        Dim r As Double
        Dim n As Integer = CountDecimals(format)
        If (n > 0) Then
            r = UnscaleRound(f, n + 1)
            Return r.ToString("f" & (n + 1))
        Else
            r = UnscaleRound(f, 0)
            Return r.ToString
        End If
    End Function
    ''' <summary>
    ''' Multiplies by the fixed factor 1852 and, like FormatScaled, prints one decimal fewer than
    ''' the format has; m = 0.5 with "0.00" gives 926 at one place, "926.0".
    ''' </summary>
    Public Function FormatPercent(ByVal m As Double, ByVal format As String) As String
        If (IsNothing(format)) Then
            Return Nothing
        End If
        If (format.Length = 0) Then
            Return Nothing
        End If
        If Double.IsNaN(m) Then
            Return Nothing
        End If
        Dim r As Double
        Dim n As Integer = CountDecimals(format)
        If (n > 0) Then
            r = Math.Round(m * 1852, n - 1)
            Return r.ToString("f" & (n - 1))
        Else
            r = Math.Round(m * 1852, 0)
            Return r.ToString
        End If
    End Function
    ''' <summary>
    ''' Divides by the same 1852 factor and always prints one decimal more than the format has, even
    ''' when it has none: m = 1852 with "0" gives n = 0 and the text "1.0".
    ''' </summary>
    Public Function FormatPerUnit(ByVal m As Double, ByVal format As String) As String
        If (IsNothing(format)) Then
            Return Nothing
        End If
        If (format.Length = 0) Then
            Return Nothing
        End If
        If Double.IsNaN(m) Then
            Return Nothing
        End If
        Dim r As Double
        Dim n As Integer = CountDecimals(format)
        r = Math.Round(m / 1852, n + 1)
        Return r.ToString("f" & (n + 1))
    End Function

    Public Function GetUnusedText(ByVal Filename As String) As String

    End Function

    Public Function GetUnusedTextAlt(ByVal Filename As String) As String

    End Function

    ' Append a suffix into the filename
    Public Function AppendSuffixToPath(ByVal Filename As String, ByVal SufFix As String) As String
        ' refer to the path and file and extension
        If (IsNothing(Filename)) Then
            Return Nothing
        End If
        If (IsNothing(SufFix)) Then
            Return Nothing
        End If
        ' A missing leading dot is added, so "csv" and ".csv" give the same result.
        If (Left(SufFix, 1) <> DOT) Then
            SufFix = DOT & SufFix
        End If
        ' Extract the path and filename
        Dim PathName As String = Path.GetDirectoryName(Filename)
        Dim FN As String = Path.GetFileNameWithoutExtension(Filename)
        ' combine them
        Dim NewPath As String = PathName & ST_Common.SL & FN & SufFix
        Return NewPath
    End Function

    ' Take the number of digits after the delimiter
    ' e.g.) 135.445566 -> 6
    ' e.g.) 3.14 -> 2
    ' e.g.) 12345 -> 0
    Public Function CountDecimals(ByVal t As Double) As Integer
        ' Counts the characters after the first '.' in the value's default ToString text, so the
        ' result follows how ToString writes the number; with no '.' it is 0.
        Dim r As Integer = t.ToString().IndexOf(DOT)
        If (r < 0) Then
            Return 0
        End If
        Return t.ToString().Substring(r + 1).Length
    End Function

    ''' <summary>
    ''' String overload the Format* functions use on format patterns: "0.000" gives 3 and "0" gives
    ''' 0. Those callers reject Nothing and empty formats before calling.
    ''' </summary>
    Public Function CountDecimals(ByVal t As String) As Integer
        Dim r As Integer = t.ToString().IndexOf(DOT)
        If (r < 0) Then
            Return 0
        End If
        Return t.ToString().Substring(r + 1).Length
    End Function

    ' check the printer name registered in the OS
    Public Function IsPrinterInstalled(ByVal targetName As String) As Boolean
        ' Scans the installed printer names and stops at the first equal one; an empty printer
        ' list gives False.
        For Each Name As Object In PrinterSettings.InstalledPrinters
            If targetName = Name Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Linear interpolation mapping t from the range f1..f2 onto t1..t2: t = 5 with f1 = 0, f2 =
    ''' 10, t1 = 100, t2 = 200 gives 150. Any NaN argument returns NaN, t outside f1..f2
    ''' extrapolates along the same line, and equal f1 and f2 divide by zero, giving an infinity or
    ''' NaN.
    ''' </summary>
    Public Function Interpolate(ByVal t As Double, ByVal f1 As Double, ByVal t1 As Double, ByVal f2 As Double, ByVal t2 As Double) As Double
        If (Double.IsNaN(t) Or Double.IsNaN(f1) Or Double.IsNaN(t1) Or Double.IsNaN(f2) Or Double.IsNaN(t2)) Then
            Return Double.NaN
        End If
        Return t1 + ((t - f1) / (f2 - f1)) * (t2 - t1)
    End Function

    ''' <summary>
    ''' Gives the absolute difference as a percentage of b: a = 110 or a = 90 with b = 100 both give
    ''' 10.
    ''' </summary>
    Public Function PercentDifference(ByVal a As Double, ByVal b As Double) As Double
        If (Double.IsNaN(a) = True) Then
            Return Double.NaN
        End If
        If (Double.IsNaN(b) = True) Then
            Return Double.NaN
        End If
        ' A zero a with a zero b returns 0, so (0, 0) gives 0 rather than infinity.
        If (a = 0) AndAlso (b = 0) Then
            Return 0
        End If
        ' A zero b with a nonzero a has no finite ratio, so positive infinity marks it.
        If (b = 0) Then
            Return Double.PositiveInfinity
        End If
        Return ((Math.Abs(a - b) / b) * 100.0)
    End Function

    ''' <summary>
    ''' Reads CurrentBuild from the 32-bit view of HKLM and returns True only for a build of 17134
    ''' or higher; every lower band returns False, as does a missing key.
    ''' </summary>
    Public Function HasFrameworkVersion() As Boolean
        ' Check the Windows version

        Dim key As Microsoft.Win32.RegistryKey = Nothing
        Dim baseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine,
                                                      Microsoft.Win32.RegistryView.Registry32)
        key = baseKey.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
        ' The base key is released once the subkey is open; the subkey is released after its value
        ' has been read.
        baseKey.Dispose()
        If (IsNothing(key) = True) Then
            Return False
        End If
        Dim build As Integer
        Dim currentBuild As Object = key.GetValue("CurrentBuild")
        key.Dispose()
        ' A missing CurrentBuild value converts to 0 and lands in the first False branch.
        build = CType(currentBuild, Integer)
        If (build < 7600) Then
            Return False
        ElseIf (build < 7601) Then
            Return False
        ElseIf (build < 9200) Then
            Return False
        ElseIf (build < 9600) Then ' W 8.1
            Return False
        ElseIf (build < 9926) Then
            Return False
        ElseIf (build < 10240) Then ' W 10
            Return False
        ElseIf (build < 14393) Then
            Return False
        ElseIf (build < 15063) Then ' W 1703
            Return False
        ElseIf (build < 17134) Then ' W 1803
            Return False
        End If
        Return True
    End Function

    ' Calculate the standard deviation of data set
    Public Function StandardDeviation(ByVal DataX As List(Of Double)) As Double
        If (IsNothing(DataX) = True) Then
            Return Double.NaN
        End If
        If (DataX.Count <= 0) Then
            Return Double.NaN
        End If
        ' Population form: squared deviations from the mean are summed, divided by the count
        ' rather than count minus one, and square-rooted, so {2,4,4,4,5,5,7,9} with mean 5 gives
        ' sqrt(32 / 8) = 2. Null or empty input returns NaN.
        Dim AverageX As Double = DataX.Average
        Dim diffSquared As Double = 0
        For Each dataValue As Double In DataX
            Dim diff As Double = dataValue - AverageX
            Dim sqr As Double = Math.Abs(diff)
            diffSquared += sqr * sqr
        Next
        Dim VarianceX As Double = Math.Sqrt(diffSquared / DataX.Count)
        Return VarianceX
    End Function

    ' Check if the current file is a DAT.
    Public Function HasMatchingProcFileSuffix() As Boolean
        ' Checks the host, the current proc and its FileName in turn and returns False at the
        ' first missing one, so no null reference is raised.
        If (IsNothing(AppContext.AppContext.AnalysisForm.Host) = True) Then
            Return False
        End If
        If (IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc) = True) Then
            Return False
        End If
        If (IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName) = True) Then
            Return False
        End If
        If (AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName.Length = 0) Then
            Return False
        End If
        ' The name must be longer than the four-character suffix and end in .DAT in any letter
        ' case; a name of exactly ".dat" gives False.
        If (AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName.Length > 4) Then
            If (AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName.Substring(AppContext.AppContext.AnalysisForm.Host.CurrProc.FileName.Length - 4).ToUpper = ".DAT") Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function

    ' Determine the description of the current proc
    Public Function GetCurrentProcDescription() As String
        ' Returns String.Empty, never Nothing, when the host, the current proc or its description
        ' is missing, so callers can concatenate the result directly.
        If (IsNothing(AppContext.AppContext.AnalysisForm.Host) = True) Then
            Return String.Empty
        End If
        If (IsNothing(AppContext.AppContext.AnalysisForm.Host.CurrProc) = True) Then
            Return String.Empty
        End If
        If (String.IsNullOrEmpty(AppContext.AppContext.AnalysisForm.Host.CurrProc.Description) = True) Then
            Return String.Empty
        End If
        Return AppContext.AppContext.AnalysisForm.Host.CurrProc.Description
    End Function

    Public Function PrependUtf8Preamble(ByVal str As String) As String
        If (IsNothing(str) = True) Then
            Return Nothing
        End If
        If (str.Length = 0) Then
            Return Nothing
        End If
        ' Builds one byte buffer holding the UTF-8 byte order mark followed by the encoded text,
        ' then decodes it; GetString keeps the mark, so the result is the input with a leading
        ' U+FEFF character. Null or empty input returns Nothing.
        Dim utf8 As New System.Text.UTF8Encoding(True)
        Dim buflen As Integer = utf8.GetByteCount(str) + utf8.GetPreamble.Length()
        Dim bytesPre() As Byte = New Byte(buflen - 1) {}
        System.Array.Copy(utf8.GetPreamble, bytesPre, utf8.GetPreamble.Length)
        utf8.GetBytes(str, 0, str.Length, bytesPre, utf8.GetPreamble.Length)
        Dim out As String = utf8.GetString(bytesPre, 0, bytesPre.Length)
        Return out
    End Function

    ' Append Date and Time in the filename
    Public Function BuildTimestampedPath(ByVal f As Object) As String
        ' The extension is replaced by "&", the current local time in the pattern
        ' _yyyy-MM-dd-HH_mm, and ".csv"; "C:\d\run.dat" becomes "C:\d\run&_" plus the timestamp
        ' plus ".csv".
        Dim out As String = Nothing
        Dim dirPath As String = Path.GetDirectoryName(f)
        Dim fname As String = Path.GetFileNameWithoutExtension(f)
        Dim dateStr As String = Format(Now(), "_yyyy-MM-dd-HH_mm")
        ' GetFileNameWithoutExtension removes only the last extension, so "run.dat.txt" leaves
        ' "run.dat", whose trailing .DAT in any case is cut off as well.
        If fname.Length > 4 Then
            If fname.Substring(fname.Length - 4).ToUpper <> ".DAT" Then
                out = dirPath & SL & fname & AMPERSAND & dateStr & DOT & CSV_EXTENSION
            Else
                out = dirPath & SL & fname.Substring(0, fname.Length - 4) & AMPERSAND & dateStr & DOT & CSV_EXTENSION
            End If
        End If
        ' Base names of four characters or fewer skip the .DAT check and are kept whole.
        If fname.Length <= 4 Then
            out = dirPath & SL & fname & AMPERSAND & dateStr & DOT & CSV_EXTENSION
        End If
        Return out
    End Function

    ' Append or increment a sequence number in the filename
    Public Function BuildUniqueFileName(ByVal f As Object) As String
        ' Tries the markers (0), (1) up to (1000) in that order, ignoring case, and increments the
        ' first one found, once: "log(2).csv" becomes "log(3).csv", and in "a(5)(1).csv" the (1)
        ' is found before (5), giving "a(5)(2).csv".
        Dim out As String = Nothing
        Dim fname As String = Path.GetFileName(f)
        Dim dirPath As String = Path.GetDirectoryName(f)
        Dim indexOfOccurrence As Integer = -1
        Dim sequenceNumber As Integer = 0
        Do
            indexOfOccurrence = InStr(1, fname, PARENTHESIS_OPEN & sequenceNumber & PARENTHESIS_CLOSE, Microsoft.VisualBasic.CompareMethod.Text)
            If indexOfOccurrence > 0 Then
                out = Replace(fname, PARENTHESIS_OPEN & sequenceNumber & PARENTHESIS_CLOSE, PARENTHESIS_OPEN & (sequenceNumber + 1) & PARENTHESIS_CLOSE, 1, 1, Microsoft.VisualBasic.CompareMethod.Text)
                Return dirPath & SL & out
            End If
            sequenceNumber += 1
        Loop While sequenceNumber <= 1000
        ' With no marker in range, ".(1)" is inserted before the first ".csv", so "log.csv"
        ' becomes "log.(1).csv"; a name without ".csv" comes back unchanged.
        out = Replace(fname, DOT & CSV_EXTENSION, DOT & PARENTHESIS_OPEN & 1 & PARENTHESIS_CLOSE & DOT & CSV_EXTENSION, 1, 1, Microsoft.VisualBasic.CompareMethod.Text)
        Return dirPath & SL & out
    End Function

    ' Verify that the root folder of the path exists
    Public Function IsExistingDirectoryPath(ByVal s As String) As Boolean
        If (IsNothing(s) = True) Then
            Return False
        End If
        If (s.Length < 3) Then
            Return False
        End If
        ' Only the first three characters are tested, as in "C:\", and they must end with SL;
        ' "\\server\share" and relative paths fail because the third character is not a separator.
        Dim D As String = s.Substring(0, 3)
        ' Common folder separator
        If (D.EndsWith(SL) = False) Then
            Return False
        End If
        Return Directory.Exists(D)
    End Function

    ' Check if the keyword is in list
    Public Function IsCutPointKeyword(ByVal keywordName As String) As Boolean
        ' Emulate in a generic way
        Dim keywordNames As String() = System.Enum.GetNames(GetType(Codes.CutPointKeyWords))
        ' Compares keywordName as text against each member name of Codes.CutPointKeyWords; member
        ' names are matched, not numeric values.
        Dim keywordNameIter As String
        For index = 0 To keywordNames.Length - 1
            keywordNameIter = keywordNames(index)
            If keywordNameIter = keywordName Then
                Return True
            End If
        Next

        Return False
    End Function

    ' Check if the running path is program files
    Public Function IsBaseDirectoryMatch() As Boolean
        Dim basePath As String = AppDomain.CurrentDomain.BaseDirectory
        ' True when the folder the program runs from begins with the Program Files path read when
        ' the module started.
        If (basePath.StartsWith(PROGRAM_FILES_PATH) = True) Then
            Return True
        End If
        Return False
    End Function

    Public Function TrimOuterChars(ByVal srcPath As String) As String
        If (String.IsNullOrEmpty(srcPath) = True) Then
            Return String.Empty
        End If
        ' Drops the first two characters and keeps the rest, so "ab\c" gives "\c"; input of two
        ' characters or fewer, or null, gives String.Empty.
        If (srcPath.Length >= 2) Then
            Return srcPath.Substring(2, srcPath.Length - 2)
        End If
        Return String.Empty
    End Function

    ' Check whether Microsoft Access is installed
    Public Function IsComponentInstalled() As Boolean
        ' HKEY_LOCAL_MACHINE/Software/Microsoft/Windows/CurrentVersion/App Paths/MSACCESS.EXE
        Try
            ' The App Paths key's default value names the registered executable; any registry
            ' error is ignored and the file check below runs instead.
            Using Access = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(PROGRAM_CURRENTVERSIONAPPPATHS_MSACCESSEXE)
                If Access?.GetValue("") IsNot Nothing Then
                    Return True
                End If
            End Using
        Catch e As Exception
            ' ignored
        End Try
        Dim htmlpath As String
        ' the registry says nothing, check whether the executable exists
        htmlpath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86), "Office16\\MSACCESS.EXE")
        If (File.Exists(htmlpath) = True) Then
            Return True
        End If
        Return False
    End Function

    Public Function IsClassesRootKeyPresent() As Boolean
        ' Reports only whether the key under HKEY_CLASSES_ROOT can be opened; its values are not
        ' read, and any exception, such as denied access, gives False.
        Try
            ' HKEY_CLASSES_ROOT/Local Settings/MuiCache/28/52C64B7E
            Using htmlHandle = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(CLASSES_ROOT_LOCALSETTINGS_MUICACHE_28_52C64B7E)
                Dim htmlExists = htmlHandle IsNot Nothing
                Return htmlExists
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
