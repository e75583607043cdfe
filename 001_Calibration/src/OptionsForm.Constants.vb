Partial Public NotInheritable Class OptionsForm

    ' Counts, indices and base values of the change tags.
    Private Const c4_ZERO As Integer = 0
    ''' <summary>
    ''' After the location list is refilled, the selection moves to this index when the list holds
    ''' more than one name.
    ''' </summary>
    Private Const c3_One As Integer = 1
    Private Const CommonTBD As Integer = 0

    ' Type ids stamped into the Folders tab controls' tags.
    Private Const c_One As Integer = 1
    ''' <summary>
    ''' Radio buttons get this id; check boxes get c_One.
    ''' </summary>
    Private Const c_Two As Integer = 2
    Private Const SWS_DragonSimdisOptionTypeId_Numeric As Integer = 3
    ''' <summary>
    ''' Stamped on the location list, which stands for all four folder paths.
    ''' </summary>
    Private Const SWS_DragonSimdisOptionTypeId_String As Integer = 4

    Private Const fivePointDataDisplay As String = "0.00000"
    Private Const threePointDataDisplay As String = "0.000"

    ' ASTM percent-off definitions of the initial and final boiling points.
    Private Const ASTMIBPDefinition_Percent As Double = 0.5
    ''' <summary>
    ''' The legacy-format check compares the FBP definition with this exact value; any other value
    ''' shows the V811 warning.
    ''' </summary>
    Private Const ASTMFBPDefinition_Percent As Double = 99.5
    ' Raw-data type option switched off.
    Private Const TNot As Double = 0

    Private Const STR_CTRL_PREFIX_TABCONTROL As String = "TAB"

    ''' <summary>
    ''' Codes 01 to 04 belong to the Procedures, Reports, Results and CDF boxes, shown when their
    ''' text is Nothing.
    ''' </summary>
    Private Const SWS_strErrorCode_01_Proc_Folder As String = "Enter a procedures folder."
    Private Const SWS_strErrorCode_02_Proc_Folder As String = "Enter a reports folder."
    Private Const SWS_strErrorCode_03_Proc_Folder As String = "Enter a results folder."
    Private Const SWS_strErrorCode_04_Proc_Folder As String = "Enter a CDF folder."
    ''' <summary>
    ''' Shared by all four boxes. Empty text gets it too, since Directory.Exists returns False for
    ''' it.
    ''' </summary>
    Private Const SWS_strErrorCode_06_Proc_Folder As String = "The folder does not exist."
    ''' <summary>
    ''' Logged only when tracing is toggled outside loading.
    ''' </summary>
    Private Const SWS_MsgCode_TraceLoggingOn As String = "Trace logging turned on."
    Private Const SWS_MsgCode_TraceLoggingOff As String = "Trace logging turned off."
    Private Const STR_USER_APPS_CONFIRM_MSG As String = "The user application has changed. Save the changes?"
    Private Const STR_UAPP_SAVE_arrayUserApps_WHILE_RUNNING_MSG As String = "The user application cannot be saved: enter its file name, menu item text and unique ID."

End Class
