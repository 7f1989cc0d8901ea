/*
 * Holds one fixed-size binary demand record from a power logger and fills it from a BinaryReader.
 * Load consumes the record in exact declaration order: 41 single-precision readings grouped as
 * channel 1, 2, 3 and sum, then a 64-bit interval value, then six timestamp groups. Each float
 * reading carries a short DataMember name, and GetProperty uses those names to fetch a value by
 * reflection. Callers can therefore address columns by record label instead of property name. All
 * setters are private, so within this class only Load assigns the properties.
 */
using System;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    [DataContract]
    public class DDemand {
        /// <summary>
        /// Byte length of one record, matching what Load consumes: 41 floats × 4 = 164 bytes, plus
        /// 8 for IntervalTime makes 172, plus six groups of UInt32 (4), Int16 (2) and two raw bytes
        /// (2) adding 48, for a total of 220. This must change whenever a read in Load is added,
        /// removed or resized.
        /// </summary>
        public static readonly int Size = 220;
        /// <summary>
        /// Returns, boxed, the value of the first public property whose DataMember Name equals name
        /// with ordinal, case-sensitive string equality; for example "Pdem+" yields
        /// ActivePowerDemandValueConsumptionSum as a boxed float. When nothing matches,
        /// FirstOrDefault gives null and the GetValue call throws NullReferenceException.
        /// </summary>
        public object GetProperty(string name) {
            // Reflection runs on every call, scanning every property and its attributes. The
            // timestamp and Extra properties all share one Name value, so a lookup by that name
            // returns whichever comes first in GetProperties order, which is not guaranteed.
            return typeof( DDemand ).GetProperties().FirstOrDefault( p =>
              p.GetCustomAttributes( typeof( DataMemberAttribute ), false ).OfType<DataMemberAttribute>().Any( x => x.Name == name ) ).GetValue( this, null );
        }
        /// <summary>
        /// Label pattern for the readings below: a trailing 1, 2 or 3 marks the channel and no
        /// digit marks the sum, while + and - pair with the Consumption and Regeneration
        /// properties.
        /// </summary>
        [DataMember( Name = "WP+dem1" )]
        public float ActivePowerDemandQuantityConsumptionCH1 { get; private set; }
        [DataMember( Name = "WP+dem2" )]
        public float ActivePowerDemandQuantityConsumptionCH2 { get; private set; }
        [DataMember( Name = "WP+dem3" )]
        public float ActivePowerDemandQuantityConsumptionCH3 { get; private set; }
        [DataMember( Name = "WP+dem" )]
        public float ActivePowerDemandQuantityConsumptionSum { get; private set; }
        [DataMember( Name = "WP-dem1" )]
        public float ActivePowerDemandQuantityRegenerationCH1 { get; private set; }
        [DataMember( Name = "WP-dem2" )]
        public float ActivePowerDemandQuantityRegenerationCH2 { get; private set; }
        [DataMember( Name = "WP-dem3" )]
        public float ActivePowerDemandQuantityRegenerationCH3 { get; private set; }
        [DataMember( Name = "WP-dem" )]
        public float ActivePowerDemandQuantityRegenerationSum { get; private set; }
        [DataMember( Name = "WQLAGdem1" )]
        public float ReactivePowerDemandQuantityLagCH1 { get; private set; }
        [DataMember( Name = "WQLAGdem2" )]
        public float ReactivePowerDemandQuantityLagCH2 { get; private set; }
        [DataMember( Name = "WQLAGdem3" )]
        public float ReactivePowerDemandQuantityLagCH3 { get; private set; }
        [DataMember( Name = "WQLAGdem" )]
        public float ReactivePowerDemandQuantityLagSum { get; private set; }
        [DataMember( Name = "WQLEADdem1" )]
        public float ReactivePowerDemandQuantityLeadCH1 { get; private set; }
        [DataMember( Name = "WQLEADdem2" )]
        public float ReactivePowerDemandQuantityLeadCH2 { get; private set; }
        [DataMember( Name = "WQLEADdem3" )]
        public float ReactivePowerDemandQuantityLeadCH3 { get; private set; }
        [DataMember( Name = "WQLEADdem" )]
        public float ReactivePowerDemandQuantityLeadSum { get; private set; }
        /// <summary>
        /// The same CH1, CH2, CH3, Sum grouping repeats for demand values, then power factor and
        /// maximum demand.
        /// </summary>
        [DataMember( Name = "Pdem+1" )]
        public float ActivePowerDemandValueConsumptionCH1 { get; private set; }     
        [DataMember( Name = "Pdem+2" )]
        public float ActivePowerDemandValueConsumptionCH2 { get; private set; }
        [DataMember( Name = "Pdem+3" )]
        public float ActivePowerDemandValueConsumptionCH3 { get; private set; }
        [DataMember( Name = "Pdem+" )]
        public float ActivePowerDemandValueConsumptionSum { get; private set; }
        [DataMember( Name = "Pdem-1" )]
        public float ActivePowerDemandValueRegenerationCH1 { get; private set; }
        [DataMember( Name = "Pdem-2" )]
        public float ActivePowerDemandValueRegenerationCH2 { get; private set; }
        [DataMember( Name = "Pdem-3" )]
        public float ActivePowerDemandValueRegenerationCH3 { get; private set; }
        [DataMember( Name = "Pdem-" )]
        public float ActivePowerDemandValueRegenerationSum { get; private set; }
        [DataMember( Name = "QdemLAG1" )]
        public float ReactivePowerDemandValueLagCH1 { get; private set; }
        [DataMember( Name = "QdemLAG2" )]
        public float ReactivePowerDemandValueLagCH2 { get; private set; }
        [DataMember( Name = "QdemLAG3" )]
        public float ReactivePowerDemandValueLagCH3 { get; private set; }
        [DataMember( Name = "QdemLAG" )]
        public float ReactivePowerDemandValueLagSum { get; private set; }
        [DataMember( Name = "QdemLEAD1" )]
        public float ReactivePowerDemandValueLeadCH1 { get; private set; }
        [DataMember( Name = "QdemLEAD2" )]
        public float ReactivePowerDemandValueLeadCH2 { get; private set; }
        [DataMember( Name = "QdemLEAD3" )]
        public float ReactivePowerDemandValueLeadCH3 { get; private set; }
        [DataMember( Name = "QdemLEAD" )]
        public float ReactivePowerDemandValueLeadSum { get; private set; }
        [DataMember( Name = "PFdem1" )]
        public float PowerFactorDemandCH1 { get; private set; }
        [DataMember( Name = "PFdem2" )]
        public float PowerFactorDemandCH2 { get; private set; }
        [DataMember( Name = "PFdem3" )]
        public float PowerFactorDemandCH3 { get; private set; }
        [DataMember( Name = "PFdem" )]
        public float PowerFactorDemandSum { get; private set; }
        [DataMember( Name = "Pdem_max1" )]
        public float MaximumActivePowerDemandCH1 { get; private set; }
        [DataMember( Name = "Pdem_max2" )]
        public float MaximumActivePowerDemandCH2 { get; private set; }
        [DataMember( Name = "Pdem_max3" )]
        public float MaximumActivePowerDemandCH3 { get; private set; }
        [DataMember( Name = "Pdem_max" )]
        public float MaximumActivePowerDemandSum { get; private set; }
        /// <summary>
        /// PulseInputValue is the 41st and last float; every later field is read as an integer or
        /// as raw bytes.
        /// </summary>
        [DataMember( Name = "Pulse" )]
        public float PulseInputValue { get; private set; }
        /// <summary>
        /// From here on the properties share one DataMember name, so GetProperty cannot single any
        /// of them out.
        /// </summary>
        [DataMember( Name = "" )]
        public UInt64 IntervalTime { get; private set; }
        [DataMember( Name = "" )]
        public UInt32 IntervalStartTime { get; private set; }
        [DataMember( Name = "" )]
        public Int16 IntervalStartTimeMilliSecond { get; private set; }
        /// <summary>
        /// Extra1 through Extra6 each hold the two bytes that follow a millisecond part, kept
        /// uninterpreted as Base64 text; two bytes encode to four characters, the last being a '='
        /// pad.
        /// </summary>
        [DataMember( Name = "" )]
        public string Extra1 { get; private set; }
        [DataMember( Name = "" )]
        public UInt32 IntervalStopTime { get; private set; }
        [DataMember( Name = "" )]
        public Int16 IntervalStopTimeMilliSecond { get; private set; }
        [DataMember( Name = "" )]
        public string Extra2 { get; private set; }
        [DataMember( Name = "" )]
        public UInt32 MaximumActivePowerDemandValueTimeCH1 { get; private set; }
        [DataMember( Name = "" )]
        public Int16 MaximumActivePowerDemandValueTimeMillisecondCH1 { get; private set; }
        [DataMember( Name = "" )]
        public string Extra3 { get; private set; }
        [DataMember( Name = "" )]
        public UInt32 MaximumActivePowerDemandValueTimeCH2 { get; private set; }
        [DataMember( Name = "" )]
        public Int16 MaximumActivePowerDemandValueTimeMillisecondCH2 { get; private set; }
        [DataMember( Name = "" )]
        public string Extra4 { get; private set; }
        [DataMember( Name = "" )]
        public UInt32 MaximumActivePowerDemandValueTimeCH3 { get; private set; }
        [DataMember( Name = "" )]
        public Int16 MaximumActivePowerDemandValueTimeMillisecondCH3 { get; private set; }
        [DataMember( Name = "" )]
        public string Extra5 { get; private set; }
        [DataMember( Name = "" )]
        public UInt32 MaximumActivePowerDemandValueTimeSum { get; private set; }
        [DataMember( Name = "" )]
        public Int16 MaximumActivePowerDemandValueTimeMillisecondSum { get; private set; }
        [DataMember( Name = "" )]
        public string Extra6 { get; private set; }

        /// <summary>
        /// Reads exactly Size bytes from the reader's current position, little-endian as
        /// BinaryReader reads, and leaves the reader at the start of the next record. The caller
        /// must position the stream on a record boundary, because a misaligned start shifts every
        /// field. The statement order is the record layout: swapping two lines silently moves data
        /// between properties.
        /// </summary>
        public void Load( BinaryReader br ) {
            // If the stream ends during any float, UInt64, UInt32 or Int16 read, BinaryReader
            // throws EndOfStreamException. Properties assigned before that point keep their new
            // values and the rest keep their old ones.
            this.ActivePowerDemandQuantityConsumptionCH1 = br.ReadSingle();
            this.ActivePowerDemandQuantityConsumptionCH2 = br.ReadSingle();
            this.ActivePowerDemandQuantityConsumptionCH3 = br.ReadSingle();
            this.ActivePowerDemandQuantityConsumptionSum = br.ReadSingle();
            this.ActivePowerDemandQuantityRegenerationCH1 = br.ReadSingle();
            this.ActivePowerDemandQuantityRegenerationCH2 = br.ReadSingle();
            this.ActivePowerDemandQuantityRegenerationCH3 = br.ReadSingle();
            this.ActivePowerDemandQuantityRegenerationSum = br.ReadSingle();
            this.ReactivePowerDemandQuantityLagCH1 = br.ReadSingle();
            this.ReactivePowerDemandQuantityLagCH2 = br.ReadSingle();
            this.ReactivePowerDemandQuantityLagCH3 = br.ReadSingle();
            this.ReactivePowerDemandQuantityLagSum = br.ReadSingle();
            this.ReactivePowerDemandQuantityLeadCH1 = br.ReadSingle();
            this.ReactivePowerDemandQuantityLeadCH2 = br.ReadSingle();
            this.ReactivePowerDemandQuantityLeadCH3 = br.ReadSingle();
            this.ReactivePowerDemandQuantityLeadSum = br.ReadSingle();
            this.ActivePowerDemandValueConsumptionCH1 = br.ReadSingle();
            this.ActivePowerDemandValueConsumptionCH2 = br.ReadSingle();
            this.ActivePowerDemandValueConsumptionCH3 = br.ReadSingle();
            this.ActivePowerDemandValueConsumptionSum = br.ReadSingle();
            this.ActivePowerDemandValueRegenerationCH1 = br.ReadSingle();
            this.ActivePowerDemandValueRegenerationCH2 = br.ReadSingle();
            this.ActivePowerDemandValueRegenerationCH3 = br.ReadSingle();
            this.ActivePowerDemandValueRegenerationSum = br.ReadSingle();
            this.ReactivePowerDemandValueLagCH1 = br.ReadSingle();
            this.ReactivePowerDemandValueLagCH2 = br.ReadSingle();
            this.ReactivePowerDemandValueLagCH3 = br.ReadSingle();
            this.ReactivePowerDemandValueLagSum = br.ReadSingle();
            this.ReactivePowerDemandValueLeadCH1 = br.ReadSingle();
            this.ReactivePowerDemandValueLeadCH2 = br.ReadSingle();
            this.ReactivePowerDemandValueLeadCH3 = br.ReadSingle();
            this.ReactivePowerDemandValueLeadSum = br.ReadSingle();
            this.PowerFactorDemandCH1 = br.ReadSingle();
            this.PowerFactorDemandCH2 = br.ReadSingle();
            this.PowerFactorDemandCH3 = br.ReadSingle();
            this.PowerFactorDemandSum = br.ReadSingle();
            this.MaximumActivePowerDemandCH1 = br.ReadSingle();
            this.MaximumActivePowerDemandCH2 = br.ReadSingle();
            this.MaximumActivePowerDemandCH3 = br.ReadSingle();
            this.MaximumActivePowerDemandSum = br.ReadSingle();
            this.PulseInputValue = br.ReadSingle();
            // Eight bytes at offset 164, read as an unsigned 64-bit value.
            this.IntervalTime = br.ReadUInt64();
            // Offset 172 begins the first of six eight-byte groups, each a UInt32, an Int16 and
            // two spare bytes. The start group spans 172–179 and the stop group 180–187, followed
            // by the maximum-demand groups at 188, 196, 204 and 212.
            this.IntervalStartTime = br.ReadUInt32();
            this.IntervalStartTimeMilliSecond = br.ReadInt16();
            // ReadBytes returns fewer bytes instead of throwing when the stream runs out. The
            // following UInt32 read would still throw.
            this.Extra1 = Convert.ToBase64String( br.ReadBytes( 2 ) );
            this.IntervalStopTime = br.ReadUInt32();
            this.IntervalStopTimeMilliSecond = br.ReadInt16();
            this.Extra2 = Convert.ToBase64String( br.ReadBytes( 2 ) );
            this.MaximumActivePowerDemandValueTimeCH1 = br.ReadUInt32();
            this.MaximumActivePowerDemandValueTimeMillisecondCH1 = br.ReadInt16();
            this.Extra3 = Convert.ToBase64String( br.ReadBytes( 2 ) );
            this.MaximumActivePowerDemandValueTimeCH2 = br.ReadUInt32();
            this.MaximumActivePowerDemandValueTimeMillisecondCH2 = br.ReadInt16();
            this.Extra4 = Convert.ToBase64String( br.ReadBytes( 2 ) );
            this.MaximumActivePowerDemandValueTimeCH3 = br.ReadUInt32();
            this.MaximumActivePowerDemandValueTimeMillisecondCH3 = br.ReadInt16();
            this.Extra5 = Convert.ToBase64String( br.ReadBytes( 2 ) );
            this.MaximumActivePowerDemandValueTimeSum = br.ReadUInt32();
            this.MaximumActivePowerDemandValueTimeMillisecondSum = br.ReadInt16();
            // For this final read, a stream that ends early raises no exception: ReadBytes returns
            // 0 or 1 bytes and Extra6 becomes a shorter Base64 string.
            this.Extra6 = Convert.ToBase64String( br.ReadBytes( 2 ) );
        }
    }
}
