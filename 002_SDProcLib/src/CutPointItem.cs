/*
 * Holds one cut point entry as a plain mutable object: five strings (CP1, CP2, ID, ItemString,
 * Name) and three doubles (Percent, Time1, Time2), each read and written through its own property
 * with no checks or derived values.
 */
namespace SDProcLib
{
	public class CutPointItem : ICutPointItem
	{
		private string _cp1;

		private string _cp2;

		private string _id;

		private string _itemString;

		private string _name;

		private double _percent;

		private double _time1;

		private double _time2;

		public string CP1
		{
			get
			{
				return this._cp1;
			}
			set
			{
				this._cp1 = value;
			}
		}

		public string CP2
		{
			get
			{
				return this._cp2;
			}
			set
			{
				this._cp2 = value;
			}
		}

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

		public string ItemString
		{
			get
			{
				return this._itemString;
			}
			set
			{
				this._itemString = value;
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

		public double Percent
		{
			get
			{
				return this._percent;
			}
			set
			{
				this._percent = value;
			}
		}

		/// <summary>
		/// Time1 and Time2 are stored independently; nothing here requires Time1 to be less than
		/// Time2.
		/// </summary>
		public double Time1
		{
			get
			{
				return this._time1;
			}
			set
			{
				this._time1 = value;
			}
		}

		public double Time2
		{
			get
			{
				return this._time2;
			}
			set
			{
				this._time2 = value;
			}
		}

		/// <summary>
		/// The empty constructor leaves all strings null and all doubles 0 until they are set.
		/// </summary>
		public CutPointItem()
		{
		}
	}
}
