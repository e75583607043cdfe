' Holds the column and sort-mode enums and the calibration record structures, plus module
' procedures that check the calibration grid on the analysis form and move its contents into the
' current proc held by the form's host. Grid rows become CalibrationPoint values via ReadRow, and
' each is copied into an SDProcLib.CalibPointItem appended to CurrProc.CalibrationPoints. The
' calibration file itself goes to CurrProc.CalFileName and RTMixFiles. All procedures share state
' through AppContext.AppContext.AnalysisForm, and ActiveConfig decides how CalibrationPoint values
' sort. Option Strict Off allows the implicit Integer and enum conversions used in the Select Case
' and the comparisons below.
Option Strict Off
Partial Public Module CalibrationCalculator
    '************** 2010 rewrite enums
    Public Enum ColumnKind
        ''' <summary>
        ''' Values 0 through 16 are explicit and match PointColumn for 0 to 15, so a cell index
        ''' taken from either enum addresses the same grid column.
        ''' </summary>
        Name = 0
        Bpf = 1
        Bpc = 2
        RetentionTime = 3
        Weight = 4
        Volume = 5
        ResponseFactor = 6
        Rmr = 7
        MolecularWeight = 8
        Density = 9
        Area = 10
        Width = 11
        Window = 12
        Height = 13
        Offset = 14
        Scale = 15
        IsFixed = 16
        B1
        B2
        IS_AD
        IS_BL
        IS_EnableUse
        IS_Integral_RT
        IS_MN
        IS_MX
        IS_RT
        IS_Sigma_RT
        IS_WN
        ISE_Integral_RT
        ISE_Sigma_RT
        Note
        ReplicateBaseName
        ReplicateName
        ReplicateNameNum
        ReplicateNameNumV
        Sigma_RT
        ' B1 to Sigma_RT (17 to 35) are the grid columns that InitializeComponent adds after
        ' IsFixed; RT is the retention time column.
        RT = RetentionTime
    End Enum

    ''' <summary>
    ''' Covers only the sixteen numeric and name columns that both CalibrationPoint and the grid
    ''' share, without the IsFixed flag.
    ''' </summary>
    Public Enum PointColumn
        Name = 0
        Bpf = 1
        Bpc = 2
        RetentionTime = 3
        Weight = 4
        Volume = 5
        ResponseFactor = 6
        Rmr = 7
        MolecularWeight = 8
        Density = 9
        Area = 10
        Width = 11
        Window = 12
        Height = 13
        Offset = 14
        Scale = 15
    End Enum
    ''' <summary>
    ''' CalibrationPoint.CompareTo reads this mode through ActiveConfig at the moment of each
    ''' comparison.
    ''' </summary>
    Public Enum CalibrationConfig
        ByRetentionTime = 0
        ByResponseFactor = 1
    End Enum

    '*************** Structures
    Public Structure CalibrationSummary
        ''' <summary>
        ''' Carries the same eleven leading fields as CalibrationPoint, without the window, shape or
        ''' flag fields.
        ''' </summary>
        Dim Name As String
        Dim Bpf As Double
        Dim Bpc As Double
        Dim RetentionTime As Double
        Dim Weight As Double
        Dim Volume As Double
        Dim ResponseFactor As Double
        Dim Rmr As Double
        Dim MolecularWeight As Double
        Dim Density As Double
        Dim Area As Double
    End Structure
    Public Structure CalibrationRow
        Dim Label As String
        Dim Start As Single
        ''' <summary>
        ''' End is a Visual Basic keyword, so the field name needs brackets here and at every use.
        ''' </summary>
        Dim [End] As Single
        Dim Center As Single
        Dim Spread As Single
        Dim Mass As Double
        Dim Ratio As Double
        Dim Factor As Single
        Dim Temperature As Double
        Dim Pressure As Double
    End Structure
    ''' <summary>
    ''' Implementing IComparable lets Array.Sort and List.Sort order points by the active config
    ''' with no separate comparer.
    ''' </summary>
    Public Structure CalibrationPoint
        Implements IComparable(Of CalibrationPoint)
        Dim Name As String
        Dim Bpf As Double
        Dim Bpc As Double
        Dim RetentionTime As Double
        Dim Weight As Double
        Dim Volume As Double
        Dim ResponseFactor As Double
        Dim Rmr As Double
        Dim MolecularWeight As Double
        Dim Density As Double
        Dim Area As Double
        Dim Width As Double
        Dim Window As Double
        Dim Height As Double
        Dim Offset As Double
        Dim Scale As Double
        Dim IsFixed As Boolean
        Dim IsEnabled As Boolean
        Dim IsValid As Boolean
        Dim Index As Integer
        ''' <summary>
        ''' Window is a half-width on each side of RetentionTime, so RetentionTime 5.0 with Window
        ''' 0.2 gives a band from 4.8 to 5.2.
        ''' </summary>
        ReadOnly Property RangeStart() As Double
            Get
                Return RetentionTime - Window
            End Get
        End Property
        ReadOnly Property RangeEnd() As Double
            Get
                Return RetentionTime + Window
            End Get
        End Property
        ' The names the callers use for the band edges, its time and its label.
        ReadOnly Property StartTime() As Double
            Get
                Return RangeStart
            End Get
        End Property
        ReadOnly Property WindowStart() As Double
            Get
                Return RangeStart
            End Get
        End Property
        ReadOnly Property LowerLimit() As Double
            Get
                Return RangeStart
            End Get
        End Property
        ReadOnly Property Z() As Double
            Get
                Return RangeStart
            End Get
        End Property
        ReadOnly Property EndTime() As Double
            Get
                Return RangeEnd
            End Get
        End Property
        ReadOnly Property WindowEnd() As Double
            Get
                Return RangeEnd
            End Get
        End Property
        ReadOnly Property UpperLimit() As Double
            Get
                Return RangeEnd
            End Get
        End Property
        ReadOnly Property K() As Double
            Get
                Return RangeEnd
            End Get
        End Property
        ReadOnly Property AdjustedTime() As Double
            Get
                Return RetentionTime
            End Get
        End Property
        ReadOnly Property CutTime() As Double
            Get
                Return RetentionTime
            End Get
        End Property
        ReadOnly Property OnsetTime() As Double
            Get
                Return RetentionTime
            End Get
        End Property
        ReadOnly Property PeakHeight() As Double
            Get
                Return Height
            End Get
        End Property
        ReadOnly Property Label() As String
            Get
                Return Name
            End Get
        End Property
        ''' <summary>
        ''' ActiveConfig is read on every call, so it must not change while a sort is running or the
        ''' ordering becomes inconsistent. The second Case compares against an Integer read from
        ''' ResourceData, not against the enum. If ActiveConfig matches neither case, the function
        ''' falls through and returns the Integer default of 0, which makes every pair compare as
        ''' equal.
        ''' </summary>
        Public Function CompareTo(other As CalibrationPoint) As Integer Implements System.IComparable(Of CalibrationPoint).CompareTo
            Select Case ActiveConfig
                Case CalibrationConfig.ByRetentionTime
                    If Me.RetentionTime < other.RetentionTime Then
                        Return ResourceData.ReadInt32(163244)
                    ElseIf Me.RetentionTime = other.RetentionTime Then
                        Return 0
                    Else
                        Return ResourceData.ReadInt32(163248)
                    End If
                Case ResourceData.ReadInt32(163240)
                    If Me.Bpf < other.Bpf Then
                        Return ResourceData.ReadInt32(163252)
                    ElseIf Me.Bpf = other.Bpf Then
                        Return 0
                    Else
                        Return ResourceData.ReadInt32(163256)
                    End If
            End Select
        End Function
    End Structure
    '*************** Global variables

    Public Function ValidateCalibration(ByRef errorMessage As String) As Boolean
        ' Clearing the message first means callers see Nothing unless one of the checks below sets
        ' it.
        errorMessage = Nothing
        ' nRows counts every grid row and is captured once. The later checks subtract the counted
        ' rows from this total.
        Dim nRows As Integer = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count
        ' Only the two source names read from ResourceStrings get validated. Any other source goes
        ' straight to Case Else, which returns without setting a message.
        Select Case AppSettings.ActiveOptions.SourceName
            Case ResourceStrings.GetString(6194), ResourceStrings.GetString(5539)
                ' A name lookup that equals the sentinel read just below stops validation with a
                ' message before any row is read.
                Dim nameIndex As Integer = IndexOfName(ResourceStrings.GetString(17199))
                If nameIndex = ResourceData.ReadInt32(139376) Then
                    errorMessage = ResourceStrings.GetString(192112)
                    Return ResourceData.ReadInt32(139380) <> 0
                End If
                Dim nComments As Integer = ResourceData.ReadInt32(139384)
                Dim vc As Double
                For i As Integer = ResourceData.ReadInt32(139392) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(139388) Step ResourceData.ReadInt32(139412)
                    ' Each row in the loop range needs a non-Nothing value in this cell, because
                    ' .ToString() on Nothing throws.
                    Dim possibleName As String = AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(139396)).Value.ToString()
                    ' Rows that IsAffirmative rates as matching the flag are counted in nComments,
                    ' and that count is later subtracted from nRows.
                    If IsAffirmative(possibleName) = (ResourceData.ReadInt32(139400) <> 0) Then
                        nComments += ResourceData.ReadInt32(139408)
                    End If
                Next

                vc = ResourceData.ReadDouble(139416)
                For i As Integer = ResourceData.ReadInt32(139428) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(139424) Step ResourceData.ReadInt32(139448)
                    Dim d As Double = ResourceData.ReadDouble(139432)
                    ' The grid value is parsed with the invariant culture, so a decimal point is
                    ' read as a dot whatever the user's locale. A cell that fails to parse still
                    ' adds to vc, because Double.TryParse writes zero to d on failure. The success
                    ' flag s is not consulted.
                    Dim s As Boolean = Double.TryParse(CStr(AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows(i).Cells(ResourceData.ReadInt32(139440)).Value), CType(ResourceData.ReadInt32(139444), System.Globalization.NumberStyles), System.Globalization.CultureInfo.InvariantCulture, d)
                    vc += d
                Next

                ' The sum is rounded before the comparison so that floating-point residue from
                ' adding many cells does not decide the result. The rounded total is also put into
                ' the message.
                If (Math.Round(vc, ResourceData.ReadInt32(139452)) = ResourceData.ReadDouble(139456)) = (ResourceData.ReadInt32(139464) <> 0) Then
                    errorMessage = ResourceStrings.GetString(150173) + Math.Round(vc, ResourceData.ReadInt32(139468)).ToString + ResourceStrings.GetString(66841)
                    Return ResourceData.ReadInt32(139472) <> 0
                End If
                ' The rows left after removing the counted rows must reach a minimum read from
                ' ResourceData.
                If (nRows - nComments) < ResourceData.ReadInt32(139476) Then
                    errorMessage = ResourceStrings.GetString(192380)
                    Return ResourceData.ReadInt32(139480) <> 0
                End If

                ' This check sets a message but does not return early. Callers can therefore
                ' receive the final result together with a non-Nothing errorMessage.
                If nRows < ResourceData.ReadInt32(139484) Then
                    errorMessage = ResourceStrings.GetString(192612)
                End If
                Return ResourceData.ReadInt32(139488) <> 0
            Case Else
                Return ResourceData.ReadInt32(139492) <> 0
        End Select
    End Function

    Public Function HasPointLabel(ByVal s As String) As Boolean
        ' Assigning the function name sets the result that Exit Function returns for a Nothing
        ' input.
        HasPointLabel = ResourceData.ReadInt32(139496) <> 0
        If IsNothing(s) Then Exit Function
        If s.Length < ResourceData.ReadInt32(139500) Then Return ResourceData.ReadInt32(139496) <> 0

        Dim cis As String
        ' Each candidate is a resource prefix followed by the counter's decimal digits; for i =
        ' 12, "12" is appended. The loop stops at the first candidate equal to the uppercased
        ' input.
        For i As Integer = ResourceData.ReadInt32(139504) To ResourceData.ReadInt32(139524) Step ResourceData.ReadInt32(139520)
            cis = ResourceStrings.GetString(4390) & i.ToString
            If cis = s.ToUpper Then
                HasPointLabel = ResourceData.ReadInt32(139516) <> 0
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the input label's position in the named table's value-sorted name list, after that
    ''' list has been adjusted. Each early exit returns a value from ResourceData instead.
    ''' </summary>
    Private Function GetIndexOfLabel(ByVal s As String) As Integer
        Dim tda = TableFile.GetNamesSortedByValue(ResourceStrings.GetString(28760))
        If IsNothing(tda) Then Return ResourceData.ReadInt32(139528)

        If tda.Count = ResourceData.ReadInt32(139532) Then Return ResourceData.ReadInt32(139536)

        For i As Integer = ResourceData.ReadInt32(139544) To tda.Length - ResourceData.ReadInt32(139540) Step ResourceData.ReadInt32(139548)
            ' Both the list entries and the search key are uppercased, so the match ignores case
            ' on both sides.
            tda(i) = tda(i).ToUpper()
        Next

        Dim startIndex As Integer = Array.IndexOf(tda, ResourceStrings.GetString(124447))
        If startIndex = ResourceData.ReadInt32(139552) Then Return ResourceData.ReadInt32(139556)

        Dim endIndex As Integer = Array.IndexOf(tda, ResourceStrings.GetString(124462))
        If endIndex = ResourceData.ReadInt32(139560) Then Return ResourceData.ReadInt32(139564)

        ' The search runs after this call, so the returned index is a position in whatever order
        ' MoveArrayItem leaves, not in the sorted order. Both marker names must be present for the
        ' call to be reached.
        GeneralHelpers.MoveArrayItem(tda, startIndex, endIndex)

        For i As Integer = ResourceData.ReadInt32(139572) To tda.Length - ResourceData.ReadInt32(139568) Step ResourceData.ReadInt32(139584)
            ' A Nothing s throws here, since s is uppercased without a check.
            If tda(i) = s.ToUpper() Then Return i
        Next

        Return ResourceData.ReadInt32(139588)
    End Function

    ''' <summary>
    ''' Removes MCP points from the current proc.
    ''' </summary>
    Public Sub RemoveEmptyCalibrationPoints()
        ' Each pass inspects only one fixed position and removes that item when the Nothing test
        ' matches. The loop ends only when the count reaches the threshold.
        While AppContext.AppContext.AnalysisForm.Host.CurrProc.CalibrationPoints.Count > ResourceData.ReadInt32(139604)
            Dim msfp As SDProcLib.CalibPointItem = AppContext.AppContext.AnalysisForm.Host.CurrProc.CalibrationPoints.Item(ResourceData.ReadInt32(139592))

            If IsNothing(msfp) = (ResourceData.ReadInt32(139596) <> 0) Then
                msfp = Nothing
                AppContext.AppContext.AnalysisForm.Host.CurrProc.CalibrationPoints.Remove(ResourceData.ReadInt32(139600))
            End If
        End While
    End Sub

    ''' <summary>
    ''' Adds the MCP points to the proc save file.
    ''' </summary>
    Public Sub CopyGridToCalibrationPoints()
        Dim i As Integer, mcpp As CalibrationPoint
        ' ReadRow turns each grid row into a CalibrationPoint, and the fields are then copied one
        ' by one. IsFixed, Offset and Scale are not carried across.
        For i = ResourceData.ReadInt32(139612) To AppContext.AppContext.AnalysisForm.gridCalibrationTable.Rows.Count - ResourceData.ReadInt32(139608) Step ResourceData.ReadInt32(139616)
            Dim ms As New SDProcLib.CalibPointItem
            mcpp = ReadRow(i)
            ms.Area = mcpp.Area
            ms.BPC = mcpp.Bpc
            ms.BPF = mcpp.Bpf
            ms.Density = mcpp.Density
            ms.Height = mcpp.Height
            ms.Molecular_Weight = mcpp.MolecularWeight
            ms.Name = mcpp.Name
            ms.Response_Factor = mcpp.ResponseFactor
            ms.Retention_Time = mcpp.RetentionTime
            ms.RMR = mcpp.Rmr
            ms.Volume = mcpp.Volume
            ms.Weight = mcpp.Weight
            ms.Width = mcpp.Width
            ms.Window = mcpp.Window
            ' AStart and AEnd store the band edges already worked out from RetentionTime plus or
            ' minus Window, so 5.0 and 0.2 become 4.8 and 5.2.
            ms.AStart = mcpp.RangeStart
            ms.AEnd = mcpp.RangeEnd
            ms.ID = mcpp.Name       'within the calibration file, the ID = the name of the substance
            ' Items are only appended. This method removes nothing from CalibrationPoints.
            AppContext.AppContext.AnalysisForm.Host.CurrProc.CalibrationPoints.Add(ms, Nothing, Nothing)

            ms = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Clears out the proc's previous mcp files.
    ''' </summary>
    Public Sub ClearMixFiles()
        With AppContext.AppContext.AnalysisForm.Host.CurrProc
            ' Each pass removes the item at one fixed index until the count falls below the
            ' threshold read from ResourceData.
            While .RTMixFiles.Count >= ResourceData.ReadInt32(139624)
                .RTMixFiles.Remove(ResourceData.ReadInt32(139620))
            End While
        End With
    End Sub

    ''' <summary>
    ''' Adds cal file to proc save file.
    ''' </summary>
    Public Sub AttachCalibrationFile()
        With AppContext.AppContext.AnalysisForm.Host.CurrProc
            ' ActiveRTMixFile must be set before this call. Its FileName becomes CalFileName, and
            ' the same object is then added to RTMixFiles.
            .CalFileName = AppContext.AppContext.AnalysisForm.ActiveRTMixFile.FileName
            .RTMixFiles.Add(AppContext.AppContext.AnalysisForm.ActiveRTMixFile, Nothing, Nothing)
        End With
    End Sub

End Module
