/*
 * Holds one block of accumulated readings: twenty float values (three per-channel values and a sum
 * for each of five groups) followed by accumulation time fields and two raw byte pairs. Load fills
 * every property from a BinaryReader in a fixed order that defines the block's binary layout.
 * GetProperty lets callers fetch a value by the column name given in its DataMember attribute, so
 * the names there act as lookup keys for other code.
 */
using System;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    /**
     * @file	DAccumulated.cs
     * @brief	積算情報を格納するクラス.
     */
    [DataContract]
    public class DAccumulated
    {
        /// <summary>
        /// Byte length of one block as Load reads it: 20 floats × 4 = 80, plus 8 + 4 + 2 + 2 + 4 +
        /// 2 + 2 = 104.
        /// </summary>
        public static readonly int Size = 104;

        public object GetProperty(string name)
        {
            // Matches the name against DataMember names; for example, "WP+1" returns
            // ActiveEnergyConsumptionCH1 boxed as a float. For a name that no property carries,
            // FirstOrDefault returns null and the GetValue call throws a NullReferenceException.
            // Several properties share the empty name, so looking that name up returns whichever
            // of them GetProperties lists first.
            return typeof(DAccumulated).GetProperties()
                .FirstOrDefault(p => p.GetCustomAttributes(typeof(DataMemberAttribute), false)
                                     .OfType<DataMemberAttribute>()
                                     .Any(x => x.Name == name)).GetValue(this);
        }

        [DataMember(Name = "WP+1")] public float ActiveEnergyConsumptionCH1 { get; private set; }
        [DataMember(Name = "WP+2")] public float ActiveEnergyConsumptionCH2 { get; private set; }
        [DataMember(Name = "WP+3")] public float ActiveEnergyConsumptionCH3 { get; private set; }
        [DataMember(Name = "WP+")] public float ActiveEnergyConsumptionSum { get; private set; }
        [DataMember(Name = "WP-1")] public float ActiveEnergyRegenerationCH1 { get; private set; }

        [DataMember(Name = "WP-2")] public float ActiveEnergyRegenerationCH2 { get; private set; }

        [DataMember(Name = "WP-3")] public float ActiveEnergyRegenerationCH3 { get; private set; }
        [DataMember(Name = "WP-")] public float ActiveEnergyRegenerationSum { get; private set; }
        [DataMember(Name = "WQLAG1")] public float ReactiveEnergyLagCH1 { get; private set; }
        [DataMember(Name = "WQLAG2")] public float ReactiveEnergyLagCH2 { get; private set; }
        [DataMember(Name = "WQLAG3")] public float ReactiveEnergyLagCH3 { get; private set; }
        [DataMember(Name = "WQLAG")] public float ReactiveEnergyLagSum { get; private set; }
        [DataMember(Name = "WQLEAD1")] public float ReactiveEnergyLeadCH1 { get; private set; }
        [DataMember(Name = "WQLEAD2")] public float ReactiveEnergyLeadCH2 { get; private set; }
        [DataMember(Name = "WQLEAD3")] public float ReactiveEnergyLeadCH3 { get; private set; }
        [DataMember(Name = "WQLEAD")] public float ReactiveEnergyLeadSum { get; private set; }
        [DataMember(Name = "Ecost1")] public float EnergyCostCH1 { get; private set; }
        [DataMember(Name = "Ecost2")] public float EnergyCostCH2 { get; private set; }
        [DataMember(Name = "Ecost3")] public float EnergyCostCH3 { get; private set; }
        [DataMember(Name = "Ecost")] public float EnergyCostSum { get; private set; }
        /// <summary>
        /// The time and extra fields have empty DataMember names, so they cannot be told apart by
        /// name lookup.
        /// </summary>
        [DataMember(Name = "")] public UInt64 AccumulationTimeMilliSecond { get; private set; }
        [DataMember(Name = "")] public UInt32 AccumulationStartTime { get; private set; }
        [DataMember(Name = "")] public Int16 AccumulationStartTimeMilliSecond { get; private set; }
        [DataMember(Name = "")] public string Extra1 { get; private set; }
        [DataMember(Name = "")] public UInt32 AccumulationStopTime { get; private set; }
        [DataMember(Name = "")] public Int16 AccumulationStopTimeMilliSecond { get; private set; }
        [DataMember(Name = "")] public string Extra2 { get; private set; }

        public void Load(System.IO.BinaryReader br)
        {
            // The read order must match the binary layout field for field. BinaryReader reads
            // little-endian values and throws EndOfStreamException if the stream ends before a
            // value is complete.
            ActiveEnergyConsumptionCH1 = br.ReadSingle();
            ActiveEnergyConsumptionCH2 = br.ReadSingle();
            ActiveEnergyConsumptionCH3 = br.ReadSingle();
            ActiveEnergyConsumptionSum = br.ReadSingle();
            ActiveEnergyRegenerationCH1 = br.ReadSingle();
            ActiveEnergyRegenerationCH2 = br.ReadSingle();
            ActiveEnergyRegenerationCH3 = br.ReadSingle();
            ActiveEnergyRegenerationSum = br.ReadSingle();
            ReactiveEnergyLagCH1 = br.ReadSingle();
            ReactiveEnergyLagCH2 = br.ReadSingle();
            ReactiveEnergyLagCH3 = br.ReadSingle();
            ReactiveEnergyLagSum = br.ReadSingle();
            ReactiveEnergyLeadCH1 = br.ReadSingle();
            ReactiveEnergyLeadCH2 = br.ReadSingle();
            ReactiveEnergyLeadCH3 = br.ReadSingle();
            ReactiveEnergyLeadSum = br.ReadSingle();
            EnergyCostCH1 = br.ReadSingle();
            EnergyCostCH2 = br.ReadSingle();
            EnergyCostCH3 = br.ReadSingle();
            EnergyCostSum = br.ReadSingle();
            AccumulationTimeMilliSecond = br.ReadUInt64();
            AccumulationStartTime = br.ReadUInt32();
            AccumulationStartTimeMilliSecond = br.ReadInt16();
            // The two raw bytes are kept as Base64 text and are not interpreted.
            Extra1 = Convert.ToBase64String(br.ReadBytes(2));
            AccumulationStopTime = br.ReadUInt32();
            AccumulationStopTimeMilliSecond = br.ReadInt16();
            Extra2 = Convert.ToBase64String(br.ReadBytes(2));
        }
    }
}
