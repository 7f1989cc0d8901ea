using Newtonsoft.Json;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// アナリシスイベント
    /// </summary>
    /// <remarks>
    /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読 み込み ができる必要があります。
    /// </remarks>>
    public class AnalysisEvent : ChannelEventBase
    {
        /// <summary>
        /// Value of "type" that marks this class in the JSON files.
        /// </summary>
        public const string TypeString = "AnalysisEvent";

        /// <summary>
        /// タイプ
        /// </summary>
        [JsonProperty(PropertyName = "type", Order = 0)]
        [DefaultValue("AnalysisEvent")]
        public override string Type { get; set; } = "AnalysisEvent";

        /// <summary>
        /// チャネルイベントのタイプ
        /// </summary>
        [JsonProperty(PropertyName = "type_channel_event", Order = 1)]
        public override ChannelEventType TypeChannelEvent { get; set; }

        /// <summary>
        /// アナログアナリシス設定
        /// </summary>
        [JsonProperty(PropertyName = "condition", Order = 2)]
        public IAnalysisCondition Condition { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public AnalysisEvent()
        {
            // The parameterless path is used when loading, so Condition is never null afterward.
            Init();
        }

        /// <summary>
        /// コンストラクタ（引数あり）
        /// </summary>
        public AnalysisEvent(string iconId, string channelId, long dataIndex, IAnalysisCondition condition, string comment = "") : base(iconId, channelId, dataIndex, comment)
        {
            // ConditionType is always Analysis here; the condition object passed in is kept as
            // given.
            Type = "AnalysisEvent";
            TypeChannelEvent = ChannelEventType.Analysis;
            Condition = condition;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void Init()
        {
            Type = "AnalysisEvent";
            TypeChannelEvent = ChannelEventType.Analysis;
            // AnalysisConditionNone defaults to the Time condition type, so a default event holds
            // a condition with no threshold.
            Condition = new AnalysisConditionNone();
        }
    }
}
