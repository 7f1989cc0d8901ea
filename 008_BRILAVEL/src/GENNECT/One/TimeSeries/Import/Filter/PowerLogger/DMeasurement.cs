/*
 * Decodes one fixed-layout binary power-measurement record into objects whose properties carry
 * DataContract member names for serialization. DMeasurementBase.Load reads the shared block:
 * per-channel RMS, peak, power, power-factor and fundamental-wave values as 4-byte floats, two
 * reserved byte runs kept as Base64 text, and a one-byte calculation type. DMeasurementPw3360.Load
 * calls the base reader first and then continues on the same BinaryReader with 33 per-order lists
 * and distortion totals, so the two reads together consume exactly Size bytes. Within these
 * classes the properties are assigned only in Load; GetProperty looks one up by its serialized
 * member name.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    /// <summary>
    /// Under DataContract only members marked DataMember are serialized, and each Name given below
    /// is the key written in serialized output and matched by GetProperty; renaming a C# property
    /// leaves its key unchanged, while editing a Name changes both at once.
    /// </summary>
    [DataContract]
    public abstract class DMeasurementBase
    {
        /// <summary>U1実効値</summary>
        [DataMember(Name = "U1")]
        public float UrmsCH1 { get; private set; }
        /// <summary>U2実効値</summary>
        [DataMember(Name = "U2")]
        public float UrmsCH2 { get; private set; }
        /// <summary>U3実効値</summary>
        [DataMember(Name = "U3")]
        public float UrmsCH3 { get; private set; }
        /// <summary>I1実効値</summary>
        [DataMember(Name = "I1")]
        public float IrmsCH1 { get; private set; }
        /// <summary>I2実効値</summary>
        [DataMember(Name = "I2")]
        public float IrmsCH2 { get; private set; }
        /// <summary>I3実効値</summary>
        [DataMember(Name = "I3")]
        public float IrmsCH3 { get; private set; }
        /// <summary>IΣ実効値</summary>
        [DataMember(Name = "IP")]
        public float IrmsPlusI { get; private set; }
        /// <summary>Ufreq</summary>
        [DataMember(Name = "Freq")]
        public float Ufreq { get; private set; }
        /// <summary>Upeak1 波高値</summary>
        [DataMember(Name = "Upeak1")]
        public float UwaveformPeakCH1 { get; private set; }
        /// <summary>Upeak2 波高値</summary>
        [DataMember(Name = "Upeak2")]
        public float UwaveformPeakCH2 { get; private set; }
        /// <summary>Upeak3 波高値</summary>
        [DataMember(Name = "Upeak3")]
        public float UwaveformPeakCH3 { get; private set; }
        /// <summary>Ipeak1 波高値</summary>
        [DataMember(Name = "Ipeak1")]
        public float IwaveformPeakCH1 { get; private set; }
        /// <summary>Ipeak2 波高値</summary>
        [DataMember(Name = "Ipeak2")]
        public float IwaveformPeakCH2 { get; private set; }
        /// <summary>Ipeak3 波高値</summary>
        [DataMember(Name = "Ipeak3")]
        public float IwaveformPeakCH3 { get; private set; }
        /// <summary>IpeakP 波高値</summary>
        [DataMember(Name = "IpeakP")]
        public float IwaveformPeakPlusI { get; private set; }
        /// <summary>P1 有効電力</summary>
        [DataMember(Name = "P1")]
        public float ActivePowerCH1 { get; private set; }
        /// <summary>P2 有効電力</summary>
        [DataMember(Name = "P2")]
        public float ActivePowerCH2 { get; private set; }
        /// <summary>P3 有効電力</summary>
        [DataMember(Name = "P3")]
        public float ActivePowerCH3 { get; private set; }
        /// <summary>P有効電力</summary>
        [DataMember(Name = "P")]
        public float ActivePowerSum { get; private set; }
        /// <summary>S1_rms 皮相電力</summary>
        [DataMember(Name = "S1_rms")]
        public float ApparentPowerRmsCH1 { get; private set; }
        /// <summary>S2_rms 皮相電力</summary>
        [DataMember(Name = "S2_rms")]
        public float ApparentPowerRmsCH2 { get; private set; }
        /// <summary>S3_rms 皮相電力</summary>
        [DataMember(Name = "S3_rms")]
        public float ApparentPowerRmsCH3 { get; private set; }
        /// <summary>S_rms 皮相電力</summary>
        [DataMember(Name = "S_rms")]
        public float ApparentPowerRmsSum { get; private set; }
        /// <summary>S1_fnd 皮相電力</summary>
        [DataMember(Name = "S1_fnd")]
        public float ApparentPowerFundamentalCH1 { get; private set; }
        /// <summary>S2_fnd 皮相電力</summary>
        [DataMember(Name = "S2_fnd")]
        public float ApparentPowerFundamentalCH2 { get; private set; }
        /// <summary>S3_fnd 皮相電力</summary>
        [DataMember(Name = "S3_fnd")]
        public float ApparentPowerFundamentalCH3 { get; private set; }
        /// <summary>S_fnd 皮相電力</summary>
        [DataMember(Name = "S_fnd")]
        public float ApparentPowerFundamentalSum { get; private set; }
        /// <summary>Q1_rms 無効電力</summary>
        [DataMember(Name = "Q1_rms")]
        public float ReactivePowerRmsCH1 { get; private set; }
        /// <summary>Q2_rms 無効電力</summary>
        [DataMember(Name = "Q2_rms")]
        public float ReactivePowerRmsCH2 { get; private set; }
        /// <summary>Q3_rms 無効電力</summary>
        [DataMember(Name = "Q3_rms")]
        public float ReactivePowerRmsCH3 { get; private set; }
        /// <summary>Q_rms 無効電力</summary>
        [DataMember(Name = "Q_rms")]
        public float ReactivePowerRmsSum { get; private set; }
        /// <summary>Q1_fnd 無効電力</summary>
        [DataMember(Name = "Q1_fnd")]
        public float ReactivePowerFundamentalCH1 { get; private set; }
        /// <summary>Q2_fnd 無効電力</summary>
        [DataMember(Name = "Q2_fnd")]
        public float ReactivePowerFundamentalCH2 { get; private set; }
        /// <summary>Q3_fnd 無効電力</summary>
        [DataMember(Name = "Q3_fnd")]
        public float ReactivePowerFundamentalCH3 { get; private set; }
        /// <summary>Q_fnd 無効電力</summary>
        [DataMember(Name = "Q_fnd")]
        public float ReactivePowerFundamentalSum { get; private set; }
        /// <summary>PF1 力率</summary>
        [DataMember(Name = "PF1")]
        public float PowerFactorCH1 { get; private set; }
        /// <summary>PF2 力率</summary>
        [DataMember(Name = "PF2")]
        public float PowerFactorCH2 { get; private set; }
        /// <summary>PF3 力率</summary>
        [DataMember(Name = "PF3")]
        public float PowerFactorCH3 { get; private set; }
        /// <summary>PF 力率</summary>
        [DataMember(Name = "PF")]
        public float PowerFactorSum { get; private set; }
        /// <summary>DPF1 変位力率</summary>
        [DataMember(Name = "DPF1")]
        public float DisplacementPowerFactorCH1 { get; private set; }
        /// <summary>DPF2 変位力率</summary>
        [DataMember(Name = "DPF2")]
        public float DisplacementPowerFactorCH2 { get; private set; }
        /// <summary>DPF3 変位力率</summary>
        [DataMember(Name = "DPF3")]
        public float DisplacementPowerFactorCH3 { get; private set; }
        /// <summary>DPF 変位力率</summary>
        [DataMember(Name = "DPF")]
        public float DisplacementPowerFactorSum { get; private set; }

        /// <summary>Reserved</summary>
        [DataMember]
        public string Internal1 { get; private set; }

        /// <summary>Ufnd1 基本波電圧値</summary>
        [DataMember(Name = "Ufnd1")]
        public float UfundamentalWaveValueCH1 { get; private set; }
        /// <summary>Ufnd2 基本波電圧値</summary>
        [DataMember(Name = "Ufnd2")]
        public float UfundamentalWaveValueCH2 { get; private set; }
        /// <summary>Ufnd3 基本波電圧値</summary>
        [DataMember(Name = "Ufnd3")]
        public float UfundamentalWaveValueCH3 { get; private set; }
        /// <summary>Udeg1 基本波位相角</summary>
        [DataMember(Name = "Udeg1")]
        public float UfundamentalWavePhaseAngleCH1 { get; private set; }
        /// <summary>Udeg2 基本波位相角</summary>
        [DataMember(Name = "Udeg2")]
        public float UfundamentalWavePhaseAngleCH2 { get; private set; }
        /// <summary>Udeg3 基本波位相角</summary>
        [DataMember(Name = "Udeg3")]
        public float UfundamentalWavePhaseAngleCH3 { get; private set; }
        /// <summary>Ifnd1 基本波電流値</summary>
        [DataMember(Name = "Ifnd1")]
        public float IfundamentalWaveValueCH1 { get; private set; }
        /// <summary>Ifnd2 基本波電流値</summary>
        [DataMember(Name = "Ifnd2")]
        public float IfundamentalWaveValueCH2 { get; private set; }
        /// <summary>Ifnd3 基本波電流値</summary>
        [DataMember(Name = "Ifnd3")]
        public float IfundamentalWaveValueCH3 { get; private set; }
        /// <summary>IfndP 基本波電流値</summary>
        [DataMember(Name = "IfndP")]
        public float IfundamentalWaveValuePlusI { get; private set; }
        /// <summary>Ideg1 基本波位相角</summary>
        [DataMember(Name = "Ideg1")]
        public float IfundamentalWavePhaseAngleCH1 { get; private set; }
        /// <summary>Ideg2 基本波位相角</summary>
        [DataMember(Name = "Ideg2")]
        public float IfundamentalWavePhaseAngleCH2 { get; private set; }
        /// <summary>Ideg3 基本波位相角</summary>
        [DataMember(Name = "Ideg3")]
        public float IfundamentalWavePhaseAngleCH3 { get; private set; }
        /// <summary>IdegP 基本波位相角</summary>
        [DataMember(Name = "IdegP")]
        public float IfundamentalWavePhaseAnglePlusI { get; private set; }

        /// <summary>PfqsCalculation計算種別</summary>
        [DataMember]
        public PfqsCalcType PfqsCalculation { get; private set; }

        /// <summary>Reserved</summary>
        [DataMember]
        public string Extra1 { get; private set; }

        /// <summary>
        /// Reads the shared block in strict stream order: 43 floats (172 bytes), 52 reserved bytes,
        /// 14 floats (56 bytes), one type byte and 3 reserved bytes, 284 bytes in all. The
        /// statement order is the record layout, so moving, adding or dropping a read shifts every
        /// later field. Offsets in the comments below are relative to the reader's position when
        /// Load is entered. It is virtual so DMeasurementPw3360 can append its own block after
        /// calling it.
        /// </summary>
        public virtual void Load(BinaryReader br)
        {
            // ReadSingle consumes four bytes as a little-endian IEEE 754 single and advances the
            // stream; if fewer than four bytes remain it throws EndOfStreamException, leaving
            // earlier properties set and later ones at their defaults.
            this.UrmsCH1 = br.ReadSingle();
            this.UrmsCH2 = br.ReadSingle();
            this.UrmsCH3 = br.ReadSingle();
            this.IrmsCH1 = br.ReadSingle();
            this.IrmsCH2 = br.ReadSingle();
            this.IrmsCH3 = br.ReadSingle();
            // IrmsPlusI follows the three channel currents, so the first offsets are UrmsCH1..3 at
            // 0, 4, 8, IrmsCH1..3 at 12, 16, 20, this value at 24 and Ufreq at 28.
            this.IrmsPlusI = br.ReadSingle();
            this.Ufreq = br.ReadSingle();
            // Peak values follow the same grouping as the RMS values: three voltage channels, then
            // three current channels plus the PlusI entry, seven floats from offset 32 to 59.
            this.UwaveformPeakCH1 = br.ReadSingle();
            this.UwaveformPeakCH2 = br.ReadSingle();
            this.UwaveformPeakCH3 = br.ReadSingle();
            this.IwaveformPeakCH1 = br.ReadSingle();
            this.IwaveformPeakCH2 = br.ReadSingle();
            this.IwaveformPeakCH3 = br.ReadSingle();
            this.IwaveformPeakPlusI = br.ReadSingle();
            // From here each quantity takes four floats, channels 1 to 3 then Sum, and that
            // pattern repeats for active, apparent (RMS and fundamental), reactive (RMS and
            // fundamental), power factor and displacement power factor; ActivePowerCH1 sits at
            // offset 60.
            this.ActivePowerCH1 = br.ReadSingle();
            this.ActivePowerCH2 = br.ReadSingle();
            this.ActivePowerCH3 = br.ReadSingle();
            this.ActivePowerSum = br.ReadSingle();
            this.ApparentPowerRmsCH1 = br.ReadSingle();
            this.ApparentPowerRmsCH2 = br.ReadSingle();
            this.ApparentPowerRmsCH3 = br.ReadSingle();
            this.ApparentPowerRmsSum = br.ReadSingle();
            this.ApparentPowerFundamentalCH1 = br.ReadSingle();
            this.ApparentPowerFundamentalCH2 = br.ReadSingle();
            this.ApparentPowerFundamentalCH3 = br.ReadSingle();
            this.ApparentPowerFundamentalSum = br.ReadSingle();
            this.ReactivePowerRmsCH1 = br.ReadSingle();
            this.ReactivePowerRmsCH2 = br.ReadSingle();
            this.ReactivePowerRmsCH3 = br.ReadSingle();
            this.ReactivePowerRmsSum = br.ReadSingle();
            this.ReactivePowerFundamentalCH1 = br.ReadSingle();
            this.ReactivePowerFundamentalCH2 = br.ReadSingle();
            this.ReactivePowerFundamentalCH3 = br.ReadSingle();
            this.ReactivePowerFundamentalSum = br.ReadSingle();
            // Power factor CH1 is the 37th float, at offset 144; the displacement group that
            // follows ends with DisplacementPowerFactorSum at offset 168, the last of the first 43
            // floats.
            this.PowerFactorCH1 = br.ReadSingle();
            this.PowerFactorCH2 = br.ReadSingle();
            this.PowerFactorCH3 = br.ReadSingle();
            this.PowerFactorSum = br.ReadSingle();
            this.DisplacementPowerFactorCH1 = br.ReadSingle();
            this.DisplacementPowerFactorCH2 = br.ReadSingle();
            this.DisplacementPowerFactorCH3 = br.ReadSingle();
            this.DisplacementPowerFactorSum = br.ReadSingle();
            // 13 four-byte slots (52 bytes, offsets 172 to 223) are not split into fields but kept
            // as Base64 text so they survive serialization; 52 bytes give 72 characters ending in
            // "==" because 52 is one more than a multiple of 3. ReadBytes returns fewer bytes
            // instead of throwing when the stream ends early.
            this.Internal1 = Convert.ToBase64String(br.ReadBytes(4 * 13));
            // The fundamental-wave block starts at offset 224: three voltage magnitudes, three
            // voltage phase angles, then current magnitudes and current phase angles, each current
            // group with a fourth PlusI entry, 14 floats ending at offset 279.
            this.UfundamentalWaveValueCH1 = br.ReadSingle();
            this.UfundamentalWaveValueCH2 = br.ReadSingle();
            this.UfundamentalWaveValueCH3 = br.ReadSingle();
            this.UfundamentalWavePhaseAngleCH1 = br.ReadSingle();
            this.UfundamentalWavePhaseAngleCH2 = br.ReadSingle();
            this.UfundamentalWavePhaseAngleCH3 = br.ReadSingle();
            this.IfundamentalWaveValueCH1 = br.ReadSingle();
            this.IfundamentalWaveValueCH2 = br.ReadSingle();
            this.IfundamentalWaveValueCH3 = br.ReadSingle();
            // Only the current groups carry a PlusI entry; the voltage groups above have three
            // channels, which is why this block is 3+3+4+4 floats.
            this.IfundamentalWaveValuePlusI = br.ReadSingle();
            this.IfundamentalWavePhaseAngleCH1 = br.ReadSingle();
            this.IfundamentalWavePhaseAngleCH2 = br.ReadSingle();
            this.IfundamentalWavePhaseAngleCH3 = br.ReadSingle();
            this.IfundamentalWavePhaseAnglePlusI = br.ReadSingle();
            // The byte at offset 280 is cast straight to PfqsCalcType; a C# enum cast accepts any
            // byte value, including one no enum member names, so the raw value is kept as read.
            this.PfqsCalculation = (PfqsCalcType)br.ReadByte();
            // Three reserved bytes at offsets 281 to 283 close the shared block at 284 bytes, a
            // multiple of four; three bytes encode to exactly four Base64 characters with no
            // padding.
            this.Extra1 = Convert.ToBase64String(br.ReadBytes(3));
        }
    }

    /// <summary>
    /// Layout of one full record: the 284-byte shared block followed by a model-specific block of
    /// per-order lists and distortion totals, whose lengths are fixed by Size and HarmonicOrder.
    /// </summary>
    [DataContract]
    public class DMeasurementPw3360 : DMeasurementBase
    {
        /// <summary>
        /// Total record length, traced: 284 shared bytes + 33 lists × 51 floats × 4 bytes (6732) +
        /// 14 distortion floats (56) + one type byte and 3 reserved bytes (4) = 7076. Changing
        /// HarmonicOrder or any read in either Load breaks this equality, and a reader stepping
        /// through data in Size-byte strides would then lose alignment.
        /// </summary>
        public static readonly int Size = 7076;

        /// <summary>
        /// Count of floats read into each per-order list; every list filled by Load holds exactly
        /// 51 values, index i being the (i+1)-th value read for that list.
        /// </summary>
        public static readonly int HarmonicOrder = 51;

        /// <summary>
        /// A second order count kept beside HarmonicOrder; Load sizes every list by HarmonicOrder,
        /// so the lists hold 51 values whatever this holds.
        /// </summary>
        public static readonly int DispHarmonicOrder = 41;

        /// <summary>
        /// Returns the value of the public property whose DataMember Name equals name: "ULv1" gives
        /// the UharmLevelCH1 list and "U1" gives UrmsCH1 boxed as a float. The string comparison is
        /// ordinal and case-sensitive, so "u1" does not match "U1". GetProperties on this type also
        /// returns the public properties inherited from DMeasurementBase, so base keys work here
        /// too.
        /// </summary>
        public object GetProperty(string name)
        {
            // The reflection scan runs again on every call. GetCustomAttributes with inherit false
            // reads only attributes declared on the property itself, which is where each
            // DataMember here sits. The Names are distinct across both classes, so at most one
            // property can match.
            return typeof(DMeasurementPw3360).GetProperties()
                .FirstOrDefault(p => p.GetCustomAttributes(typeof(DataMemberAttribute), false).OfType<DataMemberAttribute>().Any(x => x.Name == name))
                .GetValue(this);
        }

        /// <summary>ULv1 高調波電圧含有率の次数ごとの絶対値</summary>
        [DataMember(Name = "ULv1")]
        public List<float> UharmLevelCH1 { get; private set; }
        /// <summary>ULv2 高調波電圧含有率の次数ごとの絶対値</summary>
        [DataMember(Name = "ULv2")]
        public List<float> UharmLevelCH2 { get; private set; }
        /// <summary>ULv3 高調波電圧含有率の次数ごとの絶対値</summary>
        [DataMember(Name = "ULv3")]
        public List<float> UharmLevelCH3 { get; private set; }
        /// <summary>ILv1 高調波電流含有率の次数ごとの絶対値</summary>
        [DataMember(Name = "ILv1")]
        public List<float> IHarmLevelCH1 { get; private set; }
        /// <summary>ILv2 高調波電流含有率の次数ごとの絶対値</summary>
        [DataMember(Name = "ILv2")]
        public List<float> IHarmLevelCH2 { get; private set; }
        /// <summary>ILv3 高調波電流含有率の次数ごとの絶対値</summary>
        [DataMember(Name = "ILv3")]
        public List<float> IHarmLevelCH3 { get; private set; }
        /// <summary>ILvP 高調波電流含有率の次数ごとの絶対値</summary>
        [DataMember(Name = "ILvP")]
        public List<float> IHarmLevelPlusI { get; private set; }
        /// <summary>PLv1 高調波電力含有率の次数ごとの絶対値</summary>
        [DataMember(Name = "PLv1")]
        public List<float> PHarmLevelCH1 { get; private set; }
        /// <summary>PLv2 高調波電力含有率の次数ごとの絶対値</summary>
        [DataMember(Name = "PLv2")]
        public List<float> PHarmLevelCH2 { get; private set; }
        /// <summary>PLv3 高調波電力含有率の次数ごとの絶対値</summary>
        [DataMember(Name = "PLv3")]
        public List<float> PHarmLevelCH3 { get; private set; }
        /// <summary>PLv 高調波電力の次数ごとの絶対値</summary>
        [DataMember(Name = "PLv")]
        public List<float> PHarmLevelSum { get; private set; }
        /// <summary>UPer1 高調波電圧の次数ごとの含有率</summary>
        [DataMember(Name = "UPer1")]
        public List<float> UHarmContentRatioCH1 { get; private set; }
        /// <summary>UPer2 高調波電圧の次数ごとの含有率</summary>
        [DataMember(Name = "UPer2")]
        public List<float> UHarmContentRatioCH2 { get; private set; }
        /// <summary>UPer3 高調波電圧の次数ごとの含有率</summary>
        [DataMember(Name = "UPer3")]
        public List<float> UHarmContentRatioCH3 { get; private set; }
        /// <summary>IPer1 高調波電流の次数ごとの含有率</summary>
        [DataMember(Name = "IPer1")]
        public List<float> IHarmContentRatioCH1 { get; private set; }
        /// <summary>IPer2 高調波電流の次数ごとの含有率</summary>
        [DataMember(Name = "IPer2")]
        public List<float> IHarmContentRatioCH2 { get; private set; }
        /// <summary>IPer3 高調波電流の次数ごとの含有率</summary>
        [DataMember(Name = "IPer3")]
        public List<float> IHarmContentRatioCH3 { get; private set; }
        /// <summary>IPerP 高調波電流の次数ごとの含有率</summary>
        [DataMember(Name = "IPerP")]
        public List<float> IHarmContentRatioPlusI { get; private set; }
        /// <summary>PPer1 高調波電力の次数ごとの含有率</summary>
        [DataMember(Name = "PPer1")]
        public List<float> PHarmContentRatioCH1 { get; private set; }
        /// <summary>PPer2 高調波電力の次数ごとの含有率</summary>
        [DataMember(Name = "PPer2")]
        public List<float> PHarmContentRatioCH2 { get; private set; }
        /// <summary>PPer3 高調波電力の次数ごとの含有率</summary>
        [DataMember(Name = "PPer3")]
        public List<float> PHarmContentRatioCH3 { get; private set; }
        /// <summary>PPer 高調波電力の次数ごとの含有率</summary>
        [DataMember(Name = "PPer")]
        public List<float> PHarmContentRatioSum { get; private set; }
        /// <summary>Uphase1 高調波電圧位相角</summary>
        [DataMember(Name = "Uphase1")]
        public List<float> UHarmPhaseAngleCH1 { get; private set; }
        /// <summary>Uphase2 高調波電圧位相角</summary>
        [DataMember(Name = "Uphase2")]
        public List<float> UHarmPhaseAngleCH2 { get; private set; }
        /// <summary>Uphase3 高調波電圧位相角</summary>
        [DataMember(Name = "Uphase3")]
        public List<float> UHarmPhaseAngleCH3 { get; private set; }
        /// <summary>Iphase1 高調波電流位相角</summary>
        [DataMember(Name = "Iphase1")]
        public List<float> IHarmPhaseAngleCH1 { get; private set; }
        /// <summary>Iphase2 高調波電流位相角</summary>
        [DataMember(Name = "Iphase2")]
        public List<float> IHarmPhaseAngleCH2 { get; private set; }
        /// <summary>Iphase3 高調波電流位相角</summary>
        [DataMember(Name = "Iphase3")]
        public List<float> IHarmPhaseAngleCH3 { get; private set; }
        /// <summary>IphaseP 高調波電流位相角</summary>
        [DataMember(Name = "IphaseP")]
        public List<float> IHarmPhaseAnglePlusI { get; private set; }
        /// <summary>Pphase1 高調波電圧と電流の位相差</summary>
        [DataMember(Name = "Pphase1")]
        public List<float> UIHarmPhaseAngleCH1 { get; private set; }
        /// <summary>Pphase2 高調波電圧と電流の位相差</summary>
        [DataMember(Name = "Pphase2")]
        public List<float> UIHarmPhaseAngleCH2 { get; private set; }
        /// <summary>Pphase3 高調波電圧と電流の位相差</summary>
        [DataMember(Name = "Pphase3")]
        public List<float> UIHarmPhaseAngleCH3 { get; private set; }
        /// <summary>Pphase 高調波電圧と電流の位相差</summary>
        [DataMember(Name = "Pphase")]
        public List<float> UIHarmPhaseAngleSum { get; private set; }
        /// <summary>Uthdf1 全高調波歪率（基本波ベース）</summary>
        [DataMember(Name = "Uthdf1")]
        public float UthdfCH1 { get; private set; }
        /// <summary>Uthdf2 全高調波歪率（基本波ベース）</summary>
        [DataMember(Name = "Uthdf2")]
        public float UthdfCH2 { get; private set; }
        /// <summary>Uthdf3 全高調波歪率（基本波ベース）</summary>
        [DataMember(Name = "Uthdf3")]
        public float UthdfCH3 { get; private set; }
        /// <summary>Uthdr1 全高調波歪率（実効値ベース）</summary>
        [DataMember(Name = "Uthdr1")]
        public float UthdrCH1 { get; private set; }
        /// <summary>Uthdr2 全高調波歪率（実効値ベース）</summary>
        [DataMember(Name = "Uthdr2")]
        public float UthdrCH2 { get; private set; }
        /// <summary>Uthdr3 全高調波歪率（実効値ベース）</summary>
        [DataMember(Name = "Uthdr3")]
        public float UthdrCH3 { get; private set; }
        /// <summary>Ithdf1 全高調波歪率（基本波ベース）</summary>
        [DataMember(Name = "Ithdf1")]
        public float IthdfCH1 { get; private set; }
        /// <summary>Ithdf2 全高調波歪率（基本波ベース）</summary>
        [DataMember(Name = "Ithdf2")]
        public float IthdfCH2 { get; private set; }
        /// <summary>Ithdf3 全高調波歪率（基本波ベース）</summary>
        [DataMember(Name = "Ithdf3")]
        public float IthdfCH3 { get; private set; }
        /// <summary>IthdfP 全高調波歪率（基本波ベース）</summary>
        [DataMember(Name = "IthdfP")]
        public float IthdfPlusI { get; private set; }
        /// <summary>Ithdr1 全高調波歪率（実効値ベース）</summary>
        [DataMember(Name = "Ithdr1")]
        public float IthdrCH1 { get; private set; }
        /// <summary>Ithdr2 全高調波歪率（実効値ベース）</summary>
        [DataMember(Name = "Ithdr2")]
        public float IthdrCH2 { get; private set; }
        /// <summary>Ithdr3 全高調波歪率（実効値ベース）</summary>
        [DataMember(Name = "Ithdr3")]
        public float IthdrCH3 { get; private set; }
        /// <summary>IthdrP 全高調波歪率（実効値ベース）</summary>
        [DataMember(Name = "IthdrP")]
        public float IthdrPlusI { get; private set; }

        /// <summary>ThdCalculation全高調波歪み計算種別</summary>
        [DataMember]
        public ThdCalcType ThdCalculation { get; private set; }

        /// <summary>Reserved</summary>
        [DataMember]
        public string Extra2 { get; private set; }

        /// <summary>
        /// Reads a complete record of Size bytes: the shared block via the base reader, then 33
        /// lists of HarmonicOrder floats, 14 distortion floats, one type byte and 3 reserved bytes.
        /// </summary>
        public override void Load(BinaryReader br)
        {
            // Must run first because the stream is read sequentially and the shared block occupies
            // the first 284 bytes; calling it after the lists would load harmonic data into the
            // base properties.
            base.Load(br);

            // New lists are made on every Load, so loading the same instance twice replaces the
            // values instead of appending a second 51 entries. The allocation order here does not
            // matter; the order of the read loops below does.
            this.UharmLevelCH1 = new List<float>();
            this.UharmLevelCH2 = new List<float>();
            this.UharmLevelCH3 = new List<float>();
            this.IHarmLevelCH1 = new List<float>();
            this.IHarmLevelCH2 = new List<float>();
            this.IHarmLevelCH3 = new List<float>();
            this.IHarmLevelPlusI = new List<float>();
            this.PHarmLevelCH1 = new List<float>();
            this.PHarmLevelCH2 = new List<float>();
            this.PHarmLevelCH3 = new List<float>();
            this.PHarmLevelSum = new List<float>();
            this.UHarmContentRatioCH1 = new List<float>();
            this.UHarmContentRatioCH2 = new List<float>();
            this.UHarmContentRatioCH3 = new List<float>();
            this.IHarmContentRatioCH1 = new List<float>();
            this.IHarmContentRatioCH2 = new List<float>();
            this.IHarmContentRatioCH3 = new List<float>();
            this.IHarmContentRatioPlusI = new List<float>();
            this.PHarmContentRatioCH1 = new List<float>();
            this.PHarmContentRatioCH2 = new List<float>();
            this.PHarmContentRatioCH3 = new List<float>();
            this.PHarmContentRatioSum = new List<float>();
            this.UHarmPhaseAngleCH1 = new List<float>();
            this.UHarmPhaseAngleCH2 = new List<float>();
            this.UHarmPhaseAngleCH3 = new List<float>();
            this.IHarmPhaseAngleCH1 = new List<float>();
            this.IHarmPhaseAngleCH2 = new List<float>();
            this.IHarmPhaseAngleCH3 = new List<float>();
            this.IHarmPhaseAnglePlusI = new List<float>();
            this.UIHarmPhaseAngleCH1 = new List<float>();
            this.UIHarmPhaseAngleCH2 = new List<float>();
            this.UIHarmPhaseAngleCH3 = new List<float>();
            this.UIHarmPhaseAngleSum = new List<float>();

            // Each loop reads one whole list, all 51 values of one quantity and channel back to
            // back, not interleaved across channels. The first list starts at offset 284 and each
            // spans 204 bytes, so list k (counting from 0) starts at 284 + 204k; UharmLevelCH2, k
            // = 1, starts at 488.
            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UharmLevelCH1.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UharmLevelCH2.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UharmLevelCH3.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                // Current lists carry four entries, channels 1 to 3 plus PlusI, while the voltage
                // lists above carry three; this 3/4/4 channel pattern repeats in each group.
                this.IHarmLevelCH1.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmLevelCH2.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmLevelCH3.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmLevelPlusI.Add(br.ReadSingle());
            }

            // The power lists close the level group with CH1 to CH3 and Sum; PHarmLevelCH1 is list
            // 7, starting at 284 + 7 × 204 = 1712.
            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.PHarmLevelCH1.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.PHarmLevelCH2.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.PHarmLevelCH3.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.PHarmLevelSum.Add(br.ReadSingle());
            }

            // The content-ratio group begins at list 11, offset 284 + 11 × 204 = 2528, and keeps
            // the same 3 voltage, 4 current and 4 power lists.
            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UHarmContentRatioCH1.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UHarmContentRatioCH2.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UHarmContentRatioCH3.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmContentRatioCH1.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmContentRatioCH2.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmContentRatioCH3.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmContentRatioPlusI.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.PHarmContentRatioCH1.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.PHarmContentRatioCH2.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.PHarmContentRatioCH3.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.PHarmContentRatioSum.Add(br.ReadSingle());
            }

            // The phase-angle group begins at list 22, offset 284 + 22 × 204 = 4772: three voltage
            // lists, four current lists, then four voltage-current phase-difference lists.
            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UHarmPhaseAngleCH1.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UHarmPhaseAngleCH2.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UHarmPhaseAngleCH3.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmPhaseAngleCH1.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmPhaseAngleCH2.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmPhaseAngleCH3.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.IHarmPhaseAnglePlusI.Add(br.ReadSingle());
            }

            // UIHarmPhaseAngleCH1 is list 29, starting at 284 + 29 × 204 = 6200.
            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UIHarmPhaseAngleCH1.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UIHarmPhaseAngleCH2.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                this.UIHarmPhaseAngleCH3.Add(br.ReadSingle());
            }

            for (int i = 0; i < HarmonicOrder; i++)
            {
                // The last list, index 32, spans offsets 6812 to 7015, so the list section ends
                // exactly at 284 + 6732 = 7016.
                this.UIHarmPhaseAngleSum.Add(br.ReadSingle());
            }

            // Distortion totals start at offset 7016: voltage fundamental-based then RMS-based
            // values for three channels each, then current values in the same two kinds with a
            // PlusI fourth entry each, 14 floats ending at 7071.
            this.UthdfCH1 = br.ReadSingle();
            this.UthdfCH2 = br.ReadSingle();
            this.UthdfCH3 = br.ReadSingle();
            this.UthdrCH1 = br.ReadSingle();
            this.UthdrCH2 = br.ReadSingle();
            this.UthdrCH3 = br.ReadSingle();
            this.IthdfCH1 = br.ReadSingle();
            this.IthdfCH2 = br.ReadSingle();
            this.IthdfCH3 = br.ReadSingle();
            this.IthdfPlusI = br.ReadSingle();
            this.IthdrCH1 = br.ReadSingle();
            this.IthdrCH2 = br.ReadSingle();
            this.IthdrCH3 = br.ReadSingle();
            this.IthdrPlusI = br.ReadSingle();
            // The byte at offset 7072 is cast to ThdCalcType with the same rule as the base block:
            // any byte value is accepted as read.
            this.ThdCalculation = (ThdCalcType)br.ReadByte();
            // The final three reserved bytes, offsets 7073 to 7075, end the record at 7076 bytes,
            // matching Size; they are kept as a four-character Base64 string.
            this.Extra2 = Convert.ToBase64String(br.ReadBytes(3));
        }
    }
}
