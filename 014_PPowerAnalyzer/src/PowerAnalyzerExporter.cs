using System;
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Import;
using System.IO;
using BRILAVEL.GENNECT.One.Common.Utilities;
using PluginContract;

namespace PPowerAnalyzer
{
    /// <summary>
    /// 手動export用
    /// </summary>
    public class PowerAnalyzerExporter
    {
        /// <summary>
        /// 1ファイルのcommonHeaderを引数として出力
        /// </summary>
        /// <param name="saveFilePath">出力先ファイルパス</param>
        /// <param name="commonHeader">出力ファイルのcommonHeader</param>
        /// <param name="commonOption">出力設定</param>
        /// <param name="message">メッセージ</param>
        /// <returns>処理結果-true:成功/false:失敗</returns>
        public bool Export(string saveFilePath, CommonHeader commonHeader, PCommonOpt commonOption, out PMessagePlugin message)
        {
            // Set by the exporter through the out argument; a failed export
            // leaves it false.
            bool isFinished = false;
            message = new PMessagePlugin();

            // Export reads its shared resources from the TimeSeries data group folder under the
            // common program files directory.
            string folder = CommonHeaderUtility.GetProgramFilesCommonDir(CommonHeaderUtility.GetDataGroup("TimeSeries"));
            List<CommonHeader> commonHeaders = new List<CommonHeader>();
            commonHeaders.Add(commonHeader);

            // A new GUID names the temporary folder, so concurrent exports never share one.
            string tmpFoldername = Guid.NewGuid().ToString();
            CommonUtility.SaveToTmp(tmpFoldername, commonHeaders);

            // The constructor does the whole export; the final true and the out flag report
            // success back into isFinished.
            new ExportCSVOutputWithImport(folder, tmpFoldername, saveFilePath, commonHeader, commonOption.Dict, true, out isFinished);

            return isFinished;

        }

        /// <summary>
        /// 複数ファイルのcommonHeaderを引数として出力
        /// </summary>
        /// <param name="saveDir">出力先ディレクトリのパス</param>
        /// <param name="commonHeaders">出力ファイルのcommonHeaderリスト</param>
        /// <param name="commonOption">出力設定</param>
        /// <param name="messages">メッセージのリスト</param>
        /// <returns>処理結果-true:成功/false:失敗</returns>
        public bool Export(string saveDir, List<CommonHeader> commonHeaders, PCommonOpt commonOption, ref List<PMessagePlugin> messages)
        {
            // The batch counts as finished if at least one file exported; it is false only when
            // every export fails or the list is empty.
            bool isFinished = false;
            messages = new List<PMessagePlugin>();
            // One timestamp is taken for the whole batch, so files are named like
            // <time>_PowerAnalyzer_1.csv, <time>_PowerAnalyzer_2.csv and stay in order.
            DateTime dtNow = DateTime.Now;
            for (int i = 0; i < commonHeaders.Count; i++)
            {
                CommonHeader commonHeader = commonHeaders[i];
                string file = string.Format("{0}_{1}_{2}.csv", CommonUtility.GetSimpleDateTimeString(dtNow), "PowerAnalyzer", i + 1);
                string saveFilePath = Path.Combine(saveDir, file);
                // Per-file messages are not added to the messages list, which is always returned
                // empty.
                PMessagePlugin message;
                if (Export(saveFilePath, commonHeader, commonOption, out message))
                {
                    isFinished = true;
                }
            }
            return isFinished;
        }

    }
}
