/*
 * Writes recorded logging data to CSV files for the host. One RunExport overload handles a single
 * header and one given file path; the other handles a list of headers and generates a file name
 * for each inside a folder. Each export follows the same chain: Utility.CreateAutoGenerateCsv
 * builds the output configuration, the channel metadata is loaded from the configuration's source
 * directory, and the user's CSV channel-name setting is applied. These are packed, with any host
 * progress entries, into a string-keyed dictionary that ChannelCSVOutput.CSVOutput consumes.
 * Results are 1 for success and 0 for failure, and errors are returned as PMessagePlugin objects.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.IO;

using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using PluginContract;

namespace PLoggingV2
{
    /// <summary>
    /// プラグインエクスポートメタデータビュー
    /// </summary>
    [InheritedExport(typeof(PluginContract.IPExport))]
    [ExportMetadata("Type", "export")]
    [ExportMetadata("Name", "logging_v2")]
    [ExportMetadata("Extensions", ".csv", IsMultiple = true)]
    [ExportMetadata("ExtensionsEx", "", IsMultiple = true)]
    public class PExportLoggingV2 : PluginContract.IPExport
    {
        /// <summary>
        /// 有効・無効
        /// </summary>
        private bool mValid = true;
        /// <summary>
        /// 有効・無効
        /// </summary>
        public bool Valid
        {
            get { return mValid; }
            set { mValid = value; }
        }

        /// <summary>
        /// Returns 0 with a message whenever CSVOutput fails or any step throws. _message stays
        /// null on success. It also stays null if the failure text is null or empty, so callers
        /// must check the return value, not just the message.
        /// </summary>
        public int RunExport(CommonHeader _common_header, string _target_file, PCommonOpt _common_opt, out PMessagePlugin _message)
        {
            const int PLUGIN_ERROR = 0;   // プラグイン内の処理が失敗したとき(戻り値)
            const int PLUGIN_OK = 1;    // プラグイン内の処理が成功したとき(戻り値)

            int ret = PLUGIN_ERROR;
            _message = null;
            string createMessage = string.Empty;

            /* ロギング データ出力 */
            try
            {
                /* 作成先フォルダのパスと作成csvファイル名1つしか指定されないので、Autoクラスを自前作成 */
                string csvName = System.IO.Path.GetFileName(_target_file);    // csvファイル名 (拡張子 ".csv" つき)
                string targetFilePath = _target_file;   // 作成先ファイルパス 
                // The file name is passed together with the full path. Utility strips ".csv" for
                // the name body and takes the directory from the path, so "C:\out\run.csv" gives
                // body "run" and target directory "C:\out".
                AutoGenerateCsv autoGenerateCsv = Utility.CreateAutoGenerateCsv(_common_header, csvName, targetFilePath);

                // LoggingDirs always holds exactly one entry, the header's Folder under the common
                // data directory, so index 0 is the data source.
                List<ChannelMetaData> channelList = ChannelStructure.LoadChannelStructure(autoGenerateCsv.LoggingDirs[0], CommandMode.None).ChannelMetaData;

                /* Commonの設定から値取得 */
                GennectOneCommonUserSetting setting = GennectOneCommonUserSetting.LoadSetting();
                // The stored integer is cast straight to the enum, so it must match one of
                // CsvChNameType's numeric values.
                autoGenerateCsv.CsvChName = (AutoGenerateCsv.CsvChNameType)setting.Common.CsvChName;

                /* Export Dictionary */
                var dict = new Dictionary<string, object>();
                // CSVOutput reads its inputs by these exact key strings, so renaming a key here
                // breaks the hand-off.
                dict["autoGenerateCsv"] = autoGenerateCsv;
                dict["commonHeader"] = _common_header;
                dict["channelList"] = channelList;

                // Copies only these six progress-related keys, and only when present. _common_opt
                // itself must not be null: a null option throws, and the catch below turns that
                // into a 0 result.
                if (_common_opt.Dict != null)
                {
                    if (_common_opt.Dict.ContainsKey("backgroundWorker")) dict["backgroundWorker"] = _common_opt.Dict["backgroundWorker"];
                    if (_common_opt.Dict.ContainsKey("status"))           dict["status"] = _common_opt.Dict["status"];
                    if (_common_opt.Dict.ContainsKey("completed"))        dict["completed"] = _common_opt.Dict["completed"];
                    if (_common_opt.Dict.ContainsKey("total"))            dict["total"] = _common_opt.Dict["total"];
                    if (_common_opt.Dict.ContainsKey("parsing"))          dict["parsing"] = _common_opt.Dict["parsing"];
                    if (_common_opt.Dict.ContainsKey("saving"))           dict["saving"] = _common_opt.Dict["saving"];
                }

                /* Export Channel Data */
                var channelCSVOutput = new ChannelCSVOutput();
                string outputMessage = null;
                // A null message from CSVOutput is replaced by an empty string. In that case the
                // method still returns 0 but creates no message.
                if (!channelCSVOutput.CSVOutput(dict, out outputMessage))
                {
                    createMessage = outputMessage ?? string.Empty;
                    return ret;
                }
            }
            catch (Exception e)
            {
                // Any exception from the steps above, such as settings or channel-structure
                // loading, becomes the user message instead of reaching the host.
                createMessage = e.Message;

                return ret;
            }
            finally
            {
                // Runs before either early return completes, so _message is already set when the
                // caller reads the 0 result.
                if (!string.IsNullOrEmpty(createMessage))
                {
                    _message = new PMessagePlugin(EPMessageType.User, "logging_v2", createMessage, new List<string>() { /* なし */ });
                }
            }

            /* 妥当に出来た。 */
            ret = PLUGIN_OK;

            /* 呼び出し先へ返却 */
            return ret;
        }

        /// <summary>
        /// Exports every header on its own, so one failure does not stop the rest. The method
        /// returns 1 if at least one file was written, and failure messages for the other headers
        /// are still returned alongside that 1.
        /// </summary>
        public int RunExport(List<CommonHeader> _list_common_header, string _target_folder, PCommonOpt _common_opt, out List<PMessagePlugin> _list_message)
        {
            const int PLUGIN_ERROR = 0;   // プラグイン内の処理が失敗したとき(戻り値)
            const int PLUGIN_OK = 1;    // プラグイン内の処理が成功したとき(戻り値)

            int ret = PLUGIN_ERROR;
            _list_message = new List<PMessagePlugin>();

            int current = 0;
            int successCount = 0;

            foreach (CommonHeader commonHeader in _list_common_header)
            {
                string message = string.Empty;

                try
                {
                    /* Prepare Common Info */
                    string timeString = CommonUtility.GetSimpleDateTimeString(DateTime.Now);
                    // Names each file timestamp_logging_N.csv, where N is the header's 1-based
                    // position in the list. For example, the third header becomes
                    // "<time>_logging_3.csv". The timestamp is read separately for each header, so
                    // it can differ between files.
                    string csvName = string.Format(@"{0}_{1}_{2}.csv", timeString, "logging", current + 1);
                    string targetFilePath = Path.Combine(_target_folder, csvName);

                    /* Prepare AutoGenerateCsv */
                    AutoGenerateCsv autoGenerateCsv = Utility.CreateAutoGenerateCsv(commonHeader, csvName, targetFilePath);

                    /* Channel Info */
                    List<ChannelMetaData> channelList = ChannelStructure.LoadChannelStructure(autoGenerateCsv.LoggingDirs[0], CommandMode.None).ChannelMetaData;

                    /* Commonの設定から値取得 */
                    GennectOneCommonUserSetting setting = GennectOneCommonUserSetting.LoadSetting();
                    autoGenerateCsv.CsvChName = (AutoGenerateCsv.CsvChNameType)setting.Common.CsvChName;

                    /* Export Dictionary */
                    var dict = new Dictionary<string, object>();
                    dict["autoGenerateCsv"] = autoGenerateCsv;
                    dict["commonHeader"] = commonHeader;
                    dict["channelList"] = channelList;

                    if (_common_opt.Dict != null)
                    {
                        if (_common_opt.Dict.ContainsKey("backgroundWorker")) dict["backgroundWorker"] = _common_opt.Dict["backgroundWorker"];
                        if (_common_opt.Dict.ContainsKey("status"))           dict["status"] = _common_opt.Dict["status"];
                        if (_common_opt.Dict.ContainsKey("completed"))        dict["completed"] = _common_opt.Dict["completed"];
                        if (_common_opt.Dict.ContainsKey("total"))            dict["total"] = _common_opt.Dict["total"];
                        if (_common_opt.Dict.ContainsKey("parsing"))          dict["parsing"] = _common_opt.Dict["parsing"];
                        if (_common_opt.Dict.ContainsKey("saving"))           dict["saving"] = _common_opt.Dict["saving"];
                    }

                    /* Export Channel Data */
                    var channelCSVOutput = new ChannelCSVOutput();
                    string createMessage = null;
                    // A false result skips successCount. The continue still passes through
                    // finally, so the message is recorded and current advances.
                    if (!channelCSVOutput.CSVOutput(dict, out createMessage))
                    {
                        message = createMessage ?? string.Empty;
                        continue;
                    }

                    successCount++;
                }
                catch (Exception e)
                {
                    message = e.Message;
                }
                finally
                {
                    if (!string.IsNullOrEmpty(message))
                    {
                        _list_message.Add(new PMessagePlugin(EPMessageType.User, "logging_v2", message, new List<string>() { /* なし */ }));
                    }

                    // Incremented for failed headers too, which keeps the number in each file name
                    // tied to the list position and not to the count of successes.
                    current++;
                }
            }

            // Also true for an empty input list. In that case the general failure message is the
            // only entry, and the method returns 0.
            if (successCount == 0)
            {
                _list_message.Add(new PMessagePlugin(EPMessageType.User, "logging_v2", "Failed to export data.", new List<string>() { /* なし */ }));
                return ret;
            }

            /* 妥当に出来た。 */
            ret = PLUGIN_OK;

            /* 呼び出し先へ返却 */
            return ret;
        }
    }
}
