using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// Y 軸の既定の名前を決める対応表
    /// </summary>
    public static class ConstantDictionary
    {
        /// <summary>
        /// チャンネル名（正規表現）→ 測定項目名
        /// </summary>
        public static Dictionary<string, string> MeasMeasDictionary { get; } = new Dictionary<string, string>
        {
            { "^FREQ", "Frequency" },
            { "^THD", "THD" },
            { "^PF", "Power Factor" },
            { "^DPF", "Displacement Power Factor" },
        };

        /// <summary>
        /// 単位 → 測定項目名
        /// </summary>
        public static Dictionary<string, string> UnitMeasDictionary { get; } = new Dictionary<string, string>
        {
            { "V", "Voltage" },
            { "A", "Current" },
            { "W", "Active Power" },
            { "var", "Reactive Power" },
            { "VA", "Apparent Power" },
            { "Wh", "Active Energy" },
            { "varh", "Reactive Energy" },
            { "Hz", "Frequency" },
            { "°C", "Temperature" },
            { "degC", "Temperature" },
            { "%RH", "Humidity" },
        };

        /// <summary>
        /// 単位 → チャンネル名（正規表現）→ 測定項目名（単位だけでは決まらない場合）
        /// </summary>
        public static Dictionary<string, Dictionary<string, string>> UnitMeasMeasDictionary { get; } = new Dictionary<string, Dictionary<string, string>>
        {
            { "%", new Dictionary<string, string> { { "^THD", "THD" }, { "^UNB", "Unbalance" } } },
            { "", new Dictionary<string, string> { { "^P[0-9]", "Pulse" }, { "^PF", "Power Factor" } } },
        };
    }
}
