using Newtonsoft.Json;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// アナリシス条件（アナログ 水準）
    /// </summary>
    /// <remarks>
    /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
    /// </remarks>
    public class AnalysisConditionLevel : IAnalysisCondition
    {
        /// <summary>
        /// Value of "type" that marks this class in the JSON files.
        /// </summary>
        public const string TypeString = "AnalysisConditionLevel";

        /// <summary>
        /// タイプ
        /// </summary>
        [JsonProperty(PropertyName = "type", Order = 0)]
        [DefaultValue("AnalysisConditionLevel")]
        public string Type { get; set; } = "AnalysisConditionLevel";

        /// <summary>
        /// アナリシス条件の種類
        /// </summary>
        [JsonProperty(PropertyName = "condition_type", Order = 1)]
        public AnalysisConditionType ConditionType { get; set; }

        /// <summary>
        /// 水準
        /// </summary>
        [JsonProperty(PropertyName = "level", Order = 2)]
        public double Level { get; set; }

        /// <summary>
        /// 単位
        /// </summary>
        [JsonProperty(PropertyName = "unit", Order = 3)]
        public string Unit { get; set; }

        /// <summary>
        /// 変化の方向
        /// </summary>
        [JsonProperty(PropertyName = "slope_type", Order = 4)]
        public SlopUpDown SlopType { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public AnalysisConditionLevel()
        {
            // The parameterless path is used when loading, so these defaults fill in any field
            // missing from a file.
            Init();
        }

        /// <summary>
        /// コンストラクタ（引数あり）
        /// </summary>
        public AnalysisConditionLevel(double level, string unit, SlopUpDown slopeType)
        {
            // ConditionType is always Level here, whatever the level and slope passed in.
            Type = "AnalysisConditionLevel";
            ConditionType = AnalysisConditionType.Level;
            Level = level;
            Unit = unit;
            SlopType = slopeType;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void Init()
        {
            Type = "AnalysisConditionLevel";
            ConditionType = AnalysisConditionType.Level;
            // With Level at double.MaxValue, a default condition is a level that measured data
            // cannot cross.
            Level = double.MaxValue;
            Unit = string.Empty;
            SlopType = SlopUpDown.Up;
        }
    }
}
