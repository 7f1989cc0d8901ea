/*
 * Opens a harmonics recording, works out its layout and timing, and reads its records on request.
 * The constructor loads the header, takes the layout from instrument and storage type, then the
 * record size, the number of whole records, the first and last timestamps and the mean spacing,
 * each step needing the one before. GetAllData seeks past the header itself, but GetData reads
 * from the current position, so callers must position the stream first. The Set and Stagger
 * methods overwrite single derived values without recomputing the others.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    public class Harmonics
    {
        public HarmHeader Header { get; private set; }

        public HarmDataType Type { get; private set; }

        public int DataBlockSize { get; private set; }

        public long FileSize { get; private set; }

        public long DataCount { get; private set; }

        public DateTime StartTime { get; private set; }

        public DateTime StopTime { get; private set; }

        public TimeSpan Interval { get; private set; }


        public Harmonics(System.IO.BinaryReader br)
        {
            this.Header = new HarmHeader();
            this.LoadHeader(br);

            // An unrecognised instrument or storage type gives Unknown, which leads to a block
            // size of 0, a count of 0, default start and stop times and a zero interval.
            this.Type = this.GetHarmDataType(this.Header.Idn.InstrumentType, this.Header.StorageItem);

            // This is the whole stream length including the header; GetHarmDataCount subtracts the
            // header.
            this.FileSize = br.BaseStream.Length;
            this.DataBlockSize = this.GetHarmDataBlockSize(this.Type);
            this.DataCount = this.GetHarmDataCount(this.DataBlockSize, this.FileSize);
            // Both reads move the stream, and the constructor leaves it wherever the last read
            // ended.
            this.StartTime = this.GetStartTime(br);
            this.StopTime = this.GetStopTime(br);
            this.Interval = this.GetInterval(this.StartTime, this.StopTime, this.DataCount);
        }

        public List<HarmDataBase> GetAllData(System.IO.BinaryReader br)
        {
            List<HarmDataBase> vl = new List<HarmDataBase>();
            // Starts at the first record whatever the position on entry. An Unknown type breaks
            // out at once and returns an empty list.
            br.BaseStream.Seek(HarmHeader.Size, System.IO.SeekOrigin.Begin);
            while (br.BaseStream.Position != br.BaseStream.Length)
            {
                HarmDataBase data = this.CreateHarmData(this.Type);
                if (data == null)
                    break;

                data.Load(br);
                vl.Add(data);
            }

            return vl;
        }

        /// <summary>
        /// Reads one record at the current position. Returns null for an Unknown type or when the
        /// stream is already at its end.
        /// </summary>
        public HarmDataBase GetData(System.IO.BinaryReader br)
        {
            HarmDataBase data = this.CreateHarmData(this.Type);
            if (data == null)
                return data;

            if (br.BaseStream.Position == br.BaseStream.Length)
                return null;

            data.Load(br);
            return data;
        }

        /// <param name="stoptime">２倍化計算後時間</param>
        public void SetStopTime(DateTime stoptime)
        {
            // Replaces StopTime only; Interval and DataCount keep their earlier values.
            StopTime = stoptime;
        }
        /// <param name="lCount">３倍化計算後件数</param>
        public void SetDataCount(long lCount)
        {
            // Replaces DataCount only, without touching the times or Interval.
            DataCount = lCount;
        }

        /// <summary>
        /// Counts records from the time span, both ends included: start 10:00:00, stop 10:10:00 and
        /// interval 60 s give 600 / 60 + 1 = 11. Returns 0 unless stop is after start. It uses the
        /// current StartTime, StopTime and Interval, including values set through the setters.
        /// </summary>
        public long GetHarmDataCountFromTime()
        {
            long hcount = 0;

            if (this.StartTime < this.StopTime)
            {
                TimeSpan tsChange = this.StopTime - this.StartTime;
                hcount = (long)(tsChange.TotalSeconds / this.Interval.TotalSeconds) + 1;
            }

            return hcount;
        }
        /// <param name="type">物理量種別</param>
        /// <returns>フルスケール値</returns>
        public float GetFullScale(TypeUIP type)
        {
            float fFullScale = 0;
            float uRangeValue = 0;
            // The voltage range depends only on the instrument: 600 for PW3360 layouts and 400 for
            // PW3365. An Unknown type leaves it at 0, so every voltage and power result is then 0.
            if (Type == HarmDataType.PW3360_All || Type == HarmDataType.PW3360_Avg)
            {
                uRangeValue = HarmHeader.URangeValuePW3360;
            }
            else if (Type == HarmDataType.PW3365_All || Type == HarmDataType.PW3365_Avg)
            {
                uRangeValue = HarmHeader.URangeValuePW3365;
            }
            int[] iIRangeType = new int[3] { (int)Header.IRangeCH1, (int)Header.IRangeCH2, (int)Header.IRangeCH3 };
            float[] iRangeValue = new float[3];
            for (int i = 0; i < 3; i++)
            {
                // Turns each channel's range code into amperes through the table; for example,
                // code 5 gives 1.0.
                iRangeValue[i] = HarmHeader.IRangeValue[(int)iIRangeType[i]];
            }

            switch (type)
            {
                case TypeUIP.U1:
                    // Voltage full scale is the range times the VT ratio, for example 600 × 1 =
                    // 600 for PW3360.
                    fFullScale = uRangeValue * Header.Vt;
                    break;
                case TypeUIP.U2:
                    fFullScale = uRangeValue * Header.Vt;
                    break;
                case TypeUIP.U3:
                    fFullScale = uRangeValue * Header.Vt;
                    break;
                case TypeUIP.I1:
                    // Current full scale is the range times that channel's CT ratio, for example
                    // 1.0 × 10 = 10.
                    fFullScale = iRangeValue[0] * Header.CtCH1;
                    break;
                case TypeUIP.I2:
                    fFullScale = iRangeValue[1] * Header.CtCH2;
                    break;
                case TypeUIP.I3:
                    fFullScale = iRangeValue[2] * Header.CtCH3;
                    break;
                case TypeUIP.I4:
                    fFullScale = iRangeValue[2] * Header.CtCH3;
                    break;
                case TypeUIP.P1:
                    // Channel power is voltage full scale times current full scale: with the
                    // figures above, 600 × 1 × 1.0 × 10 = 6000.
                    fFullScale = uRangeValue * Header.Vt * iRangeValue[0] * Header.CtCH1;
                    break;
                case TypeUIP.P2:
                    fFullScale = uRangeValue * Header.Vt * iRangeValue[1] * Header.CtCH2;
                    break;
                case TypeUIP.P3:
                    fFullScale = uRangeValue * Header.Vt * iRangeValue[2] * Header.CtCH3;
                    break;
                case TypeUIP.P:
                    switch (Header.Wiring)
                    {
                        // Single-phase and current-only wirings leave the total at 0, as does any
                        // wiring not listed here.
                        case WiringType._1P2W:
                        case WiringType._1P2W_2:
                        case WiringType._1P2W_3:
                        case WiringType._I:
                        case WiringType._I_2:
                        case WiringType._I_3:
                            break;
                        case WiringType._1P3W:
                        case WiringType._1P3W_I:
                        case WiringType._1P3W1U:
                        case WiringType._1P3W1U_I:
                        case WiringType._3P3W2M:
                        case WiringType._3P3W2M_I:
                        case WiringType._3P3W3M:
                            // These wirings add channels 1 and 2 only; with both channels as
                            // above, 6000 + 6000 = 12000.
                            fFullScale = uRangeValue * Header.Vt * iRangeValue[0] * Header.CtCH1 + uRangeValue * Header.Vt * iRangeValue[1] * Header.CtCH2;
                            break;
                        case WiringType._3P4W:
                            // Four-wire three-phase adds all three channels.
                            fFullScale = uRangeValue * Header.Vt * iRangeValue[0] * Header.CtCH1 + uRangeValue * Header.Vt * iRangeValue[1] * Header.CtCH2 + uRangeValue * Header.Vt * iRangeValue[2] * Header.CtCH3;
                            break;
                    }
                    break;
            }
            return fFullScale;
        }
        /// <summary>
        /// 実数値から指数化を取得
        /// </summary>
        /// <param name="bFullScale">フルスケールかどうか</param>
        /// <returns>指数（-3～9）</returns>
        public int GetExponentialFormat(float fValue, bool bFullScale)
        {
            int iExponent = 0;

            if (fValue == 0)
            {
                return 0;
            }
            if (fValue < 1)
            {
                fValue += 0.0001f;
            }
            // Takes the decimal order, moves negative orders one further down, truncates, then
            // subtracts the remainder mod 3 to land on a multiple of three. For example, 25000
            // gives log 4.40, truncated to 4, then 4 − 1 = 3. Likewise 0.0005 becomes 0.0006, log
            // −3.22, then −4.22, truncated to −4, then −4 − (−1) = −3.
            var category = (float)Math.Log10(fValue);
            if (category < 0)
            {
                category -= 1;
            }
            iExponent = (int)category;
            iExponent -= (iExponent % 3);

            // Clamping applies only to full-scale values: 2.5e12 gives 12, which is limited to 9.
            if (bFullScale)
            {
                if (iExponent < -3)
                {
                    iExponent = -3;
                }
                else if (iExponent > 9)
                {
                    iExponent = 9;
                }
            }
            return iExponent;
        }
        public void SetInterval(TimeSpan spanInterval)
        {
            // Intervals shorter than one second are raised to one second, so 500 ms becomes 1 s.
            // An interval set here is therefore never zero when GetHarmDataCountFromTime divides
            // by it.
            TimeSpan spanSaf = new TimeSpan(0, 0, 0, 1, 0);
            if (spanInterval < spanSaf)
            {
                Interval = spanSaf;
            }
            else
            {
                Interval = spanInterval;
            }
        }
        /// <summary>
        /// 測定開始日時を１ブロック単位で時間をずらす
        /// </summary>
        /// <param name="nCount">プラス：後へずらす　マイナス：前へずらす</param>
        public void StaggerStartTime(int nCount)
        {
            // Adds or subtracts Interval once per step, so the net shift is nCount × Interval. For
            // example, −2 with a 60 s interval moves StartTime 2 minutes earlier, and 0 leaves it
            // unchanged. StopTime does not move.
            int iwk = 0;
            if (nCount > 0)
            {
                for (iwk = 0; iwk < nCount; iwk++)
                {
                    StartTime = StartTime + Interval;
                }
            }
            else if (nCount < 0)
            {
                for (iwk = nCount; iwk < 0; iwk++)
                {
                    StartTime = StartTime - Interval;
                }
            }
        }
        /// <summary>
        /// Returns a new, unloaded record for the layout, or null for Unknown. GetAllData and
        /// GetData check for that null.
        /// </summary>
        private HarmDataBase CreateHarmData(HarmDataType type)
        {
            HarmDataBase data = null;
            switch (type)
            {
                case HarmDataType.PW3360_Avg:
                    data = new HarmDataPw3360Avg();
                    break;
                case HarmDataType.PW3360_All:
                    data = new HarmDataPw3360All();
                    break;
                case HarmDataType.PW3365_Avg:
                    data = new HarmDataPw3365Avg();
                    break;
                case HarmDataType.PW3365_All:
                    data = new HarmDataPw3365All();
                    break;
            }
            return data;
        }

        private void LoadHeader(System.IO.BinaryReader br)
        {
            // The header always begins at byte 0, whatever the stream position on entry.
            br.BaseStream.Seek(0, System.IO.SeekOrigin.Begin);

            this.Header.Load(br);
        }
        /// <summary>
        /// Only PW3360 or PW3365 combined with Average or All storage gives a known layout; every
        /// other pairing gives Unknown.
        /// </summary>
        private HarmDataType GetHarmDataType(InstrumentType instrumentType, StorageType storageType)
        {
            HarmDataType type = HarmDataType.Unknown;

            if (instrumentType == InstrumentType.PW3360)
            {
                if (storageType == StorageType.Average)
                {
                    type = HarmDataType.PW3360_Avg;
                }
                else if (storageType == StorageType.All)
                {
                    type = HarmDataType.PW3360_All;
                }
                else
                {
                    return HarmDataType.Unknown;
                }
            }
            else if (instrumentType == InstrumentType.PW3365)
            {
                if (storageType == StorageType.Average)
                {
                    type = HarmDataType.PW3365_Avg;
                }
                else if (storageType == StorageType.All)
                {
                    type = HarmDataType.PW3365_All;
                }
                else
                {
                    return HarmDataType.Unknown;
                }
            }
            else
            {
                return HarmDataType.Unknown;
            }

            return type;
        }

        /// <summary>
        /// Unknown falls through with 0, which GetHarmDataCount treats as no records.
        /// </summary>
        private int GetHarmDataBlockSize(HarmDataType type)
        {
            int iHarmDataBlockSize = 0;

            switch (type)
            {
                case HarmDataType.PW3360_Avg:
                    iHarmDataBlockSize = HarmDataPw3360Avg.Size;
                    break;
                case HarmDataType.PW3360_All:
                    iHarmDataBlockSize = HarmDataPw3360All.Size;
                    break;
                case HarmDataType.PW3365_Avg:
                    iHarmDataBlockSize = HarmDataPw3365Avg.Size;
                    break;
                case HarmDataType.PW3365_All:
                    iHarmDataBlockSize = HarmDataPw3365All.Size;
                    break;
            }

            return iHarmDataBlockSize;
        }

        private long GetHarmDataCount(int size, long totalLength)
        {
            long count = 0;

            if (size == 0)
                return count;

            // Integer division drops a trailing partial block, so a header plus 3 blocks plus 5
            // extra bytes gives 3.
            count = (totalLength - HarmHeader.Size) / size;
            return count;
        }

        private DateTime GetStartTime(System.IO.BinaryReader br)
        {
            // No complete block, or an unknown type, means no start time.
            if (this.DataCount < 1)
                return new DateTime();

            // The first record starts right after the 64-byte header.
            long pos = HarmHeader.Size;
            if (this.FileSize < pos + this.DataBlockSize)
                return new DateTime();

            br.BaseStream.Seek(pos, System.IO.SeekOrigin.Begin);

            var data = GetData(br);
            var baseDatetime = new DateTime(1980, 1, 1, 0, 0, 0);

            // Record time is seconds from the fixed base time above, plus a separate millisecond
            // field.
            var datetime = baseDatetime.AddSeconds(data.StatusTime.Time);
            return datetime.AddMilliseconds(data.StatusTime.MilliSecond);
        }

        private DateTime GetStopTime(System.IO.BinaryReader br)
        {
            if (this.DataCount < 1)
                return new DateTime();

            // This is the offset of the last whole record; with DataCount 3 it is 64 + 2 × block
            // size.
            long pos = HarmHeader.Size + this.DataBlockSize * (this.DataCount - 1);
            if (this.FileSize < pos + this.DataBlockSize)
                return new DateTime();

            br.BaseStream.Seek(pos, System.IO.SeekOrigin.Begin);

            var data = GetData(br);
            var baseDatetime = new DateTime(1980, 1, 1, 0, 0, 0);

            var datetime = baseDatetime.AddSeconds(data.StatusTime.Time);
            return datetime.AddMilliseconds(data.StatusTime.MilliSecond);
        }

        private TimeSpan GetInterval(DateTime startTime, DateTime stopTime, long dataCount)
        {
            var ts = new TimeSpan(0, 0, 0, 0, 0);

            if (dataCount < 1)
                return ts;

            if (startTime > stopTime)
                return ts;

            // A single record has no span to divide, so one minute is used.
            if (dataCount == 1)
                return TimeSpan.FromMinutes(1.0);

            // Mean spacing is the total span in ticks divided by the number of gaps between
            // records: 10 minutes over 11 records gives 600 s / 10 = 60 s.
            var millis = (stopTime - startTime).Ticks / (dataCount - 1);
            return new TimeSpan(millis);
        }
    }
}
