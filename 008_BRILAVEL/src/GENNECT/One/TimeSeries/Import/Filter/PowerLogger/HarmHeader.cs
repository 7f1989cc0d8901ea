/*
 * Reads the fixed 64-byte header at the start of a harmonics file and holds the range tables used
 * to turn its range codes into full-scale values. Load reads the fields strictly in file order, so
 * the stream must be at the header's first byte when it is called.
 */
using System;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    public class HarmHeader
    {
        /// <summary>
        /// Equals the bytes Load reads: 40 + 4 × 1 + 4 × 4 + 1 + 3 = 64.
        /// </summary>
        public static readonly int Size = 64;
        public static readonly float URangeValuePW3360 = 600;
        public static readonly float URangeValuePW3365 = 400;
        /// <summary>
        /// Indexed by the numeric value of an IRangeType read from the header, so a code outside 0
        /// to 17 makes that lookup throw.
        /// </summary>
        public static readonly float[] IRangeValue = new float[18] {
            0.05f, 0.1f, 0.2f, 0.4f, 0.5f, 1.0f,
            2.0f, 4.0f, 5.0f, 10.0f, 20.0f, 50.0f,
            100.0f, 200.0f, 400.0f, 500.0f, 1000.0f, 5000.0f
        };

        public DHarmIdn Idn { get; private set; }

        public WiringType Wiring { get; private set; }

        public IRangeType IRangeCH1 { get; private set; }

        public IRangeType IRangeCH2 { get; private set; }

        public IRangeType IRangeCH3 { get; private set; }

        public float Vt { get; private set; }

        public float CtCH1 { get; private set; }

        public float CtCH2 { get; private set; }

        public float CtCH3 { get; private set; }

        public StorageType StorageItem { get; private set; }

        public string Extra1 { get; private set; }


        public void Load(System.IO.BinaryReader br)
        {
            // The first 40 bytes are decoded as ASCII text and passed to DHarmIdn, which supplies
            // the instrument type used to pick the record layout.
            this.Idn = new DHarmIdn(Encoding.ASCII.GetString(br.ReadBytes(40)));
            this.Wiring = (WiringType)br.ReadByte();
            this.IRangeCH1 = (IRangeType)br.ReadByte();
            this.IRangeCH2 = (IRangeType)br.ReadByte();
            this.IRangeCH3 = (IRangeType)br.ReadByte();
            this.Vt = br.ReadSingle();
            this.CtCH1 = br.ReadSingle();
            this.CtCH2 = br.ReadSingle();
            this.CtCH3 = br.ReadSingle();
            this.StorageItem = (StorageType)br.ReadByte();
            // The last three bytes are kept only as Base64 text.
            this.Extra1 = Convert.ToBase64String(br.ReadBytes(3));
        }
    }
}
