/*
 * Most tests save a procedure with SaveToFile, load it into a fresh ProcObj with LoadFromFile and
 * check what comes back. Run builds small instrument run files through netCDF_AX and opens them as
 * FileObj, so blank, RT mix and ESTD runs can be stored inside a procedure. EditSettings cuts the
 * settings record out of a saved procedure and lets a test plant or read its netCDF attributes. It
 * then splices the record back, so a test can imitate values another writer stored and see what
 * SaveToFile wrote. Every file lives in a folder of its own that Dispose deletes.
 */
using System;
using System.IO;
using System.Linq;
using netCDF_AX;
using SDFileLib;
using SDProcLib;
using Xunit;

/// <summary>
/// xUnit builds a new instance for each test, so each test gets a fresh folder and deletes it
/// afterwards.
/// </summary>
public class ProcObjTests : IDisposable
{
    /// <summary>
    /// The "N" format gives the GUID as bare hex digits, so parallel test instances never share a
    /// folder.
    /// </summary>
    private readonly string _dir = Path.Combine(Path.GetTempPath(), "procobj-" + Guid.NewGuid().ToString("N"));

    public ProcObjTests() { Directory.CreateDirectory(_dir); }

    /// <summary>
    /// The recursive delete removes the run files, procedures and settings.cdf written during the
    /// test.
    /// </summary>
    public void Dispose() { Directory.Delete(_dir, true); }

    // A run file as an instrument writes it: detector values, sampling interval and sample name.
    private FileObj Run(string name, params double[] values)
    {
        var cdf = new netCDF();
        // The dimension length is the value count: Run("mix2", 6, 7, 8, 9) gives point_number 4,
        // which the load test reads back as PointCount 4.
        var dim = new CDF_DimRec { Name = "point_number", Len = values.Length };
        cdf.Put_DimByName("point_number", -1, dim);
        // VarType 6 is the netCDF double type, and the values are boxed because the record holds
        // an object[].
        var points = new CDF_VarRec { VarType = 6, Shape = values.Length, Values = Array.ConvertAll(values, v => (object)v) };
        points.Dimensions.Add(dim);
        cdf.Put_VarByName("ordinary_number_values", points);
        cdf.Put_VarByName("actual_sampling_interval", new CDF_VarRec { VarType = 6, Shape = 1, Values = new object[] { 0.5 } });
        // AttType 2 is the char type, and Len is the name's length, so the whole name is stored.
        cdf.Put_AttByName("sample_name", "-1", new CDF_AttribRec { AttType = 2, Len = name.Length, Value = new object[] { name } });
        // The file is named after the sample, so tests can predict the paths that CalFileName and
        // ExtStdFileName report.
        string path = Path.Combine(_dir, name + ".cdf");
        cdf.Output2CDF(path, "cdf");
        var run = new FileObj();
        run.OpenDataFile(path, 1);
        return run;
    }

    // Rewrites a saved procedure's settings record (the first: a 260-byte header, its size at byte 256, then the
    // netCDF bytes) as another writer would have stored it.
    private void EditSettings(string procFile, Action<netCDF> edit)
    {
        byte[] proc = File.ReadAllBytes(procFile);
        // The settings size is read from bytes 256 to 259. For example, a size of 1000 puts the
        // settings at bytes 260 to 1259, with the rest of the procedure from 1260.
        int size = BitConverter.ToInt32(proc, 256);
        string path = Path.Combine(_dir, "settings.cdf");
        // OpenCDF reads by path, so the settings bytes are first written to a scratch file.
        File.WriteAllBytes(path, proc.Skip(260).Take(size).ToArray());
        var cdf = new netCDF();
        cdf.OpenCDF(path);
        // Callers that only read values still go through the rewrite below, so the procedure is
        // always written back.
        edit(cdf);
        cdf.Output2CDF(path, "cdf");
        byte[] settings = File.ReadAllBytes(path);
        // The file is rebuilt as the first 256 bytes, the new size, the new settings, then
        // everything after the old settings. Later records stay intact even when the edit changes
        // the settings' length.
        File.WriteAllBytes(procFile, proc.Take(256).Concat(BitConverter.GetBytes(settings.Length)).Concat(settings).Concat(proc.Skip(260 + size)).ToArray());
    }

    [Fact]
    public void SavedProcedureLoadsBackIntoNewObject()
    {
        // The name keeps its leading and trailing spaces, so the check shows that it is stored
        // untrimmed.
        var proc = new ProcObj
        {
            Name = "  Gas oil  ", Description = "Daily", OperatorID = "JD", IsCelsius = true, SubtractBlank = false,
            AutoQuenchThreshhold = 2.5, LastSlices = 7, BlankMaxPeakCount = 3, ExpectedFBP = 538.5,
            DateCreated = new DateTime(2024, 5, 6), AnalysisType = AnalysisTypes.atD7213,
        };
        proc.ReportSettings.D86Model = "Model A";
        proc.ReportSettings.TempPrecision = 2;
        proc.ReportSettings.PlotBP = true;
        proc.ReportSettings.CustomBPList.Add(new CustomBPItem { Percent = 42.5 });
        // The point is set through ID, and after loading it is checked through Name.
        proc.CalibrationPoints.Add(new CalibPointItem { ID = "C10", Retention_Time = 3.25, BPF = 345.5 });
        proc.CutPoints.Add(new CutPointItem { Name = "Naphtha", CP1 = "IBP", CP2 = "C12", Percent = 12, Time1 = 1, Time2 = 4 });
        proc.QuenchFactors.Add(new QuenchItem { QLabel = "Q1", QStart = 1, QEnd = 2, QFactor = 0.9 });
        proc.Exclusions.Add(new ExclusionItem { ExLabel = "Solvent", ExStart = 0.5, ExEnd = 0.8 });
        proc.RTMixList.Add(new RTMixItem { Name = "nC5", Time = 1.5, PeakIndex = 4, SkewPassed = true });
        // The blank has 3 points and the mix runs have 2 and 4, so the checks can tell the stored
        // runs apart by PointCount.
        proc.BlankObj = Run("blank", 1, 2, 3);
        proc.RTMixFiles.Add(Run("mix1", 4, 5));
        proc.RTMixFiles.Add(Run("mix2", 6, 7, 8, 9));
        string file = Path.Combine(_dir, "method.proc");
        proc.SaveToFile(file);

        var back = new ProcObj();
        back.LoadFromFile(file);

        Assert.Equal(("  Gas oil  ", "Daily", "JD", true, false), (back.Name, back.Description, back.OperatorID, back.IsCelsius, back.SubtractBlank));
        Assert.Equal((2.5, 7, 3, 538.5), (back.AutoQuenchThreshhold, back.LastSlices, back.BlankMaxPeakCount, back.ExpectedFBP));
        Assert.Equal(new DateTime(2024, 5, 6), back.DateCreated);
        Assert.Equal(AnalysisTypes.atD7213, back.AnalysisType);
        Assert.Equal(("Model A", 2, true), (back.ReportSettings.D86Model, back.ReportSettings.TempPrecision, back.ReportSettings.PlotBP));
        // The loaded lists are 1-based, so the first item added is read with Get_Item(1).
        Assert.Equal(42.5, back.ReportSettings.CustomBPList.Get_Item(1).Percent);
        CalibPointItem cal = back.CalibrationPoints.Get_Item(1);
        Assert.Equal(("C10", 3.25, 345.5), (cal.Name, cal.Retention_Time, cal.BPF));
        CutPointItem cut = back.CutPoints.Get_Item(1);
        Assert.Equal(("Naphtha", "IBP", "C12", 12.0, 4.0), (cut.Name, cut.CP1, cut.CP2, cut.Percent, cut.Time2));
        QuenchItem quench = back.QuenchFactors.Get_Item(1);
        Assert.Equal(("Q1", 1.0, 2.0, 0.9), (quench.QLabel, quench.QStart, quench.QEnd, quench.QFactor));
        ExclusionItem excl = back.Exclusions.Get_Item(1);
        Assert.Equal(("Solvent", 0.5, 0.8), (excl.ExLabel, excl.ExStart, excl.ExEnd));
        RTMixItem mix = back.RTMixList.Get_Item(1);
        Assert.Equal(("nC5", 1.5, 4, true), (mix.Name, mix.Time, mix.PeakIndex, mix.SkewPassed));
        Assert.Equal(("blank", 3), (back.BlankObj.SampleName, back.BlankObj.PointCount));
        Assert.Equal(2, back.RTMixCount);
        Assert.Equal(("mix1", "mix2"), ((string)back.RTMixFiles.Get_Item(1).SampleName, (string)back.RTMixFiles.Get_Item(2).SampleName));
        Assert.Equal(4, back.RTMixFiles.Get_Item(2).PointCount);
        // CalFileName is expected to be the path of mix2, the second of the two RT mix runs.
        Assert.Equal(Path.Combine(_dir, "mix2.cdf"), back.CalFileName);
        // No ESTD run was set, so the loaded ESTD object has no file name.
        Assert.True(string.IsNullOrEmpty(back.ESTDObj.FileName));
    }

    [Fact]
    public void BunchFactorOfALoadedProcedureIsSavedBack()
    {
        string file = Path.Combine(_dir, "bunched.proc");
        new ProcObj().SaveToFile(file);
        // AttType 4 is the netCDF int type. The test plants an integer 2 and checks that the
        // loaded factor survives a further save.
        EditSettings(file, cdf => cdf.Put_AttByName("SDSet_BunchFactor", "-1", new CDF_AttribRec { AttType = 4, Len = 1, Value = new object[] { 2 } }));

        var back = new ProcObj();
        back.LoadFromFile(file);
        back.SaveToFile(file);

        object factor = null;
        EditSettings(file, cdf => factor = ((object[])cdf.Get_AttByName("SDSet_BunchFactor", "-1").Value)[0]);
        Assert.Equal(2.0, Convert.ToDouble(factor));
    }

    [Fact]
    public void TextSettingsOfALoadedProcedureAreSavedWhole()
    {
        string file = Path.Combine(_dir, "text.proc");
        new ProcObj().SaveToFile(file);
        EditSettings(file, cdf =>
        {
            // Each Len equals its string's length, so the values are stored whole. The test fails
            // if the save shortens either value.
            cdf.Put_AttByName("SDSet_RecipAddress", "-1", new CDF_AttribRec { AttType = 2, Len = 15, Value = new object[] { "lab@example.org" } });
            cdf.Put_AttByName("RepSet_WBName", "-1", new CDF_AttribRec { AttType = 2, Len = 10, Value = new object[] { "Daily.xlsx" } });
        });

        var back = new ProcObj();
        back.LoadFromFile(file);
        back.SaveToFile(file);

        string address = null, workbook = null;
        // This read also rewrites the procedure through EditSettings, which does not matter at the
        // end of the test.
        EditSettings(file, cdf =>
        {
            address = (string)((object[])cdf.Get_AttByName("SDSet_RecipAddress", "-1").Value)[0];
            workbook = (string)((object[])cdf.Get_AttByName("RepSet_WBName", "-1").Value)[0];
        });
        Assert.Equal(("lab@example.org", "Daily.xlsx"), (address, workbook));
    }

    [Fact]
    public void EmptyBlankAndNoRTMixRunsLeaveTheESTDRecordInItsPlace()
    {
        // Only an ESTD run is set: the blank is empty and there are no RT mix runs, and the ESTD
        // run must still load.
        var proc = new ProcObj { ESTDObj = Run("estd", 1, 2) };
        string file = Path.Combine(_dir, "estd.proc");
        proc.SaveToFile(file);

        var back = new ProcObj();
        back.LoadFromFile(file);

        Assert.Equal(0, back.RTMixCount);
        Assert.True(string.IsNullOrEmpty(back.BlankObj.FileName));
        Assert.Equal(("estd", 2), (back.ESTDObj.SampleName, back.ESTDObj.PointCount));
        // ExtStdFileName gives the path the ESTD run was read from.
        Assert.Equal(Path.Combine(_dir, "estd.cdf"), back.ExtStdFileName);
    }

    [Fact]
    public void LoadingANameThatNamesNoFileKeepsTheObjectAsItWas()
    {
        var proc = new ProcObj { Name = "Kept" };
        // No file exists at this path. The call must not throw and must leave the object's values
        // as they were.
        proc.LoadFromFile(Path.Combine(_dir, "missing.proc"));
        Assert.Equal("Kept", proc.Name);
        // RTMixCount stays at the 0 of a new object.
        Assert.Equal(0, proc.RTMixCount);
    }
}
