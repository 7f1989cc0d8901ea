namespace BRILAVEL.GENNECT.One.TimeSeries.Common
{
    /// <summary>
    /// One aggregated plot element: a box from (X, Y) of the given width and height, the maximum
    /// value V of the interval, and whether it is drawn (false when a value was special).
    /// </summary>
    public class DataBox
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Width { get; set; }
        public double Height { get; set; }
        public double V { get; set; }
        public bool Show { get; set; }
    }
}
