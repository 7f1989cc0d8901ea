using Newtonsoft.Json;
using System.ComponentModel;
using System.Runtime.Serialization;
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// 任意のイベント
    /// </summary>
    /// <remarks>
    /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読 み込み ができる必要があります。
    /// </remarks>>
    [DataContract]
    public class ArbitralEvent : EventBase
    {
        /// <summary>
        /// Value of "type" that marks this class in the JSON files.
        /// </summary>
        public const string TypeString = "ArbitralEvent";

        /// <summary>
        /// タイプ
        /// </summary>
        [JsonProperty(PropertyName = "type", Order = 0)]
        [DefaultValue("ArbitralEvent")]
        [DataMember(Name = "type", Order = 0)]
        public override string Type { get; set; } = "ArbitralEvent";

        /// <summary>
        /// イベントのタイプ
        /// </summary>
        [JsonProperty(PropertyName = "type_event", Order = 1)]
        [DataMember(Name = "type_event", Order = 1)]
        public override EventType TypeEvent { get; set; }

        /// <summary>
        /// 時間軸形式
        /// </summary>
        [JsonProperty(PropertyName = "type_time_axis", Order = 2)]
        [DataMember(Name = "type_time_axis", Order = 2)]
        public TimeAxisType TypeTimeAxis { get; set; }

        /// <summary>
        /// 時刻
        /// </summary>
        [JsonProperty(PropertyName = "time", Order = 3)]
        [DataMember(Name = "time", Order = 3)]
        public double Time { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ArbitralEvent()
        {
            // Time defaults to 1, not 0, on the Absolute axis.
            Init();
        }

        /// <summary>
        /// コンストラクタ（引数あり）
        /// </summary>
        public ArbitralEvent(string iconId, TimeAxisType timeAxisType, double time, string comment = "") : base(iconId, comment)
        {
            // Comment is also passed to the base constructor; it is assigned again here so that
            // the value set by this class is the one kept.
            Type = "ArbitralEvent";
            TypeEvent = EventType.Arbitral;
            TypeTimeAxis = timeAxisType;
            Time = time;
            Comment = comment;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void Init()
        {
            Type = "ArbitralEvent";
            TypeEvent = EventType.Arbitral;
            TypeTimeAxis = TimeAxisType.Absolute;
            // Init sets Time to 1, although the property has no initializer.
            Time = 1;
            Comment = string.Empty;
        }

        /// <summary>
        /// 初期化用コールバック（DataContractで必要）
        /// </summary>
        /// <param name="sc">StreamingContext</param>
        [OnDeserializing]
        private void OnDeserializing(StreamingContext sc)
        {
            // DataContract deserialization does not run constructors. Without this call,
            // properties absent from the stream would keep the CLR zero or null instead of these
            // defaults. InitBase resets the base-class fields as well.
            Init();
            InitBase();
        }
    }
}
