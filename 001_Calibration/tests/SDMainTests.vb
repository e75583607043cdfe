Imports DragonSD_AX
Imports netCDF_AX
Imports SDFileLib
Imports SDProcLib

Public Class SDMainTests
    Implements IDisposable
    Private ReadOnly _dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_dir, True)
    End Sub

    ' A three-point run, written as the netCDF file that FileObj reads.
    Private Function MakeRun() As FileObj
        Dim cdf As New netCDF()
        cdf.Put_AttByName("sample_name", "-1", New CDF_AttribRec With {.AttType = 2, .Len = 4, .Value = New Object() {"Oil1"}})
        cdf.Put_VarByName("actual_sampling_interval", New CDF_VarRec With {.VarType = 6, .Shape = 1, .Values = New Object() {0.1}})
        Dim points As New CDF_DimRec With {.Len = 3}
        cdf.Put_DimByName("point_number", -1, points)
        Dim v As New CDF_VarRec With {.VarType = 6, .Shape = 3, .Values = New Object() {1.0, 2.0, 3.0}}
        v.Dimensions.Add(points)
        cdf.Put_VarByName("ordinary_number_values", v)
        cdf.Output2CDF(Path.Combine(_dir, "run.cdf"), "cdf")
        Dim run As New FileObj()
        run.OpenDataFile(Path.Combine(_dir, "run.cdf"), FileObj.FileType.SampleFile)
        Return run
    End Function

    <Fact>
    Public Sub LoadProcedureFile_LoadsWhatProcObjSaved()
        Dim procPath As String = Path.Combine(_dir, "a.proc")
        Dim proc As New ProcObj With {.Name = "Method A", .NOACKFactor = 1.25}
        proc.SaveToFile(procPath)
        Dim host As New SDMain()
        Assert.Equal(0, host.LoadProcedureFile(procPath))
        Assert.Equal("Method A", host.CurrProc.Name)
        Assert.Equal(1.25, host.CurrProc.NOACKFactor)
        Assert.Equal(procPath, host.CurrProc.FileName)
    End Sub

    <Fact>
    Public Sub LoadProcedureFile_MissingFileLeavesNoProcedure()
        Dim host As New SDMain()
        Assert.NotEqual(0, host.LoadProcedureFile(Path.Combine(_dir, "none.proc")))
        Assert.Null(host.CurrProc)
    End Sub

    <Fact>
    Public Sub SaveToSDF_LoadFromSDF_KeepsProcedureAndSampleRun()
        Dim host As New SDMain With {.CurrProc = New ProcObj With {.Name = "Method B", .FileName = "C:\m\b.proc"}, .SampObj = MakeRun()}
        host.Report.SampleWeight = 1.5 : host.Report.SolventWeight = 10
        Dim sdf As String = Path.Combine(_dir, "r.sdf")
        host.SaveToSDF(sdf)
        Assert.Equal("C:\m\b.proc", host.CurrProc.FileName)

        Dim back As New SDMain()
        back.LoadFromSDF(sdf)
        Assert.Equal("Method B", back.CurrProc.Name)
        Assert.Equal("C:\m\b.proc", back.CurrProc.FileName)
        Assert.Equal(Path.Combine(_dir, "run.cdf"), back.SampleOrgFileName)
        Assert.Equal("Oil1", back.SampObj.SampleName)
        Assert.Equal(3, back.SampObj.PointCount)
        Assert.Equal(2.0, back.SampObj.RawPoints(1))
        Assert.Equal(10.0, back.SampObj.SampleRate, 6)
        Assert.Equal(1.5, back.Report.SampleWeight)
        Assert.Equal(10.0, back.Report.SolventWeight)
    End Sub
End Class
