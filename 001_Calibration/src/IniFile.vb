' Reads and writes one INI file through the Windows ANSI profile functions in kernel32, using the
' path given to the constructor. Every read goes straight to the API with a caller default, so a
' missing key yields that default. Every write goes through WriteString, which records a failed
' call's Win32 error in the shared LastErrorCode and then flushes the API's cached copy of the
' file. GetSectionNames takes its own file name and ignores the stored path.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text


Public NotInheritable Class IniFile

    ''' <summary>
    ''' Shared by all instances and set only when a write returns 0, so it keeps the last failure
    ''' even after later successful writes.
    ''' </summary>
    Public Shared LastErrorCode As Integer

    ' Private variables
    Private _path As String


    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" _
       (
       ByVal section As String,
       ByVal key As String,
       ByVal defaultValue As String,
       ByVal returnedString As StringBuilder,
       ByVal size As Integer,
       ByVal fileName As String
       ) As Integer


    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" _
        (
        ByVal section As String,
        ByVal key As String,
        ByVal value As String,
        ByVal fileName As String
        ) As Integer

    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" _
        (
        ByVal section As String,
        ByVal key As String,
        ByVal defaultValue As Integer,
        ByVal fileName As String
        ) As Integer

    ''' <summary>
    ''' Same entry point as WritePrivateProfileString, but declared with Integer arguments so that
    ''' zeros pass as null pointers. With section, key and value all null, the API flushes its
    ''' cached file to disk.
    ''' </summary>
    Private Declare Function FlushPrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" _
       (
       ByVal section As Integer,
       ByVal key As Integer,
       ByVal value As Integer,
       ByVal fileName As String
       ) As Integer

    ''' <summary>
    ''' A null key (passed as 0) makes the API remove the whole named section.
    ''' </summary>
    Private Declare Function DeleteProfileSection Lib "kernel32" Alias "WritePrivateProfileStringA" _
        (
        ByVal section As String,
        ByVal key As Integer,
        ByVal value As Integer,
        ByVal fileName As String
        ) As Int32


    ' GetPrivateProfileSectionNames(Byte(), Integer, String)
    Private Declare Function GetPrivateProfileSectionNames Lib "kernel32.dll" Alias "GetPrivateProfileSectionNamesA" _
        (
        ByVal buffer() As Byte,
        ByVal size As Integer,
        ByVal fileName As String
        ) As Integer

    Private Declare Function GetPrivateProfileSection Lib "Kernel32.dll" Alias "GetPrivateProfileSectionA" _
        (
        ByVal section As String,
        ByVal returnedString As String,
        ByVal size As Long,
        ByVal fileName As String
        ) As Long


    ' ReadString
    Public Function ReadString(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Dim length As Integer
        Dim buffer As StringBuilder
        buffer = New StringBuilder(1000)
        ' The API returns the count of characters copied, excluding the terminating null. A value
        ' longer than the buffer is cut to capacity minus one characters.
        length = GetPrivateProfileString(section, key, defaultValue, buffer, buffer.Capacity, _path)

        If length > 0 Then
            ' The returned count bounds the buffer text, so a value "abc" gives length 3 and
            ' exactly "abc".
            ReadString = Left(buffer.ToString, length)
        End If

    End Function

    ' ReadInteger
    Public Function ReadInt(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer

        Return GetPrivateProfileInt(section, key, defaultValue, _path)

    End Function

    ' ReadBoolean 
    Public Function ReadBool(ByVal section As String, ByVal key As String, ByVal defaultValue As Boolean) As Boolean

        ' CInt(True) is -1, so the result is True only when the stored number is -1. This matches
        ' what WriteBool stores: True is written as "-1" and False as "0".
        Return GetPrivateProfileInt(section, key, CInt(defaultValue), _path) = -1

    End Function


    ' WriteString 
    Public Sub WriteString(ByVal section As String, ByVal key As String, ByVal value As String)
        Dim result As Integer
        result = WritePrivateProfileString(section, key, value, _path)
        If result = 0 Then
            LastErrorCode = System.Runtime.InteropServices.Marshal.GetLastWin32Error()
        End If
        Flush()
    End Sub

    ' WriteInteger 
    Public Sub WriteInt(ByVal section As String, ByVal key As String, ByVal value As Integer)

        ' Stores the integer as its decimal text, for example 42 as "42", which
        ' GetPrivateProfileInt parses back.
        WriteString(section, key, CStr(value))
        Flush()
    End Sub

    ' WriteBoolean 
    Public Sub WriteBool(ByVal section As String, ByVal key As String, ByVal value As Boolean)
        WriteString(section, key, CStr(CInt(value)))
        Flush()
    End Sub

    ' EraseSection
    Public Sub DeleteSection(ByVal section As String)
        DeleteProfileSection(section, 0, 0, _path)
    End Sub

    ' Flush
    Private Sub Flush()

        FlushPrivateProfileString(0, 0, 0, _path)

    End Sub

    ' GetSectionNames 
    Public Function GetSectionNames(ByVal fileName As String) As String()

        Dim buffer() As Byte
        Dim count As Integer
        Dim result As Integer
        Dim names() As String
        Dim text As String

        ' The upper bound is 200*1024, so the array holds one byte more than that.
        ReDim buffer(200 * 1024)

        ' init result array and index
        count = 0

        text = Space(200 * 1024)

        ' get sectionames into byte array
        result = GetPrivateProfileSectionNames(buffer, buffer.Length, fileName)

        ' convert bytes to return string
        text = System.Text.Encoding.Default.GetString(buffer)

        ' converts return string to string() & filters out NULL entries 
        names = text.Split(New Char() {Chr(0)})

        For Each name As String In names
            ' test for null entry
            If String.IsNullOrEmpty(name) = False Then

                ' Compacts the list in place: count never passes the current position, so no
                ' unread entry is overwritten. For example, "A","","B" becomes "A","B" with count
                ' 2.
                names(count) = name

                ' increment the result array
                count += 1

            End If
        Next

        ' trim the result array 
        If count > 0 Then

            ' trim array
            ReDim Preserve names(count - 1)

            ' return array
            GetSectionNames = names
        Else
            ' return nothing
        End If

    End Function


    ' Property for ini file path
    Public ReadOnly Property FilePath() As String
        Get
            ' Returned exactly as given to the constructor; the path is not normalised.
            Return _path
        End Get
    End Property

    ' Constructor with ini file param
    Public Sub New(ByVal fileName As String)

        ' _path is set whether or not the file exists yet; the first write creates the file.
        _path = fileName

    End Sub


End Class
