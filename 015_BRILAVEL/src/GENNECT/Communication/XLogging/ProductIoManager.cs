/*
 * Holds the logging settings and the list of instruments as one data-contract object, so it can be
 * saved to and read back from a named temporary file through CommonUtility. LoggingConfiguration
 * carries intervals, timeouts, total duration, optional file splitting, the output directory,
 * value-conversion tables and nested auto-generation settings. ProductInfo carries each
 * instrument's identity, LAN connection, channel map and its own timing values, and
 * CommonConfiguration repackages those values as a string-keyed dictionary.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.Communication.XLogging
{
    /// <summary>
    /// ロギング設定と機器情報(ビューアとダッシュボードの間で一時ファイルで受け渡す)
    /// </summary>
    [DataContract]
    public class ProductIoManager
    {
        /// <summary>
        /// ロギング設定
        /// </summary>
        [DataMember]
        public LoggingConfiguration LoggingConfig { get; set; }

        /// <summary>
        /// 機器情報
        /// </summary>
        [DataMember]
        public List<ProductInfo> ProductInfoList { get; set; }

        public ProductIoManager(LoggingConfiguration loggingConfig, List<ProductInfo> productInfoList)
        {
            this.LoggingConfig = loggingConfig;
            // A null list is replaced by an empty list here, so ProductInfoList is never null
            // right after construction. A null LoggingConfig is kept as given.
            this.ProductInfoList = productInfoList ?? new List<ProductInfo>();
        }

        /// <summary>
        /// 名前付きの一時ファイル(CommonUtility.SaveToTmpで保存したもの)から読み込む。無い・読めない場合はnull
        /// </summary>
        public static ProductIoManager LoadFromTmp(string name)
        {
            // The type argument decides which contract the stored file has to match. A missing or
            // unreadable file comes back as null.
            return CommonUtility.LoadFromTmp<ProductIoManager>(name);
        }

        /// <summary>
        /// ロギング設定
        /// </summary>
        [DataContract]
        public class LoggingConfiguration
        {
            /// <summary>
            /// 開始・終了の方法
            /// </summary>
            public enum StartStopOperation
            {
                /// <summary>
                /// None is the zero value, so a StartStopOperation field that was never assigned
                /// reads as None.
                /// </summary>
                None = 0,
                Automatic,
                Time,
                Datum,
            }

            /// <summary>
            /// 基準時刻の変更
            /// </summary>
            public enum ChangeReferenceTime
            {
                /// <summary>
                /// Normal is the zero value and is therefore the default for ChangeRefTime.
                /// </summary>
                Normal = 0,
                Time,
            }

            /// <summary>
            /// The interval and timeout values are in milliseconds, and nothing in this class
            /// checks their range.
            /// </summary>
            [DataMember]
            public int IntervalMs { get; set; }

            [DataMember]
            public int IntervalMonitorMs { get; set; }

            [DataMember]
            public int TimeoutConnectMs { get; set; }

            [DataMember]
            public int TimeoutReceiveMs { get; set; }

            [DataMember]
            public TimeSpan Duration { get; set; }

            /// <summary>
            /// Controls whether output is split into files at the SpanDivision interval.
            /// </summary>
            [DataMember]
            public bool IsDivision { get; set; }

            [DataMember]
            public Division SpanDivision { get; set; }

            [DataMember]
            public string LoggingDir { get; set; }

            /// <summary>
            /// 特殊値(OVER等)→数値文字列
            /// </summary>
            [DataMember]
            public Dictionary<string, string> SpecialValueConvertTable { get; set; }

            /// <summary>
            /// "Model#Serial"→(チャンネル→ID)
            /// </summary>
            [DataMember]
            public Dictionary<string, Dictionary<string, string>> ChannelToIdConvertTable { get; set; }

            [DataMember]
            public AutoGenerateCsv AutoGenerateCsvSetting { get; set; }

            [DataMember]
            public AutoGenerateReport AutoGenerateReportSetting { get; set; }

            [DataMember]
            public AutoGenerateReportWeekly AutoGenerateReportWeeklySetting { get; set; }

            [DataMember]
            public AutoGenerateReportMonthly AutoGenerateReportMonthlySetting { get; set; }

            [DataMember]
            public LoggingConfigExt LoggingConfigExtSetting { get; set; }

            [DataMember]
            public int ReportAfterOutput { get; set; }

            /// <summary>
            /// This setting reuses the AutoGenerateCsv type, so graph-item CSV output has the same
            /// shape as AutoGenerateCsvSetting but is stored as a separate value.
            /// </summary>
            [DataMember]
            public AutoGenerateCsv GraphItemCsvSetting { get; set; }

            /// <summary>
            /// ファイル分割の間隔
            /// </summary>
            [DataContract]
            public class Division
            {
                [DataMember]
                public int Day { get; set; }

                [DataMember]
                public int Hour { get; set; }

                [DataMember]
                public int Minute { get; set; }

                /// <summary>
                /// The three parts are stored unchanged and not normalised, so passing (0, 90, 0)
                /// leaves Hour at 90.
                /// </summary>
                public Division(int day, int hour, int minute)
                {
                    this.Day = day;
                    this.Hour = hour;
                    this.Minute = minute;
                }
            }

            /// <summary>
            /// 開始・終了・基準時刻の拡張設定
            /// </summary>
            [DataContract]
            public class LoggingConfigExt
            {
                /// <summary>
                /// Start and end are set independently, each by its own StartStopOperation value.
                /// </summary>
                [DataMember]
                public StartStopOperation SpecifyingStart { get; set; }

                [DataMember]
                public StartStopOperation SpecifyingEnd { get; set; }

                [DataMember]
                public ChangeReferenceTime ChangeRefTime { get; set; }

                /// <summary>
                /// DateTime fields that were never assigned stay at DateTime.MinValue.
                /// </summary>
                [DataMember]
                public DateTime StartTime { get; set; }

                [DataMember]
                public DateTime EndTime { get; set; }

                [DataMember]
                public DateTime RefTime { get; set; }
            }
        }

        /// <summary>
        /// 機器情報
        /// </summary>
        [DataContract]
        public class ProductInfo
        {
            [DataMember]
            public string Company { get; set; }

            [DataMember]
            public string Model { get; set; }

            [DataMember]
            public string Serial { get; set; }

            [DataMember]
            public string Version { get; set; }

            [DataMember]
            public ConnectionLan Connection { get; set; }

            /// <summary>
            /// チャンネルID→名前
            /// </summary>
            [DataMember]
            public Dictionary<string, string> Channels { get; set; }

            /// <summary>
            /// These per-instrument values are separate from the ones in LoggingConfiguration, and
            /// nothing here copies one to the other.
            /// </summary>
            [DataMember]
            public int IntervalMs { get; set; }

            [DataMember]
            public int IntervalMonitorMs { get; set; }

            [DataMember]
            public TimeSpan Duration { get; set; }

            /// <summary>
            /// ProductList.AddProductに渡す機器共通設定
            /// </summary>
            public Dictionary<string, object> CommonConfiguration
            {
                get
                {
                    // A new dictionary is built on every read, so editing the result does not
                    // change this object. The "channels" entry, however, refers to the same
                    // Channels dictionary instance. The key strings have to match the ones the
                    // consumer looks up.
                    return new Dictionary<string, object>()
                    {
                        { "channels", Channels },
                        { "intervalMs", IntervalMs },
                        { "intervalMonitorMs", IntervalMonitorMs },
                        { "duration", Duration },
                    };
                }
            }

            /// <summary>
            /// Every argument is stored as given, including a null channels dictionary.
            /// </summary>
            public ProductInfo(string company, string model, string serial, string version, ConnectionLan connection,
                Dictionary<string, string> channels, int intervalMs, int intervalMonitorMs, TimeSpan duration)
            {
                this.Company = company;
                this.Model = model;
                this.Serial = serial;
                this.Version = version;
                this.Connection = connection;
                this.Channels = channels;
                this.IntervalMs = intervalMs;
                this.IntervalMonitorMs = intervalMonitorMs;
                this.Duration = duration;
            }
        }
    }
}
