/*
 * Marks slots used for P_DEM and DELTA_E1 as demand data; aggregation is inherited unchanged from
 * ChannelAggregateType1.
 */
using System.Runtime.Serialization;

namespace  BRILAVEL.GENNECT.One.TimeSeries.Model
{
	/// <summary>
	/// E1×T自動選択で＋測定の場合、ΔE1×T自動選択で＋測定の場合に使用。
	/// </summary>
	[DataContract]
	public class ChannelAggregateType1D : ChannelAggregateType1
	{
		public override bool IsTypeDemand()
		{
			return true;
		}
	}
}
