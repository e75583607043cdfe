Imports System.Text

Partial Public NotInheritable Class CorrelationModelForm
    Inherits Form

    ''' <summary>
    ''' Saved writes the entry-file section as RENAME does; Deleted removes it as DELETE does.
    ''' The names the form's steps pass stand for the states that ApplyTabLayout and ApplyModeControls
    ''' handle: the standard D86 model shows the two pages of the single model, a custom model the
    ''' page of the multiple models; editing opens the rows as Delete does, viewing locks and greys
    ''' the grid as Export does, no model leaves it read-only as NoEdit does, and a new model is New.
    ''' </summary>
    Private Enum FormState
        Normal
        SingleModel
        MultiModel
        FileMenu
        FileMenuGridHasData
        FullScreen
        NoEdit
        Resize
        Sort
        Export
        [New]
        RENAME
        Saved = RENAME
        Delete
        Deleted = Delete
        D86Model = SingleModel
        CustomModel = MultiModel
        Editing = Delete
        Viewing = Export
        NoModel = NoEdit
        NewModel = [New]
    End Enum

    ' Columns of gridCustomModel as the paste and the custom model file see them.
    Private Enum ModelColumn
        Time
        Temp
        RH
        CoeffA
        CoeffB
        CoeffC
        CoeffD
        ModelType
    End Enum

    Private Class ModelValue
        Public Point As Double
        Public CoefficientA As Double
        Public CoefficientB As Double
        Public CoefficientC As Double
        Public CoefficientD As Double
        Public CoefficientE As Double
        Public CoefficientF As Double
        Public Enabled As Boolean
    End Class

    Private Class CalibrationRecord
        Public FilePath As String
        Public Name As String
        Public ModelClass As String
        Public EnabledText As String
        ' The sample names stored for the model in the tag file, comma separated.
        Public Tags As String
        Public Values As List(Of ModelValue)
    End Class

#Region "Custom model grid columns"
    ' gridCustomModel: 0 percent off, 1 Simdis, 2 D86, 3 slope, 4 intercept, 5 predicted,
    ' 6 residual, 7 add-residual check box. A *UNIT column is the cell whose text gives the decimals.
    Private Const XVAL As Integer = 1
    Private Const XUNIT As Integer = XVAL
    Private Const CVAL As Integer = XVAL
    Private Const YVAL As Integer = 2
    Private Const YUNIT As Integer = YVAL
    Private Const AVAL As Integer = YVAL
    Private Const AUNIT As Integer = AVAL
    Private Const ZVAL As Integer = 3
    Private Const ZUNIT As Integer = ZVAL
    Private Const RVAL As Integer = 4
    Private Const RUNIT As Integer = RVAL
    Private Const VAL As Integer = RVAL
    Private Const MVAL As Integer = 5
    Private Const NVAL As Integer = 6
    Private Const GUIDX As Integer = 7
    Private Const CCK As Integer = GUIDX
    Private Const USE As Integer = GUIDX
    Private Const COMMENT As Integer = GUIDX
    ' Regression type stored with a custom model: least squares.
    Private Const LSR As Integer = 0
#End Region

#Region "Temperature cut point grids"
    ' gridISO3924CutPointTemps has a single column.
    Private Const ActualCondensateNameColumn As Integer = 0
    Private Const TemporaryTempColumn As Integer = 0
    Private Const Cell_ConvTempColumn As Integer = 0
    Private Const Cell_ConvTempMetricColumn As Integer = 0
    Private Const Cell_ConvTempUSCColumn As Integer = 0
    Private Const Cell_TempUnitMColumn As Integer = 0
    ' gridD2887X4: the percent off, then coefficients a0 to a3.
    Private Const Cell_AveUSTabMetricColumn As Integer = 0
    Private Const Cell_APIorWAXColumn As Integer = 0
    Private Const Cell_TempCNumberColumn As Integer = 1
    Private Const Cell_SimdisBPTMetricColumn As Integer = 2
    Private Const Cell_AveUSTabUSCColumn As Integer = 3
    Private Const Cell_AveUSTabMIDColumn As Integer = 3
    Private Const Cell_SimdisBPTUSCColumn As Integer = 4

    Private Const RowIndexFirst As Integer = -1
    Private Const RowCountEMPTY As Integer = 0
    Private Const TCPCountEMPTY As Integer = 0
    Private Const ZeroErrors As Integer = 0
    Private Const RowCountNewRow As Integer = 1
    Private Const RowNumberNext As Integer = 1
    Private Const OffsetIndexForPrevious As Integer = 1
    Private Const ZeroBasedIndexNext As Integer = 1
    Private Const RowEndOfPrevious As Integer = 1
    Private Const CutPntTempIndexInitial As Integer = 0

    ' Temperature-unit combo indexes.
    Private Const ConversionCodeNOTDEFINED As Integer = -1
    Private Const ConvCodeDEGC As Integer = 0
    Private Const ConvCodeDEGF As Integer = 1

    ' The allowed percent-off values, those of the default custom model rows.
    Private Const ZeroInDegC As Double = 0.5
    Private Const ZeroInDegF As Double = 5
    Private Const TempCutpntOne As Double = 10
    Private Const TempCutpntOnePtFour As Double = 20
    Private Const TempCutpntOnePtFive As Double = 30
    Private Const TempCutPntTwo As Double = 40
    Private Const TempCutPntThree As Double = 50
    Private Const TempCutpntThreePtFive As Double = 60
    Private Const TempCutPntFour As Double = 70
    Private Const TempCutPntFive As Double = 80
    Private Const TempSixM As Double = 90
    Private Const TempCutpntSixPtFive As Double = 95
    Private Const TempCutpntSevenM As Double = 99.5

    ' Reference rows: the counter runs TempCutIndexInitial to 13, odd values add rows IBP, 10, 30,
    ' 50, 70, 90 and FBP percent off; the coefficients give the Simdis value unchanged (a1 = 1).
    Private Const TempCutIndexInitial As Integer = 1
    Private Const TCP_Conv_US As Integer = 1
    Private Const TCP1_in_Array As Integer = 1
    Private Const TCP2_in_Array As Integer = 3
    Private Const TCP3_in_Array As Integer = 5
    Private Const TCP4_in_Array As Integer = 7
    Private Const TCP5_in_Array As Integer = 9
    Private Const TCP6_in_Array As Integer = 11
    Private Const TCP7_in_Array As Integer = 13
    Private Const TCP1_AveUSTable_Metric As Double = ZeroInDegC
    Private Const TCP2_AveUSTable_Metric As Double = TempCutpntOne
    Private Const TCP3_AveUSTable_Metric As Double = TempCutpntOnePtFive
    Private Const TCP4_AveUSTable_Metric As Double = TempCutPntThree
    Private Const TCP5_AveUSTable_Metric As Double = TempCutPntFour
    Private Const TCP6_AveUSTable_Metric As Double = TempSixM
    Private Const TCP7_AveUSTable_Metric As Double = TempCutpntSevenM
    Private Const TCP1_Dominant_CatAPIWax As Double = 0, TCP1_BoilingPt_Metric As Double = 1, TCP1_AveUSTable_USC As Double = 0, TCP1_BoilingPt_USC As Double = 0
    Private Const TCP2_Dominant_CatAPIWax As Double = 0, TCP2_BoilingPt_Metric As Double = 1, TCP2_AveUSTable_USC As Double = 0, TCP2_BoilingPt_USC As Double = 0
    Private Const TCP3_Dominant_CatAPIWax As Double = 0, TCP3_BoilingPt_Metric As Double = 1, TCP3_AveUSTable_USC As Double = 0, TCP3_BoilingPt_USC As Double = 0
    Private Const TCP4_Dominant_CatAPIWax As Double = 0, TCP4_BoilingPt_Metric As Double = 1, TCP4_AveUSTable_USC As Double = 0, TCP4_BoilingPt_USC As Double = 0
    Private Const TCP5_Dominant_CatAPIWax As Double = 0, TCP5_BoilingPt_Metric As Double = 1, TCP5_AveUSTable_USC As Double = 0, TCP5_BoilingPt_USC As Double = 0
    Private Const TCP6_Dominant_CatAPIWax As Double = 0, TCP6_BoilingPt_Metric As Double = 1, TCP6_AveUSTable_USC As Double = 0, TCP6_BoilingPt_USC As Double = 0
    Private Const TCP7_Dominant_CatAPIWax As Double = 0, TCP7_BoilingPt_Metric As Double = 1, TCP7_AveUSTable_USC As Double = 0, TCP7_BoilingPt_USC As Double = 0

    ' Names whose rows may not stand together in the table.
    Private Const CondensateNaph As String = "NAPHTHA"
    Private Const CondensateNapt As String = "NAPTHA"
    Private Const CondensateANaph As String = "A-NAPHTHA"
    Private Const CondensateJET As String = "JET"
    Private Const CondensateJet_A As String = "JET-A"

    ' Section lines of the D2887 file as LookupCutPointValues reads them.
    Private Const CSIDS As String = "["
    Private Const RBRACKET As String = "]"
    Private Const ISO3924String As String = "Name=ISO3924"
    Private ReadOnly API_WAX As String = SettingsStore.CalibrationSetting.CutPointTemperature.ToString() & "="
    Private ReadOnly TEMP_C_NUMBER As String = SettingsStore.CalibrationSetting.FirstValue.ToString() & "="
    Private ReadOnly TEMP_BPT As String = SettingsStore.CalibrationSetting.SecondValue.ToString() & "="
    Private ReadOnly AVE_US_TABLE1_M As String = SettingsStore.CalibrationSetting.ThirdValue.ToString() & "="
    Private ReadOnly TEMP_BPT_US As String = SettingsStore.CalibrationSetting.FourthValue.ToString() & "="

    Private Const SaveChangeErrMsg As String = "Some rows hold missing or invalid values; they are marked in red. Correct them before saving."
    Private Const InvalidNumber As String = "Enter a valid number."
    Private Const NoRowSelectedMsg As String = "No rows are selected."
    Private Const FileWriteErrMsg As String = "The cut points could not be written to the file."
    Private Const SavedChangeMsg As String = "The cut points were saved."
    Private Const DominantCondensateErrorNaphtha As String = "Only one of the naphtha names may be in the table."
    Private Const DominantCondensateErrorNaphthaJet As String = "Only one of the jet names may be in the table."
#End Region

    ''' <summary>
    ''' Lets the user set (or stops the user setting) the check boxes of the use column.
    ''' </summary>
    Private Sub ActivateUseFlag(ByVal enabled As Boolean)
        gridCustomModel.Columns(USE).ReadOnly = Not enabled
    End Sub

    Private Sub ActivateReplaceFlag(ByVal enabled As Boolean)
        gridCustomModel.Columns(CCK).ReadOnly = Not enabled
    End Sub

    ''' <summary>
    ''' After the custom model grid was reloaded from its file: row editing and saving follow enabled.
    ''' </summary>
    Private Sub RestoreDataGridFromFileCustomModel(ByVal enabled As Boolean)
        SetEditState(enabled)
        btnSaveModel.Enabled = enabled
    End Sub

    ''' <summary>
    ''' The values of a model as comma-separated lines under the report's column headers.
    ''' </summary>
    Private Function GetCustomStringBuilder(ByVal record As CalibrationRecord) As StringBuilder
        If IsNothing(record) Then Return Nothing
        Dim sb As New StringBuilder()
        sb.AppendLine(String.Join(",", ResourceStrings.GetString(66067), ResourceStrings.GetString(66086), ResourceStrings.GetString(66109), ResourceStrings.GetString(66132),
                                  ResourceStrings.GetString(66151), ResourceStrings.GetString(66170), ResourceStrings.GetString(66189), ResourceStrings.GetString(66208)))
        For Each value As ModelValue In record.Values
            sb.AppendLine(String.Join(",", value.Point, value.CoefficientA, value.CoefficientB, value.CoefficientC, value.CoefficientD,
                                      value.CoefficientE, value.CoefficientF, If(value.Enabled, ResourceStrings.GetString(16524), ResourceStrings.GetString(16531))))
        Next
        Return sb
    End Function

End Class
