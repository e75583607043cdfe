/*
 * Keeps two netCDF_AX Collection lists, PercList and CustomList, whose items are read as DistItem,
 * plus a UseCustom flag and a PercCounter, and releases the lists through the standard Dispose
 * pattern. The constructor creates both lists empty, sets the counter to 1 and the flag to false.
 * Dispose then empties each list and sets both properties to null.
 */
using netCDF_AX;
using System;

namespace SDProcLib
{
	public class Distribution : IDistribution, IDisposable
	{
		private int _percCounter;

		private bool _useCustom;

		private Collection _customList;

		private Collection _percList;

		public int PercCounter
		{
			get
			{
				return this._percCounter;
			}
			set
			{
				this._percCounter = value;
			}
		}

		public bool UseCustom
		{
			get
			{
				return this._useCustom;
			}
			set
			{
				this._useCustom = value;
			}
		}

		public Collection CustomList
		{
			get
			{
				return this._customList;
			}
			set
			{
				this._customList = value;
			}
		}

		public Collection PercList
		{
			get
			{
				return this._percList;
			}
			set
			{
				this._percList = value;
			}
		}

		private bool _disposed = false;

		public Distribution()
		{
			this._percList = new Collection();
			this._customList = new Collection();
			this._useCustom = false;
			this._percCounter = 1;
		}

		public void GeneratePercList_OBSOLETE(int counter, double finalPercent, AnalysisTypes analysisType)
		{
		}

		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		public virtual void Dispose(bool disposing)
		{
			// A second Dispose call returns here, so the lists, already null, are not touched
			// again.
			if (this._disposed)
			{
				return;
			}
			if (disposing)
			{
				// Each pass reads and removes position 1, so a list of three items takes three
				// passes, and the loop ends when Get_Count drops below 1.
				while (this._percList.Get_Count() >= 1)
				{
					DistItem percItem = this._percList.Get_Item(1);
					this._percList.Remove(1);
					percItem = null;
				}
				this._percList = null;
				while (this._customList.Get_Count() >= 1)
				{
					DistItem customItem = this._customList.Get_Item(1);
					this._customList.Remove(1);
					customItem = null;
				}
				this._customList = null;
			}
			this._disposed = true;
		}
	}
}
