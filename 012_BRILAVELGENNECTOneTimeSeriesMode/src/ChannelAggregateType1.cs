using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
	/// <summary>
	/// E1×T、ΔE1×T、P×T、Interval、SWITCH自動選択する場合に使用。
	/// </summary>
	[DataContract]
	public class ChannelAggregateType1 : ChannelAggregateBase
	{
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public ChannelAggregateType1() : base()
		{
			// The Type value 1 is what the copy constructor casts back to a MeasAggrKind.
			this.Type = 1;
		}
		
		/// <summary>
		/// 集計データの設定
		/// </summary>
		/// <param name="data">実際の値</param>
		/// <param name="target_date">刻み幅に対しての経過時間</param>
		public override void SetData(double data, long target_date)
		{
			// Each sample counts as one.
			AddAggregateData(data, 1, target_date);
		}
	}
}
