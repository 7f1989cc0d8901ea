using System.Runtime.Serialization;
using BRILAVEL.GENNECT.Communication.XLogging;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// 時系列ファイルの集計データ（これを書き込む）
    /// </summary>
    [DataContract]
	public class ChannelAggregationData
	{
        /// <summary>
        /// データベースファイル管理データ
        /// </summary>
        [DataMember(Order = 0, Name = "ProductIoManager")]
        public ProductIoManager ChannelProductIoManager { get; set; }
    }
}
