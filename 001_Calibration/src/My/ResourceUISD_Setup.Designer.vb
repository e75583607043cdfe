Namespace My.Resources

    ''' <summary>
    ''' The name of the Options dialog's Folders tab and the upper-case prefixes of its controls'
    ''' names (ResourceUISD_Setup.resx).
    ''' </summary>
    Friend NotInheritable Class ResourceUISD_Setup

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Calibration.ResourceUISD_Setup", GetType(ResourceUISD_Setup).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property SQL_Prefix_Checkbox() As String
            Get
                Return ResourceManager.GetString("SQL_Prefix_Checkbox")
            End Get
        End Property

        Friend Shared ReadOnly Property SQL_Prefix_Numeric() As String
            Get
                Return ResourceManager.GetString("SQL_Prefix_Numeric")
            End Get
        End Property

        Friend Shared ReadOnly Property SQL_Prefix_RadioButton() As String
            Get
                Return ResourceManager.GetString("SQL_Prefix_RadioButton")
            End Get
        End Property

        Friend Shared ReadOnly Property SQL_Prefix_Textbox() As String
            Get
                Return ResourceManager.GetString("SQL_Prefix_Textbox")
            End Get
        End Property

        Friend Shared ReadOnly Property SQLDB_StringTable_AllOldDateSim_TabName() As String
            Get
                Return ResourceManager.GetString("SQLDB_StringTable_AllOldDateSim_TabName")
            End Get
        End Property

    End Class

End Namespace
