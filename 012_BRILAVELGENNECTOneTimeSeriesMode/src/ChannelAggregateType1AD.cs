/*
 * A demand-flagged slot for U_PLA and PF that keeps a running sum instead of a mean.
 * AddAggregateData adds every value to Total_value, and each call sets Total_count to 1.
 * GetAvarageData therefore returns the sum itself, and ChannelAggregateDay.GetAvarage divides the
 * day total by the number of slots with data. The hour merge adds both halves' sums with a count
 * of 1.
 */
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
	/// <summary>
	/// P自動選択で＋のみ測定の場合、U自動選択で＋のみ測定の場合、Φ自動選択で＋のみ測定の場合、F自動選択で＋のみ測定の場合、PF自動選択で＋のみ測定の場合に使用。
	/// </summary>
	[DataContract]
	public class ChannelAggregateType1AD : ChannelAggregateType1
	{
		public override bool IsTypeDemand()
		{
			return true;
		}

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
				Total_count = 1;
				Min_value = real_value;
				Max_value = real_value;
				Min_time = target_date;
				Max_time = target_date;
			}
			else
			{
				// 最小値、最大値を求める。
				if (real_value < this.Min_value)
				{
					this.Min_value = real_value;
					this.Min_time = target_date;
				}
				if (real_value > this.Max_value)
				{
					this.Max_value = real_value;
					this.Max_time = target_date;
				}

				this.Total_value += real_value;
				// Example: values 2, 3 and 4 leave Total_value 9, Total_count 1 and Last_value 4.
				this.Total_count = 1;
			}

			this.Last_value = real_value;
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
			total_data = value00 + value30;
			total_count = 1;
		}

		/// <summary>
		/// 平均値の取得
		/// </summary>
		/// <param name="ave_value">平均値記憶場所</param>
		/// <returns></returns>
		public override bool GetAvarageData(ref double ave_value)
		{
			if (Total_count != 0)
			{
				ave_value = this.Total_value;
			}
			else
			{
				ave_value = 0;
				return false;
			}

			return true;
		}
    }
}
