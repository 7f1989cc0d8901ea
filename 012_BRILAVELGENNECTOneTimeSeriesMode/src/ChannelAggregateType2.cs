/*
 * A slot for P_P values that sums magnitudes, tracks signed extremes and the last value, and
 * reapplies a sign when the mean is read. AddAggregateData accumulates absolute values and sample
 * counts, and GetAvarageData divides them and takes the sign of Last_value.
 */
using System;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
	/// <summary>
	/// P(P)自動選択、S(P)自動選択の場合に使用。
	/// </summary>
	[DataContract]
	public class ChannelAggregateType2 : ChannelAggregateBase
	{
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public ChannelAggregateType2() : base()
		{
			this.Type = 2;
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
			// A count of zero is ignored entirely, so Last_value is not updated either.
			if (count == 0)
			{
				// サンプリング数が指定外の場合、なにもしない。
				return;
			}

			// Only the sum uses the magnitude; Min_value, Max_value and Last_value keep the signed
			// value.
			double total_value = Math.Abs(real_value); // valueの絶対値を求める

			// データ数が未設置の場合は初期値（最小、最大、合計）を設定する。
			if (Total_count == 0)
			{
				Total_value = total_value;
				Total_count = count;
				Min_value = real_value;
				Max_value = real_value;
				Min_time = target_date;
				Max_time = target_date;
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

				Total_value += total_value;
				Total_count += count;
			}

			this.Last_value = real_value;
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
				// Example: samples -2 then -4 give Total_value 6 and count 2, so the mean 3
				// becomes -3 because the last value is negative. Samples -4 then 2 also give 3,
				// which stays positive.
				ave_value = this.Total_value / Total_count;

				// (-)符号の場合は(-)を付加
				if (Last_value < 0)
				{
					ave_value = -ave_value;
				}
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
