using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// 機能ごと・機種ごとの、対応するファームウェアの最低バージョンの表
    /// （既定値は設定 jsonFunctionCompatibleVersionDefine）
    /// </summary>
    [DataContract]
    public class FunctionCompatibleVersionDefine
    {
        /// <summary>
        /// 表を返します。
        /// </summary>
        /// <param name="isDefault">true: 既定の表 / false: 現在の表（どちらも設定から読みます）</param>
        public static FunctionCompatibleVersionDefine GetDefine(bool isDefault)
        {
            FunctionCompatibleVersionDefine define = null;
            try
            {
                // Any exception while parsing the setting string, such as malformed JSON, is
                // swallowed and treated like a missing table.
                define = Utilities.Serializer.JsonSerializer.Deserialize<FunctionCompatibleVersionDefine>(Properties.Settings.Default.jsonFunctionCompatibleVersionDefine);
            }
            catch
            {
                define = null;
            }
            // A result whose top-level FunctionMap came out null is replaced too, so callers can
            // index FunctionMap without a null check; the inner maps carry no such guarantee.
            if (define == null || define.FunctionMap == null)
            {
                define = new FunctionCompatibleVersionDefine();
            }
            return define;
        }

        [DataMember(Order = 0, Name = "function_map")]
        public Dictionary<FunctionalityType, InstrumentCompatibleVersionVersionMap> FunctionMap { get; set; }

        public FunctionCompatibleVersionDefine()
        {
            FunctionMap = new Dictionary<FunctionalityType, InstrumentCompatibleVersionVersionMap>();
        }

        /// <summary>
        /// 機種 → 対応バージョン
        /// </summary>
        [DataContract]
        public class InstrumentCompatibleVersionVersionMap
        {
            /// <summary>
            /// Keyed by model string with the default case-sensitive comparer, so a lookup must
            /// match the stored model exactly.
            /// </summary>
            [DataMember(Order = 0, Name = "compatible_version_map")]
            public Dictionary<string, CompatibleVersion> InstrumentCompatibleVersionMap { get; set; }

            public InstrumentCompatibleVersionVersionMap()
            {
                InstrumentCompatibleVersionMap = new Dictionary<string, CompatibleVersion>();
            }

            /// <summary>
            /// バージョン（major.minor_1[.minor_2[.minor_3]]）
            /// </summary>
            [DataContract]
            public class CompatibleVersion
            {
                [DataMember(Order = 0, Name = "major")]
                public int Major { get; set; }

                [DataMember(Order = 1, Name = "minor_1")]
                public int Minor1 { get; set; }

                [DataMember(Order = 2, Name = "minor_2")]
                public int Minor2 { get; set; }

                [DataMember(Order = 3, Name = "minor_3")]
                public int Minor3 { get; set; }

                public CompatibleVersion()
                {
                }

                /// <summary>
                /// "1.21" や "V1.21.0.0" のような文字列から作ります。読めない部分は 0 です。
                /// </summary>
                public CompatibleVersion(string versionStr)
                {
                    string[] parts = (versionStr ?? string.Empty).Trim().TrimStart('V', 'v').Split('.');
                    int value;
                    // Each field takes its part only if the part exists and parses as an integer,
                    // otherwise 0. So "1.2a" gives Major 1 and Minor1 0, "1.21" leaves Minor2 and
                    // Minor3 at 0, and parts after the fourth are ignored.
                    Major = parts.Length > 0 && int.TryParse(parts[0], out value) ? value : 0;
                    Minor1 = parts.Length > 1 && int.TryParse(parts[1], out value) ? value : 0;
                    Minor2 = parts.Length > 2 && int.TryParse(parts[2], out value) ? value : 0;
                    Minor3 = parts.Length > 3 && int.TryParse(parts[3], out value) ? value : 0;
                }

                /// <summary>
                /// 測定器の表記のバージョン文字列（例: 1.21, 2.00）
                /// </summary>
                public string GetBrilavelVersionStr()
                {
                    // Minor1 is padded to at least two digits: Major 1 with Minor1 5 gives "1.05",
                    // and Minor1 21 gives "1.21".
                    string text = string.Format("{0}.{1:00}", Major, Minor1);
                    if (Minor2 != 0 || Minor3 != 0)
                    {
                        text += string.Format(".{0}.{1}", Minor2, Minor3);
                    }
                    return text;
                }
            }
        }
    }
}
