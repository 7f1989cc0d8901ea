/*
 * Holds the per-user settings shared across the application in four sections: CSV common options,
 * the time-series viewer, logging, and cloud sign-in users. They are stored as UTF-8 JSON at the
 * FullPath supplied by the base class. LoadSetting is the entry point. Because the constructor is
 * private, it builds a throwaway instance only to reach Load, and it falls back to a default
 * instance when the file is absent or unreadable. It keeps the result in the static instance
 * field, and SaveSetting writes the current object back to the same path. OnDeserializing resets
 * the base setup and every section before the file's values are applied.
 */
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using System.Text;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;

namespace BRILAVEL.GENNECT.One.Common.Setting
{
    /// <summary>
    /// GENNECT One 共通のユーザー設定（CSV 出力、時系列、ロギング、クラウド）
    /// </summary>
    [DataContract]
    [KnownType(typeof(GennectOneCommonUserSetting))]
    public class GennectOneCommonUserSetting : GennectOneCommonAppSettingBase
    {
        /// <summary>
        /// ロギングの CSV 形式
        /// </summary>
        public enum CsvType
        {
            /// <summary> 共通ヘッダ付き </summary>
            TypeA,
            /// <summary> 標準 </summary>
            TypeB
        }

        /// <summary>
        /// ロギング時のチャンネルの並び
        /// </summary>
        public enum InstrumentOrderType
        {
            /// <summary> 既定の並び </summary>
            DefaultOrder,
            /// <summary> 登録順 </summary>
            RegistrationOrder
        }

        /// <summary>
        /// 共通設定
        /// </summary>
        [DataContract]
        public class CommonSetting
        {
            /// <summary> CSV の区切り文字 </summary>
            [DataMember(Order = 0)]
            public string CsvSeparator { get; set; } = ",";

            /// <summary> CSV の小数点 </summary>
            [DataMember(Order = 1)]
            public string CsvDecimal { get; set; } = ".";

            /// <summary> CSV のチャンネル名の種類 </summary>
            [DataMember(Order = 2)]
            public int CsvChName { get; set; }
        }

        /// <summary>
        /// 時系列ビューアの設定
        /// </summary>
        [DataContract]
        public class TimeSeriesSetting
        {
            [DataMember(Order = 0)]
            public int CsvTimeAxisMode { get; set; }

            [DataMember(Order = 1)]
            public int CsvRalativeTimeMode { get; set; }

            [DataMember(Order = 2)]
            public int CsvRelativeZeroPos { get; set; }

            [DataMember(Order = 3)]
            public int CsvDataThining { get; set; }

            [DataMember(Order = 4)]
            public int CsvDataCompletion { get; set; }

            /// <summary>
            /// Defaults to 3 digits after the decimal point when the file does not set it. The
            /// logging section keeps its own separate value with the same default.
            /// </summary>
            [DataMember(Order = 5)]
            public int CsvDecimalPointNumber { get; set; } = 3;

            [DataMember(Order = 6)]
            public bool LoggingUseLatestDisplayColor { get; set; }

            [DataMember(Order = 7)]
            public bool LoggingUseLatestResolution { get; set; }

            [DataMember(Order = 8)]
            public bool LoggingUseLatestUnitPrefix { get; set; }
        }

        /// <summary>
        /// ロギングの設定
        /// </summary>
        [DataContract]
        public class LoggingSetting
        {
            [DataMember(Order = 0)]
            public CsvType CsvFormat { get; set; } = CsvType.TypeA;

            [DataMember(Order = 1)]
            public int CsvDecimalPointNumber { get; set; } = 3;

            [DataMember(Order = 2)]
            public InstrumentOrderType InstrumentOrder { get; set; } = InstrumentOrderType.DefaultOrder;

            /// <summary> 測定器検索後のダッシュボードの動作 </summary>
            [DataMember(Order = 3)]
            public int InstrumentSearchDashboardAction { get; set; }

            /// <summary> ロギング停止時の測定器の動作（0: 何もしない） </summary>
            [DataMember(Order = 4)]
            public int InstrumentStopAction { get; set; }
        }

        /// <summary>
        /// クラウドの設定（サインインしたユーザー）
        /// </summary>
        [DataContract]
        public class CloudSetting
        {
            /// <summary>
            /// サインインしたユーザー
            /// </summary>
            [DataContract]
            public class UserInfo
            {
                [DataMember(Order = 0)]
                public string UserId { get; set; } = string.Empty;

                [DataMember(Order = 1)]
                public string UserName { get; set; } = string.Empty;

                [DataMember(Order = 2)]
                public string Email { get; set; } = string.Empty;

                [DataMember(Order = 3)]
                public string UserIcon { get; set; } = string.Empty;
            }

            /// <summary>
            /// 体験版のユーザー
            /// </summary>
            [DataContract]
            public class TrialUserInfo
            {
                [DataMember(Order = 0)]
                public string AccountId { get; set; } = string.Empty;

                [DataMember(Order = 1)]
                public string UserName { get; set; } = string.Empty;

                [DataMember(Order = 2)]
                public string UserIcon { get; set; } = string.Empty;
            }

            /// <summary>
            /// Starts as an empty list so callers can add users without a null check. TrialUsers
            /// below follows the same rule.
            /// </summary>
            [DataMember(Order = 0)]
            public List<UserInfo> Users { get; set; } = new List<UserInfo>();

            [DataMember(Order = 1)]
            public List<TrialUserInfo> TrialUsers { get; set; } = new List<TrialUserInfo>();
        }

        /// <summary>
        /// Replaced on every LoadSetting call with the loaded or default object. Nothing else in
        /// this class assigns it.
        /// </summary>
        private static GennectOneCommonUserSetting instance;

        [DataMember(Order = 0)]
        public CommonSetting Common { get; set; } = new CommonSetting();

        [DataMember(Order = 1)]
        public TimeSeriesSetting TimeSeries { get; set; } = new TimeSeriesSetting();

        [DataMember(Order = 2)]
        public LoggingSetting Logging { get; set; } = new LoggingSetting();

        [DataMember(Order = 3)]
        public CloudSetting Cloud { get; set; } = new CloudSetting();

        /// <summary>
        /// Private, so code outside this class obtains settings through LoadSetting. It passes its
        /// own type to the base, the same type OnDeserializing later passes to Initialize.
        /// </summary>
        private GennectOneCommonUserSetting() : base(typeof(GennectOneCommonUserSetting))
        {
        }

        /// <summary>
        /// 設定を読み込みます。ファイルが無い・読めない場合は既定値です。
        /// </summary>
        public static GennectOneCommonUserSetting LoadSetting()
        {
            // The temporary instance is needed only because Load is an instance method that reads
            // from that instance's FullPath. The as cast yields null when Load returns null.
            instance = new GennectOneCommonUserSetting().Load() as GennectOneCommonUserSetting;
            if (instance == null)
            {
                // A missing or unreadable file ends here, giving an object with every section at
                // its defaults, for example CSV separator "," and decimal ".".
                instance = new GennectOneCommonUserSetting();
            }
            return instance;
        }

        public override void SaveSetting()
        {
            try
            {
                // Any exception is caught and discarded, so the caller gets no indication whether
                // the file was written.
                JsonSerializer.SerializeToFile<GennectOneCommonUserSetting>(this.FullPath, this, Encoding.UTF8);
            }
            catch
            {
            }
        }

        protected override GennectOneCommonAppSettingBase Load()
        {
            try
            {
                // A missing file returns null rather than throwing, which LoadSetting turns into
                // defaults.
                if (!File.Exists(this.FullPath))
                {
                    return null;
                }
                return JsonSerializer.DeserializeFromFile<GennectOneCommonUserSetting>(this.FullPath, Encoding.UTF8);
            }
            catch
            {
                // Corrupt or unreadable content is treated the same as a missing file.
                return null;
            }
        }

        [OnDeserializing()]
        private void OnDeserializing(StreamingContext context)
        {
            // Runs before the stored members are applied. Deserialization need not run the
            // constructor, so the base is set up here with the same type the constructor passes.
            this.Initialize(typeof(GennectOneCommonUserSetting));
            // Each section starts from fresh defaults, so a section missing from the file is left
            // at its defaults instead of null.
            this.Common = new CommonSetting();
            this.TimeSeries = new TimeSeriesSetting();
            this.Logging = new LoggingSetting();
            this.Cloud = new CloudSetting();
        }
    }
}
