/*
 * A Type3 slot that reports itself as demand data; its aggregation is inherited unchanged.
 */
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
	/// <summary>
	/// I自動選択で＋測定の場合、RMS自動選択で＋測定の場合に使用。
	/// </summary>
	[DataContract]
	public class ChannelAggregateType3D : ChannelAggregateType3
	{
		public override bool IsTypeDemand()
		{
			return true;
		}
    }
}
