' Validates the options form's tab pages and reacts when the user switches tabs.
' CollectValidationErrors gathers problems for one page into a single numbered message. It draws
' on texts already set on controls through ErrorProvider1, on existence checks for the folder
' paths in _folderSets, and on a numeric comparison of the two reverse percentages. The tab-change
' handler runs it for the newly selected page and, for folders, offers the details in message
' boxes. A confirmation step guards procedure changes, and a helper toggles whether the User
' Applications page is enabled.
#Region " Option Statements "

Option Compare Text                 'Specifies string comparison rules
Option Explicit On                  'Requires explicit declaration of variables
Option Infer Off                    'Specifies whether type inference is allowed

#End Region

#Region " Imports Statements "

Imports System.IO					'Provides access to files

#End Region

Partial Public NotInheritable Class OptionsForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

#Region " Class Level Objects "

#End Region

#Region " Methods"

    ''' <summary>
    ''' Lists eleven file-name layouts, numbered 0 to 10. Each one combines a sample name and/or GC
    ''' file name with a date in month-day-year or year-month-day order, with or without hour and
    ''' minute.
    ''' </summary>
    Private Enum FileSaveType As Integer
        SampleName_mmddyyyy = 0
        SampleName_mmddyyyy_hhmm = 1
        mmddyyyy_SampleName = 2
        mmddyyyy_hhmm_SampleName = 3
        GCFileName_mmddyyyy = 4
        GCFileName_mmddyyyy_hhmm = 5
        mmddyyyy_GCFileName = 6
        mmddyyyy_hhmm_GCFileName = 7
        yyyymmdd_hhmm_SampleName = 8
        yyyymmdd_hhmm_GCFileName = 9
        SampleName_GCFileName_mmddyyyy = 10
    End Enum

    ''' <summary>
    ''' Analysis2 and Reports carry the same values as Analysis (0) and Reporting (4). Passing
    ''' either alias therefore reaches the same Case branch in CollectValidationErrors.
    ''' </summary>
    Private Enum AnalysisScope As Integer
        Analysis = 0
        Charts = 1
        Folders = 2
        UserApplications = 3
        Reporting = 4
        Analysis2 = Analysis
        Reports = Reporting
    End Enum

    ''' <summary>
    ''' Errors are stored 1-based. Each hit raises errorCount first, then ReDim Preserve grows the
    ''' array to that upper bound, so index 0 stays Nothing and the final loop runs from 1. message
    ''' is assigned only when something was found; otherwise the caller's value is left untouched,
    ''' so callers compare it with what they passed in.
    ''' </summary>
    Private Sub CollectValidationErrors(scope As AnalysisScope, Optional ByRef message As String = Nothing)
        Dim errors() As String = Nothing
        Dim errorCount As Integer = 0
        Dim errorText As String = Nothing
        Dim checkedControl As System.Windows.Forms.Control
        Dim tabName As String = Nothing


        ' The Charts case does no checks, so tabName stays Nothing, errorCount stays 0 and no
        ' message is built.
        Select Case scope
            Case AnalysisScope.Analysis
                tabName = "Analysis - Initial Default Procedure File"
                checkedControl = txtAnalysislnitialDefaultProcedureFilePath
                ' GetError returns the text last set for this control on ErrorProvider1, or an
                ' empty string when none is set. Only controls that are currently flagged add an
                ' entry, and this method sets or clears no flags itself.
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing
                checkedControl = Me.txtAnalysisMinimumRunTime
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing
                checkedControl = Me.txtAnalysisBlankAndSamplePointCountDifference
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing
                checkedControl = Me.txtAnalysisBlankCodes
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing
                checkedControl = Me.txtAnalysisRTMixCodes
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing
                checkedControl = Me.txtAnalysisReferenceCodes
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing
                checkedControl = Me.txtAnalysisESTDCodes
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing
            '-------------------------------------------------------------
            Case AnalysisScope.Charts

            Case AnalysisScope.Folders
                tabName = "Folders"
                ' Each folder entry is fetched by its key and four of its paths are checked
                ' separately. One entry can therefore add up to four lines, each naming the key.
                ' Directory.Exists also returns False for an empty or Nothing path, so an unset
                ' subfolder is reported as not found.
                If Not IsNothing(_folderSets) Then
                    Dim entry As ConfigStore.Entry
                    For index As Integer = 0 To _folderSets.Count - 1
                        entry = _folderSets(_folderSets.Keys(index))
                        If Not Directory.Exists(entry.Path) Then
                            errorCount += 1
                            ReDim Preserve errors(errorCount)
                            errors(errorCount) = "The path for the " & _folderSets.Keys(index) & " folder was not found: " & entry.Path
                        End If
                        If Not Directory.Exists(entry.Kind) Then
                            errorCount += 1
                            ReDim Preserve errors(errorCount)
                            errors(errorCount) = "The subfolder path for the " & _folderSets.Keys(index) & " folder was not found: " & entry.Kind
                        End If
                        If Not Directory.Exists(entry.Value) Then
                            errorCount += 1
                            ReDim Preserve errors(errorCount)
                            errors(errorCount) = "The standard data subfolder path for the " & _folderSets.Keys(index) & " folder was not found: " & entry.Value
                        End If
                        If Not Directory.Exists(entry.Group) Then
                            errorCount += 1
                            ReDim Preserve errors(errorCount)
                            errors(errorCount) = "The blank data subfolder path for the " & _folderSets.Keys(index) & " folder was not found: " & entry.Group
                        End If
                        entry = Nothing
                    Next index
                End If
            '-------------------------------------------------------------
            Case AnalysisScope.Reporting
                tabName = "Reporting"

                ' The Reporting page takes the ErrorProvider texts of four controls first, then
                ' adds its own check of the two percentages. Several of its errors can therefore
                ' sit in one message.
                checkedControl = Me.txtReportingPercentOffIncrement
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing
                checkedControl = Me.txtReportingReverseInitialPercent
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing
                checkedControl = Me.txtReportingReverseFinalPercent
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing

                checkedControl = Me.txtReportingLIMSDownloadFolder
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing

                'add a check for final > initial %
                Dim initialPercent As Double
                Dim finalPercent As Double
                ' AndAlso stops after the first failed TryParse, so any non-numeric field yields
                ' just the one numeric message. For example, "abc" with "80" gives that message
                ' and no comparison is made. Parsing follows the current culture's number format.
                If Not (Double.TryParse(Me.txtReportingReverseInitialPercent.Text, initialPercent) AndAlso Double.TryParse(Me.txtReportingReverseFinalPercent.Text, finalPercent)) Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = "Reporting - Reverse Initial Percent and Final Percent must be numeric"
                ElseIf initialPercent > finalPercent Then
                    ' Only a larger initial value is flagged: initial 90 with final 80 adds
                    ' this line, while 80 and 80 pass. Text that does not convert to Double
                    ' is reported by the branch above.
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = "Reporting - Reverse Initial Percent must be less than Final Percent"
                End If

            Case AnalysisScope.UserApplications
                tabName = "User Applications"
                ' The User Applications page checks only the file-name text box's ErrorProvider
                ' text.
                checkedControl = Me.txtUserApplicationsFileName
                errorText = Me.ErrorProvider1.GetError(checkedControl)
                If errorText <> "" Then
                    errorCount += 1
                    ReDim Preserve errors(errorCount)
                    errors(errorCount) = errorText
                End If
                checkedControl = Nothing
        End Select

' Worked example: two errors on Reporting give the header line naming "Reporting", then "1: first
' text" and "2: second text", each followed by a newline.
If errorCount > 0 Then
message = "One or more required entries not set properly on the " & tabName & " tab page:" & ControlChars.NewLine
For index As Integer = 1 To errorCount
	message &= index.ToString & ":" & " " & errors(index) & ControlChars.NewLine
Next index
End If
End Sub

''' <summary>
''' The branch is chosen by the selected page's Name, not its caption. Pages with an empty case
''' (charts, user applications, an empty name) trigger nothing.
''' </summary>
Private Sub OnTabChanged2(sender As Object, e As System.EventArgs) Handles tabOptions.SelectedIndexChanged

        Select Case Me.tabOptions.SelectedTab.Name
            Case "pgeAnalysisSettings"
                ' No message argument is passed here, so only the call itself runs for the
                ' Analysis page.
                CollectValidationErrors(AnalysisScope.Analysis)
            Case "pgeChartSettings"
            Case "pgeFolderAndFileSettings"
                Dim details As String = ""
                ' details starts empty, so any text afterwards means at least one folder path
                ' failed. The user first gets a Yes/No question, and only Yes shows the numbered
                ' list.
                CollectValidationErrors(AnalysisScope.Folders, details)
                If details <> "" Then
                    Dim answer As DialogResult = DialogResult.No
                    answer = MessageBox.Show("An invalid path was found.  Do you want to see the details?", Me._messageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If answer = Windows.Forms.DialogResult.Yes Then
                        Dim shown As DialogResult = MessageBox.Show(details, Me._messageCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Case ""
            Case "pgeUserApplicationsSettings"
        End Select
End Sub

''' <summary>
''' Returns True without asking when the "Color Monochrome" procedure setting comes back as
''' Nothing. Otherwise the ProcedureChangeConfirmDialog decides: only Yes allows the change, and any other
''' result returns False.
''' </summary>
Private Function ConfirmProcedureSave() As Boolean
' The procedure file opened is the one named by the analysis form's active title. It is read for
' the "Color Monochrome" entry in Simple mode, and the IniFile reference is dropped right after
' the read.
Dim settingsFile As New IniFile(AppContext.AppContext.AnalysisForm.ActiveTitle)
Dim value As String = SettingsStore.GetProcedureValue("Color Monochrome", SettingsStore.ProcedureSetting.Simple, settingsFile)
settingsFile = Nothing
        If IsNothing(value) Then Return True
Dim answer As DialogResult = DialogResult.No
' The answer starts as No, so only an explicit Yes from the dialog leads to the True branch.
answer = AppContext.AppContext.ProcedureChangeConfirmDialog.ShowDialog()
If answer = Windows.Forms.DialogResult.Yes Then
' After Yes, an informational box must be dismissed before True is returned to the caller.
Dim shown As DialogResult = MessageBox.Show("You may proceed with the change now. Please do so promptly.", Me._messageCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
Return True
Else
Return False
End If
End Function

''' <summary>
''' Both branches look up the same page by its key. The string indexer of the TabPageCollection
''' returns Nothing when no page has that key, so a missing page is skipped instead of raising an
''' error.
''' </summary>
Private Sub SetTabEnabled(ByVal enabled As Boolean)
If enabled Then
Dim page As TabPage = Me.tabOptions.TabPages.Item("pgeUserApplicationsSettings")
If Not IsNothing(page) Then page.Enabled = True
Else
Dim otherPage As TabPage = Me.tabOptions.TabPages.Item("pgeUserApplicationsSettings")
If Not IsNothing(otherPage) Then otherPage.Enabled = False
End If
End Sub

#End Region

End Class
