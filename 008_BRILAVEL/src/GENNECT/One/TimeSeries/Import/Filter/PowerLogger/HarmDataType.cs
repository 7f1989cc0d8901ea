/*
 * Parses one fixed-size harmonics record from a binary stream in any of four layouts.
 * HarmDataBase.Load reads the shared status-time, accumulated and demand sections in that order.
 * Each override calls it first and then reads its own measurement sections, so in the stream the
 * shared sections come before the subclass's. Each static Size adds up the same sections, and
 * Harmonics uses it to count records and seek to them, so it must match exactly what Load
 * consumes.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    public abstract class HarmDataBase
    {
        public DStatusTime StatusTime { get; private set; }

        public DAccumulated Accumulated { get; private set; }

        public DDemand Demand { get; private set; }


        /// <summary>
        /// Each call replaces all three sections with new objects, so reloading an instance
        /// discards earlier values. Overrides must call this before reading anything of their own.
        /// </summary>
        public virtual void Load(System.IO.BinaryReader br)
        {
            this.StatusTime = new DStatusTime();
            this.Accumulated = new DAccumulated();
            this.Demand = new DDemand();

            this.StatusTime.Load(br);
            this.Accumulated.Load(br);
            this.Demand.Load(br);
        }
    }

    public class HarmDataPw3360All : HarmDataBase
    {
        /// <summary>
        /// Three measurement sections follow the shared ones, one for each of the three reads in
        /// Load.
        /// </summary>
        public static readonly int Size = DStatusTime.Size + DAccumulated.Size + DDemand.Size + (DMeasurementPw3360.Size * 3);

        public DMeasurementPw3360 MeasurementMax { get; private set; }

        public DMeasurementPw3360 MeasurementMin { get; private set; }

        public DMeasurementPw3360 MeasurementAvg { get; private set; }



        public override void Load(System.IO.BinaryReader br)
        {
            base.Load(br);
            this.MeasurementMax = new DMeasurementPw3360();
            this.MeasurementMin = new DMeasurementPw3360();
            this.MeasurementAvg = new DMeasurementPw3360();
            // Stream order is maximum, then minimum, then average.
            this.MeasurementMax.Load(br);
            this.MeasurementMin.Load(br);
            this.MeasurementAvg.Load(br);
        }
    }

    public class HarmDataPw3360Avg : HarmDataBase
    {
        /// <summary>
        /// Holds one measurement section only, so this block is two measurement sections shorter
        /// than the All layout of the same instrument.
        /// </summary>
        public static readonly int Size = DStatusTime.Size + DAccumulated.Size + DDemand.Size + DMeasurementPw3360.Size;

        public DMeasurementPw3360 MeasurementAvg { get; private set; }

        public override void Load(System.IO.BinaryReader br)
        {
            base.Load(br);
            this.MeasurementAvg = new DMeasurementPw3360();
            this.MeasurementAvg.Load(br);
        }
    }
    public class HarmDataPw3365All : HarmDataBase
    {
        public static readonly int Size = DStatusTime.Size + DAccumulated.Size + DDemand.Size + (DMeasurementPw3365.Size * 3);

        public DMeasurementPw3365 MeasurementMax { get; private set; }

        public DMeasurementPw3365 MeasurementMin { get; private set; }

        public DMeasurementPw3365 MeasurementAvg { get; private set; }



        public override void Load(System.IO.BinaryReader br)
        {
            base.Load(br);
            this.MeasurementMax = new DMeasurementPw3365();
            this.MeasurementAvg = new DMeasurementPw3365();
            this.MeasurementMin = new DMeasurementPw3365();
            // Reads in the same maximum, minimum, average order as the PW3360 layout. The order
            // the objects are created above has no effect on the stream.
            this.MeasurementMax.Load(br);
            this.MeasurementMin.Load(br);
            this.MeasurementAvg.Load(br);
        }
    }

    public class HarmDataPw3365Avg : HarmDataBase
    {
        public static readonly int Size = DStatusTime.Size + DAccumulated.Size + DDemand.Size + DMeasurementPw3365.Size;

        public DMeasurementPw3365 MeasurementAvg { get; private set; }

        public override void Load(System.IO.BinaryReader br)
        {
            base.Load(br);
            this.MeasurementAvg = new DMeasurementPw3365();
            this.MeasurementAvg.Load(br);
        }
    }
}
