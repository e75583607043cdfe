''' <summary>
''' The folder sets and the folder and automation options of the settings file of the main window.
''' A folder set is a named location with four folders, stored under the numbered folder sections
''' 1, 2, 3, ... (SettingsStore.SetFolderValue); the first section without a name ends the list.
''' Keys that no option names are the members' own names in the general section.
''' </summary>
Friend NotInheritable Class ConfigStore

    ''' <summary>
    ''' One folder set: Path holds the procedures folder, Kind the reports folder, Value the results
    ''' folder and Group the CDF folder.
    ''' </summary>
    Public Class Entry
        Public Name As String
        Public Path As String
        Public Kind As String
        Public Value As String
        Public Group As String

        ''' <summary>
        ''' A copy of the set, for a baseline that later edits of the set do not reach.
        ''' </summary>
        Public Function Copy() As Entry
            Return CType(MemberwiseClone(), Entry)
        End Function
    End Class

    Public Enum EntryField As Integer
        Name
        Path
        Kind
        Value
        Group
    End Enum

    Private Shared Function Settings() As IniFile
        Return New IniFile(My.Forms.AnalysisForm.ActiveTitle)
    End Function

    Private Shared Function GetGeneral(ByVal setting As SettingsStore.GeneralSetting) As Integer
        Return SettingsStore.GetGeneralInt(setting, Settings())
    End Function

    Private Shared Sub SetGeneral(ByVal setting As SettingsStore.GeneralSetting, ByVal value As Integer)
        Dim updated As Boolean
        SettingsStore.SetGeneralValue(setting, CStr(value), updated, Settings())
    End Sub

    Public Shared Function LoadEntries() As Dictionary(Of Integer, Entry)
        Dim ini As IniFile = Settings()
        Dim entries As New Dictionary(Of Integer, Entry)
        Dim index As Integer = 1
        Do
            Dim section As String = CStr(index)
            Dim name As String = SettingsStore.GetFolderValue(section, SettingsStore.FolderSetting.Name, ini)
            If String.IsNullOrEmpty(name) Then Return entries
            entries.Add(index, New Entry With {.Name = name,
                .Path = SettingsStore.GetFolderValue(section, SettingsStore.FolderSetting.PRCFolder, ini),
                .Kind = SettingsStore.GetFolderValue(section, SettingsStore.FolderSetting.ReportFolder, ini),
                .Value = SettingsStore.GetFolderValue(section, SettingsStore.FolderSetting.ResultFolder, ini),
                .Group = SettingsStore.GetFolderValue(section, SettingsStore.FolderSetting.CDFFolder, ini)})
            index += 1
        Loop
    End Function

    Public Shared Sub SaveEntry(ByVal index As Integer, ByVal name As String, ByVal item As Entry)
        Dim ini As IniFile = Settings()
        Dim updated As Boolean
        Dim section As String = CStr(index)
        SettingsStore.SetFolderValue(section, SettingsStore.FolderSetting.Name, name, updated, ini)
        SettingsStore.SetFolderValue(section, SettingsStore.FolderSetting.PRCFolder, item.Path, updated, ini)
        SettingsStore.SetFolderValue(section, SettingsStore.FolderSetting.ReportFolder, item.Kind, updated, ini)
        SettingsStore.SetFolderValue(section, SettingsStore.FolderSetting.ResultFolder, item.Value, updated, ini)
        SettingsStore.SetFolderValue(section, SettingsStore.FolderSetting.CDFFolder, item.Group, updated, ini)
    End Sub

    ''' <summary>
    ''' Clears the name of every stored set, which ends the list before them.
    ''' </summary>
    Public Shared Sub ResetEntries()
        Dim ini As IniFile = Settings()
        Dim updated As Boolean
        For Each index As Integer In LoadEntries().Keys
            SettingsStore.SetFolderValue(CStr(index), SettingsStore.FolderSetting.Name, "", updated, ini)
        Next
    End Sub

    ''' <summary>
    ''' The set of that name, ignoring case, or Nothing.
    ''' </summary>
    Public Shared Function FindEntry(ByVal key As Object) As Entry
        For Each item As Entry In LoadEntries().Values
            If String.Equals(item.Name, CStr(key), StringComparison.OrdinalIgnoreCase) Then Return item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The set one of whose four folders holds the file, or Nothing.
    ''' </summary>
    Private Shared Function EntryOf(ByVal fileName As String) As Entry
        If String.IsNullOrEmpty(fileName) Then Return Nothing
        Dim folder As String = IO.Path.GetDirectoryName(fileName)
        For Each item As Entry In LoadEntries().Values
            For Each candidate As String In {item.Path, item.Kind, item.Value, item.Group}
                If SameFolder(candidate, folder) Then Return item
            Next
        Next
        Return Nothing
    End Function

    Private Shared Function SameFolder(ByVal first As String, ByVal second As String) As Boolean
        If String.IsNullOrEmpty(first) Or String.IsNullOrEmpty(second) Then Return False
        Return String.Equals(first.TrimEnd("\"c, "/"c), second.TrimEnd("\"c, "/"c), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The given folder of the set that holds the file, or Nothing when no set holds it.
    ''' </summary>
    Public Shared Function GetValueByField(ByVal fileName As String, ByVal field As EntryField) As String
        Dim item As Entry = EntryOf(fileName)
        If IsNothing(item) Then Return Nothing
        Select Case field
            Case EntryField.Name : Return item.Name
            Case EntryField.Path : Return item.Path
            Case EntryField.Kind : Return item.Kind
            Case EntryField.Value : Return item.Value
            Case Else : Return item.Group
        End Select
    End Function

    ''' <summary>
    ''' The name of the set that holds the file, or Nothing.
    ''' </summary>
    Public Shared Function GetKeyByPath(ByVal fileName As String) As String
        Dim item As Entry = EntryOf(fileName)
        If IsNothing(item) Then Return Nothing
        Return item.Name
    End Function

    ''' <summary>
    ''' The name of the folder set used last.
    ''' </summary>
    Public Shared ReadOnly Property RecentFileKey As String
        Get
            Return SettingsStore.GetGeneralString(SettingsStore.GeneralSetting.LastActiveLocation, Settings())
        End Get
    End Property

    ' The options of the Folders tab; each get and set reads or writes the settings file.
    Public Shared Property bCreateResultAndReportSubfolders As Byte
        Get
            Return CByte(GetGeneral(SettingsStore.GeneralSetting.CreateDayFolders))
        End Get
        Set(ByVal value As Byte)
            SetGeneral(SettingsStore.GeneralSetting.CreateDayFolders, value)
        End Set
    End Property

    Public Shared Property bCreateSDF_AutomatedRunMode As Byte
        Get
            Return CByte(GetGeneral(SettingsStore.GeneralSetting.CreateSDFinAutoRunMode))
        End Get
        Set(ByVal value As Byte)
            SetGeneral(SettingsStore.GeneralSetting.CreateSDFinAutoRunMode, value)
        End Set
    End Property

    Public Shared Property bCreateAutomatedQCReportPDFs As Byte
        Get
            Return CByte(GetGeneral(SettingsStore.GeneralSetting.CreateAutomatedQCReportPDFs))
        End Get
        Set(ByVal value As Byte)
            SetGeneral(SettingsStore.GeneralSetting.CreateAutomatedQCReportPDFs, value)
        End Set
    End Property

    Public Shared Property bCreateAutomatedSampleReportPDFs As Byte
        Get
            Return CByte(GetGeneral(SettingsStore.GeneralSetting.CreateAutomatedSampleReportPDFs))
        End Get
        Set(ByVal value As Byte)
            SetGeneral(SettingsStore.GeneralSetting.CreateAutomatedSampleReportPDFs, value)
        End Set
    End Property

    ''' <summary>
    ''' The file name format of results and reports, a ReportSettingsCache.ReportNameFormat value.
    ''' </summary>
    Public Shared Property iFoldersFileNameOptions As Integer
        Get
            Return GetGeneral(SettingsStore.GeneralSetting.SaveType)
        End Get
        Set(ByVal value As Integer)
            SetGeneral(SettingsStore.GeneralSetting.SaveType, value)
        End Set
    End Property

    Public Shared ReadOnly Property registry_GetUserSettings_aBoolean_bCreateResultandReportSubFolders As Byte
        Get
            Return bCreateResultAndReportSubfolders
        End Get
    End Property

    Public Shared ReadOnly Property registry_GetUserSettings_aBoolean_bCreateCDFFilesInAutomatedRunMode As Byte
        Get
            Return bCreateSDF_AutomatedRunMode
        End Get
    End Property

    Public Shared ReadOnly Property registry_GetUserSettings_aBoolean_bCreate_QC_PDFs As Byte
        Get
            Return bCreateAutomatedQCReportPDFs
        End Get
    End Property

    Public Shared ReadOnly Property registry_GetUserSettings_aBoolean_bCreate_Sample_PDFs As Byte
        Get
            Return bCreateAutomatedSampleReportPDFs
        End Get
    End Property

    Public Shared ReadOnly Property registry_GetUserSettings_aBoolean_iRadioButton_FileOrFolder As Integer
        Get
            Return iFoldersFileNameOptions
        End Get
    End Property

    Public Shared ReadOnly Property registry_GetUserSettings_aBoolean_iRadioButton_RadioBox As Integer
        Get
            Return iFoldersFileNameOptions
        End Get
    End Property

    Public Shared ReadOnly Property ReportFileNameFormat As ReportSettingsCache.ReportNameFormat
        Get
            Return CType(iFoldersFileNameOptions, ReportSettingsCache.ReportNameFormat)
        End Get
    End Property

    ''' <summary>
    ''' 1 (FolderMode.EventTime) when results and reports go into subfolders named by date.
    ''' </summary>
    Public Shared ReadOnly Property DateFolderMode As Integer
        Get
            Return bCreateResultAndReportSubfolders
        End Get
    End Property

    Public Shared ReadOnly Property OutputFolderMode As FolderMode
        Get
            Return CType(DateFolderMode, FolderMode)
        End Get
    End Property

    Public Shared ReadOnly Property TechnicianAnalysisMode As Integer
        Get
            Return GetGeneral(SettingsStore.GeneralSetting.TechnicianAnalysisMode)
        End Get
    End Property

    Public Shared ReadOnly Property SummaryMode As Integer
        Get
            Return GetGeneral(SettingsStore.GeneralSetting.SummaryMode)
        End Get
    End Property

    Public Shared ReadOnly Property AutoRunMode As Integer
        Get
            Return GetGeneral(SettingsStore.GeneralSetting.AutoRunMode)
        End Get
    End Property

    Public Shared ReadOnly Property BuildType As ENUM_DRAGON_BUILD_T
        Get
            Return CType(GetGeneral(SettingsStore.GeneralSetting.BuildType), ENUM_DRAGON_BUILD_T)
        End Get
    End Property

    Public Shared ReadOnly Property BuildVariant As ENUM_DRAGON_BUILD_T
        Get
            Return CType(GetGeneral(SettingsStore.GeneralSetting.BuildVariant), ENUM_DRAGON_BUILD_T)
        End Get
    End Property

    Public Shared ReadOnly Property WavelengthListType As ENUM_WLLIST_TYPE_T
        Get
            Return CType(GetGeneral(SettingsStore.GeneralSetting.WavelengthListType), ENUM_WLLIST_TYPE_T)
        End Get
    End Property

End Class
