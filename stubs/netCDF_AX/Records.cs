// Stand-in for the outside netCDF_AX library: the dimension, variable and attribute records of a netCDF file.
using System.Collections.Generic;

namespace netCDF_AX
{
    public class CDF_DimRec
    {
        public string Name { get; set; }
        public int ID { get; set; }
        /// <summary>0 is the unlimited (record) dimension; read from a file, that dimension holds its number of records.</summary>
        public int Len { get; set; }
        /// <summary>The record dimension of a file read, kept unlimited when the file is written again.</summary>
        internal bool Unlimited { get; set; }
    }

    public class CDF_VarRec
    {
        public string Name { get; set; }
        public int ID { get; set; }
        public int Shape { get; set; }
        public int VarType { get; set; }
        public Collection Dimensions { get; set; } = new Collection();
        /// <summary>An object[] of boxed values; a char variable holds one string per row of its last dimension.</summary>
        public dynamic Values { get; set; } = new object[0];
        internal List<CDF_AttribRec> Atts { get; } = new List<CDF_AttribRec>();

        public void ResizeValues(int upperBound) { Values = new object[upperBound + 1]; }
    }

    public class CDF_AttribRec
    {
        public string Name { get; set; }
        public int ID { get; set; }
        public int AttType { get; set; }
        public int Len { get; set; }
        /// <summary>An object[] of boxed values; a char attribute holds one string.</summary>
        public object Value { get; set; } = new object[1];
    }
}
