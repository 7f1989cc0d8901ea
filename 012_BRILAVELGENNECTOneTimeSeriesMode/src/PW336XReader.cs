/*
 * Reads fixed-layout binary measurement files for two header model families. Open parses a 64-byte
 * header for model, serial, data mode, wiring and scaling factors. It then picks block sizes and
 * an offset table for the model, counts the fixed-size records and reads the THD mode byte near
 * the end of the file. Each record starts with a big-endian seconds timestamp and holds one
 * measurement section in average mode, or max, min and average sections otherwise. The value
 * getters seek to a record, add the section offset, the fixed measurement offset and the channel
 * offset from GetOffset, then decode big-endian floats. All reads share one BinaryReader and one
 * scratch buffer, so Open must succeed first and calls must not overlap.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class PW336XReader
    {
        public enum Channel
        {
            U1,
            U2,
            U3,
            I1,
            I2,
            I3,
            P,
            P1,
            P2,
            P3,
            CH1_V = U1,
            CH2_V = U2,
            CH3_V = U3,
            CH1_A = I1,
            CH2_A = I2,
            CH3_A = I3,
            CH1_W = P1,
            CH2_W = P2,
            CH3_W = P3,
            W_SUM = P,
        }

        /// <summary>
        /// GetDataMode only ever returns Average or All; Max, Min and the aliases are never
        /// produced by this reader.
        /// </summary>
        public enum DataMode
        {
            Average,
            Max,
            Min,
            All,
            AVG = Average,
            MAX = Max,
            MIN = Min,
            DATA_MODE_AVE = Average,
            DATA_MODE_MAX = Max
        }

        /// <summary>
        /// Cast straight from the byte four bytes before the end of the file; the offset tables
        /// pick the THD_F slot only for value 0 and the THD_R slot for any other value.
        /// </summary>
        public enum THDMODE
        {
            THD_F,
            THD_R,
            FND100 = THD_F,
            RMS100 = THD_R
        }

        /// <summary>
        /// Quantity read from a harmonic record. Original is the level that PW336XManager scales
        /// into the unit of the CSV; the other names are the spellings the views use.
        /// </summary>
        public enum Unit
        {
            Level,
            Content,
            Angle,
            THD,
            Original,
            Voltage = Level,
            Meas = Level,
            Measure = Level,
            Percent = Content,
            PercentnOfV1 = Content,
            Phase = Angle,
            AngleFrommV1 = Angle,
            LEVEL = Level,
            PERCENT = Content,
            PHASE = Angle
        }

        /// <summary>
        /// Cast straight from header byte 0x28, so member order must match the file's numbering;
        /// WIRING_MAX and any value past it have no entry in mWiringInfo, which makes Open return
        /// false.
        /// </summary>
        public enum WIRING
        {
            W1P2W,
            W1P2W2,
            W1P2W3,
            W1P3W,
            W1P3WI,
            W1P3W1U,
            W1P3W1UI,
            W3P3W2M,
            W3P3W2MI,
            W3P3W3M,
            W3P4W,

            WI,
            W2I,
            W3I,
            WIRING_MAX,
        }

        /// <summary>
        /// Shared by Open, GetDataDateTime and the value getters; every call sets the stream
        /// position before reading, so none depends on where another left it.
        /// </summary>
        private BinaryReader mReader;

        /// <summary>
        /// Holds the ASCII identity text, the wiring byte, the VT/CT floats and the data mode byte;
        /// its length is also the file offset of the first record.
        /// </summary>
        private byte[] mHeader = new byte[64];
        /// <summary>
        /// Scratch buffer sized to one measurement section; the largest read into it is DegreeCount
        /// * 4 bytes, 160 for a 40-float record.
        /// </summary>
        private byte[] mBlockData;
        /// <summary>
        /// Bytes per record including the timestamp; Count and every record seek multiply the index
        /// by it.
        /// </summary>
        private int mMeasurementBlockSize;
        /// <summary>
        /// Bytes per measurement section; in All mode the min section starts one size into the
        /// record and the average section two sizes in.
        /// </summary>
        private int mMeasurementSize;
        /// <summary>
        /// Added to every channel offset; both model branches in Open set it to this same value.
        /// </summary>
        private int mMeasurementOffset = 0x160;

        /// <summary>
        /// Written into every slot by FillValues to mark results that could not be read.
        /// </summary>
        private const float mInvalideValue = (float)9.999999E+16;
        /// <summary>
        /// Scaling factors read from the header as big-endian floats at 0x2C, 0x30, 0x34 and 0x38.
        /// </summary>
        private float mVT;
        private float mCT_CH1;
        private float mCT_CH2;
        private float mCT_CH3;

        /// <summary>
        /// Offset table chosen by model in Open; a result of 0 means the channel and unit have no
        /// data. Null until Open succeeds.
        /// </summary>
        private Func<Channel, Unit, long> GetOffset;

        /// <summary>
        /// Maps a current range index to its text label.
        /// </summary>
        Dictionary<int, string> m_RangeA = new Dictionary<int, string>()
        {
            { 0, "50mA" },{ 1, "100mA" },{ 2, "200mA" },
            { 3, "400mA" },{ 4, "500mA" },{ 5, "1A" },{ 6, "2A" },
            { 7, "4A" },{ 8, "5A" },{ 9, "10A" },{ 10, "20A" },
            { 11, "50A" },{ 12, "100A" },{ 13, "200A" },{ 14, "400A" },
            { 15, "500A" },{ 16, "1kA" },{ 17, "5kA" },
        };

        public PW336XReader()
        {
            Count = 0;
        }

        private double GetRangeElectricCurrent(int no)
        {
            string[] curr = Regex.Split(m_RangeA[no], "([0-9]+)");
            if (curr[1] == "mA")
            {
                return Double.Parse(curr[0]) * 0.001;
            }
            if (curr[1] == "kA")
            {
                return Double.Parse(curr[0]) * 1000;
            }

            return Double.Parse(curr[0]);
        }

        /// <summary>
        /// Timestamps are seconds counted from the epoch built below; for example, 86400 gives
        /// exactly one day after it.
        /// </summary>
        private DateTime getDateTime(uint time)
        {
            DateTime offset = new DateTime(1980, 1, 1);
            return (offset.AddSeconds(time));
        }

        /// <summary>
        /// Header byte 0x3C: zero means each record holds only averages, and any other value means
        /// max, min and average sections.
        /// </summary>
        public DataMode GetDataMode
        {
            get
            {
                return mHeader[0x003C] == 0 ? DataMode.Average : DataMode.All;
            }
        }

        /// <summary>
        /// Returns false instead of throwing. An unknown model, a header lacking the expected
        /// separators (IndexOf gives -1 and Substring throws), an unknown wiring byte or an I/O
        /// error all close the reader first.
        /// </summary>
        public bool Open(string path)
        {
            try
            {
                // Reopening releases the previous file first, so one instance reads one file at a
                // time.
                if (mReader != null)
                {
                    mReader.Close();
                    mReader = null;
                }

                mReader = new BinaryReader(File.Open(path, FileMode.Open, FileAccess.Read, FileShare.Read));
                mReader.BaseStream.Read(mHeader, 0, mHeader.Length);
                // Only the first 40 header bytes carry the identity text. For a header starting
                // "AB PW3365(A),1234\r", Model becomes "PW3365" and Serial "1234".
                var strHeader = Encoding.ASCII.GetString(mHeader, 0, 40);
                Model = strHeader.Substring(strHeader.IndexOf(' ') + 1);
                Model = Model.Substring(0, Model.IndexOf('('));
                Serial = strHeader.Substring(strHeader.IndexOf(',') + 1);
                Serial = Serial.Substring(0, Serial.IndexOf('\r'));

                // Block sizes depend on both model and data mode; GetDataMode can be used here
                // only because mHeader was filled just above. DegreeCount is the number of floats
                // read per non-THD value: 40 for this model.
                if (Model.StartsWith("PW3360"))
                {
                    if (GetDataMode == DataMode.Average)
                    {
                        mMeasurementBlockSize = 0x1D04;
                    }
                    else
                    {
                        mMeasurementBlockSize = 0x5434;
                    }

                    mMeasurementSize = 0x1B94;
                    mMeasurementOffset = 0x160;
                    DegreeCount = 40;
                    GetOffset = GetPW3360Offset;
                }
                else if (Model.StartsWith("PW3365"))
                {
                    if (GetDataMode == DataMode.Average)
                    {
                        mMeasurementBlockSize = 0x09F0;
                    }
                    else
                    {
                        mMeasurementBlockSize = 0x1B10;
                    }

                    mMeasurementSize = 0x0890;
                    mMeasurementOffset = 0x160;
                    DegreeCount = 13;
                    GetOffset = GetPW3365Offset;
                }
                else
                {
                    // An unsupported model releases the file so that no reader is left open.
                    mReader.Close();
                    mReader = null;
                    return false;
                }

                mBlockData = new byte[mMeasurementSize];

                // ペイロード先頭まで移動
                mReader.BaseStream.Position = mHeader.Length;
                mReader.BaseStream.Read(mBlockData, 0, 4);
                DateTime dateTime = getDateTime(BitConverterBigEndian.ToUInt32(mBlockData, 0));

                mVT = BitConverterBigEndian.ToSingle(mHeader, 0x2C);
                mCT_CH1 = BitConverterBigEndian.ToSingle(mHeader, 0x30);
                mCT_CH2 = BitConverterBigEndian.ToSingle(mHeader, 0x34);
                mCT_CH3 = BitConverterBigEndian.ToSingle(mHeader, 0x38);
                // The dictionary lookup throws for wiring values without an entry, and the catch
                // below turns that into false.
                mWiring = (WIRING)mHeader[0x0028];
                WiringChannels = mWiringInfo[mWiring];
                // Integer division drops any trailing bytes shorter than one block; for example, a
                // PW3360 average-mode file of 64 + 3 × 7428 + 4 bytes gives Count 3.
                Count = (int)((mReader.BaseStream.Length - mHeader.Length) / mMeasurementBlockSize);

                // ファイル終端へ移動
                mReader.BaseStream.Position = mReader.BaseStream.Length - 4;
                // THDMode must be set here, before any THD read, because both offset tables read
                // it to pick the slot.
                THDMode = (THDMODE)mReader.BaseStream.ReadByte();
            }
            catch (Exception)
            {
                if (mReader != null)
                {
                    mReader.Close();
                    mReader = null;
                }

                return false;
            }

            return true;
        }

        /// <summary>
        /// Can be called more than once, since later calls find the reader null and do nothing;
        /// reads after it throw because mReader is null.
        /// </summary>
        public void Close()
        {
            if (mReader != null)
            {
                mReader.Close();
                mReader = null;
            }
        }

        /// <summary>
        /// Besides naming the wiring, it picks which I3 slot both offset tables use.
        /// </summary>
        public WIRING mWiring
        {
            get;
            private set;
        }

        public string Model
        {
            get;
            private set;
        }

        public string Serial
        {
            get;
            private set;
        }

        /// <summary>
        /// Number of whole records. It stays 0 until an Open reaches the count step, and an Open
        /// that fails before that step keeps the earlier value.
        /// </summary>
        public int Count
        {
            get;
            private set;
        }

        /// <summary>
        /// Channels recorded under each wiring, looked up once in Open to fill WiringChannels.
        /// </summary>
        private static Dictionary<WIRING, Channel[]> mWiringInfo = new Dictionary<WIRING, Channel[]>()
        {
            { WIRING.W1P2W, new Channel[]{ Channel.U1, Channel.I1, Channel.P1 } },
            { WIRING.W1P2W2, new Channel[]{ Channel.U1, Channel.I1, Channel.I2, Channel.P1, Channel.P2 } },
            { WIRING.W1P2W3, new Channel[]{ Channel.U1, Channel.I1, Channel.I2, Channel.I3, Channel.P1, Channel.P2, Channel.P3 } },
            { WIRING.W1P3W, new Channel[]{ Channel.U1, Channel.U2, Channel.I1, Channel.I2, Channel.P, Channel.P1, Channel.P2 } },
            { WIRING.W1P3WI, new Channel[]{ Channel.U1, Channel.U2, Channel.I1, Channel.I2, Channel.I3, Channel.P, Channel.P1, Channel.P2 } },
            { WIRING.W1P3W1U, new Channel[]{ Channel.U1, Channel.I1, Channel.I2, Channel.P, Channel.P1, Channel.P2 } },
            { WIRING.W1P3W1UI, new Channel[]{ Channel.U1, Channel.I1, Channel.I2, Channel.I3, Channel.P, Channel.P1, Channel.P2 } },
            { WIRING.W3P3W2M, new Channel[]{ Channel.U1, Channel.U2, Channel.I1, Channel.I2, Channel.P } },
            { WIRING.W3P3W2MI, new Channel[]{ Channel.U1, Channel.U2, Channel.I1, Channel.I2, Channel.I3, Channel.P } },
            { WIRING.W3P3W3M, new Channel[]{ Channel.U1, Channel.U2, Channel.U3, Channel.I1, Channel.I2, Channel.I3, Channel.P, Channel.P1, Channel.P2, Channel.P3 } },
            { WIRING.W3P4W, new Channel[]{ Channel.U1, Channel.U2, Channel.U3, Channel.I1, Channel.I2, Channel.I3, Channel.P, Channel.P1, Channel.P2, Channel.P3 } },

            { WIRING.WI, new Channel[]{ Channel.I1 } },
            { WIRING.W2I, new Channel[]{ Channel.I1, Channel.I2 } },
            { WIRING.W3I, new Channel[]{ Channel.I1, Channel.I2, Channel.I3 } },
        };

        public Channel[] WiringChannels
        {
            get;
            private set;
        }

        public THDMODE THDMode
        {
            get;
            private set;
        }

        /// <summary>
        /// Length of every non-THD result and of FillValues lists: 40 for PW3360 and 13 for PW3365.
        /// </summary>
        public int DegreeCount
        {
            get;
            private set;
        }

        /// <summary>
        /// Records lie back to back after the header; for example, record 2 of a PW3365
        /// average-mode file starts at 64 + 2 × 2544 = 5152.
        /// </summary>
        public DateTime GetDataDateTime(int index)
        {
            mReader.BaseStream.Position = mHeader.Length + index * mMeasurementBlockSize;
            mReader.BaseStream.Read(mBlockData, 0, 4);
            return (getDateTime(BitConverterBigEndian.ToUInt32(mBlockData, 0)));
        }

        /// <summary>
        /// Offsets are relative to the section start plus mMeasurementOffset. Level, Content and
        /// Angle point at a value whose first 4 bytes are skipped before DegreeCount floats. THD
        /// points at one float, with THD_F and THD_R in slots 12 or 16 bytes apart. Power channels
        /// have no THD and return 0.
        /// </summary>
        private long GetPW3360Offset(Channel channel, Unit unit)
        {
            // Original is read from the same location as Level.
            unit = unit == Unit.Original ? Unit.Level : unit;
            long o = 0x00;
            switch (channel)
            {
                case Channel.U1:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x011C;
                            break;
                        case Unit.Content:
                            o += 0x9E0;
                            break;
                        case Unit.Angle:
                            o += 0x12A4;
                            break;
                        case Unit.THD:
                            o += THDMode == THDMODE.THD_F ? 0x1B68 : 0x1B74;
                            break;
                    }
                    break;
                case Channel.U2:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x01E8;
                            break;
                        case Unit.Content:
                            o += 0x0AAC;
                            break;
                        case Unit.Angle:
                            o += 0x1370;
                            break;
                        case Unit.THD:
                            o += THDMode == THDMODE.THD_F ? 0x1B6C : 0x1B78;
                            break;
                    }
                    break;
                case Channel.U3:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x02B4;
                            break;
                        case Unit.Content:
                            o += 0x0B78;
                            break;
                        case Unit.Angle:
                            o += 0x143C;
                            break;
                        case Unit.THD:
                            o += THDMode == THDMODE.THD_F ? 0x1B70 : 0x1B7C;
                            break;
                    }
                    break;
                case Channel.I1:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x0380;
                            break;
                        case Unit.Content:
                            o += 0x0C44;
                            break;
                        case Unit.Angle:
                            o += 0x1508;
                            break;
                        case Unit.THD:
                            o += THDMode == THDMODE.THD_F ? 0x1B80 : 0x1B90;
                            break;
                    }
                    break;
                case Channel.I2:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x044C;
                            break;
                        case Unit.Content:
                            o += 0x0D10;
                            break;
                        case Unit.Angle:
                            o += 0x15D4;
                            break;
                        case Unit.THD:
                            o += THDMode == THDMODE.THD_F ? 0x1B84 : 0x1B94;
                            break;
                    }
                    break;
                case Channel.I3:
                    // These three wirings store I3 one channel slot (0xCC bytes) further on, and
                    // their THD slot sits 4 bytes later.
                    if ((mWiring == WIRING.W1P3WI) || (mWiring == WIRING.W1P3W1UI) || (mWiring == WIRING.W3P3W2MI))
                    {
                        switch (unit)
                        {
                            case Unit.Level:
                                o += 0x05E4;
                                break;
                            case Unit.Content:
                                o += 0x0EA8;
                                break;
                            case Unit.Angle:
                                o += 0x176C;
                                break;
                            case Unit.THD:
                                o += THDMode == THDMODE.THD_F ? 0x1B8C : 0x1B9C;
                                break;
                        }
                    }
                    else
                    {
                        switch (unit)
                        {
                            case Unit.Level:
                                o += 0x0518;
                                break;
                            case Unit.Content:
                                o += 0x0DDC;
                                break;
                            case Unit.Angle:
                                o += 0x16A0;
                                break;
                            case Unit.THD:
                                o += THDMode == THDMODE.THD_F ? 0x1B88 : 0x1B98;
                                break;
                        }
                    }
                    break;
                case Channel.P:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x0914;
                            break;
                        case Unit.Content:
                            o += 0x11D8;
                            break;
                        case Unit.Angle:
                            o += 0x1A9C;
                            break;
                        default:
                            return 0;
                    }

                    break;
                case Channel.P1:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x06B0;
                            break;
                        case Unit.Content:
                            o += 0x0F74;
                            break;
                        case Unit.Angle:
                            o += 0x1838;
                            break;
                        default:
                            return 0;
                    }
                    break;
                case Channel.P2:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x077C;
                            break;
                        case Unit.Content:
                            o += 0x1040;
                            break;
                        case Unit.Angle:
                            o += 0x1904;
                            break;
                        default:
                            return 0;
                    }
                    break;
                case Channel.P3:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x0848;
                            break;
                        case Unit.Content:
                            o += 0x110C;
                            break;
                        case Unit.Angle:
                            o += 0x19D0;
                            break;
                        default:
                            return 0;
                    }
                    break;
            }
            return o;
        }

        /// <summary>
        /// Same scheme as the PW3360 table, with 13-float values spaced 0x38 bytes apart. There is
        /// no Angle case, so Angle leaves o at 0 and readers get the fill list. Power channels
        /// always return 0.
        /// </summary>
        private long GetPW3365Offset(Channel channel, Unit unit)
        {
            unit = unit == Unit.Original ? Unit.Level : unit;
            long o = 0x00;
            switch (channel)
            {
                case Channel.U1:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x011C;
                            break;
                        case Unit.Content:
                            o += 0x0384;
                            break;
                        case Unit.THD:
                            o += THDMode == THDMODE.THD_F ? 0x854 : 0x860;
                            break;
                    }
                    break;
                case Channel.U2:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x0154;
                            break;
                        case Unit.Content:
                            o += 0x03BC;
                            break;
                        case Unit.THD:
                            o += THDMode == THDMODE.THD_F ? 0x858 : 0x864;
                            break;
                    }
                    break;
                case Channel.U3:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x018C;
                            break;
                        case Unit.Content:
                            o += 0x03F4;
                            break;
                        case Unit.THD:
                            o += THDMode == THDMODE.THD_F ? 0x85C : 0x868;
                            break;
                    }
                    break;
                case Channel.I1:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x01C4;
                            break;
                        case Unit.Content:
                            o += 0x042C;
                            break;
                        case Unit.THD:
                            o += THDMode == THDMODE.THD_F ? 0x86C : 0x87C;
                            break;
                    }
                    break;
                case Channel.I2:
                    switch (unit)
                    {
                        case Unit.Level:
                            o += 0x01FC;
                            break;
                        case Unit.Content:
                            o += 0x0464;
                            break;
                        case Unit.THD:
                            o += THDMode == THDMODE.THD_F ? 0x870 : 0x880;
                            break;
                    }
                    break;
                case Channel.I3:
                    // As in the PW3360 table, these wirings move I3 one slot (0x38 bytes) further
                    // on, and its THD slot 4 bytes later.
                    if ((mWiring == WIRING.W1P3WI) || (mWiring == WIRING.W1P3W1UI) || (mWiring == WIRING.W3P3W2MI))
                    {
                        switch (unit)
                        {
                            case Unit.Level:
                                o += 0x026C;
                                break;
                            case Unit.Content:
                                o += 0x04D4;
                                break;
                            case Unit.THD:
                                o += THDMode == THDMODE.THD_F ? 0x878 : 0x888;
                                break;
                        }
                    }
                    else
                    {
                        switch (unit)
                        {
                            case Unit.Level:
                                o += 0x0234;
                                break;
                            case Unit.Content:
                                o += 0x049C;
                                break;
                            case Unit.THD:
                                o += THDMode == THDMODE.THD_F ? 0x874 : 0x884;
                                break;
                        }
                    }
                    break;
                case Channel.P:
                case Channel.P1:
                case Channel.P2:
                case Channel.P3:
                    return 0;
            }

            return o;
        }

        /// <summary>
        /// Placeholder of DegreeCount sentinel values, returned even for THD requests, where a real
        /// read yields a single value.
        /// </summary>
        private List<float> FillValues()
        {
            List<float> values = new List<float>();
            for (int i = 0; i < DegreeCount; ++i)
            {
                values.Add(mInvalideValue);
            }

            return values;
        }

        /// <summary>
        /// Indexes at or past Count return the fill list without touching the file. Example for
        /// PW3365 in All mode, index 2, U1 Level: 64 + 2 × 6928 + 2 × 2192 + 0x160 + 0x11C = 18940,
        /// and 13 floats are read starting at 18944.
        /// </summary>
        public List<float> GetAverageValues(Channel channel, Unit unit, int index)
        {
            if ((index >= Count) || (GetOffset(channel, unit) == 0))
            {
                return FillValues();
            }

            List<float> values = new List<float>();
            long block = mHeader.Length + mMeasurementBlockSize * index;
            // In All mode the average section follows the max and min sections; in Average mode it
            // is the only section, at the record start.
            if (GetDataMode == DataMode.All)
            {
                block += mMeasurementSize * 2;
            }

            block += mMeasurementOffset + GetOffset(channel, unit);

            // THD is a single float at the offset itself, while other units skip a 4-byte lead
            // before the DegreeCount floats.
            if (unit == Unit.THD)
            {
                mReader.BaseStream.Position = block;
                mReader.BaseStream.Read(mBlockData, 0, 4);
                values.Add(BitConverterBigEndian.ToSingle(mBlockData, 0));
            }
            else
            {
                mReader.BaseStream.Position = block + 4;
                // The buffer keeps mMeasurementSize bytes, which covers DegreeCount * 4 for both
                // models, so it is reused for every read.
                mReader.BaseStream.Read(mBlockData, 0, DegreeCount * 4);
                for (int i = 0; i < DegreeCount; ++i)
                {
                    values.Add(BitConverterBigEndian.ToSingle(mBlockData, i * 4));
                }
            }

            return values;
        }

        /// <summary>
        /// Only All-mode files have a min section, so Average-mode files get the fill list; the min
        /// section is second, one mMeasurementSize into the record.
        /// </summary>
        public List<float> GetMinValues(Channel channel, Unit unit, int index)
        {
            if ((GetDataMode == DataMode.Average) || (GetOffset(channel, unit) == 0))
            {
                return FillValues();
            }

            List<float> values = new List<float>();
            long block = mHeader.Length + mMeasurementBlockSize * index;
            block += mMeasurementSize;
            block += mMeasurementOffset + GetOffset(channel, unit);

            if (unit == Unit.THD)
            {
                mReader.BaseStream.Position = block;
                mReader.BaseStream.Read(mBlockData, 0, 4);
                values.Add(BitConverterBigEndian.ToSingle(mBlockData, 0));
            }
            else
            {
                mReader.BaseStream.Position = block + 4;
                mReader.BaseStream.Read(mBlockData, 0, DegreeCount * 4);
                for (int i = 0; i < DegreeCount; ++i)
                {
                    values.Add(BitConverterBigEndian.ToSingle(mBlockData, i * 4));
                }
            }

            return values;
        }

        /// <summary>
        /// The max section comes first in an All-mode record, so only the measurement and channel
        /// offsets are added to the record start.
        /// </summary>
        public List<float> GetMaxValues(Channel channel, Unit unit, int index)
        {
            if ((GetDataMode == DataMode.Average) || (GetOffset(channel, unit) == 0))
            {
                return FillValues();
            }

            List<float> values = new List<float>();
            long block = mHeader.Length + mMeasurementBlockSize * index;
            block += mMeasurementOffset + GetOffset(channel, unit);

            if (unit == Unit.THD)
            {
                mReader.BaseStream.Position = block;
                mReader.BaseStream.Read(mBlockData, 0, 4);
                values.Add(BitConverterBigEndian.ToSingle(mBlockData, 0));
            }
            else
            {
                mReader.BaseStream.Position = block + 4;
                mReader.BaseStream.Read(mBlockData, 0, DegreeCount * 4);
                for (int i = 0; i < DegreeCount; ++i)
                {
                    values.Add(BitConverterBigEndian.ToSingle(mBlockData, i * 4));
                }
            }

            return values;
        }
    }
}
