using Newtonsoft.Json;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// アナリシス条件（アナログ ウィンドウ）
    /// </summary>
    /// <remarks>
    /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
    /// </remarks>
    public class AnalysisConditionWindow : IAnalysisCondition
    {
        /// <summary>
        /// Value of "type" that marks this class in the JSON files.
        /// </summary>
        public const string TypeString = "AnalysisConditionWindow";

        /// <summary>
        /// タイプ
        /// </summary>
        [JsonProperty(PropertyName = "type", Order = 0)]
        [DefaultValue("AnalysisConditionWindow")]
        public string Type { get; set; } = "AnalysisConditionWindow";

        /// <summary>
        /// アナリシス条件の種類
        /// </summary>
        [JsonProperty(PropertyName = "condition_type", Order = 1)]
        public AnalysisConditionType ConditionType { get; set; }

        /// <summary>
        /// ウィンドウの範囲（上限）
        /// </summary>
        [JsonProperty(PropertyName = "upper", Order = 2)]
        public double Upper { get; set; }

        /// <summary>
        /// ウィンドウの範囲（下限）
        /// </summary>
        [JsonProperty(PropertyName = "lower", Order = 3)]
        public double Lower { get; set; }

        /// <summary>
        /// 単位
        /// </summary>
        [JsonProperty(PropertyName = "unit", Order = 4)]
        public string Unit { get; set; }

        /// <summary>
        /// ウィンドウ内外設定
        /// </summary>
        [JsonProperty(PropertyName = "window_type", Order = 5)]
        public WindowInOut WindowType { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public AnalysisConditionWindow()
        {
            // These defaults fill in fields that are missing when older files are read.
            Init();
        }

        /// <summary>
        /// コンストラクタ（引数あり）
        /// </summary>
        public AnalysisConditionWindow(double upper, double lower, string unit, WindowInOut windowType)
        {
            // Upper and Lower are stored as given, in the order given, and are not checked against
            // each other.
            Type = "AnalysisConditionWindow";
            ConditionType = AnalysisConditionType.Window;
            Upper = upper;
            Lower = lower;
            Unit = unit;
            WindowType = windowType;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void Init()
        {
            Type = "AnalysisConditionWindow";
            ConditionType = AnalysisConditionType.Window;
            // The default window spans the full double range. With In as the default, every finite
            // value is inside it.
            Upper = double.MaxValue;
            Lower = double.MinValue;
            Unit = string.Empty;
            WindowType = WindowInOut.In;
        }
    }
}
