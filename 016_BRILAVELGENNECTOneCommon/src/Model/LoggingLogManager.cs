/*
 * Keeps a usage log in a JSON file in the shared settings folder. The constructor starts a fresh
 * log stamped with the application version, and Load swaps in the file's log when one can be read.
 * SaveOperation replaces the operation summary and writes the whole log back. Call Load before
 * SaveOperation, or the file is overwritten from the fresh log built here.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// ロギングの利用ログ（操作の回数など）を設定フォルダの JSON ファイルに読み書きします。
    /// </summary>
    public class LoggingLogManager
    {
        /// <summary> ファイル名 </summary>
        public const string LogFileName = "JsonLoggingLog.json";

        private readonly string appVersion;

        public LoggingLogManager(string appVersion)
        {
            this.appVersion = appVersion;
            this._Log = new Log(appVersion);
            // Looking up the settings folder also creates it when it is absent.
            this.FullPath = Path.Combine(GennectOneCommonAppSettingBase.GetSettingDir(), LogFileName);
        }

        /// <summary> ログ </summary>
        public Log _Log { get; private set; }

        /// <summary> ファイルのパス </summary>
        public string FullPath { get; set; }

        /// <summary>
        /// ファイルから読み込みます。無い・読めない場合は今のログのままです。
        /// </summary>
        public void Load()
        {
            try
            {
                if (!File.Exists(this.FullPath))
                {
                    return;
                }
                // Read failures and a null result both keep the current log, so Load never leaves
                // _Log null.
                var log = JsonSerializer.DeserializeFromFile<Log>(this.FullPath, Encoding.UTF8);
                if (log != null)
                {
                    this._Log = log;
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// 操作の回数（種別 → 回数）をログに入れて保存します。
        /// </summary>
        public void SaveOperation(Dictionary<string, long> operations)
        {
            if (this._Log == null)
            {
                this._Log = new Log(this.appVersion);
            }
            // The summary is replaced, not merged, so earlier counts are dropped. Each count is
            // stored as its decimal string, so 42 becomes "42", and a null dictionary throws here.
            this._Log.LogOperationSummary = operations
                .Select(kv => new Log.LogOperation { Type = kv.Key, Count = kv.Value.ToString() })
                .ToList();
            // Unlike Load, write errors are not caught and reach the caller.
            JsonSerializer.SerializeToFile<Log>(this.FullPath, this._Log, Encoding.UTF8);
        }
    }
}
