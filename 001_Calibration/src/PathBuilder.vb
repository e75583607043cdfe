Imports System.IO

Public Module PathBuilder

    ' The folder for the program's files under the application folder, the standard file in it,
    ' and the extension of a data file copy.
    Private Const DIR_SIMDIS_FILES As String = "\SimDisFiles"
    Private Const FILENAME_CLASS As String = DIR_SIMDIS_FILES & "\SimDisFile.cdf"
    Private Const FILENAME_EXT_CLASS As String = ".cdf"

    ''' <summary>
    ''' Reserved for a file name built from a base name; returns Nothing
    ''' </summary>
    ''' <param name="baseName">a file name</param>
    ''' <param name="applicationExtension">extension of the file</param>
    ''' <returns>Nothing</returns>
    ''' <remarks></remarks>
    Public Function PlaceholderPath(ByVal baseName As String, ByVal applicationExtension As String) As String
        ' Always returns Nothing, whatever the arguments.
        Return Nothing
    End Function

    ''' <summary>
    ''' Make a random file for some file write based only on inputFilename
    ''' </summary>
    ''' <param name="inputFilepath">csv file</param>
    ''' <param name="applicationExtension">string "csv" for csv file or "bat" for bat file</param>
    ''' <returns></returns>
    ''' <remarks>Use inputPath as directory for output, file should be basenamewithoutextension.random.ext</remarks>
    Public Function BuildBackupPath(ByVal inputFilepath As String, ByVal applicationExtension As String) As Object
        ' Get random filename
        If String.IsNullOrEmpty(inputFilepath) Then
            ' An empty path or extension returns String.Empty, not Nothing.
            Return String.Empty
        ElseIf String.IsNullOrEmpty(applicationExtension) Then
            Return String.Empty
        End If

        ' build output
        Dim directoryName As String = Path.GetDirectoryName(inputFilepath)
        Dim noextension As String = Path.GetFileNameWithoutExtension(inputFilepath)
        Dim random As String = Path.GetRandomFileName
        ' GetRandomFileName returns a name with one dot. Removing it leaves a single token, so
        ' the output has exactly one dot before the extension.
        random = random.Replace(".", "")
        noextension = noextension + "." + random
        ' Chr(92) is a backslash. For "C:\data\run.csv" with "bat", the result is
        ' "C:\data\run.<random>.bat".
        Dim outputpath As String = directoryName & Chr(92) & noextension & "." & applicationExtension
        Return outputpath
    End Function

    ''' <summary>
    ''' Generate the standard file for files produced by program
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataFilePath(ByVal preText As String) As Object

        ' Creates the files folder under the application directory before any path is
        ' returned.
        If Directory.Exists(My.Application.Info.DirectoryPath & DIR_SIMDIS_FILES) = False Then
            Dim dirinfo As DirectoryInfo = Directory.CreateDirectory(My.Application.Info.DirectoryPath & DIR_SIMDIS_FILES)
        End If

        ' Get standard filename
        Dim outputpath As String = My.Application.Info.DirectoryPath & FILENAME_CLASS
        If String.IsNullOrEmpty(preText) Then
            Return outputpath
        End If

        ' build output
        outputpath = My.Application.Info.DirectoryPath & DIR_SIMDIS_FILES & Chr(92) & Path.GetFileNameWithoutExtension(preText) & FILENAME_EXT_CLASS
        Return outputpath
    End Function

End Module
