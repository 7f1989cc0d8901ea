/*
 * Defines the serializable usage-log payload: app identity, app and OS information, connected
 * devices, data-acquisition counts and operation counts. LogContainer owns one Log, which is
 * serialized under "log". It can refresh the app UUID or the app information after construction.
 * Log's constructor fills the app UUID and app information and starts the device, data and
 * operation lists empty. Each DataMember has an explicit Order, which fixes the field order in the
 * output.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// ログ
    /// </summary>
    [DataContract]
    public class LogContainer
    {
        /// <summary>
        /// ログ
        /// </summary>
        [DataMember(Name = "log", Order = 0)]
        public Log Log { get; set; }

        /// <summary>
        /// The appVersion passed here ends up in Log.AppLog.Version.
        /// </summary>
        public LogContainer(string appVersion)
        {
            this.Log = new Log(appVersion);
        }
        /// <summary>
        /// アプリケーション起動UUIDを更新
        /// </summary>
        public void UpdateAppUuid()
        {
            // Returns silently when Log has been cleared, so calling it before a Log exists is
            // harmless.
            if (this.Log == null)
            {
                return;
            }
            //Wifiを操作する都合上アプリ起動タイミングではnullとなっているためアップデート機能を追加しタイミングを制御できるようにしている
            this.Log.AppUuid = GennectOneUtility.GetOsSerial();
        }


        /// <summary>
        /// Replaces the whole app-information block, which re-reads OS version, OS type and culture
        /// at call time along with the new version.
        /// </summary>
        public void UpdateLogApp(string appVersion)
        {
            if (this.Log == null)
            {
                return;
            }

            this.Log.AppLog = new Log.LogApp(appVersion);
        }

    }
    /// <summary>
    /// ログ
    /// </summary>
    [DataContract]
    public class Log
    {
        /// <summary>
        /// アプリケーション起動UUID
        /// </summary>
        [DataMember(Name = "app_uuid", Order = 0)]
        public string AppUuid { get; set; }

        /// <summary>
        /// アプリケーション情報
        /// </summary>
        [DataMember(Name = "app", Order = 1)]
        public LogApp AppLog { get; set; }

        /// <summary>
        /// 測定器情報
        /// </summary>
        [DataMember(Name = "devices", Order = 2)]
        public List<LogDevice> LogDevices { get; set; }

        /// <summary>
        /// データ取得情報
        /// </summary>
        [DataMember(Name = "data_summary", Order = 3)]
        public List<LogData> LogDataSummary { get; set; }

        /// <summary>
        /// 操作ログ
        /// </summary>
        [DataMember(Name = "operation_summary", Order = 4)]
        public List<LogOperation> LogOperationSummary { get; set; }


        /// <summary>
        /// Starts every list empty, never null, so callers can add entries without null checks.
        /// </summary>
        public Log(string appVersion)
        {
            this.AppUuid = BRILAVEL.GENNECT.One.Common.Utilities.GennectOneUtility.GetAppUuid();
            this.AppLog = new LogApp(appVersion);
            this.LogDevices = new List<LogDevice>();
            this.LogDataSummary = new List<LogData>();
            this.LogOperationSummary = new List<LogOperation>();
        }

        /// <summary>
        /// アプリケーション情報
        /// </summary>
        [DataContract]
        public class LogApp
        {
            /// <summary>
            /// OS
            /// </summary>
            [DataMember(Name = "os", Order = 0)]
            public string Os { get; set; }

            /// <summary>
            /// パッケージ
            /// </summary>
            [DataMember(Name = "packages", Order = 1)]
            public List<string> Packages { get; set; }

            /// <summary>
            /// OSコード
            /// </summary>
            [DataMember(Name = "code", Order = 2)]
            public string Code { get; set; }

            /// <summary>
            /// タイプ
            /// </summary>
            [DataMember(Name = "type", Order = 3)]
            public string Type { get; set; }

            /// <summary>
            /// 言語
            /// </summary>
            [DataMember(Name = "lang", Order = 4)]
            public string Lang { get; set; }

            /// <summary>
            /// バージョン
            /// </summary>
            [DataMember(Name = "version", Order = 5)]
            public string Version { get; set; }

            /// <summary>
            /// Type is always "pc". Packages starts empty. The other fields come from OS queries at
            /// construction time.
            /// </summary>
            public LogApp(string appVersion)
            {
                this.Os = BRILAVEL.GENNECT.One.Common.Utilities.GennectOneUtility.GetOsVersion();
                this.Packages = new List<string>();
                this.Code = BRILAVEL.GENNECT.One.Common.Utilities.GennectOneUtility.GetOsType();
                this.Type = "pc";
                this.Lang = BRILAVEL.GENNECT.One.Common.Utilities.GennectOneUtility.GetOsCulture();
                this.Version = appVersion;
            }
        }

        /// <summary>
        /// 測定器情報
        ///  起動時点の接続デバイスで結合してその値を送信する。
        ///  ひとつ送信する度に起動時のカウント数を-1していく
        /// </summary>
        [DataContract]
        public class LogDevice
        {
            /// <summary>
            /// 機種名
            /// </summary>
            [DataMember(Name = "model", Order = 0)]
            public string Model { get; set; }

            /// <summary>
            /// 接続方式
            /// </summary>
            [DataMember(Name = "address", Order = 1)]
            public string Address { get; set; }

            /// <summary>
            /// 接続機器メーカー
            /// </summary>
            [DataMember(Name = "maker", Order = 2)]
            public string Maker { get; set; }

            /// <summary>
            /// 測定器名
            /// </summary>
            [DataMember(Name = "instrument", Order = 3)]
            public string Instrument { get; set; }

            /// <summary>
            /// 型式
            /// </summary>
            [DataMember(Name = "type", Order = 4)]
            public string Type { get; set; }

            /// <summary>
            /// シリアルNO
            /// </summary>
            [DataMember(Name = "serial", Order = 5)]
            public string Serial { get; set; }

            /// <summary>
            /// バージョンNO
            /// </summary>
            [DataMember(Name = "version", Order = 6)]
            public string Version { get; set; }

        }

        /// <summary>
        /// データ取得情報
        /// </summary>
        [DataContract]
        public class LogData
        {
            /// <summary>
            /// 処理件数
            /// </summary>
            [DataMember(Name = "count", Order = 0)]
            public string Count { get; set; }

            /// <summary>
            /// 処理種別
            /// </summary>
            [DataMember(Name = "type", Order = 1)]
            public string Type { get; set; }

        }

        /// <summary>
        /// 操作ログ
        /// </summary>
        [DataContract]
        public class LogOperation
        {
            /// <summary>
            /// 処理件数
            /// </summary>
            [DataMember(Name = "count", Order = 0)]
            public string Count { get; set; }

            /// <summary>
            /// 処理種別
            /// </summary>
            [DataMember(Name = "type", Order = 1)]
            public string Type { get; set; }

        }
    }




}
