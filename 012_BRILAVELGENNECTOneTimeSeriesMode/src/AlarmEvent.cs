using Newtonsoft.Json;
using System.ComponentModel;
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// アラームイベント
    /// </summary>
    /// <remarks>
    /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みが できる必要があります。
    /// </remarks>>
    public class AlarmEvent : ChannelEventBase
    {
        /// <summary>
        /// Value of "type" that marks this class in the JSON files.
        /// </summary>
        public const string TypeString = "AlarmEvent";

        /// <summary>
        /// タイプ
        /// </summary>
        [JsonProperty(PropertyName = "type", Order = 0)]
        [DefaultValue("AlarmEvent")]
        public override string Type { get; set; } = "AlarmEvent";

        /// <summary>
        /// チャネルイベントのタイプ
        /// </summary>
        [JsonProperty(PropertyName = "type_channel_event", Order = 1)]
        public override ChannelEventType TypeChannelEvent { get; set; }

        /// <summary>
        /// アナログアラーム条件
        /// </summary>
        [JsonProperty(PropertyName = "condition", Order = 2)]
        public IAlarmCondition Condition { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
		public AlarmEvent()
        {
            // Condition is never null after default construction, so readers of an event loaded
            // without a condition still get an AlarmCondition.
            Init();
        }

        /// <summary>
        /// コンストラクタ（引数あり）
        /// </summary>
        public AlarmEvent(string iconId, string channelId, long dataIndex, IAlarmCondition condition, string comment = "") : base(iconId, channelId, dataIndex, comment)
        {
            // Type and TypeChannelEvent are fixed here, and the base constructor takes the icon,
            // channel, index and comment.
            Type = "AlarmEvent";
            TypeChannelEvent = ChannelEventType.Alarm;
            Condition = condition;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void Init()
        {
            Type = "AlarmEvent";
            TypeChannelEvent = ChannelEventType.Alarm;
            // A fresh AlarmCondition carries the open HI and LO range and the minimum-date times.
            Condition = new AlarmCondition();
        }
    }
}
