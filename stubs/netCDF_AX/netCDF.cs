// Stand-in for the outside netCDF_AX library: a netCDF classic (CDF-1, big-endian) file held wholly in memory.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace netCDF_AX
{
    public class netCDF
    {
        private const int NC_BYTE = 1, NC_CHAR = 2, NC_SHORT = 3, NC_INT = 4, NC_FLOAT = 5, NC_DOUBLE = 6;
        private const int NC_DIMENSION = 10, NC_VARIABLE = 11, NC_ATTRIBUTE = 12;
        private static readonly int[] TypeSize = { 0, 1, 1, 2, 4, 4, 8 };
        private static readonly Encoding Utf8 = new UTF8Encoding(false);

        private readonly List<CDF_DimRec> _dims = new List<CDF_DimRec>();
        private readonly List<CDF_VarRec> _vars = new List<CDF_VarRec>();
        private readonly List<CDF_AttribRec> _atts = new List<CDF_AttribRec>();

        public string CDFFileName { get; set; }
        public string CDFPath { get; set; }

        public CDF_DimRec Get_DimByName(string name, int scope) => _dims.Find(d => d.Name == name);
        public void Put_DimByName(string name, int scope, CDF_DimRec dim) { dim.Name = name; Put(_dims, dim, d => d.Name); }
        public CDF_VarRec Get_VarByName(string name) => _vars.Find(v => v.Name == name);
        public void Put_VarByName(string name, CDF_VarRec var) { var.Name = name; Put(_vars, var, v => v.Name); }
        /// <summary>scope is "-1" for a global attribute, else the name of its variable.</summary>
        public CDF_AttribRec Get_AttByName(string name, string scope) => Atts(scope).Find(a => a.Name == name);
        public void Put_AttByName(string name, string scope, CDF_AttribRec att) { att.Name = name; Put(Atts(scope), att, a => a.Name); }

        private static void Put<T>(List<T> list, T rec, Func<T, string> name)
        {
            int i = list.FindIndex(r => name(r) == name(rec));
            if (i < 0) list.Add(rec); else list[i] = rec;
        }

        private List<CDF_AttribRec> Atts(string scope) =>
            scope == "-1" ? _atts : (Get_VarByName(scope) ?? throw new ArgumentException("No variable " + scope)).Atts;

        public void OpenCDF(string path)
        {
            byte[] b = File.ReadAllBytes(path);
            if (b.Length < 8 || b[0] != 'C' || b[1] != 'D' || b[2] != 'F' || b[3] != 1)
                throw new InvalidDataException(path + " is not a netCDF classic file");
            CDFPath = Path.GetDirectoryName(path);
            CDFFileName = Path.GetFileName(path);
            _dims.Clear(); _vars.Clear(); _atts.Clear();
            int p = 4;
            int Int() { int v = BitConverter.ToInt32(Be(b, p, 4), 0); p += 4; return v; }
            string Name() { int n = Int(); string s = Utf8.GetString(b, p, n); p += Pad(n); return s; }
            int List(int tag) { int t = Int(), n = Int(); if (t != tag && (t != 0 || n != 0)) throw new InvalidDataException("Bad netCDF header"); return n; }
            void ReadAtts(List<CDF_AttribRec> list)
            {
                int count = List(NC_ATTRIBUTE);
                for (int i = 0; i < count; i++)
                {
                    var a = new CDF_AttribRec { Name = Name(), ID = i, AttType = Int(), Len = Int() };
                    int size = a.Len * TypeSize[a.AttType];
                    if (a.AttType == NC_CHAR) { string s = Text(b, p, a.Len); a.Len = s.Length; a.Value = new object[] { s }; }
                    else a.Value = Numbers(a.AttType, b, p, a.Len);
                    p += Pad(size);
                    list.Add(a);
                }
            }

            int numrecs = Int();
            int nDims = List(NC_DIMENSION);
            for (int i = 0; i < nDims; i++) _dims.Add(new CDF_DimRec { Name = Name(), Len = Int(), ID = i });
            foreach (var d in _dims.Where(d => d.Len == 0)) { d.Unlimited = true; d.Len = numrecs; }
            ReadAtts(_atts);
            int nVars = List(NC_VARIABLE);
            var begins = new int[nVars];
            for (int i = 0; i < nVars; i++)
            {
                var v = new CDF_VarRec { Name = Name(), ID = i };
                int rank = Int();
                for (int j = 0; j < rank; j++) v.Dimensions.Add(_dims[Int()]);
                ReadAtts(v.Atts);
                v.VarType = Int();
                Int();
                begins[i] = Int();
                _vars.Add(v);
            }

            int recSize = RecordSize();
            for (int i = 0; i < nVars; i++)
            {
                var v = _vars[i];
                bool rec = IsRecord(v);
                int slab = SlabItems(v) * TypeSize[v.VarType], records = rec ? numrecs : 1;
                var data = new byte[slab * records];
                for (int r = 0; r < records; r++) Array.Copy(b, begins[i] + r * recSize, data, r * slab, slab);
                if (v.VarType == NC_CHAR)
                {
                    int rank = v.Dimensions.Get_Count(), rowLen = rank == 0 ? 1 : rec && rank == 1 ? data.Length : LastDim(v).Len;
                    v.Values = Enumerable.Range(0, rowLen == 0 ? 0 : data.Length / rowLen).Select(r => (object)Text(data, r * rowLen, rowLen)).ToArray();
                }
                else v.Values = Numbers(v.VarType, data, 0, data.Length / TypeSize[v.VarType]);
                v.Shape = v.Values.Length;
            }
        }

        public int Output2CDF(string path, string ext)
        {
            if (_dims.Count(IsUnlimited) > 1) throw new InvalidOperationException("A netCDF classic file has at most one unlimited dimension");
            var data = _vars.Select(Encode).ToList();
            int numrecs = 0;
            for (int i = 0; i < _vars.Count; i++)
            {
                int slab = SlabItems(_vars[i]) * TypeSize[_vars[i].VarType];
                if (IsRecord(_vars[i]) && slab > 0) numrecs = Math.Max(numrecs, (data[i].Length + slab - 1) / slab);
            }

            var h = new MemoryStream();
            void Int(int x) => h.Write(Be(BitConverter.GetBytes(x), 0, 4), 0, 4);
            void Bytes(byte[] x) { h.Write(x, 0, x.Length); h.Write(new byte[3], 0, Pad(x.Length) - x.Length); }
            void Name(string s) { byte[] x = Utf8.GetBytes(s); Int(x.Length); Bytes(x); }
            void WriteAtts(List<CDF_AttribRec> list)
            {
                Int(list.Count == 0 ? 0 : NC_ATTRIBUTE); Int(list.Count);
                foreach (var a in list)
                {
                    Name(a.Name); Int(a.AttType);
                    object[] vals = a.Value as object[] ?? new[] { a.Value };
                    byte[] x = a.AttType == NC_CHAR ? Utf8.GetBytes((Convert.ToString(vals.FirstOrDefault(), CultureInfo.InvariantCulture) ?? "").PadRight(a.Len, '\0').Substring(0, a.Len))
                        : vals.SelectMany(v => Number(a.AttType, v)).ToArray();
                    Int(x.Length / TypeSize[a.AttType]); Bytes(x);
                }
            }

            h.Write(new byte[] { (byte)'C', (byte)'D', (byte)'F', 1 }, 0, 4);
            Int(numrecs);
            Int(_dims.Count == 0 ? 0 : NC_DIMENSION); Int(_dims.Count);
            foreach (var d in _dims) { Name(d.Name); Int(IsUnlimited(d) ? 0 : d.Len); }
            WriteAtts(_atts);
            Int(_vars.Count == 0 ? 0 : NC_VARIABLE); Int(_vars.Count);
            var beginAt = new long[_vars.Count];
            for (int i = 0; i < _vars.Count; i++)
            {
                var v = _vars[i];
                Name(v.Name);
                Int(v.Dimensions.Get_Count());
                foreach (int id in DimIds(v)) Int(id);
                WriteAtts(v.Atts);
                Int(v.VarType);
                Int(Pad(SlabItems(v) * TypeSize[v.VarType]));
                beginAt[i] = h.Position;
                Int(0);
            }

            int recSize = RecordSize();
            long offset = h.Position;
            foreach (bool rec in new[] { false, true })
                for (int i = 0; i < _vars.Count; i++)
                    if (IsRecord(_vars[i]) == rec)
                    {
                        h.Position = beginAt[i]; Int((int)offset);
                        offset += Pad(SlabItems(_vars[i]) * TypeSize[_vars[i].VarType]);
                    }

            h.Seek(0, SeekOrigin.End);
            for (int i = 0; i < _vars.Count; i++)
                if (!IsRecord(_vars[i])) Bytes(data[i]);
            for (int r = 0; r < numrecs; r++)
            {
                long start = h.Position;
                for (int i = 0; i < _vars.Count; i++)
                {
                    if (!IsRecord(_vars[i])) continue;
                    var v = _vars[i];
                    int slab = SlabItems(v) * TypeSize[v.VarType];
                    var x = new byte[slab];
                    for (int k = 0; k < slab; k += TypeSize[v.VarType]) Array.Copy(Fill(v.VarType), 0, x, k, TypeSize[v.VarType]);
                    Array.Copy(data[i], Math.Min(r * slab, data[i].Length), x, 0, Math.Max(0, Math.Min(slab, data[i].Length - r * slab)));
                    Bytes(x);
                }
                h.SetLength(start + recSize); h.Position = start + recSize;
            }

            File.WriteAllBytes(Path.ChangeExtension(path, string.IsNullOrEmpty(ext) ? null : "." + ext.TrimStart('.')), h.ToArray());
            return 0;
        }

        // Values of a variable as bytes: a fixed variable exactly fills its dimensions, a record variable gives whole rows.
        private byte[] Encode(CDF_VarRec v)
        {
            object[] vals = v.Values as object[] ?? new object[0];
            bool rec = IsRecord(v);
            if (v.VarType != NC_CHAR)
                return Enumerable.Range(0, rec ? vals.Length : SlabItems(v)).SelectMany(i => Number(v.VarType, i < vals.Length ? vals[i] : null)).ToArray();
            int rank = v.Dimensions.Get_Count();
            int rowLen = rank == 0 ? 1 : rec && rank == 1 ? Utf8.GetByteCount(Convert.ToString(vals.FirstOrDefault(), CultureInfo.InvariantCulture) ?? "") : LastDim(v).Len;
            int rows = rec ? (rank == 1 ? 1 : vals.Length) : rowLen == 0 ? 0 : SlabItems(v) / rowLen;
            var x = new byte[rows * rowLen];
            for (int r = 0; r < rows && r < vals.Length; r++)
            {
                string s = Convert.ToString(vals[r], CultureInfo.InvariantCulture) ?? "";
                byte[] t = Utf8.GetBytes(s);
                while (t.Length > rowLen) t = Utf8.GetBytes(s = s.Substring(0, s.Length - 1));
                Array.Copy(t, 0, x, r * rowLen, t.Length);
            }
            return x;
        }

        private static byte[] Number(int type, object v)
        {
            var c = CultureInfo.InvariantCulture;
            if (v == null) return Fill(type);
            switch (type)
            {
                case NC_BYTE: return new[] { unchecked((byte)Convert.ToSByte(v, c)) };
                case NC_SHORT: return Be(BitConverter.GetBytes(Convert.ToInt16(v, c)), 0, 2);
                case NC_INT: return Be(BitConverter.GetBytes(Convert.ToInt32(v, c)), 0, 4);
                case NC_FLOAT: return Be(BitConverter.GetBytes(Convert.ToSingle(v, c)), 0, 4);
                case NC_DOUBLE: return Be(BitConverter.GetBytes(Convert.ToDouble(v, c)), 0, 8);
                default: throw new InvalidDataException("Unknown netCDF type " + type);
            }
        }

        private static byte[] Fill(int type) =>
            type == NC_CHAR ? new byte[1] : type == NC_BYTE ? new[] { unchecked((byte)-127) } :
            Number(type, type == NC_SHORT ? (object)(short)-32767 : type == NC_INT ? -2147483647 : type == NC_FLOAT ? (object)9.96921e36f : 9.969209968386869e36);

        private static object[] Numbers(int type, byte[] b, int p, int count)
        {
            var o = new object[count];
            for (int i = 0; i < count; i++, p += TypeSize[type])
                switch (type)
                {
                    case NC_BYTE: o[i] = unchecked((sbyte)b[p]); break;
                    case NC_SHORT: o[i] = BitConverter.ToInt16(Be(b, p, 2), 0); break;
                    case NC_INT: o[i] = BitConverter.ToInt32(Be(b, p, 4), 0); break;
                    case NC_FLOAT: o[i] = BitConverter.ToSingle(Be(b, p, 4), 0); break;
                    case NC_DOUBLE: o[i] = BitConverter.ToDouble(Be(b, p, 8), 0); break;
                    default: throw new InvalidDataException("Unknown netCDF type " + type);
                }
            return o;
        }

        private static string Text(byte[] b, int p, int n) => Utf8.GetString(b, p, n).TrimEnd('\0');

        // n bytes from p in big-endian order turned to the machine's order (and back).
        private static byte[] Be(byte[] b, int p, int n)
        {
            var x = new byte[n];
            Array.Copy(b, p, x, 0, n);
            if (BitConverter.IsLittleEndian) Array.Reverse(x);
            return x;
        }

        private static int Pad(int n) => (n + 3) & ~3;

        private static CDF_DimRec LastDim(CDF_VarRec v) => (CDF_DimRec)v.Dimensions.Get_Item(v.Dimensions.Get_Count());

        private int[] DimIds(CDF_VarRec v) => Enumerable.Range(1, v.Dimensions.Get_Count()).Select(i =>
        {
            string name = ((CDF_DimRec)v.Dimensions.Get_Item(i)).Name;
            int id = _dims.FindIndex(d => d.Name == name);
            if (id < 0) throw new InvalidOperationException("Variable " + v.Name + " uses unknown dimension " + name);
            if (i > 1 && IsUnlimited(_dims[id])) throw new InvalidOperationException("Only the first dimension of " + v.Name + " may be unlimited");
            return id;
        }).ToArray();

        private static bool IsUnlimited(CDF_DimRec d) => d.Len == 0 || d.Unlimited;

        private bool IsRecord(CDF_VarRec v) => v.Dimensions.Get_Count() > 0 && IsUnlimited(_dims[DimIds(v)[0]]);

        // Items in one slab: the whole fixed variable, or one record of a record variable.
        private int SlabItems(CDF_VarRec v) => DimIds(v).Skip(IsRecord(v) ? 1 : 0).Aggregate(1, (n, id) => n * _dims[id].Len);

        // Bytes from one record to the next: padded slabs, except that a lone record variable is not padded.
        private int RecordSize()
        {
            var rec = _vars.Where(IsRecord).ToList();
            return rec.Count == 1 ? SlabItems(rec[0]) * TypeSize[rec[0].VarType] : rec.Sum(v => Pad(SlabItems(v) * TypeSize[v.VarType]));
        }
    }
}
