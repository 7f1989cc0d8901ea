/*
 * Holds one channel's drawing style, cursor positions, extreme values with their positions, and Y
 * axis as public mutable fields with no checks.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public class WaveEventList
    {
        public int LineType;
        public int Drawmark;
		public int LineWidth;
        public int MarkSize;
		public System.Drawing.Color LineColor = System.Drawing.Color.Black;
		public System.Drawing.Color MarkColor = System.Drawing.Color.Black;
        public string ChannelName;

		public double CursorN;
        public double CursorA;
        public double CursorB;
        /// <summary>
        /// Recomputed on each read, e.g. CursorA 2 and CursorB 5 give 3; negative if CursorB is
        /// below CursorA.
        /// </summary>
        public double Ragne => CursorB - CursorA;


        public double Max;
        public int MaxPos;
        public double Min;
        public int MinPos;

        public WaveGraphControl.AxisY Axis;
        public object Tag;
    }
}
