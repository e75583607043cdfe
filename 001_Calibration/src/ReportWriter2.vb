Imports System.IO

Public Module ReportWriter2

    Public Structure ReportRecord
        Public Title As String
        Public Location As String
        Public Detail As String
    End Structure

    ''' <summary>
    ''' Append the record to the report file
    ''' </summary>
    ''' <param name="fcc">the record to write</param>
    ''' <param name="outputfilepath">the report file</param>
    Public Sub WriteReport(ByVal fcc As ReportRecord, ByVal outputfilepath As String)
        ' Take variables, build up results into string block, write it out at once
        Dim sbuilder As New System.Text.StringBuilder()
        ' The header line is appended on every call, so each record in the file carries its
        ' own header.
        sbuilder.AppendLine("#Listbox Destination File,Count,Listbox File Contents to Delete")
        Dim r1 As System.Text.StringBuilder = sbuilder.AppendLine("Listbox Destination File: " & fcc.Title)
        ' Location is written under the "Count" label, and Title under the destination-file
        ' label.
        Dim r2 As System.Text.StringBuilder = sbuilder.AppendLine("Count : " & fcc.Location)
        Dim r3 As System.Text.StringBuilder = sbuilder.AppendLine("Listbox File Contents to Delete : " & fcc.Detail)
        ' AppendAllText creates the file if it does not exist.
        System.IO.File.AppendAllText(outputfilepath, sbuilder.ToString)

        sbuilder = Nothing

    End Sub

    ''' <summary>
    ''' Read the first run value from the given settings file
    ''' </summary>
    Public Function ReadFirstValue(ByVal filename As String) As String
        Dim settingsFile As IniFile = New IniFile(filename)
        ' Both readers use the "RunSettings" section and differ only in the setting requested.
        Dim value As String = SettingsStore.GetRunValue("RunSettings", SettingsStore.RunSetting.DefaultProcedureFile, settingsFile)
        settingsFile = Nothing
        Return value
    End Function

    ''' <summary>
    ''' Read the second run value from the given settings file
    ''' </summary>
    Public Function ReadSecondValue(ByVal filename As String) As String
        Dim settingsFile As IniFile = New IniFile(filename)
        Dim value As String = SettingsStore.GetRunValue("RunSettings", SettingsStore.RunSetting.ReportPrinter, settingsFile)
        settingsFile = Nothing
        Return value
    End Function

    ''' <summary>
    ''' Normalize the separators of a path and report if the file exists
    ''' </summary>
    Public Function NormalizePath(ByVal filePath As String, ByRef fileFound As Boolean) As String
        fileFound = False
        ' Nothing in gives Nothing out, with fileFound False.
        If IsNothing(filePath) Then
            Return Nothing
        Else
            ' fileFound checks the converted path, not the one passed in.
            Dim normalized As String = filePath.Replace("/", "\")
            If File.Exists(normalized) Then
                fileFound = True
            End If
            Return normalized
        End If
    End Function

End Module
