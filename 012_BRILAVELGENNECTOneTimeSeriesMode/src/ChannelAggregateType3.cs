using System;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
	/// <summary>
	/// I自動選択の場合、RMS自動選択の場合に使用。
	/// </summary>
	[DataContract]
	public class ChannelAggregateType3 : ChannelAggregateBase
	{

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public ChannelAggregateType3() : base()
		{
			this.Type = 3;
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

			double total_value = Math.Abs(real_value); // valueの絶対値を求める

			// データ数が未設置の場合は初期値（最小、最大、合計）を設定する。
			if (Total_count == 0)
			{
				Total_value = total_value;
				Total_value2 = (double)real_value;
				Total_count = count;
				Min_value = real_value;
				Max_value = real_value;
				Min_time = target_date;
				Max_time = target_date;
			}
			else
			{
				// 最小値、最大値を求める。
				if (total_value < Math.Abs(Min_value))
				{
					Min_value = real_value;
					Min_time = target_date;
				}
				if (total_value > Math.Abs(Max_value))
				{
					Max_value = real_value;
					Max_time = target_date;
				}

				Total_value += total_value;
				Total_value2 += (double)real_value;
				Total_count += count;
			}

			this.Last_value = real_value;
		}

		/// <summary>
		/// 最小値の取得
		/// </summary>
		/// <param name="min_value">最小値記憶場所</param>
		/// <param name="target_date">最小値時刻</param>
		/// <returns></returns>
		public override bool GetMinData(ref double min_value, ref long target_date)
		{
			// A Min_time of -1 means no minimum has been recorded, and the outputs are then left
			// untouched.
			if (this.Min_time == -1)
			{
				return false;
			}

			min_value = this.Min_value;
			target_date = Min_time;
			return true;
		}

		/// <summary>
		/// 最大値の取得
		/// </summary>
		/// <param name="max_value">最大値記憶</param>
		/// <param name="target_date">最大値時刻</param>
		/// <returns></returns>
		public override bool GetMaxData(ref double max_value, ref long target_date)
		{
			// The same -1 rule applies to Max_time.
			if (this.Max_time == -1)
			{
				return false;
			}

			max_value = this.Max_value;
			target_date = this.Max_time;
			return true;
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
				ave_value = Total_value / Total_count;

				// （-）の場合は（-）を付加
				if (this.Last_value < 0)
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

		/// <summary>
		/// 値２は値１以下かどうか。
		/// </summary>
		/// <param name="value1">値１</param>
		/// <param name="value2">値２</param>
		/// <returns></returns>
		public override bool CompareValue(double value1, double value2)
		{
			// Equal magnitudes return true, so the hour getters keep the earlier half on ties; -3
			// and 3, for example, compare as equal.
			if (Math.Abs(value1) <= Math.Abs(value2))
			{
				return true;
			}

			return false;
		}
    }
}
