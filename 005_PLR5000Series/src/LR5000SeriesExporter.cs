/*
 * Converts time-series headers into CSV files for the LR5000Series plugin by sending each one
 * through the shared time-series import library. The single-header Export wraps the header in a
 * one-element list and saves it to a temporary store keyed by a fresh GUID.
 * ExportCSVOutputWithImport then writes the target file and reports success through its out flag.
 * The list overload builds one file path per header inside a folder and calls the single-header
 * Export for each, so both paths share the same temporary-store step.
 */
using System;
using System.Collections.Generic;
using System.IO;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using PluginContract;
using BRILAVEL.GENNECT.One.TimeSeries.Import;
using BRILAVEL.GENNECT.One.Common;

namespace PLR5000Series
{
    public class LR5000SeriesExporter
    {
        /// <summary>
        /// 単一CommonHeaderの出力
        /// </summary>
        /// <param name="saveFilePath"></param>
        /// <param name="commonHeader"></param>
        /// <param name="message"></param>
        /// <returns></returns>
        public bool Export(string saveFilePath, CommonHeader commonHeader, PCommonOpt commonOption, out PMessagePlugin message)
        {
            bool isFinished = false;
            message = new PMessagePlugin();

            //IMPORT共通DLLで処理できる形に変換する
            string program_files_directory = CommonHeaderUtility.GetProgramFilesCommonDir(CommonHeaderUtility.GetDataGroup("TimeSeries"), false);

            List<CommonHeader> activeCmH = new List<CommonHeader>
            {
                commonHeader
            };

            //一時ファイルとして保存する
            string sdirID = Guid.NewGuid().ToString();
            // The GUID string is both the temporary save key and the identifier handed to
            // ExportCSVOutputWithImport, so both calls must use the same sdirID.
            CommonUtility.SaveToTmp(sdirID, activeCmH);

            //一旦IMPORTして中間ファイルを作成
            new ExportCSVOutputWithImport(program_files_directory, sdirID, saveFilePath, commonHeader, commonOption.Dict, true, out isFinished);
            return isFinished;
        }

        /// <summary>
        /// Headerが複数ならば複数ファイルで連番で出力します。
        /// </summary>
        /// <param name="saveDir"></param>
        /// <param name="commonHeaders"></param>
        /// <param name="messages"></param>
        /// <returns></returns>
        public bool Export(string saveDir, List<CommonHeader> commonHeaders, PCommonOpt commonOption, ref List<PMessagePlugin> messages)
        {
            bool isFinished = false;

            messages = new List<PMessagePlugin>();

            // The time is read once before the loop, so every file from one call shares the same
            // timestamp prefix.
            DateTime loaded_date_time = DateTime.Now;

            for (int i = 0; i < commonHeaders.Count; i++)
            {
                CommonHeader target_data = commonHeaders[i];

                // Numbering starts at 1, so three headers give files ending in
                // _LR5000Series_1.csv, _2.csv and _3.csv.
                string file_name = string.Format("{0}_{1}_{2}.csv", CommonUtility.GetSimpleDateTimeString(loaded_date_time), "LR5000Series", i + 1);
                string file_path = (Path.Combine(saveDir, file_name));     //出力ファイル名

                //一つずつExportする
                if (Export(file_path, target_data, commonOption, out PMessagePlugin message))
                {
                    // The result becomes true once any single file succeeds; an empty header list
                    // returns false.
                    isFinished = true;
                }
            }

            return isFinished;
        }
    }
}
