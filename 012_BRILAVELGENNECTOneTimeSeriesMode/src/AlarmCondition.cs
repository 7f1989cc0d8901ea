/*
 * Holds one alarm condition as it is stored in the JSON files, with each property mapped to a
 * fixed snake_case name and position. The DefaultValue attributes repeat the property initializers
 * and the values set by Init, except for ConditionType, whose attribute says 0 while Init and both
 * constructors set Meas. The parameterless constructor resets everything through Init. The other
 * constructor takes every value from its arguments except Type and ConditionType.
 */
using Newtonsoft.Json;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// アラーム条件
    /// </summary>
    /// <remarks>
    /// ファイル上で利用されるクラスです。 このクラスの仕様を変更する場合は、過去と同じバージョンのアプリで ファイルの読み 込みができる必要があります。
    /// </remarks>>
    public class AlarmCondition : IAlarmCondition
    {
        /// <summary>
        /// Value of "type" that marks this class in the JSON files.
        /// </summary>
        public const string TypeString = "AlarmCondition";

        /// <summary>
        /// タイプ
        /// </summary>
        [JsonProperty(PropertyName = "type", Order = 0)]
        [DefaultValue("AlarmCondition")]
        public string Type { get; set; } = "AlarmCondition";

        /// <summary>
        /// アラーム条件の種類
        /// </summary>
        [JsonProperty(PropertyName = "condition_type", Order = 1)]
        [DefaultValue(0)]
        public AlarmConditionType ConditionType { get; set; }

        /// <summary>
        /// アラーム発生時刻
        /// </summary>
        [JsonProperty(PropertyName = "alarm_time", Order = 2)]
        [DefaultValue("0001-01-01 00:00:00.000")]
        public string AlarmTime { get; set; } = "0001-01-01 00:00:00.000";

        /// <summary>
        /// アラーム解除時刻
        /// </summary>
        [JsonProperty(PropertyName = "recovery_time", Order = 3)]
        [DefaultValue("0001-01-01 00:00:00.000")]
        public string RecoveryTime { get; set; } = "0001-01-01 00:00:00.000";

        /// <summary>
        /// アラーム解除確認時刻
        /// </summary>
        [JsonProperty(PropertyName = "recognized_time", Order = 4)]
        [DefaultValue("0001-01-01 00:00:00.000")]
        public string RecognizedTime { get; set; } = "0001-01-01 00:00:00.000";

        /// <summary>
        /// 測定値       
        /// </summary>
        [JsonProperty(PropertyName = "value", Order = 5)]
        [DefaultValue(0d)]
        public double Value { get; set; }

        /// <summary>
        /// 測定値(特異値の場合の文字列)
        /// </summary>
        [JsonProperty(PropertyName = "str_special_value", Order = 6)]
        [DefaultValue("")]
        public string StrSpecialValue { get; set; } = string.Empty;

        /// <summary>
        /// HI条件値
        /// </summary>
        [JsonProperty(PropertyName = "hi_value", Order = 7)]
        [DefaultValue(double.MaxValue)]
        public double HiValue { get; set; } = double.MaxValue;

        /// <summary>
        /// LO条件値
        /// </summary>
        [JsonProperty(PropertyName = "lo_value", Order = 8)]
        [DefaultValue(double.MinValue)]
        public double LoValue { get; set; } = double.MinValue;

        /// <summary>
        /// コメント
        /// </summary>
        [JsonProperty(PropertyName = "comment", Order = 9)]
        [DefaultValue("")]
        public string Comment { get; set; } = string.Empty;

        /// <summary>
        /// アラーム条件のバージョン
        /// </summary>
        [JsonProperty(PropertyName = "alarm_cond_version", Order = 10)]
        [DefaultValue(0)]
        public int AlarmCondVersion { get; set; }

        /// <summary>
        /// 測定単位
        /// </summary>
        [JsonProperty(PropertyName = "default_unit", Order = 11)]
        [DefaultValue("")]
        public string DefaultUnit { get; set; } = string.Empty;

        /// <summary>
        /// 区切りプレフィックス単位
        /// </summary>
        [JsonProperty(PropertyName = "prefix_unit", Order = 12)]
        [DefaultValue("")]
        public string PrefixUnit { get; set; } = string.Empty;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public AlarmCondition()
        {
            // Init assigns the same values as the property initializers. It also sets
            // ConditionType to Meas, which the initializer leaves at the enum's default, so a new
            // instance built this way always starts as a measurement condition.
            Init();
        }

        /// <summary>
        /// コンストラクタ（引数有り）
        /// </summary>
        public AlarmCondition(string alarmTime, string recoveryTime, string recognizedTime, double value, string strSpecialValue, double hiValue, double loValue, string comment, int alarmCondVersion, string defaultUnit, string prefixUnit)
        {
            // Type and ConditionType are fixed here whatever the arguments are, so this
            // constructor can only build a Meas condition.
            Type = "AlarmCondition";
            ConditionType = AlarmConditionType.Meas;
            // The time strings are stored exactly as passed. Nothing here checks their format, and
            // a null argument stays null instead of becoming the default placeholder string.
            AlarmTime = alarmTime;
            RecoveryTime = recoveryTime;
            RecognizedTime = recognizedTime;
            Value = value;
            StrSpecialValue = strSpecialValue;
            // HiValue and LoValue are copied without checking that HiValue is at least LoValue.
            HiValue = hiValue;
            LoValue = loValue;
            Comment = comment;
            AlarmCondVersion = alarmCondVersion;
            DefaultUnit = defaultUnit;
            PrefixUnit = prefixUnit;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void Init()
        {
            // Init must stay in step with the DefaultValue attributes and the property
            // initializers above. Changing one default without the others would make a freshly
            // built instance differ from the default written for that property.
            Type = "AlarmCondition";
            ConditionType = AlarmConditionType.Meas;
            AlarmTime = "0001-01-01 00:00:00.000";
            RecoveryTime = "0001-01-01 00:00:00.000";
            RecognizedTime = "0001-01-01 00:00:00.000";
            Value = 0;
            StrSpecialValue = string.Empty;
            // The widest double range is the default, so HiValue is double.MaxValue and LoValue is
            // double.MinValue until a caller sets narrower limits.
            HiValue = double.MaxValue;
            LoValue = double.MinValue;
            Comment = string.Empty;
            AlarmCondVersion = 0;
            DefaultUnit = string.Empty;
            PrefixUnit = string.Empty;
        }
    }
}
