''' <summary>
''' The chart colours and display switches of the settings file (SettingsStore.ChartSetting). The
''' parameterized properties read and write one entry each time; DisplayInfo holds the values that
''' ReloadDisplayInfo last loaded for drawing. Colours are Win32 COLORREF integers.
''' </summary>
Public NotInheritable Class ColorSettings

    Public NotInheritable Class DisplaySettings
        Public BlankColor, asblank, BlankSeriesColor, MixColor As Integer
        Public SampleColor, estimated_amine, MaterialColor, asAminePercent As Integer
        Public BaselineColor, asMaterialLines, RtMixColor, as_Selected_Rect_Pt As Integer
        Public OverlayColor, asMS, CalibrantColor, asATD, ReferenceColor, asInjection As Integer
        Public MixtureColor, dp_User_Added_Pts As Integer
        Public RunOrderLabelColor, as_Lower_Rect_Pt, SequenceLabelColor, as_Upper_Rect_Pt As Integer
        Public HighlightColor, ExcludeFillColor, QuenchFillColor, CutLineColor, LabelBackColor, FontSize As Integer
        Public ShowBlank, ShowSample, ShowMaterials, ShowMixture, MixColorMode, OverlayMode As Byte
    End Class

    ''' <summary>
    ''' Starts as an all-zero instance until the first ReloadDisplayInfo. A reload replaces the
    ''' whole object rather than editing it, so code that kept a reference to the old instance keeps
    ''' the old values.
    ''' </summary>
    Public Shared DisplayInfo As New DisplaySettings

    ''' <summary>
    ''' Reloads DisplayInfo from the settings file of the main window. Entries that no option names
    ''' are read under the field's own name.
    ''' </summary>
    Public Shared Sub ReloadDisplayInfo()
        ' A new IniFile is built on each reload from the active title at call time, so the values
        ' follow whichever file the analysis window has open then.
        Dim ini As New IniFile(My.Forms.AnalysisForm.ActiveTitle)
        ' Values are gathered into a fresh instance and published only at the end. If any read
        ' throws part way through, DisplayInfo keeps the previous complete set.
        Dim d As New DisplaySettings
        d.BlankColor = Read(SettingsStore.ChartSetting.BlankPlotColor, ini)
        ' Each copy line must stay below the read it copies. Moved above it, it would copy the
        ' zero default instead of the file's colour.
        d.asblank = d.BlankColor
        ' Three fields come from the single BlankPlotColor entry, so setting BlankPlotColor and
        ' reloading changes all three together.
        d.BlankSeriesColor = d.BlankColor
        d.SampleColor = Read(SettingsStore.ChartSetting.SampleRawPlotColor, ini)
        d.estimated_amine = d.SampleColor
        d.MaterialColor = Read(SettingsStore.ChartSetting.SampleCorrPlotColor, ini)
        d.asAminePercent = d.MaterialColor
        ' The boiling-point curve series (btnShowBPCurveToggle) is drawn in this colour.
        d.BaselineColor = Read(SettingsStore.ChartSetting.BPCurvePlotColor, ini)
        ' Unlike its neighbours, this field is read from its own MaterialLinesColor entry rather
        ' than copied from BaselineColor.
        d.asMaterialLines = Read(SettingsStore.ChartSetting.MaterialLinesColor, ini)
        d.RtMixColor = Read(SettingsStore.ChartSetting.ActiveRTMixPlotColor, ini)
        d.as_Selected_Rect_Pt = d.RtMixColor
        d.OverlayColor = Read(SettingsStore.ChartSetting.NewRTMixPlotColor, ini)
        d.asMS = d.OverlayColor
        d.CalibrantColor = Read(SettingsStore.ChartSetting.SecondaryRTMixPlotColor, ini)
        d.asATD = d.CalibrantColor
        d.ReferenceColor = Read(SettingsStore.ChartSetting.ESTDPlotColor, ini)
        d.asInjection = d.ReferenceColor
        d.MixtureColor = Read(SettingsStore.ChartSetting.ISTDPlotColor, ini)
        d.dp_User_Added_Pts = d.MixtureColor
        ' The IBP and FBP line entries feed the label and rect-point field pairs, so changing
        ' IBPLineColor or FBPLineColor moves both fields of each pair.
        d.RunOrderLabelColor = Read(SettingsStore.ChartSetting.IBPLineColor, ini)
        d.as_Lower_Rect_Pt = d.RunOrderLabelColor
        d.SequenceLabelColor = Read(SettingsStore.ChartSetting.FBPLineColor, ini)
        d.as_Upper_Rect_Pt = d.SequenceLabelColor
        d.HighlightColor = Read(SettingsStore.ChartSetting.PeakFillColor, ini)
        d.ExcludeFillColor = Read(SettingsStore.ChartSetting.ExcludeFillColor, ini)
        d.QuenchFillColor = Read(SettingsStore.ChartSetting.QuenchFillColor, ini)
        d.CutLineColor = Read(SettingsStore.ChartSetting.CutFillColor, ini)
        ' FontSize is an Integer read from PeakTextSize, the same entry the PeakTextSize property
        ' reads and writes.
        d.FontSize = Read(SettingsStore.ChartSetting.PeakTextSize, ini)
        ' Switches go through GetChartByte, not Read, so they land in the Byte fields. A stored
        ' switch of 1 reloads as 1.
        d.ShowBlank = SettingsStore.GetChartByte(SettingsStore.ChartSetting.BlankVisible, ini)
        d.ShowSample = SettingsStore.GetChartByte(SettingsStore.ChartSetting.SampRawVisible, ini)
        d.ShowMaterials = SettingsStore.GetChartByte(SettingsStore.ChartSetting.SampCorrVisible, ini)
        d.ShowMixture = SettingsStore.GetChartByte(SettingsStore.ChartSetting.ISTDVisible, ini)
        ' LabelBackColor, MixColor, MixColorMode and OverlayMode have no matching property in this
        ' class, so this reload is their only reader here.
        d.LabelBackColor = Read(SettingsStore.ChartSetting.LabelBackColor, ini)
        d.MixColor = Read(SettingsStore.ChartSetting.MixColor, ini)
        d.MixColorMode = SettingsStore.GetChartByte(SettingsStore.ChartSetting.MixColorMode, ini)
        d.OverlayMode = SettingsStore.GetChartByte(SettingsStore.ChartSetting.OverlayMode, ini)
        DisplayInfo = d
    End Sub

    ''' <summary>
    ''' Every Integer getter in the class funnels through here. A change to how chart integers are
    ''' read therefore reaches all of them at once.
    ''' </summary>
    Private Shared Function Read(ByVal setting As SettingsStore.ChartSetting, ByVal ini As IniFile) As Integer
        Return SettingsStore.GetChartInt(setting, ini)
    End Function

    ''' <summary>
    ''' The value is written as its decimal text; for example, CStr(65280) stores "65280". The local
    ''' updated flag is passed in and not read afterwards, so callers get no sign of whether the
    ''' entry changed.
    ''' </summary>
    Private Shared Sub Write(ByVal setting As SettingsStore.ChartSetting, ByVal value As Integer, ByVal ini As IniFile)
        Dim updated As Boolean
        SettingsStore.SetChartValue(setting, CStr(value), updated, ini)
    End Sub

    ''' <summary>
    ''' The label step of the filtered series, the boiling-point curve marker increment.
    ''' </summary>
    Public Shared Function ContourInterval(ByVal ini As IniFile) As Integer
        ' Reads the same entry as the BPCurveMarkerIncrement property. Writing through that
        ' property therefore changes what this returns.
        Return Read(SettingsStore.ChartSetting.BPCurveMarkerIncrement, ini)
    End Function

    ''' <summary>
    ''' Whether the peak box stops at the top of the chart.
    ''' </summary>
    Public Shared Function HeightMode(ByVal ini As IniFile) As Byte
        ' Reads the same entry as the StopPeakRectAtChartTop property, so both names always agree.
        Return SettingsStore.GetChartByte(SettingsStore.ChartSetting.StopPeakRectAtChartTop, ini)
    End Function

    ''' <summary>
    ''' Each get reads the file and each set writes it at once. A set does not reach DisplayInfo
    ''' until ReloadDisplayInfo runs again.
    ''' </summary>
    Public Shared Property BlankPlotColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.BlankPlotColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.BlankPlotColor, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' On reload this entry fills RtMixColor and as_Selected_Rect_Pt.
    ''' </summary>
    Public Shared Property ActiveRTMixPlotColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.ActiveRTMixPlotColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.ActiveRTMixPlotColor, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' On reload this entry fills OverlayColor and asMS.
    ''' </summary>
    Public Shared Property NewRTMixPlotColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.NewRTMixPlotColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.NewRTMixPlotColor, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' On reload this entry fills CalibrantColor and asATD.
    ''' </summary>
    Public Shared Property SecondaryRTMixPlotColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.SecondaryRTMixPlotColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.SecondaryRTMixPlotColor, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' The property name differs from its entry, SampleRawPlotColor. On reload the entry fills
    ''' SampleColor and estimated_amine.
    ''' </summary>
    Public Shared Property RawSamplePlotColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.SampleRawPlotColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.SampleRawPlotColor, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' Backed by SampleCorrPlotColor. On reload it fills MaterialColor and asAminePercent.
    ''' </summary>
    Public Shared Property CorrectedSamplePlotColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.SampleCorrPlotColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.SampleCorrPlotColor, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' On reload this entry fills ReferenceColor and asInjection.
    ''' </summary>
    Public Shared Property ESTDPlotColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.ESTDPlotColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.ESTDPlotColor, value, ini)
        End Set
    End Property

    Public Shared Property BPCurvePlotColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.BPCurvePlotColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.BPCurvePlotColor, value, ini)
        End Set
    End Property

    Public Shared Property PeakTextSize(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.PeakTextSize, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.PeakTextSize, value, ini)
        End Set
    End Property

    Public Shared Property BPCurveMarkerIncrement(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.BPCurveMarkerIncrement, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.BPCurveMarkerIncrement, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' On reload this entry fills HighlightColor.
    ''' </summary>
    Public Shared Property PeakFillColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.PeakFillColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.PeakFillColor, value, ini)
        End Set
    End Property

    Public Shared Property ExcludeFillColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.ExcludeFillColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.ExcludeFillColor, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' On reload this entry fills CutLineColor.
    ''' </summary>
    Public Shared Property CutFillColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.CutFillColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.CutFillColor, value, ini)
        End Set
    End Property

    Public Shared Property QuenchFillColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.QuenchFillColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.QuenchFillColor, value, ini)
        End Set
    End Property

    Public Shared Property MaterialLinesColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.MaterialLinesColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.MaterialLinesColor, value, ini)
        End Set
    End Property

    Public Shared Property IBPLineColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.IBPLineColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.IBPLineColor, value, ini)
        End Set
    End Property

    Public Shared Property FBPLineColor(ByVal ini As IniFile) As Integer
        Get
            Return Read(SettingsStore.ChartSetting.FBPLineColor, ini)
        End Get
        Set(ByVal value As Integer)
            Write(SettingsStore.ChartSetting.FBPLineColor, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' The getter reads a Byte, but the setter widens the value to Integer for Write. Setting 1
    ''' stores "1" and reads back as 1. On reload the entry fills ShowBlank.
    ''' </summary>
    Public Shared Property BlankVisible(ByVal ini As IniFile) As Byte
        Get
            Return SettingsStore.GetChartByte(SettingsStore.ChartSetting.BlankVisible, ini)
        End Get
        Set(ByVal value As Byte)
            Write(SettingsStore.ChartSetting.BlankVisible, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' Backed by SampRawVisible. On reload it fills ShowSample.
    ''' </summary>
    Public Shared Property RawSampleVisible(ByVal ini As IniFile) As Byte
        Get
            Return SettingsStore.GetChartByte(SettingsStore.ChartSetting.SampRawVisible, ini)
        End Get
        Set(ByVal value As Byte)
            Write(SettingsStore.ChartSetting.SampRawVisible, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' Backed by SampCorrVisible. On reload it fills ShowMaterials.
    ''' </summary>
    Public Shared Property CorrectedSampleVisible(ByVal ini As IniFile) As Byte
        Get
            Return SettingsStore.GetChartByte(SettingsStore.ChartSetting.SampCorrVisible, ini)
        End Get
        Set(ByVal value As Byte)
            Write(SettingsStore.ChartSetting.SampCorrVisible, value, ini)
        End Set
    End Property

    ''' <summary>
    ''' This switch and the ones below it are not loaded into DisplayInfo. Code sees them only
    ''' through these properties, which read the file on each call.
    ''' </summary>
    Public Shared Property ShowBlankCDFPath(ByVal ini As IniFile) As Byte
        Get
            Return SettingsStore.GetChartByte(SettingsStore.ChartSetting.ShowBlankCDFPath, ini)
        End Get
        Set(ByVal value As Byte)
            Write(SettingsStore.ChartSetting.ShowBlankCDFPath, value, ini)
        End Set
    End Property

    Public Shared Property ShowSampleCDFPath(ByVal ini As IniFile) As Byte
        Get
            Return SettingsStore.GetChartByte(SettingsStore.ChartSetting.ShowSampleCDFPath, ini)
        End Get
        Set(ByVal value As Byte)
            Write(SettingsStore.ChartSetting.ShowSampleCDFPath, value, ini)
        End Set
    End Property

    Public Shared Property ShowRTMixCDFPath(ByVal ini As IniFile) As Byte
        Get
            Return SettingsStore.GetChartByte(SettingsStore.ChartSetting.ShowRTMixCDFPath, ini)
        End Get
        Set(ByVal value As Byte)
            Write(SettingsStore.ChartSetting.ShowRTMixCDFPath, value, ini)
        End Set
    End Property

    Public Shared Property SetBPDistributionYAxisScaleToSample(ByVal ini As IniFile) As Byte
        Get
            Return SettingsStore.GetChartByte(SettingsStore.ChartSetting.SetBPDistributionYAxisScaleToSample, ini)
        End Get
        Set(ByVal value As Byte)
            Write(SettingsStore.ChartSetting.SetBPDistributionYAxisScaleToSample, value, ini)
        End Set
    End Property

    Public Shared Property StopPeakRectAtChartTop(ByVal ini As IniFile) As Byte
        Get
            Return SettingsStore.GetChartByte(SettingsStore.ChartSetting.StopPeakRectAtChartTop, ini)
        End Get
        Set(ByVal value As Byte)
            Write(SettingsStore.ChartSetting.StopPeakRectAtChartTop, value, ini)
        End Set
    End Property

End Class
