/*
 * Holds one record of values as a plain mutable object: two strings (ID and Name), eighteen
 * doubles and the Assigned flag. Each value sits behind a get/set property that reads or writes
 * its own backing field directly. No property validates, converts or derives anything, and none
 * reads another, so values can be set in any order and each stays as assigned until set again. The
 * constructor sets only Assigned; every double starts at 0 and both strings at null.
 */
namespace SDProcLib
{
	public class CalibPointItem : ICalibPointItem
	{
		private string _id;

		private string _name;

		private double _aEnd;

		private double _aPex;

		private double _area;

		private double _aStart;

		private double _bpc;

		private double _bpf;

		private double _density;

		private double _height;

		private double _molecularWeight;

		private double _responseFactor;

		private double _retentionTime;

		private double _rmr;

		private double _slope;

		private double _volume;

		private double _weight;

		private double _width;

		private double _window;

		private double _yInt;

		private bool _assigned;

		public string ID
		{
			get
			{
				return this._id;
			}
			set
			{
				this._id = value;
			}
		}

		public string Name
		{
			get
			{
				return this._name;
			}
			set
			{
				this._name = value;
			}
		}

		public double AEnd
		{
			get
			{
				return this._aEnd;
			}
			set
			{
				this._aEnd = value;
			}
		}

		public double Apex
		{
			get
			{
				return this._aPex;
			}
			set
			{
				this._aPex = value;
			}
		}

		/// <summary>
		/// Setters accept any double, including negatives, NaN and infinity, and store it
		/// unchanged.
		/// </summary>
		public double Area
		{
			get
			{
				return this._area;
			}
			set
			{
				this._area = value;
			}
		}

		public double AStart
		{
			get
			{
				return this._aStart;
			}
			set
			{
				this._aStart = value;
			}
		}

		public double BPC
		{
			get
			{
				return this._bpc;
			}
			set
			{
				this._bpc = value;
			}
		}

		public double BPF
		{
			get
			{
				return this._bpf;
			}
			set
			{
				this._bpf = value;
			}
		}

		public double Density
		{
			get
			{
				return this._density;
			}
			set
			{
				this._density = value;
			}
		}

		public double Height
		{
			get
			{
				return this._height;
			}
			set
			{
				this._height = value;
			}
		}

		/// <summary>
		/// Public names such as Molecular_Weight, Response_Factor, Retention_Time and Y_int keep
		/// their underscores, and renaming one breaks the implicit ICalibPointItem implementation
		/// if that interface declares it.
		/// </summary>
		public double Molecular_Weight
		{
			get
			{
				return this._molecularWeight;
			}
			set
			{
				this._molecularWeight = value;
			}
		}

		public double Response_Factor
		{
			get
			{
				return this._responseFactor;
			}
			set
			{
				this._responseFactor = value;
			}
		}

		public double Retention_Time
		{
			get
			{
				return this._retentionTime;
			}
			set
			{
				this._retentionTime = value;
			}
		}

		public double RMR
		{
			get
			{
				return this._rmr;
			}
			set
			{
				this._rmr = value;
			}
		}

		public double Slope
		{
			get
			{
				return this._slope;
			}
			set
			{
				this._slope = value;
			}
		}

		public double Volume
		{
			get
			{
				return this._volume;
			}
			set
			{
				this._volume = value;
			}
		}

		public double Weight
		{
			get
			{
				return this._weight;
			}
			set
			{
				this._weight = value;
			}
		}

		public double Width
		{
			get
			{
				return this._width;
			}
			set
			{
				this._width = value;
			}
		}

		public double Window
		{
			get
			{
				return this._window;
			}
			set
			{
				this._window = value;
			}
		}

		public double Y_int
		{
			get
			{
				return this._yInt;
			}
			set
			{
				this._yInt = value;
			}
		}

		/// <summary>
		/// Assigned is the only value the constructor touches, and nothing in this class changes it
		/// afterwards, so it stays false until a caller sets it.
		/// </summary>
		public bool Assigned
		{
			get
			{
				return this._assigned;
			}
			set
			{
				this._assigned = value;
			}
		}

		public CalibPointItem()
		{
			this._assigned = false;
		}
	}
}
