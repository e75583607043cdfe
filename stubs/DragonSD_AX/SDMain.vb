' Stands in for DragonSD_AX.SDMain (outside library): the procedure host. It holds the current
' procedure and the sample run, and keeps both in one results file: a tag, the procedure's and the
' sample's names, the report weights, then the .proc bytes (ProcObj.SaveToFile) and the run's bytes
' (FileObj.SaveDataFile), each after its Int32 length.
Namespace DragonSD_AX

    ' The weights start at -999999999, the callers' mark for a weight not set.
    Public Class SDReport
        Public Property SampleWeight As Double = -999999999
        Public Property SolventWeight As Double = -999999999
    End Class

    Public Class SDMain
        Private Const Tag As String = "SDF1"
        Public Property CurrProc As ProcObj
        Public Property SampObj As FileObj
        Public Property SampleOrgFileName As String
        Public ReadOnly Property Report As New SDReport

        ' 0 when loaded, 1 when the file is not there, 2 when it cannot be read; CurrProc changes only on 0.
        Public Function LoadProcedureFile(fileName As String) As Integer
            If Not File.Exists(fileName) Then Return 1
            Dim p As New ProcObj()
            Try
                p.LoadFromFile(fileName)
            Catch ex As Exception
                Return 2
            End Try
            CurrProc = p
            Return 0
        End Function

        Public Sub SaveToSDF(fileName As String)
            Dim procName As String = CurrProc.FileName
            Using w As New BinaryWriter(File.Create(fileName))
                w.Write(Tag) : w.Write(If(procName, "")) : w.Write(If(SampObj?.FileName, ""))
                w.Write(Report.SampleWeight) : w.Write(Report.SolventWeight)
                Try
                    Pack(w, AddressOf CurrProc.SaveToFile)
                Finally
                    CurrProc.FileName = procName
                End Try
                Pack(w, Sub(t) If SampObj IsNot Nothing Then SampObj.SaveDataFile(t))
            End Using
        End Sub

        ' The procedure keeps the name it was saved under; a file saved without a run gives no SampObj.
        Public Sub LoadFromSDF(fileName As String)
            Using r As New BinaryReader(File.OpenRead(fileName))
                If r.ReadString() <> Tag Then Throw New InvalidDataException(fileName)
                Dim procName As String = r.ReadString(), sampName As String = r.ReadString()
                Dim sampleWeight As Double = r.ReadDouble(), solventWeight As Double = r.ReadDouble()
                Dim p As New ProcObj(), s As FileObj = Nothing
                Unpack(r, AddressOf p.LoadFromFile)
                Unpack(r, Sub(t)
                              If New FileInfo(t).Length = 0 Then Return
                              s = New FileObj()
                              s.OpenDataFile(t, FileObj.FileType.SampleFile)
                              s.FileName = sampName
                          End Sub)
                p.FileName = procName
                CurrProc = p : SampObj = s : SampleOrgFileName = sampName
                Report.SampleWeight = sampleWeight : Report.SolventWeight = solventWeight
            End Using
        End Sub

        Private Shared Sub Pack(w As BinaryWriter, save As Action(Of String))
            Dim t As String = Path.GetTempFileName()
            Try
                save(t)
                Dim b As Byte() = File.ReadAllBytes(t)
                w.Write(b.Length) : w.Write(b)
            Finally
                File.Delete(t)
            End Try
        End Sub

        Private Shared Sub Unpack(r As BinaryReader, load As Action(Of String))
            Dim t As String = Path.GetTempFileName()
            Try
                File.WriteAllBytes(t, r.ReadBytes(r.ReadInt32()))
                load(t)
            Finally
                File.Delete(t)
            End Try
        End Sub
    End Class

End Namespace
