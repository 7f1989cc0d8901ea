/*
 * Collects one day of channel samples into 48 half-hour slots and answers per-slot, per-hour and
 * whole-day queries from them. CreateChannelBuffer must run first. It fixes the slot layout and
 * picks the slot class for the measurement kind, and every other method indexes File_aggregate
 * without a null check. SetChannelMetaData walks a channel's samples, works out each sample's tick
 * time and its offset from the aggregation start, and hands them to SetData. SetData drops samples
 * from other days, maps special values through SpecialValueToString and updates the matching slot.
 * The hour getters merge the two half-hour slots of an hour (hour h uses slots 2h and 2h+1), while
 * GetMin, GetMax and GetAvarage scan all slots.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.Serialization;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.TimeSeries.Model.Tables;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
	/// <summary>
	/// Only members marked DataMember round-trip: the layout, the flags, the slot array and the
	/// aggregation start and stop ticks. Non_def_string is lost, and the special value map is
	/// rebuilt from the constant table, so entries added by SetSpecialValue must be applied again
	/// after load. All slots in one instance share a single class, and that class decides how sums,
	/// extremes and comparisons behave.
	/// </summary>
	[DataContract]
    public class ChannelAggregateDay
	{
        /// <summary>
        /// 100ナノ秒単位の定数
        /// </summary>
        [IgnoreDataMember]
        private const double TICKCOUNT = 10000000;

        /// <summary>
        /// 刻み幅(分)
        /// </summary>
        [DataMember(Order = 0)]
        public int Div_minutes { get; set; }
	
        /// <summary>
        /// 集計データ数（day / 刻み幅）
        /// </summary>
        [DataMember(Order = 1)]
        public int Day_div_count { get; set; }

        /// <summary>
        /// デマンドデータ判定
        /// </summary>
        [DataMember(Order = 2)]
        public bool Is_demand_data { get; set; }

        /// <summary>
        /// P-DEM(+)判定
        /// </summary>
        [DataMember(Order = 3)]
        public bool Is_p_dem_plus { get; set; }

        /// <summary>
        /// 刻み幅単位の集計データ
        /// </summary>
        [DataMember(Order = 4)]
        public ChannelAggregateBase[] File_aggregate { get; set; }

        /// <summary>
        /// ファイル単位集計の種別
        /// </summary>
        [DataMember(Order = 5)]
        public GennectOneCommonAppDatakindSetting.MeasAggrKind Aggregate_type { get; set; }

        /// <summary>
        /// 集計開始時間
        /// </summary>
        [DataMember(Order = 6)]
        public long Aggregate_Start_time { get; set; }

        /// <summary>
        /// 集計終了時間
        /// </summary>
        [DataMember(Order = 7)]
        public long Aggregate_Stop_time { get; set; }

        /// <summary>
        /// 非定義文字列
        /// </summary>
        [IgnoreDataMember]
        public string Non_def_string { get; set; }

        /// <summary>
        /// 特殊値辞書
        /// </summary>
        [IgnoreDataMember]
        public Dictionary<string, string> SpecialValueToString { get; set; } = new Dictionary<string, string>();

        /// <summary>
        /// デフォルトコンストラクタ
        /// </summary>
        public ChannelAggregateDay()
        {
            // Only the special value map is prepared here; File_aggregate stays null until
            // CreateChannelBuffer is called.
            Init();
        }

        /// <summary>
        /// コピーコンストラクタ
        /// </summary>
        /// <param name="data"></param>
        public ChannelAggregateDay(ChannelAggregateDay data)
        {
            // A source with no slots (Day_div_count 0) yields a fresh empty instance. Otherwise
            // only the layout is copied: new empty slots of the source's class are built, and the
            // source's sums, extreme times, aggregation times and Is_p_dem_plus are not carried
            // over.
            if (data.Day_div_count != 0)
            {
                Init();
                this.Div_minutes = data.Div_minutes;
                this.Day_div_count = data.Day_div_count;
                // The slot kind is recovered by casting the first slot's Type number to
                // MeasAggrKind, so File_aggregate[0] must exist whenever Day_div_count is nonzero.
                // CreateChannelBuffer then sets Div_minutes and Day_div_count to 30 and 48 again,
                // replacing the two values copied just above.
                CreateChannelBuffer((GennectOneCommonAppDatakindSetting.MeasAggrKind)data.File_aggregate[0].Type);
            }
            else
            {
                Init();
            }
        }

        /// <summary>
        /// デシリアライズ中に実行
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            // DataContractSerializer does not run constructors or property initializers. Without
            // this call SpecialValueToString would be null after load, and IsValidate would throw.
            // Init inverts the shared constant table so each value becomes a key, and ToDictionary
            // throws if two entries of that table share a value.
            Init();
        }

        /// <summary>
        /// 初期化
        /// </summary>
        void Init()
        {
            // 特殊値辞書設定
            SpecialValueToString = Tables.Constant.TimeSeriesSpecialValueDictReverse.ToDictionary(kv => kv.Value, kv => kv.Key);
        }

        /// <summary>
        /// 特殊値設定
        /// </summary>
        /// <param name="special_value"></param>
        public void SetSpecialValue(Dictionary<string, string> special_value)
        {
            // Both keys must exist in special_value, or the indexer throws KeyNotFoundException.
            // The configured text for each over-range value is mapped to the fixed names "+OVER"
            // and "-OVER". SetData compares against these names to route samples to SetPlusOver
            // and SetMinusOver. An existing entry with the same key is overwritten.
            SpecialValueToString[special_value["+OVER"]] = "+OVER";
            SpecialValueToString[special_value["-OVER"]] = "-OVER";
        }

        /// <summary>
        /// 30分単位の集計用データを作る
        /// </summary>
        public void CreateChannelBuffer(GennectOneCommonAppDatakindSetting.MeasAggrKind type)
        {
            // The layout is always 30-minute slots, 48 per day (48 × 30 = 1440 minutes), whatever
            // was set before. The hour getters rely on exactly two slots per hour.
            Div_minutes = 30;
            Day_div_count = 48;

            // Each kind gets one slot class for all 48 slots. This table must match CreateBuffer,
            // so that a single slot made there behaves like the slots made here.
            switch (type)
            {
                // E1 slots use ChannelAggregateType1, whose SetData passes each value on with a
                // count of 1.
                case GennectOneCommonAppDatakindSetting.MeasAggrKind.E1:
                    {
                        File_aggregate = new ChannelAggregateType1[Day_div_count];
                        for (int hour_count = 0; hour_count < Day_div_count; hour_count++)
                        {
                            File_aggregate[hour_count] = new ChannelAggregateType1();
                        }
                    }
                    break;

                // P_P slots sum magnitudes and reapply the sign of the last value when averaged.
                case GennectOneCommonAppDatakindSetting.MeasAggrKind.P_P:
                    {
                        File_aggregate = new ChannelAggregateType2[Day_div_count];
                        for (int hour_count = 0; hour_count < Day_div_count; hour_count++)
                        {
                            File_aggregate[hour_count] = new ChannelAggregateType2();
                        }
                    }
                    break;

                case GennectOneCommonAppDatakindSetting.MeasAggrKind.I:
                    {
                        File_aggregate = new ChannelAggregateType3[Day_div_count];
                        for (int hour_count = 0; hour_count < Day_div_count; hour_count++)
                        {
                            File_aggregate[hour_count] = new ChannelAggregateType3();
                        }
                    }
                    break;

                // SWITCH slots hold the value with the latest offset instead of a sum.
                case GennectOneCommonAppDatakindSetting.MeasAggrKind.SWITCH:
                    {
                        File_aggregate = new ChannelAggregateType4[Day_div_count];
                        for (int hour_count = 0; hour_count < Day_div_count; hour_count++)
                        {
                            File_aggregate[hour_count] = new ChannelAggregateType4();
                        }
                    }
                    break;

                // P_DEM and DELTA_E1 share ChannelAggregateType1D, which aggregates like E1 but
                // reports itself as demand data.
                case GennectOneCommonAppDatakindSetting.MeasAggrKind.P_DEM:
                case GennectOneCommonAppDatakindSetting.MeasAggrKind.DELTA_E1:
                    {
                        File_aggregate = new ChannelAggregateType1D[Day_div_count];
                        for (int hour_count = 0; hour_count < Day_div_count; hour_count++)
                        {
                            File_aggregate[hour_count] = new ChannelAggregateType1D();
                        }
                    }
                    break;

                // U_PLA and PF use ChannelAggregateType1AD, whose slots keep a running sum with a
                // count pinned at 1.
                case GennectOneCommonAppDatakindSetting.MeasAggrKind.U_PLA:
                case GennectOneCommonAppDatakindSetting.MeasAggrKind.PF:
                    {
                        File_aggregate = new ChannelAggregateType1AD[Day_div_count];
                        for (int hour_count = 0; hour_count < Day_div_count; hour_count++)
                        {
                            File_aggregate[hour_count] = new ChannelAggregateType1AD();
                        }
                    }
                    break;

                // Any other kind falls back to the E1 layout.
                default:
                    {
                        File_aggregate = new ChannelAggregateType1[Day_div_count];
                        for (int hour_count = 0; hour_count < Day_div_count; hour_count++)
                        {
                            File_aggregate[hour_count] = new ChannelAggregateType1();
                        }
                    }
                    break;
            }

            // Aggregate_type later selects the sign rule in GetAvarage. Is_demand_data is read
            // from slot 0 only, which is enough because every slot has the same class.
            Aggregate_type = type;
            Is_demand_data = File_aggregate[0].IsTypeDemand();
        }

        /// <summary>
        /// 集計用データ作成
        /// </summary>
        /// <param name="type"></param>
        /// <returns></returns>
        public static ChannelAggregateBase CreateBuffer(GennectOneCommonAppDatakindSetting.MeasAggrKind type)
        {
            // Builds a single slot with the same kind-to-class mapping as CreateChannelBuffer.
            // Every branch, including default, assigns a slot, so the result is never null.
            ChannelAggregateBase aggreBase = null;
            switch (type)
            {
                case GennectOneCommonAppDatakindSetting.MeasAggrKind.E1:
                    {
                        aggreBase = new ChannelAggregateType1();
                    }
                    break;

                case GennectOneCommonAppDatakindSetting.MeasAggrKind.P_P:
                    {
                        aggreBase = new ChannelAggregateType2();
                    }
                    break;

                case GennectOneCommonAppDatakindSetting.MeasAggrKind.I:
                    {
                        aggreBase = new ChannelAggregateType3();
                    }
                    break;

                case GennectOneCommonAppDatakindSetting.MeasAggrKind.SWITCH:
                    {
                        aggreBase = new ChannelAggregateType4();
                    }
                    break;

                case GennectOneCommonAppDatakindSetting.MeasAggrKind.P_DEM:
                case GennectOneCommonAppDatakindSetting.MeasAggrKind.DELTA_E1:
                    {
                        aggreBase = new ChannelAggregateType1D();
                    }
                    break;

                case GennectOneCommonAppDatakindSetting.MeasAggrKind.U_PLA:
                case GennectOneCommonAppDatakindSetting.MeasAggrKind.PF:
                    {
                        aggreBase = new ChannelAggregateType1AD();
                    }
                    break;

                default:
                    {
                        aggreBase = new ChannelAggregateType1();
                    }
                    break;
            }

            return aggreBase;
        }

        /// <summary>
        /// 集計値を設定
        /// </summary>
        /// <param name="meta_data"></param>
        /// <remarks>
        /// 集計元データに時間の配列データが存在しない仕様のため、この関数ないで時間の算出を行う。
        /// </remarks>
        public void SetChannelMetaData(DateTime target_day, ChannelMetaData channel_meta)
        {
            // サンプリングレート算出(ナノ秒単位)
            double sampling = channel_meta._Time._Interval._Interval;

            // A block with zero samples leaves the aggregate untouched, including the start and
            // stop times.
            for (int data_count = 0; data_count < channel_meta._Data._Count; data_count++)
            {
                // 実データと時刻算出
                double real_value = channel_meta.GetValue(data_count);
                // The interval is multiplied by 10,000,000 and added to a tick value that SetData
                // passes to new DateTime, so the interval is treated as seconds and converted to
                // DateTime ticks. Example: interval 0.5 and data_count 4 give 0.5 × 4 × 10,000,000
                // = 20,000,000 ticks, two seconds after _Start.
                double data_wait_time = sampling * data_count * TICKCOUNT;
                // real_time is absolute: the block start plus the offset, both in ticks.
                long real_time = channel_meta._Time._Start + (long)data_wait_time;

                // Zero in Aggregate_Start_time means not yet set, so a block whose start tick is 0
                // is never recorded as set. The first sample of the first block seeds start and
                // stop from the block's own range, and its offset stays measured from _Start.
                if (this.Aggregate_Start_time == 0)
                {
                    // サンプリング条件で集計開始・終了時刻を設定
                    this.Aggregate_Start_time = channel_meta._Time._Start;
                    this.Aggregate_Stop_time = channel_meta._Time._Stop;
                }
                else
                {
                    // サンプリング条件
                    data_wait_time = (double)(real_time - this.Aggregate_Start_time);
                    // Later samples measure their offset from the stored aggregation start instead
                    // of this block's _Start. Example: with a stored start T and a block starting
                    // at T + 600,000,000 ticks (60 s), that block's sample 0 gets offset
                    // 600,000,000. While the block's stop lies beyond the stored stop, the stored
                    // stop is moved to each sample's own time in turn.
                    if (channel_meta._Time._Stop > this.Aggregate_Stop_time)
                    {
                        this.Aggregate_Stop_time = real_time;
                    }
                }

                // 渡されたデータを集計用のデータを集計する
                SetData(target_day, real_time, (long)data_wait_time, real_value);
            }
        }

        /// <summary>
        /// 指定１時間データの最小値を取得
        /// </summary>
        /// <param name="hour">時間</param>
        /// <param name="min_data">最小値</param>
        /// <param name="min_time">最小値時刻</param>
        /// <returns></returns>
        public bool GetHourMinData(int hour, ref double min_data, ref long min_time)
        {
            // 指定の時間が１時間単位か刻み幅単位か
            int start_index = hour * 2;
            // Hour h covers slots 2h and 2h+1, so valid hours are 0–23; hour 13 (13:00–13:59), for
            // example, reads slots 26 and 27. A larger hour throws IndexOutOfRangeException.
            int start_index_next = start_index + 1;

            // The outputs change only when a half actually reports a value; -1 is the no-time
            // value for the local times.
            double min_data_start = 0;
            double min_data_next = 0;
            long min_time_start = -1;
            long min_time_next = -1;
            // 指定時間の特殊値を求める
            if (File_aggregate[start_index].GetMinData(ref min_data_start, ref min_time_start))
            {
                // 次の時間の特殊値を求める
                if (File_aggregate[start_index_next].GetMinData(ref min_data_next, ref min_time_next))
                {
                    // 指定した以下の比較
                    if (File_aggregate[start_index].CompareValue(min_data_start, min_data_next))
                    {
                        // CompareValue(first, second) returning true keeps the first half. With
                        // ChannelAggregateType3 that means |first| ≤ |second|, so a tie keeps the
                        // earlier half. ChannelAggregateType4 always returns false, so the later
                        // half wins.
                        min_data = min_data_start;
                        min_time = min_time_start;
                    }
                    else
                    {
                        min_data = min_data_next;
                        min_time = min_time_next;
                    }
                }
                else
                {
                    // 次の時間の特殊値なし
                    min_data = min_data_start;
                    min_time = min_time_start;
                }
            }
            else
            {
                // Only the second half can still supply a minimum. If it has none either, min_data
                // and min_time are left as the caller passed them and false is returned.
                if (File_aggregate[start_index_next].GetMinData(ref min_data_next, ref min_time_next))
                {
                    min_data = min_data_next;
                    min_time = min_time_next;
                }
                else
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// 指定刻み幅データの最小値を取得
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="min_data"></param>
        /// <param name="min_time"></param>
        /// <returns></returns>
        public bool GetHalfHourMinData(int index, ref double min_data, ref long min_time)
        {
            // 特殊値
            if (!File_aggregate[index].GetMinData(ref min_data, ref min_time))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 指定１時間データの最大値を取得
        /// </summary>
        /// <param name="hour">時間</param>
        /// <param name="max_data">最大値</param>
        /// <param name="max_time">最大値時刻</param>
        /// <returns></returns>
        public bool GetHourMaxData(int hour, ref double max_data, ref long max_time)
        {
            // 指定の時間が１時間単位か刻み幅単位か
            int start_index = hour * 2;
            // Uses the same two-slot mapping as GetHourMinData.
            int start_index_next = start_index + 1;

            double max_data_start = 0;
            double max_data_next = 0;
            long max_time_start = -1;
            long max_time_next = -1;
            // 指定時間の特殊値を求める
            if (File_aggregate[start_index].GetMaxData(ref max_data_start, ref max_time_start))
            {
                // 次の時間の特殊値を求める
                if (File_aggregate[start_index_next].GetMaxData(ref max_data_next, ref max_time_next))
                {
                    // 指定した以下の比較
                    if (File_aggregate[start_index].CompareValue(max_data_next, max_data_start))
                    {
                        // The arguments are swapped compared with GetHourMinData:
                        // CompareValue(second, first) returning true keeps the first half. For
                        // ChannelAggregateType3 that is |second| ≤ |first|, so the larger
                        // magnitude wins and a tie keeps the earlier half.
                        max_data = max_data_start;
                        max_time = max_time_start;
                    }
                    else
                    {
                        max_data = max_data_next;
                        max_time = max_time_next;
                    }
                }
                else
                {
                    // 次の時間の特殊値なし
                    max_data = max_data_start;
                    max_time = max_time_start;
                }
            }
            else
            {
                // If neither half has a maximum, the outputs stay untouched and false is returned.
                if (File_aggregate[start_index_next].GetMaxData(ref max_data_next, ref max_time_next))
                {
                    max_data = max_data_next;
                    max_time = max_time_next;
                }
                else
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// 指定刻み幅データの最大値を取得
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="max_data"></param>
        /// <param name="max_time"></param>
        /// <returns></returns>
        public bool GetHalfHourMaxData(int index, ref double max_data, ref long max_time)
        {
            // Uses the three-argument GetMaxData. Its first value is the one GetMax ranks slots
            // by; here that value is discarded, so only the reported maximum and its time reach
            // the caller.
            double avarage_data = 0;

            // 最大値
            if (!File_aggregate[index].GetMaxData(ref avarage_data, ref max_data, ref max_time))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 指定１時間データの合計値を取得
        /// </summary>
        /// <param name="hour">時間</param>
        /// <param name="total_data">合計値</param>
        /// <param name="total_count">データ数</param>
        /// <returns></returns>
        public bool GetHourTotalData(int hour, ref double total_data, ref long total_count)
        {
            // 指定の時間が１時間単位か刻み幅単位か
            int start_index = hour * 2;
            int start_index_next = start_index + 1;

            // The raw Total_value and Total_count of both halves are added directly; the slot
            // class's GetTotalHalfHourToHour is not consulted here. Example: halves with 10.0 over
            // 3 samples and 6.0 over 2 give 16.0 over 5.
            total_data = File_aggregate[start_index].Total_value;
            total_count = File_aggregate[start_index].Total_count;

            total_data = total_data + File_aggregate[start_index_next].Total_value;
            total_count = total_count + File_aggregate[start_index_next].Total_count;

            // The outputs were written before this check, so on false the caller still receives
            // the summed values with a count of 0.
            if (total_count == 0)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 指定刻み幅データの合計値を取得
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="total_data"></param>
        /// <param name="total_count"></param>
        /// <returns></returns>
        public bool GetHalfHourTotalData(int index, ref double total_data, ref long total_count)
        {
            // 特殊値
            if (File_aggregate[index].Total_count != 0)
            {
                // Unlike the hour version, an empty slot leaves total_data and total_count
                // untouched.
                total_data = File_aggregate[index].Total_value;
                total_count = File_aggregate[index].Total_count;
            }
            else
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 指定１時間データの終端データを取得
        /// </summary>
        /// <param name="hour">時間</param>
        /// <param name="last_data">終端データ</param>
        /// <returns></returns>
        public bool GetHourLastData(int hour, ref double last_data)
        {
            // 指定の時間が１時間単位か刻み幅単位か
            int start_index = hour * 2;
            int start_index_next = start_index + 1;

            // A half counts as having data when its Total_count is nonzero. The later half's
            // Last_value is preferred because it is the more recent end of the hour.
            if (File_aggregate[start_index].Total_count != 0)
            {
                if (File_aggregate[start_index_next].Total_count != 0)
                {
                    last_data = File_aggregate[start_index_next].Last_value;
                }
                else
                {
                    last_data = File_aggregate[start_index].Last_value;
                }
            }
            else
            {
                if (File_aggregate[start_index_next].Total_count != 0)
                {
                    last_data = File_aggregate[start_index_next].Last_value;
                }
                else
                {
                    // Both halves are empty, so last_data stays untouched.
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// 指定刻み幅データの終端データを取得
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="last_data"></param>
        /// <returns></returns>
        public bool GetHalfHourLastData(int index, ref double last_data)
        {
            // 特殊値
            last_data = File_aggregate[index].Last_value;

            // Like the other getters, this returns false when the slot is empty and true when it
            // has data.
            if (File_aggregate[index].Total_count == 0)
            {
                // last_data was already assigned above, so even on false the caller receives the
                // empty slot's Last_value.
                return false;
            }

            return true;
        }

        /// <summary>
        /// 指定１時間データの+OVER日時を取得
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="date">時刻</param>
        /// <returns></returns>
        public bool GetHourPlusOver(int index, ref long date)
        {
            // 指定の時間が１時間単位か刻み幅単位か
            int start_index = index * 2;
            int start_index_next = start_index + 1;

            // 特殊値
            if (File_aggregate[start_index].Plus_over_datetime != -1)
            {
                // index here is an hour number (0–23), doubled as in the other hour getters. -1 in
                // Plus_over_datetime marks no +OVER in that slot. The first half is checked first,
                // so when both halves saw +OVER, the earlier half's time is reported.
                date = File_aggregate[start_index].Plus_over_datetime;
                return true;
            }
            else if (File_aggregate[start_index_next].Plus_over_datetime != -1)
            {
                date = File_aggregate[start_index_next].Plus_over_datetime;
                return true;
            }

            // When neither half has a +OVER time, date stays untouched.
            return false;
        }

        /// <summary>
        /// 指定刻み幅データの+OVER日時を取得
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="date">時刻</param>
        /// <returns></returns>
        public bool GetHalfHourPlusOver(int index, ref long date)
        {
            // 特殊値
            if (File_aggregate[index].Plus_over_datetime != -1)
            {
                // Reports the slot's stored +OVER time; date stays untouched when there is none.
                date = File_aggregate[index].Plus_over_datetime;
                return true;
            }

            return false;
        }

        /// <summary>
        /// 指定１時間データの-OVER日時を取得
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="date">時刻</param>
        /// <returns></returns>
        public bool GetHourMinusOver(int index, ref long date)
        {
            // 指定の時間が１時間単位か刻み幅単位か
            int start_index = index * 2;
            int start_index_next = start_index + 1;

            // 特殊値
            if (File_aggregate[start_index].Minus_over_datetime != -1)
            {
                // Mirrors GetHourPlusOver with Minus_over_datetime: earlier half first, -1 meaning
                // none, and date untouched when neither half has one.
                date = File_aggregate[start_index].Minus_over_datetime;
                return true;
            }
            else if (File_aggregate[start_index_next].Minus_over_datetime != -1)
            {
                date = File_aggregate[start_index_next].Minus_over_datetime;
                return true;
            }

            return false;
        }

        /// <summary>
        /// 指定刻み幅データの-OVER日時を取得
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="date">時刻</param>
        /// <returns></returns>
        public bool GetHalfHourMinusOver(int index, ref long date)
        {
            // 特殊値
            if (File_aggregate[index].Minus_over_datetime != -1)
            {
                date = File_aggregate[index].Minus_over_datetime;
                return true;
            }

            return false;
        }

        /// <summary>
        /// 指定時間の特殊値リストを作成
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="list">時刻</param>
        /// <returns></returns>
        public void GetHourSpecialValue(int index, List<string> list)
        {
            // 指定の時間が１時間単位か刻み幅単位か
            int start_index = index * 2;
            // Strings from both halves are appended in order, first half first. The list is
            // neither cleared nor de-duplicated, so a value listed by both halves appears twice.
            int start_index_next = index * 2 + 1;

            GetHalfSpecialValue(start_index, list);
            GetHalfSpecialValue(start_index_next, list);
        }

        /// <summary>
        /// 指定刻み幅データの特殊値リストを作成
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="list">時刻</param>
        /// <returns></returns>
        public void GetHalfSpecialValue(int index, List<string> list)
        {
            // 特殊値
            foreach (string sp_value in File_aggregate[index].List_other_special_value)
            {
                // Appends to the caller's list, which must not be null.
                list.Add(sp_value);
            }
        }

        /// <summary>
        /// データを設定する
        /// </summary>
        /// <param name="set_time">設定時間（ナノ秒単位）</param>
        /// <param name="target_date">刻み幅に対しての経過時間（ナノ秒単位）</param>
        /// <param name="data">追加データ</param>
        public virtual void SetData(DateTime target_day, long set_time, long target_date, double data)
        {
            // set_time is an absolute tick count, so this is the sample's own time. new DateTime
            // throws ArgumentOutOfRangeException for ticks outside DateTime's range.
            DateTime current_date = new DateTime(set_time);
            // Midnight of the sample's day; subtracting it gives the time of day.
            DateTime current_day = new DateTime(current_date.Year, current_date.Month, current_date.Day);

            // 当日のデータかチェック
            if (target_day.Date != current_day.Date)
            {
                // Samples from any other calendar day are ignored and not even counted, so a block
                // spanning midnight contributes only its in-day samples here.
                return;
            }

            TimeSpan day_span = current_date - current_day;

            // The slot is the whole number of Div_minutes elapsed since midnight. Example: 13:45
            // is 825 minutes, and 825 / 30 = 27.5 truncates to slot 27; 23:59 gives 47, the last
            // slot.
            int day_index = (int)(day_span.TotalMinutes / this.Div_minutes);

            // データが収集されたかどうか
            File_aggregate[day_index].Total_Data_Count++;

            // PositiveInfinity, NegativeInfinity は Noneとして扱う
            if (Double.IsInfinity(data) == true)
            {
                // Total_Data_Count was already incremented above. Infinities therefore count as
                // received samples for the sampling-count getters but never reach the slot's sums
                // or extremes.
                return;
            }

            // 集計データはスーパークラスで呼び出し
            if (IsValidate(data))
            {
                // 特殊値
                string sp_value = ValidateToString(data);

                // Special values never enter the numeric aggregates. The two over-range names
                // record an over-range time in the slot. Anything else, including Non_def_string
                // for a value mapped to null, is stored as a special value string.
                if (sp_value == "+OVER")
                {
                    // target_date is the sample's offset from the aggregation start as computed by
                    // SetChannelMetaData, not its absolute time.
                    File_aggregate[day_index].SetPlusOver(target_date);
                }
                else if (sp_value == "-OVER")
                {
                    File_aggregate[day_index].SetMinusOver(target_date);
                }
                else
                {
                    File_aggregate[day_index].SetSpecialValue(sp_value);
                }
            }
            else
            {
                // Plain values go to the slot class's SetData; in each slot class here, that
                // forwards to AddAggregateData with a count of 1.
                File_aggregate[day_index].SetData(data, target_date);
            }
        }

        /// <summary>
        /// 特殊値辞書に含まれているかどうか
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public bool IsValidate(double value)
        {
            // The value is turned into its "G" text in the invariant culture and looked up as a
            // string. A table key therefore matches only when it is written exactly as that
            // formatting produces; 0.5 becomes "0.5" whatever the machine's decimal separator.
            if (SpecialValueToString.ContainsKey(value.ToString("G", CultureInfo.InvariantCulture)))
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// 非定義文字列の設定
        /// </summary>
        /// <param name="str_value"></param>
        public void SetNoneDefString(string str_value)
        {
            // Non_def_string is not serialized, so it must be set again after deserialization.
            Non_def_string = str_value;
        }

        /// <summary>
        /// 計測値→表示文字列
        /// </summary>
        /// <param name="value"></param>
        /// <returns>表示文字列</returns>
        public string ValidateToString(double value)
        {
            // Falls back to Non_def_string both for values missing from the map and for keys
            // mapped to null. Non_def_string is null until SetNoneDefString is called, so the
            // result can be null.
            string key = value.ToString("G", CultureInfo.InvariantCulture);

            string ret_str = string.Empty;
            if (SpecialValueToString.ContainsKey(key))
            {
                ret_str = SpecialValueToString[key];
                if (ret_str == null)
                {
                    ret_str = this.Non_def_string;
                }
            }
            else
            {
                ret_str = this.Non_def_string;
            }

            return ret_str;
        }

        /// <summary>
        /// 日中の最小値を求める
        /// </summary>
        /// <param name="min_data">最小値</param>
        /// <param name="min_time">最小値時刻</param>
        /// <returns></returns>
        public bool GetMin(ref double min_data, ref long min_time)
        {
            bool result = false;
            double Local_min_data = 0;
            double The_min_data_end = 0;
            long Local_min_time = -1;
            double The_min_data = 0;

            min_data = 0;
            // The outputs are reset before the scan, so on false the caller sees 0 and -1 rather
            // than its own values. min_time also serves as the found flag.
            min_time = -1;
            for (int day_count = 0; day_count < this.Day_div_count; day_count++)
            {
                // The three-argument GetMinData yields a ranking value first, then the reported
                // value and its time. Slots are compared by the ranking value, while the caller
                // gets the reported one.
                if (File_aggregate[day_count].GetMinData(ref The_min_data_end, ref Local_min_data, ref Local_min_time))
                {
                    if (min_time == -1)
                    {
                        // 未初期化
                        min_data = Local_min_data;
                        The_min_data = The_min_data_end;
                        min_time = Local_min_time;
                        result = true;
                    }
                    else if (The_min_data_end < The_min_data)
                    {
                        // 上記より低い
                        min_data = Local_min_data;
                        // A later slot replaces the current result only when it is strictly lower,
                        // so ties keep the earliest slot.
                        The_min_data = The_min_data_end;
                        min_time = Local_min_time;
                    }
                }
            }

            // False when no slot reported a minimum.
            return result;
        }

        /// <summary>
        /// 日中の最大値を求める
        /// </summary>
        /// <param name="max_data">最大値</param>
        /// <param name="max_time">最大値時刻</param>
        /// <returns></returns>
        public bool GetMax(ref double max_data, ref long max_time)
        {
            bool result = false;
            double Local_max_data = 0;
            double The_max_data_end = 0;
            long Local_max_time = -1;
            double The_max_data = 0;

            // Reset in the same way as GetMin: on false the caller sees 0 and -1.
            max_data = 0;
            max_time = -1;
            for (int day_count = 0; day_count < this.Day_div_count; day_count++)
            {
                // Slots are ranked by the first value of the three-argument GetMaxData, and the
                // second value and its time are reported.
                if (File_aggregate[day_count].GetMaxData(ref The_max_data_end, ref Local_max_data, ref Local_max_time))
                {
                    if (max_time == -1)
                    {
                        // 未初期化
                        max_data = Local_max_data;
                        The_max_data = The_max_data_end;
                        max_time = Local_max_time;
                        result = true;
                    }
                    else if (The_max_data_end > The_max_data)
                    {
                        // 上記より高い
                        max_data = Local_max_data;
                        // Only a strictly higher ranking value replaces the result, so ties keep
                        // the earliest slot.
                        The_max_data = The_max_data_end;
                        max_time = Local_max_time;
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// 平均値を求める
        /// </summary>
        /// <param name="avarage_data">平均値</param>
        /// <returns></returns>
        public bool GetAvarage(ref double avarage_data)
        {
            // Sums over every slot with data, so each slot is weighted by its count rather than
            // averaging the slot averages.
            bool result = false;
            long total_count = 0;
            double total_data = 0;
            double total_data2 = 0;

            for (int day_count = 0; day_count < this.Day_div_count; day_count++)
            {
                // Empty slots are skipped. Type1AD slots contribute a count of 1 each, so for them
                // the result is the mean of the slot sums.
                if (File_aggregate[day_count].Total_count != 0)
                {
                    total_data += File_aggregate[day_count].Total_value;
                    total_data2 += File_aggregate[day_count].Total_value2;
                    total_count += File_aggregate[day_count].Total_count;
                }
            }

            if (total_count != 0)
            {
                // Example: slots holding 12 over 4 samples and 8 over 1 give 20 / 5 = 4, not the
                // mean of the slot averages 3 and 8.
                avarage_data = total_data / total_count;

                // I/RMSで total_data2がマイナスの値の場合はマイナスの計算結果を設定する
                if (this.Aggregate_type == GennectOneCommonAppDatakindSetting.MeasAggrKind.I)
                {
                    if (total_data2 < 0)
                    {
                        avarage_data = -avarage_data;
                    }
                }

                // avarage_data is written only when some slot has data; otherwise it keeps the
                // caller's value.
                result = true;
            }

            return result;
        }

        /// <summary>
        /// サンプリング数取得
        /// </summary>
        /// <param name="index">指定刻み幅</param>
        /// <param name="sampling_count"></param>
        /// <returns></returns>
        public bool GetHalfHourSamplingDataCount(int index, ref long sampling_count)
        {
            // Total_Data_Count is raised by SetData for every in-day sample before infinities and
            // special values are filtered, so it also counts those. On false sampling_count is
            // already 0.
            sampling_count = File_aggregate[index].Total_Data_Count;

            if (sampling_count == 0)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 時間でのサンプリング数取得
        /// </summary>
        /// <param name="hour">時間</param>
        /// <param name="sampling_count"></param>
        /// <returns></returns>
        public bool GetHourSamplingDataCount(int hour, ref long sampling_count)
        {
            // 指定の時間が１時間単位か刻み幅単位か
            int start_index = hour * 2;
            int start_index_next = start_index + 1;

            // The sum of both halves' received-sample counts; when both are zero, false is
            // returned with sampling_count already set to 0.
            sampling_count = File_aggregate[start_index].Total_Data_Count;
            sampling_count = sampling_count + File_aggregate[start_index_next].Total_Data_Count;

            if (sampling_count == 0)
            {
                return false;
            }

            return true;
        }
    }
}
