/*
 * Defines the shared shape of events tied to one channel and one data position, built on
 * EventBase. Both constructors stamp the event as a channel event named after this class.
 * Newtonsoft.Json writes its properties in the order type, type_event, type_channel_event,
 * channel_id, data_index.
 */
using System.ComponentModel;
using BRILAVEL.GENNECT.One.Common;
using Newtonsoft.Json;
using OxyPlot;
using OxyPlot.Axes;
using OxyPlot.Series;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
  #region チャンネルイベント基底
  /// <summary>
  /// Subclasses must supply TypeChannelEvent, the only abstract member here.
  /// </summary>
  public abstract class ChannelEventBase : EventBase
  {
    #region 定義 イベントチャンネル タイプ
    /// <summary>チャンネルイベント情報 タイプ</summary>
    [JsonProperty(PropertyName = "type_channel_event", Order = 2)]
    public abstract ChannelEventType TypeChannelEvent { get; set; }
#endregion

#region 定義 一般イベント タイプ
    /// <summary>一般イベント情報 タイプ</summary>
    [JsonProperty(PropertyName = "type_event", Order = 1)]
    public override EventType TypeEvent { get; set; }
#endregion

#region 定義 チャンネルID
    /// <summary>チャンネルID</summary>
    [JsonProperty(PropertyName = "channel_id", Order = 3)]
    public string ChannelId { get; set; }
#endregion

#region 定義 データインデックス
    /// <summary>データインデックス</summary>
    [JsonProperty(PropertyName = "data_index", Order = 4)]
    public long DataIndex { get; set; }
#endregion

#region 定義 イベント情報 タイプ
    /// <summary>イベント情報 タイプ</summary>
    [JsonProperty(PropertyName = "type", Order = 0)]
    [DefaultValue(nameof(ChannelEventBase))]
    public override string Type { get; set; } = nameof(ChannelEventBase);
#endregion

#region コンストラクタ
    /// <summary>
    /// デフォルトコンストラクタ
    /// </summary>
    public ChannelEventBase()
    {
      // Gives a parameterless-built event an empty channel ID and index 0 rather than null.
      Init();
    }

    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <param name="iconId">注釈アイコンID</param>
    /// <param name="channelId">チャンネルID</param>
    /// <param name="dataIndex">データインデックス</param>
    /// <param name="comment">コメント</param>
    public ChannelEventBase(string iconId, string channelId, long dataIndex, string comment = "") : base(iconId, comment)
    {
      // This constructor skips Init and sets the same identity values directly, so a change to
      // either path must be mirrored in the other.
      Type = nameof(ChannelEventBase);
      TypeEvent = EventType.Channel;
      ChannelId = channelId;
      DataIndex = dataIndex;
    }
#endregion
    #region その他
    /// <summary>
    /// Only the default constructor runs this.
    /// </summary>
    void Init()
    {
      Type = nameof(ChannelEventBase);
      TypeEvent = EventType.Channel;
      ChannelId = string.Empty;
      DataIndex = 0;
    }

    #endregion
  }
  #endregion
}
