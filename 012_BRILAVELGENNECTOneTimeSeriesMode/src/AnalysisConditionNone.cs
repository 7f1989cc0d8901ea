using Newtonsoft.Json;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// なしのアナリシス条件
    /// </summary>
    /// <remarks>
    /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みがで きる必要があります。
    /// </remarks>>
    public class AnalysisConditionNone : IAnalysisCondition
    {
        /// <summary>
        /// Value of "type" that marks this class in the JSON files.
        /// </summary>
        public const string TypeString = "AnalysisConditionNone";

        /// <summary>
        /// タイプ
        /// </summary>
        [JsonProperty(PropertyName = "type", Order = 0)]
        [DefaultValue("AnalysisConditionNone")]
        public string Type { get; set; } = "AnalysisConditionNone";

        /// <summary>
        /// アナリシス条件の種類
        /// </summary>
        [JsonProperty(PropertyName = "condition_type", Order = 1)]
        public AnalysisConditionType ConditionType { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public AnalysisConditionNone()
        {
            // The parameterless path defaults ConditionType to Time. The parameterized constructor
            // lets the caller set any type.
            Init();
        }

        /// <summary>
        /// コンストラクタ（引数あり）
        /// </summary>
        public AnalysisConditionNone(AnalysisConditionType conditionType)
        {
            Type = "AnalysisConditionNone";
            // This class carries only a type and no threshold, so any AnalysisConditionType may be
            // stored as a condition with no parameters.
            ConditionType = conditionType;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void Init()
        {
            Type = "AnalysisConditionNone";
            // Time is the type assumed when an AnalysisEvent is created without a condition.
            ConditionType = AnalysisConditionType.Time;
        }
    }
}
