/*
 * Holds one exclusion entry as a plain mutable object: two strings (ExLabel, ID), two ints
 * (Eregion, SRegion) and two doubles (ExStart, ExEnd), each behind a property that stores the
 * value as given.
 */
namespace SDProcLib
{
	public class ExclusionItem : IExclusionItem
	{
		private string _exLabel;

		private string _id;

		private int _eRegion;

		private int _sRegion;

		private double _exEnd;

		private double _exStart;

		public string ExLabel
		{
			get
			{
				return this._exLabel;
			}
			set
			{
				this._exLabel = value;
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

		public int Eregion
		{
			get
			{
				return this._eRegion;
			}
			set
			{
				this._eRegion = value;
			}
		}

		public int SRegion
		{
			get
			{
				return this._sRegion;
			}
			set
			{
				this._sRegion = value;
			}
		}

		public double ExEnd
		{
			get
			{
				return this._exEnd;
			}
			set
			{
				this._exEnd = value;
			}
		}

		/// <summary>
		/// No check ties ExStart to ExEnd, so a start after the end is stored unchanged.
		/// </summary>
		public double ExStart
		{
			get
			{
				return this._exStart;
			}
			set
			{
				this._exStart = value;
			}
		}

		public ExclusionItem()
		{
		}
	}
}
