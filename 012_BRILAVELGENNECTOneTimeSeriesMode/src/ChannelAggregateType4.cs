/*
 * A slot for SWITCH values where Total_value is the most recent value rather than a sum. Min and
 * max track the smallest and largest values seen, while Total_value is replaced whenever a sample
 * carries a later offset than any before it. The hour merge prefers the later half. CompareValue
 * always answers false, so ChannelAggregateDay's hour min and max getters also take the later half
 * when both halves have a value.
 */
using System;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
	/// <summary>
	/// SWITCH自動選択で＋のみ測定の場合に使用。
	/// </summary>
	[DataContract]
	public class ChannelAggregateType4 : ChannelAggregateBase
	{
        /// <summary>
        /// The offset of the sample now held in Total_value. It is not a DataMember, so after
        /// deserialization it is 0 and the next sample with a positive offset replaces the total.
        /// </summary>
        long data_last_time = 0;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public ChannelAggregateType4() : base()
		{
			this.Type = 4;
		}

		/// <summary>
		/// 時間単位算出タイプ
		/// </summary>
		/// <returns></returns>
		public override bool IsTypeDemand()
		{
			return true;
		}

		/// <summary>
		/// 30分データを時間データにまとめる方式のフラグ取得
		/// </summary>
		/// <returns></returns>
		public override bool IsTotalHalfHourToHourSpecialMode()
		{
			return true;
		}

		/// <summary>
		/// 取得
		/// </summary>
		public override void GetTotalHalfHourToHour(double value00, long count00, double value30, long count30, ref double total_data, ref long total_count) 
		{
			// 現在設定されていない場合
			total_data = 0;
			// Example: a 00 half holding 1 and a 30 half holding 0 give a total of 0 with the 30
			// half's count. If the 30 half is empty, the 00 half's values are used, and two empty
			// halves give 0 with count 0.
			total_count = 0;

			// 00分の場合は、00分を設定
			if (count00 != 0)
			{
				total_data = value00;
				total_count = count00;
			}

			// 30分の場合は、30分を上書きする
			if (count30 != 0)
			{
				total_data = value30;
				total_count = count30;
			}
		}

		/// <summary>
		/// 集計データの設定
		/// </summary>
		/// <param name="data">実際の値</param>
		/// <param name="target_date">刻み幅に対しての経過時間</param>
		public override void SetData(double data, long target_date)
		{
			AddAggregateData(data, 1, target_date);
		}

		/// <summary>
		/// 集計データの追加
		/// </summary>
		/// <param name="real_value">実際の値</param>
		/// <param name="count">サンプリング数</param>
		/// <param name="target_date">刻み幅に対しての経過時間</param>
		public override void AddAggregateData(double real_value, long count, long target_date)
		{
			if (count == 0)
			{
				// サンプリング数が指定外の場合、なにもしない。
				return;
			}

			// データ数が未設置の場合は初期値（最小、最大、合計）を設定する。
			if (Total_count == 0)
			{
				Total_value = real_value;
				Total_count = count;
				Min_value = real_value;
				Max_value = real_value;
				Min_time = target_date;
				Max_time = target_date;
                data_last_time = target_date;
            }
			else
			{
                // 最小値、最大値を求める。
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
                // 時刻を比較して最新時刻の場合にデータを変更する。
                if (target_date > data_last_time)
                {
                    // 最新データの場合に値を変更する。
                    Total_value = real_value;
                    Total_count = 1;

                    data_last_time = target_date;
                }
            }

			this.Last_value = real_value;
		}

		/// <summary>
		/// 値２は値１以下かどうか。
		/// </summary>
		/// <param name="value1">値１</param>
		/// <param name="value2">値２</param>
		/// <returns></returns>
		public override bool CompareValue(double value1, double value2)
		{
			return false;
		}
    }
}
