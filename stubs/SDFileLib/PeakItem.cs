// Stand-in for the outside SDFileLib library: one detected peak of a chromatogram run (times in seconds).
using System.Linq;

namespace SDFileLib
{
    public class PeakItem
    {
        public double Area { get; set; }
        public double Time { get; set; }
        public double Volume { get; set; }
        public double Window { get; set; }
        public double WeightPercent { get; set; }
        public double Width { get; set; }
        public double PeakStart { get; set; }
        public double PeakEnd { get; set; }
    }

    /// <summary>The run's peaks, indexed from 0; a run with peaks gets one more slot that repeats the last peak.</summary>
    public class PeakList
    {
        private readonly PeakItem[] _items;

        public PeakList(PeakItem[] peaks)
        {
            _items = peaks.Length == 0 ? peaks : peaks.Concat(new[] { peaks[peaks.Length - 1] }).ToArray();
        }

        public int Count => _items.Length;
        public PeakItem this[int index] => _items[index];
        public PeakItem Get_Item(int index) => _items[index];
    }
}
