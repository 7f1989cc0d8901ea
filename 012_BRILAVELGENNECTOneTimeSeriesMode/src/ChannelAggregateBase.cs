using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// チャネル情報集計損のルートクラス
    /// </summary>
    [DataContract]
    [KnownType(typeof(ChannelAggregateType1))]
    [KnownType(typeof(ChannelAggregateType1D))]
    [KnownType(typeof(ChannelAggregateType1AD))]
    [KnownType(typeof(ChannelAggregateType2))]
    [KnownType(typeof(ChannelAggregateType3))]
    [KnownType(typeof(ChannelAggregateType3D))]
    [KnownType(typeof(ChannelAggregateType4))]
    public class ChannelAggregateBase
    {
        /// <summary>
        /// 集計データの連続タイプ1
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember( Order = 0)]
        public int Type { get; set; }

        /// <summary>
        /// トータルの値
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order = 1)]
        public double Total_value { get; set; }

        /// <summary>
        /// トータルの値 絶対値
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order = 2)]
        public double Total_value2 { get; set; }

        /// <summary>
        /// トータルの数
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order =3)]
        public long Total_count { get; set; }

        /// <summary>
        /// 最後の値
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order =4)]
        public double Last_value { get; set; }

        /// <summary>
        /// 加算オーバーの日付
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order =5)]
        public long Plus_over_datetime { get; set; }

        /// <summary>
        /// 減算オーバーの日付
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order=6)]
        public long Minus_over_datetime { get; set; }

        /// <summary>
        /// 最小値
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order =7)]
        public double Min_value { get; set; }
        /// <summary>
        /// 最小値の時刻
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order = 8)]
        public long Min_time { get; set; }

        /// <summary>
        /// 最大値
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order = 9)]
        public double Max_value { get; set; }
        /// <summary>
        /// 最大値の時刻
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order = 10)]
        public long Max_time { get; set; }

        /// <summary>
        /// 特異値の種類
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order = 11)]
        public List<string> List_other_special_value { get; set; }

        /// <summary>
        /// 元データのデータ数
        /// </summary>
        /// <remarks>
        /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
        /// </remarks>
        [DataMember(Order = 12)]
        public long Total_Data_Count { get; set; }

        /// <summary>
        /// 加算オーバーの発生フラグ
        /// </summary>
        [IgnoreDataMember]
        public bool PlusOverFlag { get; set; }

        /// <summary>
        /// 減算オーバーの発生フラグ
        /// </summary>
        [IgnoreDataMember]
        public bool MinusOverFlag { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ChannelAggregateBase()
        {
            Init();
        }

        /// <summary>
        /// コンストラクタ引数有り
        /// </summary>
        /// <param name="data">コピー元のデータ</param>
        public ChannelAggregateBase(ChannelAggregateBase data)
        {
            // Copying does not run Init, so every field must be assigned by CopyMember. Type is
            // not copied and stays 0.
            CopyMember(data);
        }

        /// <summary>
        /// データのコピー
        /// </summary>
        /// <param name="data">コピー元のデータ</param>
        public void CopyMember(ChannelAggregateBase data)
        {
            Total_value = data.Total_value;
            Total_value2 = data.Total_value2;
            Total_count = data.Total_count;
            Last_value = data.Last_value;
            Plus_over_datetime = data.Plus_over_datetime;
            Minus_over_datetime = data.Minus_over_datetime;
            Min_value = data.Min_value;
            Min_time = data.Min_time;
            Max_value = data.Max_value;
            Max_time = data.Max_time;
            // A new list is made so the copy and the source do not share one list. This throws if
            // the source list is null.
            List_other_special_value = new List<string>(data.List_other_special_value);
            PlusOverFlag = data.PlusOverFlag;
            MinusOverFlag = data.MinusOverFlag;
            Total_Data_Count = data.Total_Data_Count;
        }

        /// <summary>
        /// 初期化用コールバック（DataContractで必要）
        /// </summary>
        /// <param name="sc">StreamingContext</param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            // DataContract deserialization skips constructors. Init gives the -1 time markers and
            // a non-null special-value list to members that are absent from older streams.
            Init();
        }

        /// <summary>
        /// データの格納
        /// </summary>
        /// <param name="data">格納する値</param>
        /// <param name="target_date">値の時刻</param>
        public virtual void SetData(double data, long target_date) { }
        
        /// <summary>
        /// 加算オーバーの時間を記録する
        /// </summary>
        /// <param name="target_date">加算オーバーが発生している時刻</param>
        public virtual void SetPlusOver(Int64 target_date)
        {
            // -1 means no overflow has been recorded yet. After that, only an earlier time
            // replaces the stored one, so the field keeps the first overflow time.
            if (Plus_over_datetime == -1)
            {
                Plus_over_datetime = target_date;
            }
            else if (target_date < Plus_over_datetime)
            {
                Plus_over_datetime = target_date;
            }
            PlusOverFlag = true;
        }

        /// <summary>
        /// 減算オーバーの時間を記録する
        /// </summary>
        /// <param name="target_date">減算オーバーが発生している時刻</param>
        public virtual void SetMinusOver(Int64 target_date)
        {
            if (Minus_over_datetime == -1)
            {
                Minus_over_datetime = target_date;
            }
            else if (target_date < Minus_over_datetime)
            {
                Minus_over_datetime = target_date;
            }
            MinusOverFlag = true;
        }

        /// <summary>
        /// 特異値の記録
        /// </summary>
        /// <param name="value"></param>
        public virtual void SetSpecialValue(string value)
        {
            // Each special-value string is kept once, in the order it first appears.
            if (List_other_special_value.Contains(value) == false)
            {
                List_other_special_value.Add(value);
            }
        }

        /// <summary>
        /// 最大値の取得
        /// </summary>
        /// <param name="compare_data"></param>
        /// <param name="max_data"></param>
        /// <param name="max_time"></param>
        /// <returns></returns>
        public virtual Boolean GetMaxData(ref double compare_data, ref double max_data, ref long max_time)
        {
            // The outputs are zeroed, and the time set to -1, before the count check, so callers
            // get defined values even when false is returned. compare_data is always 0 in the base
            // class.
            max_data = 0;
            compare_data = 0;
            max_time = -1;
            // With no data aggregated, Max_value still holds its initial 0, which is not a real
            // maximum.
            if (this.Total_count == 0)
            {
                return false;
            }
            max_data = this.Max_value;
            max_time = this.Max_time;
            return true;
        }

        /// <summary>
        /// 最小値の取得
        /// </summary>
        /// <param name="compare_data"></param>
        /// <param name="min_data"></param>
        /// <param name="min_time"></param>
        /// <returns></returns>
        public virtual Boolean GetMinData(ref double compare_data , ref double min_data, ref long min_time)
        {
            min_data = 0;
            compare_data = 0;
            min_time = -1;
            if (this.Total_count == 0)
            {
                return false;
            }
            min_data = this.Min_value;
            min_time = this.Min_time;
            return true;
        }

        /// <summary>
        /// 集計データの登録
        /// </summary>
        /// <param name="real_value">トータルデータの値</param>
        /// <param name="count">加算したデータ数</param>
        /// <param name="target_date">データの時刻</param>
        public virtual void AddAggregateData(double real_value , Int64 count , Int64 target_date)
        {
            // The first block seeds min, max and their times from this value instead of comparing
            // against the initial zeros. Otherwise an all-negative series would report a maximum
            // of 0.
            if (Total_count == 0)
            {
                Total_value = real_value;
                Total_value2 = Math.Abs(real_value);
                Total_count = count;
                Min_value = real_value;
                Max_value = real_value;
                Min_time = target_date;
                Max_time = target_date;
            }
            else
            {
                if (real_value < Min_value)
                {
                    Min_value = real_value;
                    Min_time = target_date;
                }

                if (real_value > Max_value)
                {
                    Max_value = real_value;
                    Max_time = target_date;
                }

                // count can be more than 1, because real_value may itself be a pre-summed total of
                // count samples.
                Total_value += real_value;
                Total_value2 += Math.Abs(real_value);
                Total_count += count;
            }
            // Last_value is updated on every call, including the first.
            Last_value = real_value;
        }

        /// <summary>
        /// 簡易集計で取得する元データの項目数を追加する
        /// </summary>
        /// <param name="count">加算するデータの数</param>
        public virtual void AddSamplingDataCount(long count)
        {
            this.Total_Data_Count += count;
        }

        /// <summary>
        /// 最小値の取得
        /// </summary>
        /// <param name="min_value">最小値</param>
        /// <param name="target_date">最小値の時刻</param>
        /// <returns>true:取得成功 , false:最小値時刻が0</returns>
        public virtual Boolean GetMinData(ref double min_value, ref Int64 target_date)
        {
            // Min_time of -1 means no data has been stored, because Init sets it to -1 and
            // AddAggregateData overwrites it on the first value.
            if (Min_time != -1)
            {
                min_value = Min_value;
                target_date = Min_time;
                return true;
            }
            return false;
        }

        /// <summary>
        /// 最大値を取得する
        /// </summary>
        /// <param name="max_value">最大値</param>
        /// <param name="target_date">最大値の時刻</param>
        /// <returns>true:取得成功 , false:最大値時刻が0</returns>
        public virtual Boolean GetMaxData(ref double max_value, ref Int64 target_date)
        {
            if (Max_time != -1)
            {
                max_value = Max_value;
                target_date = Max_time;
                return true;
            }
            return false;
        }

        /// <summary>
        /// 平均値を取得する
        /// </summary>
        /// <param name="ave_value">平均値</param>
        /// <returns>true:取得成功 , false:元データの数が0</returns>
        public virtual Boolean GetAvarageData(ref double ave_value)
        {
            // The average is the sum of the totals divided by the summed counts. Example: totals
            // 10 and 20 with counts 2 and 3 give 30 / 5 = 6.
            if (Total_count != 0)
            {
                ave_value = Total_value / Total_count;
            }
            else
            {
                ave_value = 0;
                return false;
            }
            return true;
        }

        /// <summary>
        /// トータルの値を取得する
        /// </summary>
        /// <param name="total_data">トータルの値</param>
        /// <param name="total_count">トータルのカウント</param>
        /// <returns>true:取得成功 , false:データ0</returns>
        public virtual Boolean GetTotalData(ref double total_data, ref long total_count)
        {
            total_data = this.Total_value;
            // The count returned is Total_Data_Count, the raw sample count from
            // AddSamplingDataCount, not Total_count. The method always returns true, even with no
            // data.
            total_count = this.Total_Data_Count;
            return true;
        }

        /// <summary>
        /// 数値が小さいか判定（1≦2）
        /// </summary>
        /// <param name="value1">比較値</param>
        /// <param name="value2">比較値</param>
        /// <returns></returns>
        public virtual Boolean CompareValue(Double value1, Double value2)
        {
            // Equal values count as "smaller", so ties compare true.
            if (value1 <= value2)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// デマンド対象のクラスか判定
        /// </summary>
        /// <returns>true=ON , false=OFF</returns>
        public virtual Boolean IsTypeDemand()
        {
            return false;
        }

        /// <summary>
        /// 0分から30分の集計データを0分以外に集計するか判定
        /// </summary>
        /// <returns>true=ON , false=OFF</returns>
        public virtual Boolean IsTotalHalfHourToHourSpecialMode()
        {
            return false;
        }

        /// <summary>
        /// 30分データから1時間データのトータルを取得
        /// </summary>
        /// <param name="value00"></param>
        /// <param name="count00"></param>
        /// <param name="value30"></param>
        /// <param name="count30"></param>
        /// <param name="total_data"></param>
        /// <param name="total_count"></param>
        public virtual void GetTotalHalfHourToHour(Double value00 , long count00 , Double value30 , long count30, ref Double total_data, ref long total_count)
        {

        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void Init()
        {
            Total_value = 0;
            Total_value2 = 0;
            Total_count = 0;
            Total_Data_Count = 0;
            Last_value = 0;
            Min_value = 0;
            Max_value = 0;
            // -1 marks an unset time for the min/max and overflow getters and setters. 0 would be
            // mistaken for a real time.
            Min_time = -1;
            Max_time = -1;
            Plus_over_datetime = -1;
            Minus_over_datetime = -1;

            // The list must be non-null, because SetSpecialValue and CopyMember use it without
            // checking.
            List_other_special_value = new List<string>();
            PlusOverFlag = false;
            MinusOverFlag = false;

        }
    }
}
