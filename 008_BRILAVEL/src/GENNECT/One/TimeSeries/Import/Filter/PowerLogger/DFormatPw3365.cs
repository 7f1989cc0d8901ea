/*
 * Decodes fixed-layout binary records from a BinaryReader into objects: DMeasurementPw3365 adds
 * fourteen-value float lists per channel, opaque byte blocks and scalar floats to what its base
 * type reads, and DStatusTime reads a 28-byte block of time and status bytes. Each Load reads its
 * fields in a fixed order and keeps no position of its own, so the reader must sit at the start of
 * the record and is left just past the bytes consumed. Byte ranges that are not parsed are kept as
 * Base64 text, so the raw bytes survive. GetProperty looks up a value by its DataMember name, not
 * by its C# property name.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    /// <summary>
    /// The short DataMember names are the keys GetProperty matches on; each opaque block carries an
    /// empty Name.
    /// </summary>
    [DataContract]
    public class DMeasurementPw3365 :DMeasurementBase
    {

        /// <summary>
        /// Each list holds HarmonicOrder values, filled by Load in the order the properties are
        /// declared; the lists stay null until Load runs.
        /// </summary>
        [DataMember(Name = "ULv1")]
        public List<float> UharmLevelCH1 { get; private set; }

        [DataMember(Name = "ULv2")]
        public List<float> UharmLevelCH2 { get; private set; }

        [DataMember(Name = "ULv3")]
        public List<float> UharmLevelCH3 { get; private set; }

        [DataMember(Name = "ILv1")]
        public List<float> IHarmLevelCH1 { get; private set; }

        [DataMember(Name = "ILv2")]
        public List<float> IHarmLevelCH2 { get; private set; }

        [DataMember(Name = "ILv3")]
        public List<float> IHarmLevelCH3 { get; private set; }

        [DataMember(Name = "ILvP")]
        public List<float> IHarmLevelPlusI { get; private set; }

        /// <summary>
        /// Base64 of the 0xE0 = 224 raw bytes that sit between the level blocks and the
        /// content-ratio blocks.
        /// </summary>
        [DataMember(Name = "")]
        public string Internal2 { get; private set; }

        [DataMember(Name = "UPer1")]
        public List<float> UHarmContentRatioCH1 { get; private set; }

        [DataMember(Name = "UPer2")]
        public List<float> UHarmContentRatioCH2 { get; private set; }

        [DataMember(Name = "UPer3")]
        public List<float> UHarmContentRatioCH3 { get; private set; }

        [DataMember(Name = "IPer1")]
        public List<float> IHarmContentRatioCH1 { get; private set; }

        [DataMember(Name = "IPer2")]
        public List<float> IHarmContentRatioCH2 { get; private set; }

        [DataMember(Name = "IPer3")]
        public List<float> IHarmContentRatioCH3 { get; private set; }

        [DataMember(Name = "IPerP")]
        public List<float> IHarmContentRatioPlusI { get; private set; }

        /// <summary>
        /// Internal3 to Internal6 hold 224, 168, 224 and 224 raw bytes as Base64, 840 bytes in all.
        /// </summary>
        [DataMember(Name = "")]
        public string Internal3 { get; private set; }
        [DataMember(Name = "")]
        public string Internal4 { get; private set; }
        [DataMember(Name = "")]
        public string Internal5 { get; private set; }
        [DataMember(Name = "")]
        public string Internal6 { get; private set; }
        [DataMember(Name = "Uthdf1")]
        public float UthdfCH1 { get; private set; }
        [DataMember(Name = "Uthdf2")]
        public float UthdfCH2 { get; private set; }
        [DataMember(Name = "Uthdf3")]
        public float UthdfCH3 { get; private set; }
        [DataMember(Name = "Uthdr1")]
        public float UthdrCH1 { get; private set; }
        [DataMember(Name = "Uthdr2")]
        public float UthdrCH2 { get; private set; }
        [DataMember(Name = "Uthdr3")]
        public float UthdrCH3 { get; private set; }
        [DataMember(Name = "Ithdf1")]
        public float IthdfCH1 { get; private set; }
        [DataMember(Name = "Ithdf2")]
        public float IthdfCH2 { get; private set; }
        [DataMember(Name = "Ithdf3")]
        public float IthdfCH3 { get; private set; }
        [DataMember(Name = "IthdfP")]
        public float IthdfPlusI { get; private set; }
        [DataMember(Name = "Ithdr1")]
        public float IthdrCH1 { get; private set; }

        [DataMember(Name = "Ithdr2")]
        public float IthdrCH2 { get; private set; }

        [DataMember(Name = "Ithdr3")]
        public float IthdrCH3 { get; private set; }

        [DataMember(Name = "IthdrP")]
        public float IthdrPlusI { get; private set; }

        /// <summary>
        /// Read from a single byte, so a value with no matching ThdCalcType member still becomes
        /// that numeric enum value.
        /// </summary>
        [DataMember(Name = "")]
        public ThdCalcType ThdCalculation { get; private set; }

        [DataMember(Name = "")]
        public string Extra2 { get; private set; }


        /// <summary>
        /// Object size
        /// </summary>
        public static readonly int Size = 0x088C;//2192

        /// <summary>
        /// Sets how many values go into each list and, since each float is 4 bytes, how large each
        /// block is: 14 × 4 = 56 bytes.
        /// </summary>
        public static readonly int HarmonicOrder = 14;//n = 1 ~14


        /// <summary>
        /// After base.Load, this method itself reads 392 + 224 + 392 + 840 + 56 + 1 + 3 = 1908
        /// bytes.
        /// </summary>
        public override void Load(BinaryReader br)
        {
            
            // The base fields come first in the stream, so base.Load must run before anything is
            // read here.
            base.Load(br);


            // New lists are created on every call, so a reused instance does not append values to
            // those of an earlier record.
            UharmLevelCH1 = new List<float>();
            UharmLevelCH2 = new List<float>();

            UharmLevelCH3 = new List<float>();


            IHarmLevelCH1 = new List<float>();
            IHarmLevelCH2 = new List<float>();
            IHarmLevelCH3 = new List<float>();
            IHarmLevelPlusI = new List<float>();

            UHarmContentRatioCH1 = new List<float>();
            UHarmContentRatioCH2 = new List<float>();
            UHarmContentRatioCH3 = new List<float>();
            IHarmContentRatioCH1 = new List<float>();
            IHarmContentRatioCH2 = new List<float>();
            IHarmContentRatioCH3 = new List<float>();
            IHarmContentRatioPlusI = new List<float>();

            // There are seven blocks of 14 little-endian floats, 7 × 56 = 392 bytes. Reordering
            // these loops would shift every field read after them.
            for (int i = 0; i < HarmonicOrder; i++)
            {
                UharmLevelCH1.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                UharmLevelCH2.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                UharmLevelCH3.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                IHarmLevelCH1.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                IHarmLevelCH2.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                IHarmLevelCH3.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                IHarmLevelPlusI.Add(br.ReadSingle());
            }
            // At end of stream, ReadBytes returns fewer bytes instead of throwing, so a truncated
            // record gives a shorter string here, while ReadSingle throws EndOfStreamException.
            Internal2 = Convert.ToBase64String(br.ReadBytes(0xE0));
            // The second group of seven 14-float blocks has the same 392-byte layout as the first.
            for (int i = 0; i < HarmonicOrder; i++)
            {
                UHarmContentRatioCH1.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                UHarmContentRatioCH2.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                UHarmContentRatioCH3.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                IHarmContentRatioCH1.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                IHarmContentRatioCH2.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                IHarmContentRatioCH3.Add(br.ReadSingle());
            }
            for (int i = 0; i < HarmonicOrder; i++)
            {
                IHarmContentRatioPlusI.Add(br.ReadSingle());
            }

            Internal3 = Convert.ToBase64String(br.ReadBytes(0xE0));
            Internal4 = Convert.ToBase64String(br.ReadBytes(0xA8));
            Internal5 = Convert.ToBase64String(br.ReadBytes(0xE0));
            Internal6 = Convert.ToBase64String(br.ReadBytes(0xE0));

            // These are fourteen scalars, 56 bytes. The voltage values cover channels 1 to 3 and
            // the current values add PlusI.
            UthdfCH1 = br.ReadSingle();
            UthdfCH2= br.ReadSingle();
            UthdfCH3 = br.ReadSingle();
            UthdrCH1 = br.ReadSingle();
            UthdrCH2 = br.ReadSingle();
            UthdrCH3 = br.ReadSingle();
            IthdfCH1 = br.ReadSingle();
            IthdfCH2 = br.ReadSingle();
            IthdfCH3 = br.ReadSingle();
            IthdfPlusI = br.ReadSingle();
            IthdrCH1 = br.ReadSingle();
            IthdrCH2 = br.ReadSingle();
            IthdrCH3 = br.ReadSingle();
            IthdrPlusI = br.ReadSingle();
            ThdCalculation = (ThdCalcType)br.ReadByte();
            // These three bytes follow the one-byte ThdCalculation and end the record: 1 + 3 = 4
            // bytes.
            Extra2 = Convert.ToBase64String(br.ReadBytes(0x3));
        }

        /// <summary>
        /// Scans the public properties for one whose DataMember Name equals name, for example
        /// "ULv1" gives UharmLevelCH1. An unmatched name makes FirstOrDefault return null, so
        /// GetValue then throws NullReferenceException. Values come back boxed and must be cast by
        /// the caller.
        /// </summary>
        public object GetProperty(string name)
        {
            return typeof(DMeasurementPw3365).GetProperties().FirstOrDefault(p =>
                p.GetCustomAttributes(typeof(DataMemberAttribute), false).OfType<DataMemberAttribute>().Any(x => x.Name == name)
             ).GetValue(this, null);
        }
    }


    /// <summary>
    /// Holds one 28-byte time and status record. It is filled only through Load, because the
    /// setters are private.
    /// </summary>
    public class DStatusTime
    {
        public UInt32 Time { get; private set; }

        public Int16 MilliSecond { get; private set; }

        public string Extra1 { get; private set; }

        public Status1 StatusFlag1 { get; private set; }

        public Status2 StatusFlag2 { get; private set; }

        public Status3 StatusFlag3 { get; private set; }

        public Status4 StatusFlag4 { get; private set; }

        public string Internal1 { get; private set; }


        /// <summary>
        /// Object size
        /// </summary>
        public static readonly int Size = 0x1C;//28



        /// <summary>
        /// Reads the fields in order with no validation. A stream shorter than the record throws
        /// EndOfStreamException at the first ReadUInt32, ReadInt16 or ReadByte past the end.
        /// </summary>
        public void Load(BinaryReader br)
        {
            // Time is kept as the raw unsigned integer, with no conversion to a date.
            Time = br.ReadUInt32();
            MilliSecond = br.ReadInt16();
            // Two bytes between MilliSecond and the status flags are kept as Base64.
            Extra1 = Convert.ToBase64String(br.ReadBytes(0x2));
            // Each flag is one byte cast straight to its enum, so undefined bit values are kept as
            // they are.
            StatusFlag1 = (Status1)br.ReadByte();
            StatusFlag2 = (Status2)br.ReadByte();
            StatusFlag3 = (Status3)br.ReadByte();
            StatusFlag4 = (Status4)br.ReadByte();
            // The last 0x10 = 16 bytes are kept as Base64.
            Internal1 = Convert.ToBase64String(br.ReadBytes(0x10));

        }

    }
}
