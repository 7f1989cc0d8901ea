/*
 * Reads binary waveform files from PW3360 or PW3365 instruments. Open parses a 68-byte header for
 * the model, serial, wiring and per-channel scaling, then counts the fixed-size measurement blocks
 * that follow. GetWaveDate and GetWaveValues find block n at the header length plus n times the
 * block size, and decode big-endian fields there. Open must succeed before the getters are used.
 * Both getters move the stream position and reuse the scratch buffer mBlockData, so calls on one
 * instance must run one at a time. Failures come back as false, DateTime.MinValue or null.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// 録録録録録録録録録録録録録録録録録録録
    /// </summary>
    public class PW336XWave
    {
        #region 録録
        /// <summary>
        /// 録録粹録録
        /// </summary>
        public enum Channel
        {
            /// <summary>
            /// U4 appears in no wiring's channel list, and GetWaveValues converts nothing for it,
            /// so it returns an array of zeros.
            /// </summary>
            U1, U2, U3, U12, I1, I2, I3, I12, U4,
            /// <summary>
            /// These aliases share their values with U1 to I12, so they take the same switch cases
            /// and scaling branches.
            /// </summary>
            LU1 = U1, LU2 = U2, LU3 = U3, LU12 = U12, LI1 = I1, LI2 = I2, LI3 = I3, LI12 = I12
        }

        /// <summary>
        /// The member order matches the byte stored at header offset 40, which Open casts straight
        /// to this enum.
        /// </summary>
        public enum WIRING
        {
            W1P2W,
            W1P2Wx2,
            W1P2Wx3,
            W1P3W,
            W1P3WI,
            W1P3W1U,
            W1P3W1UI,
            W3P3W2M,
            W3P3W2MI,
            W3P3W3M,
            W3P4W,
            WI,
            WIx2,
            WIx3,

            /// <summary>
            /// WIRING_MAX has no entry in mWiringInfo, so any wiring byte of 14 or more makes Open
            /// fail.
            /// </summary>
            WIRING_MAX
        };
        #endregion

        #region 録プロパティ（Properties）
        /// <summary>
        /// 録錄録録プロパティ
        /// </summary>
        public string Model
        {
            get; private set;
        }

        /// <summary>
        /// SERIAL録録
        /// </summary>
        public string Serial
        {
            get; private set;
        }

        /// <summary>
        /// 録数
        /// </summary>
        public int Count
        {
            // Open sets this from the file length; blocks 0 to Count - 1 are the whole blocks in
            // the file.
            get; private set;
        }


        /// <summary>
        /// 録結
        /// </summary>
        public WIRING Wiring
        {
            get; private set;
        }


        /// <summary>
        /// 録結毎の録録録録
        /// </summary>
        public Channel[] WiringChannels
        {
            // This is the array held in the static mWiringInfo, not a copy, so changing its
            // elements changes it for every instance.
            get; private set;
        }
        #endregion プロパティ（Properties）


        /// <summary>
        /// 1980/01/01 からの秒数を日時に変換
        /// </summary>
        private DateTime GetDateTime(uint time)
        {
            // The time field counts seconds from this fixed start; GetWaveDate adds the
            // milliseconds separately.
            DateTime dt = new DateTime(1980, 1, 1);
            return dt.AddSeconds(time);
        }


        #region 録録録録
        /// <summary>
        /// Each block starts with seven channel slots of CHANNELSIZE bytes (7 × 6800 = 47600). The
        /// point count, wave count, seconds and milliseconds fields follow at 47600, 47604, 47608
        /// and 47612, which gives the 47616-byte block.
        /// </summary>
        private const int OFFSET_WAVEPOINT_COUNT = 47600;
        private const int OFFSET_WAVE_COUNT = 47604;
        private const int OFFSET_MEASUREMENT_TIME = 47608;
        private const int OFFSET_MEASUREMENT_TIME_MSEC = 47612;   //ms

        private const int MEASUREMENT_BLOCK_SIZE = 47616;

        /// <summary>
        /// This is also the length of mBlockData, so one read holds at most 3400 16-bit samples.
        /// </summary>
        private const int CHANNELSIZE = 6800;
        #endregion





        #region 録録
        /// <summary>
        /// Null while closed; Open replaces it and Close releases it.
        /// </summary>
        private BinaryReader mReader = null;
        /// <summary>
        /// Open fills this once. Its Length of 68 is the offset of block 0 in every seek.
        /// </summary>
        private byte[] mHeader = new byte[68];

        /* 録録録録 */
        private Dictionary<int, float> mRangeA = new Dictionary<int, float>() {
            { 0, 0.05f },
            { 1, 0.1f },
            { 2, 0.2f },
            { 3, 0.4f },
            { 4, 0.5f },
            { 5, 1 },
            { 6, 2 },
            { 7, 4 },
            { 8, 5 },
            { 9, 10 },
            { 10, 20 },
            { 11, 50 },
            { 12, 100 },
            { 13, 200 },
            { 14, 400 },
            { 15, 500 },
            { 16, 1000 },
            { 17, 5000 }
        };
        /// <summary>
        /// Open fills the CT, EC and scale entries only for I1, I2 and I3; I12 is converted with
        /// I3's entries.
        /// </summary>
        private Dictionary<Channel, float> mChannelCT = new Dictionary<Channel, float>();
        private Dictionary<Channel, float> mChannelEC = new Dictionary<Channel, float>();
        private Dictionary<Channel, Int16> mChannelScaleEC = new Dictionary<Channel, Int16>();
        /// <summary>
        /// mVT multiplies every voltage sample, mVoltrange is 400 or 600 depending on the model,
        /// and mVoltageScale is the divisor read from the header.
        /// </summary>
        private float mVT = 0;
        private float mVoltrange = 600;
        private Int16 mVoltageScale = 0;
        #endregion


        /// <summary>
        /// 録録
        /// </summary>
        public PW336XWave()
        {
        }

        /// <summary>
        /// 録
        /// </summary>
        /// <param name="path">PW336X 録 WAVE 録録</param>
        public bool Open(string path)
        {
            try {
                // Reopening closes the previous reader first so that its file handle is released.
                if (mReader != null) {
                    Close();
                }

                // FileShare.Read lets other readers open the file at the same time, but not
                // writers.
                mReader = new BinaryReader(File.Open(path, FileMode.Open, FileAccess.Read, FileShare.Read));
                /* 68録録録 */
                mReader.BaseStream.Read(mHeader, 0, mHeader.Length);

                /* 録 */
                string csv_header = System.Text.Encoding.ASCII.GetString(mHeader, 0x00, 0x00 + 0x28);

                // The model is the ASCII text of the first 40 header bytes after the first space,
                // up to the first '('. A missing '(' makes Substring throw, and Open returns
                // false.
                Model = csv_header.Substring(csv_header.IndexOf(' ') + 1);
                Model = Model.Substring(0, Model.IndexOf('('));
                // Any other model is rejected here, before the scaling fields are read.
                if (!Model.StartsWith("PW3360") && !Model.StartsWith("PW3365")) {
                    Close();
                    return false;
                }

                // The serial is the text after the first comma, up to the carriage return; without
                // one in the 40 bytes, Open fails the same way.
                Serial = csv_header.Substring(csv_header.IndexOf(',') + 1);
                Serial = Serial.Substring(0, Serial.IndexOf('\r'));

                /* EC */
                mChannelEC[Channel.I1] = mRangeA[mHeader[0x29]];
                // Each byte from 0x29 to 0x2b indexes mRangeA, so byte 9 gives 10. An index
                // outside 0 to 17 throws KeyNotFoundException, and Open returns false.
                mChannelEC[Channel.I2] = mRangeA[mHeader[0x2a]];
                mChannelEC[Channel.I3] = mRangeA[mHeader[0x2b]];


                // The CT factors are big-endian 32-bit floats at 0x30, 0x34 and 0x38, one for each
                // current channel.
                mChannelCT[Channel.I1] = BitConverterBigEndian.ToSingle(mHeader, 0x30);
                mChannelCT[Channel.I2] = BitConverterBigEndian.ToSingle(mHeader, 0x34);
                mChannelCT[Channel.I3] = BitConverterBigEndian.ToSingle(mHeader, 0x38);

                mVT = BitConverterBigEndian.ToSingle(mHeader, 0x2c);

                // These are the raw-sample divisors: voltage at 0x3C, then I1 to I3 at 0x3E, 0x40
                // and 0x42, all big-endian 16-bit.
                mVoltageScale = BitConverterBigEndian.ToInt16(mHeader, 0x3C);
                mChannelScaleEC[Channel.I1] = BitConverterBigEndian.ToInt16(mHeader, 0x3E);
                mChannelScaleEC[Channel.I2] = BitConverterBigEndian.ToInt16(mHeader, 0x40);
                mChannelScaleEC[Channel.I3] = BitConverterBigEndian.ToInt16(mHeader, 0x42);


                /* 録録録錄 */
                Count = (int)((mReader.BaseStream.Length - mHeader.Length) / MEASUREMENT_BLOCK_SIZE);
                // Count uses integer division, so a trailing partial block is ignored: a file of
                // 68 + 2 × 47616 + 100 bytes gives 2. The wiring byte at offset 40 sits between
                // the ASCII text and the EC range bytes.
                mReader.BaseStream.Position = 40;       //録録録録 録ヘ録40 録Wiring
                Wiring = (WIRING)mReader.BaseStream.ReadByte();
                // A byte with no mWiringInfo entry throws here, and the catch turns that into
                // false.
                WiringChannels = mWiringInfo[Wiring];

                /* 録録録録録 */
                mBlockData = new byte[CHANNELSIZE];
                // The voltage full scale depends on the model: 400 for PW3365 and 600 otherwise.
                if (Model.StartsWith("PW3365")) {
                    mVoltrange = 400;       //録録録録400
                } else {
                    mVoltrange = 600;
                }
            }
            catch (Exception) {
                /* 録録 */
                Close();
                // The reader is closed, but properties assigned before the failure keep their
                // values.
                return false;
            }
            return true;
        }

        /// <summary>
        /// 録
        /// </summary>
        public void Close()
        {
            // Calling this while already closed does nothing.
            if (mReader != null) {
                mReader.Close();
                mReader = null;
            }
        }


        /// <summary>
        /// 録録録録録録録
        /// </summary>
        /// <param name="block_no">録数</param>
        /// <returns>録録。 録</returns>
        public DateTime GetWaveDate(int block_no)
        {
            try {
                // Block 1, for example, puts the seconds field at 68 + 47616 + 47608 = 95292. The
                // seconds are a big-endian uint32, and the milliseconds are a big-endian uint16
                // four bytes later.
                mReader.BaseStream.Position = mHeader.Length + (MEASUREMENT_BLOCK_SIZE * block_no) + OFFSET_MEASUREMENT_TIME;
                mReader.BaseStream.Read(mBlockData, 0, 4);

                DateTime date = GetDateTime(BitConverterBigEndian.ToUInt32(mBlockData, 0));
                /* 録 */
                mReader.BaseStream.Position = mHeader.Length + (MEASUREMENT_BLOCK_SIZE * block_no) + OFFSET_MEASUREMENT_TIME_MSEC;
                mReader.BaseStream.Read(mBlockData, 0, 2);
                date = date.AddMilliseconds(BitConverterBigEndian.ToUInt16(mBlockData, 0));

                return date;
            }
            catch {
                // This is reached when Open has not succeeded (mReader is null) or a read or
                // conversion throws, so callers test for DateTime.MinValue.
                return DateTime.MinValue;
            }
        }

        /// <summary>
        /// 録録録録録録録録録
        /// </summary>
        /// <param name="channel">ch</param>
        /// <param name="block_no">録数</param>
        /// <returns></returns>
        public float[] GetWaveValues(Channel channel, int block_no)
        {
            float[] values;
            try {
                /* 録録 [0] */
                mReader.BaseStream.Position = mHeader.Length + (MEASUREMENT_BLOCK_SIZE * block_no) + OFFSET_WAVEPOINT_COUNT;
                mReader.BaseStream.Read(mBlockData, 0, 4);

                int points = BitConverterBigEndian.ToInt32(mBlockData, 0);
                int pos = 0;
                // pos selects the channel slot, and slot k starts k × 6800 bytes into the block.
                // U12 shares slot 2 with U3, and I12 uses slot 5.
                switch (channel) {
                    case Channel.U1:    /* U1 */
                        pos = 0x00 * CHANNELSIZE;
                        break;
                    case Channel.U2:    /* U2 */
                        pos = 0x01 * CHANNELSIZE;
                        break;
                    case Channel.U3:    /* U3*/
                        pos = 0x02 * CHANNELSIZE;
                        break;
                    case Channel.U12:    /* U12 */
                        pos = 0x02 * CHANNELSIZE;
                        break;
                    case Channel.I1:    /* I1 */
                        pos = 0x03 * CHANNELSIZE;
                        break;
                    case Channel.I2:    /* I2 */
                        pos = 0x04 * CHANNELSIZE;
                        break;
                    case Channel.I3:    /* I3 */
                        // In these three wirings I3 is read from slot 6, the last slot; in all
                        // other wirings it shares slot 5 with I12.
                        if (Wiring == WIRING.W1P3WI || Wiring == WIRING.W1P3W1UI || Wiring == WIRING.W3P3W2MI) {
                            pos = 0x06 * CHANNELSIZE;
                        } else { 
                            pos = 0x05 * CHANNELSIZE;
                        }
                        break;
                    case Channel.I12:    /* I12 */
                        pos = 0x05 * CHANNELSIZE;
                        break;
                }

                mReader.BaseStream.Position = mHeader.Length + (MEASUREMENT_BLOCK_SIZE * block_no) + pos;
                // This reads 2 bytes per point into the 6800-byte buffer. More than 3400 points
                // makes Read throw, and the method returns null.
                mReader.BaseStream.Read(mBlockData, 0, points * 2);


                /* 録録録16録録 */
                values = new float[points];
                // Voltage is raw / mVoltageScale × mVoltrange × mVT; for raw 1000, scale 2000,
                // range 600 and VT 1, the result is 300.
                if (channel == Channel.U1 || channel == Channel.U2 || channel == Channel.U3 || channel == Channel.U12 ) {
                    float vr = mVoltrange * mVT;
                    for (int i = 0; i < points; i++) {
                        Int16 value = (Int16)BitConverterBigEndian.ToInt16(mBlockData, i * 2);
                        values[i] = (float)((float)value / mVoltageScale) * vr;
                    }
                }
                else if (channel == Channel.I1 || channel == Channel.I2 || channel == Channel.I3 || channel == Channel.I12) {
                    // I12 has no scaling entries of its own, so it is converted with I3's EC, CT
                    // and scale.
                    if (channel == Channel.I12) {
                        channel = Channel.I3;
                    }
                    // Current is raw / scale × EC × CT; raw 500, scale 1000, EC 10 (index 9) and
                    // CT 1 give 5.
                    float C = mChannelEC[channel] * mChannelCT[channel];
                    for (int i = 0; i < points; i++) {
                        Int16 value = (Int16)BitConverterBigEndian.ToInt16(mBlockData, i * 2);
                        values[i] = (float)((float)value / mChannelScaleEC[channel]) * C;
                    }
                }
            }
            catch (Exception) {
                // Any failure, including a call before Open, returns null instead of an array.
                return null;
            }
            return values;
        }




        /// <summary>
        /// Open allocates this scratch buffer, and both getters overwrite it.
        /// </summary>
        private byte[] mBlockData;
        /// <summary>
        /// These are the channels present for each wiring, exposed through WiringChannels; W3P3W2MI
        /// is the only entry listing both I12 and I3.
        /// </summary>
        private static Dictionary<WIRING, Channel[]> mWiringInfo = new Dictionary<WIRING, Channel[]>() {
            { WIRING.W1P2W,//MEAS_1P2W, 
                new Channel[]{
                    Channel.U1, Channel.I1
                }
            },
            { WIRING.W1P2Wx2, //MEAS_1CH, MEAS_2CH, 
                new Channel[]{
                    Channel.U1, Channel.I1, Channel.I2
                }
            },
            { WIRING.W1P2Wx3, //MEAS_1P2W_1CH, MEAS_3CH, 
                new Channel[]{
                    Channel.U1, Channel.I1, Channel.I2, Channel.I3
                }
            },
            { WIRING.W1P3W, 
                new Channel[]{
                    Channel.U1, Channel.U2, Channel.I1, Channel.I2
                }
            },
            { WIRING.W1P3WI, 
                new Channel[]{
                    Channel.U1, Channel.U2, Channel.I1, Channel.I2, Channel.I3
                }
            },
            { WIRING.W1P3W1U, 
                new Channel[]{
                    Channel.U1, Channel.I1, Channel.I2
                }
            },
            { WIRING.W1P3W1UI,
                new Channel[]{
                    Channel.U1, Channel.I1, Channel.I2, Channel.I3
                }
            },
            { WIRING.W3P3W2M, new Channel[]{
                    Channel.U1, Channel.U2, Channel.U12, Channel.I1, Channel.I2, Channel.I12
                }
            },
            { WIRING.W3P3W2MI, new Channel[]{
                    Channel.U1, Channel.U2, Channel.U12, Channel.I1, Channel.I2, Channel.I12, Channel.I3
                }
            },
            { WIRING.W3P3W3M, new Channel[]{
                    Channel.U1, Channel.U2, Channel.U3, Channel.I1, Channel.I2, Channel.I3
                }
            },
            { WIRING.W3P4W, new Channel[]{
                    Channel.U1, Channel.U2, Channel.U3, Channel.I1, Channel.I2, Channel.I3
                }
            },
            { WIRING.WI, 
                new Channel[]{
                    Channel.I1
                }
            },
            { WIRING.WIx2, 
                new Channel[]{
                    Channel.I1, Channel.I2
                }
            },
            { WIRING.WIx3, 
                new Channel[]{
                    Channel.I1, Channel.I2, Channel.I3
                }
            }
        };
    }
}
