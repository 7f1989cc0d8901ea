using Newtonsoft.Json;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// アナリシス条件（アナログ 変化）
    /// </summary>
    /// <remarks>
    /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
    /// </remarks>
    public class AnalysisConditionVariation : IAnalysisCondition
    {
        /// <summary>
        /// Value of "type" that marks this class in the JSON files.
        /// </summary>
        public const string TypeString = "AnalysisConditionVariation";

        /// <summary>
        /// タイプ
        /// </summary>
        [JsonProperty(PropertyName = "type", Order = 0)]
        [DefaultValue("AnalysisConditionVariation")]
        public string Type { get; set; } = "AnalysisConditionVariation";

        /// <summary>
        /// アナリシス条件の種類
        /// </summary>
        [JsonProperty(PropertyName = "condition_type", Order = 1)]
        public AnalysisConditionType ConditionType { get; set; }

        /// <summary>
        /// 比較時間
        /// </summary>
        [JsonProperty(PropertyName = "variation", Order = 2)]
        public double Variation { get; set; }

        /// <summary>
        /// 比較間隔
        /// </summary>
        [JsonProperty(PropertyName = "interval", Order = 3)]
        public double Interval { get; set; }

        /// <summary>
        /// 単位
        /// </summary>
        [JsonProperty(PropertyName = "unit", Order = 4)]
        public string Unit { get; set; }

        /// <summary>
        /// 変化の方向
        /// </summary>
        [JsonProperty(PropertyName = "variation_type", Order = 5)]
        public VariationUpDown VariationType { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public AnalysisConditionVariation()
        {
            // These defaults fill in fields that are missing when older files are read.
            Init();
        }

        /// <summary>
        /// コンストラクタ（引数あり）
        /// </summary>
        public AnalysisConditionVariation(double variation, double interval, string unit, VariationUpDown variationType)
        {
            // ConditionType is always Variation here; the direction comes from the caller.
            Type = "AnalysisConditionVariation";
            ConditionType = AnalysisConditionType.Variation;
            Variation = variation;
            Interval = interval;
            Unit = unit;
            VariationType = variationType;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void Init()
        {
            Type = "AnalysisConditionVariation";
            ConditionType = AnalysisConditionType.Variation;
            // A variation of double.MaxValue is a change that no pair of samples can reach, so a
            // default condition never triggers.
            Variation = double.MaxValue;
            // Interval defaults to 1 rather than 0, so any division or stepping by the interval
            // has a non-zero value.
            Interval = 1;
            Unit = string.Empty;
            VariationType = VariationUpDown.Up;
        }
    }
}
