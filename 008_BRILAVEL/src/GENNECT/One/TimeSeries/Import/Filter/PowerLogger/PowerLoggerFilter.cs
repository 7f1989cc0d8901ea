namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    using BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger;
    using System;

    /// <summary>
    /// Stored in one byte, so members keep their declaration order values: PW3360 is 0, PW3365 is 1
    /// and Unknown is 2. Reordering the members changes these values.
    /// </summary>
    public enum InstrumentType:Byte
    {
        PW3360,
        PW3365,
        Unknown ,
    }

    /// <summary>
    /// Pairs each model with a storage kind, either Avg or All, matching the StorageType enum.
    /// </summary>
    public enum HarmDataType : byte
    {
        PW3360_Avg,
        PW3360_All,
        PW3365_Avg,
        PW3365_All,
        Unknown,
    }

    public enum WiringType : byte
    {
        _1P2W  ,
        _1P2W_2,
        _1P2W_3,
        _1P3W  ,
        _1P3W_I ,
        _1P3W1U ,
        _1P3W1U_I ,
        _3P3W2M ,
        _3P3W2M_I ,
        _3P3W3M ,
        _3P4W ,
        _I ,
        _I_2,
        _I_3,

    }
    /// <summary>
    /// Values rise in order of range size from 0 to 17, so inserting a member in the middle shifts
    /// every later value.
    /// </summary>
    public enum IRangeType : byte
    {
        _50mA,
        _100mA ,
        _200mA ,
        _400mA ,
        _500mA,
        _1A ,
        _2A ,
        _4A ,
        _5A ,
        _10A,
        _20A ,
        _50A ,
        _100A ,
        _200A,
        _400A,
        _500A,
        _1kA ,
        _5kA ,

    }

    public enum PfqsCalcType : byte
    {
        /// <summary>
        /// RMS : 総合
        /// </summary>
        Rms,
        /// <summary>
        /// Fundamental : 基本波
        /// </summary>
        Fundamental
    }

    public enum ThdCalcType : byte
    {
        THD_F,
        THD_R
    }

    public enum MaxMinAvg : byte
    {
        Max,
        Min,
        Avg,
        Average = Avg,

    }

    public enum StorageType : byte
    {
        Avg,
        Average = Avg,
        All
    }


    /// <summary>
    /// Each bit is one per-sample status flag, and several may be set together. For example 0x90
    /// means Invalid together with OverU1.
    /// </summary>
    [Flags]
    public enum Status1 : Byte
    {
        Invalid = 0x80,
        OverFreq = 0x40,
        MalSync = 0x20,
        OverU1 = 0x10,
        OverU2 = 0x08,
        OverU3 = 0x04,
        CfOverU1 = 0x02,
        CfOverU2 = 0x01,
    }

    [Flags]
    public enum Status2 : Byte
    {
        CfOverU3 = 0x80,
        OverI1 = 0x40,
        OverI2 = 0x20,
        OverI3 = 0x10,
        OverPlusI = 0x08,
        CfOverI1 = 0x04,
        CfOverI2 = 0x02,
        CfOverI3 = 0x01,

    }

    [Flags]
    public enum Status3 : Byte
    {
        CfOverPlusI = 0x80,
        OverP1 = 0x40,
        OverP2 = 0x20,
        OverP3 = 0x10,
        OverQ1 = 0x08,
        OverQ2 = 0x04,
        OverQ3 = 0x02,
        OverS1 = 0x01,
    }
    /// <summary>
    /// The four low bits 0x08 to 0x01 are named NotUsed.
    /// </summary>
    [Flags]
    public enum Status4 : Byte
    {
        OverS2 = 0x80,
        OverS3 = 0x40,
        PowerOutage = 0x20,
        TimeForceSync = 0x10,
        NotUsed1 = 0x08,
        NotUsed2 = 0x04,
        NotUsed3 = 0x02,
        NotUsed4 = 0x01,

    }
    

    /// <summary>
    /// Unknown is set to 0xFF so it sits well apart from the ordered values 0 to 10 that run from
    /// U1 to P.
    /// </summary>
    public enum TypeUIP
    {
        U1,
        U2,
        U3,
        I1,
        I2,
        I3,
        I4,
        P1,
        P2,
        P3,
        P,
        Unknown = 0xFF,
    }
}
