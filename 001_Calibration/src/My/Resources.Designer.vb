Namespace My.Resources

    ''' <summary>
    ''' The program's own string resources (My Project's Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Calibration.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property CountSelectedRows() As String
            Get
                Return ResourceManager.GetString("CountSelectedRows")
            End Get
        End Property

        Friend ReadOnly Property ErrorCustomModelLimitsCustomModel() As String
            Get
                Return ResourceManager.GetString("ErrorCustomModelLimitsCustomModel")
            End Get
        End Property

        Friend ReadOnly Property ErrorKey_AEID() As String
            Get
                Return ResourceManager.GetString("ErrorKey_AEID")
            End Get
        End Property

        Friend ReadOnly Property ErrorKey_UnitTechID() As String
            Get
                Return ResourceManager.GetString("ErrorKey_UnitTechID")
            End Get
        End Property

        Friend ReadOnly Property ErrorNotNumeric() As String
            Get
                Return ResourceManager.GetString("ErrorNotNumeric")
            End Get
        End Property

        Friend ReadOnly Property ErrorSulfur1() As String
            Get
                Return ResourceManager.GetString("ErrorSulfur1")
            End Get
        End Property

        Friend ReadOnly Property ErrorSulfur2() As String
            Get
                Return ResourceManager.GetString("ErrorSulfur2")
            End Get
        End Property

        Friend ReadOnly Property ErrorTempForCalibration() As String
            Get
                Return ResourceManager.GetString("ErrorTempForCalibration")
            End Get
        End Property

        Friend ReadOnly Property ErrorTemperature1() As String
            Get
                Return ResourceManager.GetString("ErrorTemperature1")
            End Get
        End Property

        Friend ReadOnly Property ErrorTemperature2() As String
            Get
                Return ResourceManager.GetString("ErrorTemperature2")
            End Get
        End Property

        Friend ReadOnly Property ErrorUnitTypeID() As String
            Get
                Return ResourceManager.GetString("ErrorUnitTypeID")
            End Get
        End Property

        Friend ReadOnly Property File_not_found_trying_to_lock_SD() As String
            Get
                Return ResourceManager.GetString("File_not_found_trying_to_lock_SD")
            End Get
        End Property

        Friend ReadOnly Property Please_enter_a_numeric_value() As String
            Get
                Return ResourceManager.GetString("Please_enter_a_numeric_value")
            End Get
        End Property

        Friend ReadOnly Property Please_enter_a_value_less_than_max_temp() As String
            Get
                Return ResourceManager.GetString("Please_enter_a_value_less_than_max_temp")
            End Get
        End Property

        Friend ReadOnly Property Please_set_to_a_value_greater_than_zero_F() As String
            Get
                Return ResourceManager.GetString("Please_set_to_a_value_greater_than_zero_F")
            End Get
        End Property

        Friend ReadOnly Property Value_needs_to_be_equal_between_0_and_100() As String
            Get
                Return ResourceManager.GetString("Value_needs_to_be_equal_between_0_and_100")
            End Get
        End Property

        Friend ReadOnly Property Value_needs_to_be_greater_than_0() As String
            Get
                Return ResourceManager.GetString("Value_needs_to_be_greater_than_0")
            End Get
        End Property

        Friend ReadOnly Property Value_No() As String
            Get
                Return ResourceManager.GetString("Value_No")
            End Get
        End Property

        Friend ReadOnly Property Value_Yes() As String
            Get
                Return ResourceManager.GetString("Value_Yes")
            End Get
        End Property

    End Module

End Namespace
