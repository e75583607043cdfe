// Stand-in for the outside SDFileLib library: one detected peak of a chromatogram run (times in seconds).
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
}
