// Stand-in for the outside SDFileLib library: one chromatogram run, kept as an AIA/ANDI (ASTM E1947) netCDF file.
using System;
using System.IO;
using System.Linq;
using netCDF_AX;

namespace SDFileLib
{
    public class FileObj : IDisposable
    {
        private const int NC_CHAR = 2, NC_DOUBLE = 6;
        private const string Global = "-1";
        // The callers' mark for a weight that is not set (a run file without sample_amount or solvent_amount).
        private const double Unset = -999999999;
        // PeakItem fields in the order Time, Area, PeakStart, PeakEnd, Width, WeightPercent, Volume, Window.
        private static readonly string[] PeakVars = { "peak_retention_time", "peak_area", "peak_start_time", "peak_end_time", "peak_width", "peak_amount", "peak_volume", "peak_window" };
        private double _interval, _delay;

        public enum FileType { BaselineFile, SampleFile }

        public string FileName { get; set; }
        public string SampleName { get; private set; }
        /// <summary>The run's injection_date_time_stamp as stored (YYYYMMDDhhmmss+hhmm).</summary>
        public string Acquisition_Time { get; private set; }
        public string Operator { get; private set; }
        public string InstrumentID { get; private set; }
        public string FirmwareRev { get; private set; }
        public double SampleWeight { get; set; } = Unset;
        public double SolventWeight { get; set; } = Unset;
        /// <summary>Points per second.</summary>
        public double SampleRate => _interval > 0 ? 1 / _interval : 0;
        public int PointCount { get; private set; }
        /// <summary>Detector values in VB ReDim style: PointCount + 1 slots, the last repeating the final point one interval later.</summary>
        public double[] RawPoints { get; private set; } = new double[1];
        /// <summary>Seconds from injection of each slot of RawPoints.</summary>
        public double[] RawTimes { get; private set; } = new double[1];
        /// <summary>Peaks in VB ReDim style, as callers index them from 0 to PeakCount: the last slot repeats the final peak.</summary>
        public PeakList Peaks { get; private set; } = new PeakList(new PeakItem[0]);
        public int PeakCount => Math.Max(Peaks.Count - 1, 0);

        public void OpenDataFile(string fileName, FileType type) => OpenDataFile(fileName, 1);

        /// <summary>Reads the run as the file holds it. The second argument is what the callers pass there (a bunch
        /// factor, a FileType, 0): no caller reads a bunched series, and the program compares a blank's rate with the
        /// sample's, so the points and interval stay the file's own and a save writes them back unchanged.</summary>
        public void OpenDataFile(string fileName, int bunchFactor)
        {
            var cdf = new netCDF();
            cdf.OpenCDF(fileName);
            FileName = fileName;
            SampleName = Att(cdf, "sample_name")?.ToString();
            Acquisition_Time = Att(cdf, "injection_date_time_stamp")?.ToString();
            Operator = Att(cdf, "operator_name")?.ToString();
            InstrumentID = Att(cdf, "instrument_id")?.ToString();
            FirmwareRev = Att(cdf, "instrument_fw_version")?.ToString();
            SampleWeight = Convert.ToDouble(Att(cdf, "sample_amount") ?? Unset);
            SolventWeight = Convert.ToDouble(Att(cdf, "solvent_amount") ?? Unset);
            _interval = Convert.ToDouble(Vals(cdf, "actual_sampling_interval").FirstOrDefault() ?? 0.0);
            _delay = Convert.ToDouble(Vals(cdf, "actual_delay_time").FirstOrDefault() ?? 0.0);

            object[] raw = Vals(cdf, "ordinary_number_values");
            PointCount = raw.Length;
            RawPoints = new double[PointCount + 1];
            RawTimes = new double[PointCount + 1];
            for (int i = 0; i < PointCount; i++) RawPoints[i] = Convert.ToDouble(raw[i]);
            if (PointCount > 0) RawPoints[PointCount] = RawPoints[PointCount - 1];
            for (int i = 0; i <= PointCount; i++) RawTimes[i] = _delay + i * _interval;

            object[][] cols = PeakVars.Select(name => Vals(cdf, name)).ToArray();
            var peaks = new PeakItem[cols[0].Length];
            for (int i = 0; i < peaks.Length; i++)
            {
                Func<int, double> v = c => i < cols[c].Length && cols[c][i] != null ? Convert.ToDouble(cols[c][i]) : double.NaN;
                peaks[i] = new PeakItem { Time = v(0), Area = v(1), PeakStart = v(2), PeakEnd = v(3), Width = v(4), WeightPercent = v(5), Volume = v(6), Window = v(7) };
            }
            Peaks = new PeakList(peaks);
        }

        public void SaveDataFile(string fileName)
        {
            var cdf = new netCDF();
            PutAtt(cdf, "dataset_completeness", NC_CHAR, "C1+C2");
            PutAtt(cdf, "aia_template_revision", NC_CHAR, "1.0");
            if (SampleName != null) PutAtt(cdf, "sample_name", NC_CHAR, SampleName);
            if (Acquisition_Time != null) PutAtt(cdf, "injection_date_time_stamp", NC_CHAR, Acquisition_Time);
            if (Operator != null) PutAtt(cdf, "operator_name", NC_CHAR, Operator);
            if (InstrumentID != null) PutAtt(cdf, "instrument_id", NC_CHAR, InstrumentID);
            if (FirmwareRev != null) PutAtt(cdf, "instrument_fw_version", NC_CHAR, FirmwareRev);
            PutAtt(cdf, "sample_amount", NC_DOUBLE, SampleWeight);
            PutAtt(cdf, "solvent_amount", NC_DOUBLE, SolventWeight);
            PutVar(cdf, "actual_sampling_interval", null, new object[] { _interval });
            PutVar(cdf, "actual_delay_time", null, new object[] { _delay });
            PutVar(cdf, "ordinary_number_values", PutDim(cdf, "point_number", PointCount), RawPoints.Take(PointCount).Cast<object>().ToArray());
            if (PeakCount > 0)
            {
                CDF_DimRec dim = PutDim(cdf, "peak_number", PeakCount);
                var peaks = Enumerable.Range(0, PeakCount).Select(i => Peaks.Get_Item(i)).ToList();
                Func<PeakItem, double>[] get = { p => p.Time, p => p.Area, p => p.PeakStart, p => p.PeakEnd, p => p.Width, p => p.WeightPercent, p => p.Volume, p => p.Window };
                for (int c = 0; c < PeakVars.Length; c++) PutVar(cdf, PeakVars[c], dim, peaks.Select(p => (object)get[c](p)).ToArray());
            }
            cdf.Output2CDF(fileName, Path.GetExtension(fileName));
        }

        public void Dispose()
        {
            PointCount = 0;
            RawPoints = new double[1];
            RawTimes = new double[1];
            Peaks = new PeakList(new PeakItem[0]);
        }

        private static object Att(netCDF cdf, string name) => (cdf.Get_AttByName(name, Global)?.Value as object[])?.FirstOrDefault();

        private static object[] Vals(netCDF cdf, string name) => cdf.Get_VarByName(name)?.Values as object[] ?? new object[0];

        private static void PutAtt(netCDF cdf, string name, int type, object value) =>
            cdf.Put_AttByName(name, Global, new CDF_AttribRec { AttType = type, Len = value is string s ? s.Length : 1, Value = new[] { value } });

        private static CDF_DimRec PutDim(netCDF cdf, string name, int len)
        {
            var dim = new CDF_DimRec { Len = len };
            cdf.Put_DimByName(name, -1, dim);
            return dim;
        }

        private static void PutVar(netCDF cdf, string name, CDF_DimRec dim, object[] values)
        {
            var v = new CDF_VarRec { VarType = NC_DOUBLE, Shape = values.Length, Values = values };
            if (dim != null) v.Dimensions.Add(dim);
            cdf.Put_VarByName(name, v);
        }
    }
}
