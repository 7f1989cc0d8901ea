/*
 * Entry point of the time-series viewer: it parses the command line, sets the cultures and
 * restores saved operation counts, then branches on the command mode. Import mode checks the
 * target for a device BIN file, may ask whether to calculate, shows a channel-loading dialog,
 * loads the waveform and runs the main form. Viewer mode opens the folder named by the first
 * shared common header, and Logging mode connects through LoggingProc before loading. After the
 * main form closes, the common header is sent back and the operation counts are saved; early
 * returns skip that final save.
 */
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.XLogging;
using BRILAVEL.GENNECT.One.Common.Model;
using static BRILAVEL.GENNECT.One.Common.Model.Log;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Import.View;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Setting;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries
{
    static class Program
    {
        /// <summary>
        /// アプリケーションのメイン エントリ ポイントです。
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            DebugPrint.Start("Main");

            try
            {
                // Arguments are parsed first, because every later step reads its settings from the
                // CommandArg singleton.
                CommandArg.GetInstance().SetCommands(args);

                // Formatting uses the invariant culture, so numbers and dates format and parse the
                // same way on every system, while the UI culture only selects the resource
                // language.
                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture; ;
                Thread.CurrentThread.CurrentUICulture = new CultureInfo(GetLocaleString(CommandArg.GetInstance().UiLanguage));

                InitializeOperationLog();
            }
            catch (Exception ex)
            {
                // A failure during setup shows the message and exits before any mode runs, so no
                // operation log is saved.
                MessageBox.Show(ex.Message);
                DebugPrint.Trace("error:{0}", ex.Message);
                return;
            }

            if (CommandArg.GetInstance().CommandMode == CommandMode.Import)
            {
                // PW8001.BINから作成した工程だった場合の読み込みファイル削除用となる。
                bool isChannelImport = false;
                string timeSeriesDataDir = string.Empty;

                // Options passed to FormMain; "IsPowerCalc" is added only when a single BIN file
                // was found, and it is forced to false for waveform-only imports.
                Dictionary<string, object> obj = new Dictionary<string, object>();

                CommonHeaderUpdate.GetInstance().SetCommonHeader(CommandArg.GetInstance().GennectHeaderMmf);
                CommonHeaderUpdate.GetInstance().InitializeIpcService(CommandArg.GetInstance().GennectGuid);

                var importViewModel = new ImportViewModel(CommandArg.GetInstance().GennectRootDir, CommandArg.GetInstance().GennectHeaderMmf);

                // 単一指定かどうか。
                bool isImportTargetSingle = (importViewModel.GennectImportTargets.Count == 1);
                // Only the first import target is searched; exactly one BIN file there marks the
                // device-file case.
                string[] devicebinfiles = Directory.GetFiles(importViewModel.GennectImportTargets[0], "*.BIN");
                bool isPW8001andBin = (devicebinfiles.Length == 1);

                bool isPowerCalc = false;

                if (isPW8001andBin)
                {
                    // Any read error inside IsPW8001BinSimple yields false, which sends the import
                    // to the plain FormLoadChannels dialog.
                    isPowerCalc = IsPW8001BinSimple(devicebinfiles[0]);
                    obj["IsPowerCalc"] = isPowerCalc;
                }

                string directImportPath = importViewModel.GennectImportTargets[0];

                bool isExistChannelsDat = File.Exists(directImportPath + "\\" + Constant.ChannelMetaFileName);
                // 0 means calculation only, 1 clears earlier import output and loads all channels,
                // and 2 means waveform only, which is the default.
                int powerCalcSelected = 2;
                bool isImportChannelWire = false;                // 結線情報生成。
                bool isAllChannelLoad = false;
                WireDataSetting.LoadSetting(Path.Combine(CommandArg.GetInstance().GennectRootDir,
                                    (CommonHeaderUpdate.GetInstance().CommonHeaders[0] as CommonHeaderBase).Folder,
                                    ConstantPower.Channel2WireFileName));
                // The selection dialog appears only for a single target whose BIN file reports the
                // simple mode; cancelling it ends the program.
                if (isImportTargetSingle && isPowerCalc != false)
                {
                    using (var frmPowerCalcSelect = new FormPowerCalcSelect(isExistChannelsDat))
                        if (frmPowerCalcSelect.ShowDialog() != DialogResult.OK)
                        {
                            return;
                        }
                        else
                        {
                            // Any SelectKind other than 0 or 1 is treated as 2.
                            if (frmPowerCalcSelect.SelectKind == 0)
                                powerCalcSelected = 0;
                            else if (frmPowerCalcSelect.SelectKind == 1)
                                powerCalcSelected = 1;
                            else
                                powerCalcSelected = 2;

                            if (frmPowerCalcSelect.DataChennelType == 1)
                            {
                                isImportChannelWire = true;
                            }
                        }
                }
                else
                {
                    powerCalcSelected = 2;      // 波形のみ。
                }

                if (powerCalcSelected == 2)
                {
                    obj["IsPowerCalc"] = false;
                }

                // With calculation only, the stored data is reopened as in Viewer mode but with
                // the options passed to FormMain, and the program ends here after saving the
                // operation log.
                if (powerCalcSelected == 0)
                {   // 計算のみ。
                    CommonHeaderUpdate.GetInstance().SetCommonHeader(CommandArg.GetInstance().GennectHeaderMmf);
                    // Re-reading the header can give an empty list; then there is nothing to open
                    // and the program exits.
                    if (CommonHeaderUpdate.GetInstance().CommonHeaders.Count == 0)
                    {
                        return;
                    }
                    CommonHeaderUpdate.GetInstance().InitializeIpcService(CommandArg.GetInstance().GennectGuid);

                    string timeSeriesDataDir2 = Path.Combine(CommandArg.GetInstance().GennectRootDir,
                        (CommonHeaderUpdate.GetInstance().CommonHeaders[0] as CommonHeaderBase).Folder);

                    if (!WaveViewerModel.GetInstance().LoadWave(timeSeriesDataDir2, null))
                    {
                        return;
                    }
                    Application.Run(new FormMain(obj));

                    CommonHeaderUpdate.GetInstance().SendCommonHeader(mode: CommandMode.Viewer);

                    {
                        SaveOperationLog();

                        DebugPrint.End("Main");
                        return;
                    }
                }
                else if (powerCalcSelected == 1)
                {
                    if (isExistChannelsDat)
                    {
                        DeletePW8001ImportFile(directImportPath);
                    }
                    // This tells the load dialog to take every channel, and later it also stops
                    // the header from being sent back in Import mode.
                    isAllChannelLoad = true;
                }

                // The dialog choice follows the BIN check, not the user's selection, so a
                // waveform-only choice on a simple BIN file still uses FormLoadChannels8001.
                if (isPowerCalc == false)
                {
                    using (var frmLoadChannels = new FormLoadChannels(CommandArg.GetInstance().GennectRootDir,
                        CommandArg.GetInstance().GennectHeaderMmf, isAllChannelLoad, directImportPath, isImportChannelWire))
                    {
                        frmLoadChannels.StartPosition = FormStartPosition.CenterScreen;
                        if (frmLoadChannels.ShowDialog() == DialogResult.OK)
                        {
                            isChannelImport = true;
                            timeSeriesDataDir = frmLoadChannels.TimeSeriesDataDir;

                            // The imported header replaces the shared one, so the later
                            // SendCommonHeader reports the new data.
                            CommonHeaderUpdate.GetInstance().SetCommonHeaderForImport(new System.Collections.Generic.List<CommonHeader> { frmLoadChannels.ImportedCommonHeader });
                        }
                    }
                }
                else
                {
                    using (var frmLoadChannels = new FormLoadChannels8001(CommandArg.GetInstance().GennectRootDir,
                        CommandArg.GetInstance().GennectHeaderMmf, isAllChannelLoad, directImportPath, isImportChannelWire))
                    {
                        frmLoadChannels.StartPosition = FormStartPosition.CenterScreen;
                        if (frmLoadChannels.ShowDialog() == DialogResult.OK)
                        {
                            isChannelImport = true;
                            timeSeriesDataDir = frmLoadChannels.TimeSeriesDataDir;

                            CommonHeaderUpdate.GetInstance().SetCommonHeaderForImport(new System.Collections.Generic.List<CommonHeader> { frmLoadChannels.ImportedCommonHeader });
                        }
                    }
                }

                // Without a confirmed import nothing is shown; for a BIN file, the files generated
                // for it are deleted before exit.
                if (isChannelImport)
                {
                    if (!WaveViewerModel.GetInstance().LoadWave(timeSeriesDataDir, null))
                    {
                        return;
                    }
                    Application.Run(new FormMain(obj));

                    if (isAllChannelLoad == false)
                    {
                        CommonHeaderUpdate.GetInstance().SendCommonHeader(mode: CommandMode.Import);     // SetCommonHeaderの後ならばアプリが更新出来る。
                    }
                }
                else
                {
                    if (isPW8001andBin)
                    {
                        DeletePW8001ImportFile(directImportPath);           // PW8001BINのバイナリの読み込みファイルを削除する。
                    }
                    return;
                }
            }
            else if (CommandArg.GetInstance().CommandMode == CommandMode.Viewer)
            {
                // Viewer mode needs at least one common header; the Folder of its first entry,
                // under the root directory, holds the data to display.
                CommonHeaderUpdate.GetInstance().SetCommonHeader(CommandArg.GetInstance().GennectHeaderMmf);
                if (CommonHeaderUpdate.GetInstance().CommonHeaders.Count == 0)
                {
                    return;
                }
                CommonHeaderUpdate.GetInstance().InitializeIpcService(CommandArg.GetInstance().GennectGuid);

                string timeSeriesDataDir = Path.Combine(CommandArg.GetInstance().GennectRootDir,
                    (CommonHeaderUpdate.GetInstance().CommonHeaders[0] as CommonHeaderBase).Folder);

                if (!WaveViewerModel.GetInstance().LoadWave(timeSeriesDataDir, null))
                {
                    return;
                }
                Application.Run(new FormMain());

                CommonHeaderUpdate.GetInstance().SendCommonHeader(mode: CommandMode.Viewer);     // SetCommonHeaderの後ならばアプリが更新出来る
            }
            else if (CommandArg.GetInstance().CommandMode == CommandMode.Logging)
            {
                CommandArg arg = CommandArg.GetInstance();
                CommonHeaderUpdate.GetInstance().SetCommonHeader(CommandArg.GetInstance().GennectHeaderMmf);

                LoggingProc proc = LoggingProc.GetInstance();
                // The logging settings carry the product list that is used both to start the
                // communication feature and to connect.
                var inf = ProductIoManager.LoadFromTmp(arg.GennectLoggingSettingMmf);
                proc.LoggingInformation = inf;
                proc.SetLatestChannel(CommandArg.GetInstance().GennectLatestChannelMmf);

                CommFeatureManager.Load()?.Start(CommFeatureType.Standard, inf.ProductInfoList.Select(p =>
                {
                    return new ModelSerialInfo(p.Model, p.Serial);
                }).ToList());
                // The finally block stops the communication feature on every exit, including a
                // failed connect or a failed wave load.
                try
                {
                    string message;
                    if (!proc.Connect(arg.GennectGuid, inf, out message))
                    {
                        return;
                    }
                    proc.SetCommonHeader(CommonHeaderUpdate.GetInstance().CommonHeaders);
                    // The data folder comes from the header that proc holds after SetCommonHeader.
                    if (!WaveViewerModel.GetInstance().LoadWave(Path.Combine(arg.GennectRootDir, (proc.CommonHeader as CommonHeaderBase).Folder), proc))
                    {
                        return;
                    }
                    Application.Run(new FormMain());
                }
                finally
                {
                    CommFeatureManager.Load()?.Stop(CommFeatureType.Standard);
                }
            }
            else
            {
                return;
            }
            // Reached only after a confirmed Import, a Viewer run or a Logging run has taken the
            // main form to completion.
            SaveOperationLog();

            DebugPrint.End("Main");
        }

        /// <summary>
        /// Removes the files and folders that an earlier import wrote into the import directory.
        /// File.Delete does not throw for a missing file, but Directory.Delete throws for a missing
        /// folder, so those two calls sit in a try whose errors are ignored.
        /// </summary>
        private static void DeletePW8001ImportFile(string directImportPath)
        {
            File.Delete(directImportPath + "\\" + Constant.ChannelMetaFileName);
            try
            {
                Directory.Delete(directImportPath + "\\" + Constant.ChannelDataRootFolderName, true);
                Directory.Delete(directImportPath + "\\" + Constant.ArbEventsFolderName, true);
            }
            catch { }
            File.Delete(directImportPath + "\\" + Constant.ChannelDataFileName);
            File.Delete(directImportPath + "\\" + Constant.ChannelsSummaryFileName);
            File.Delete(directImportPath + "\\" + Constant.LayoutMetaFileName);
            File.Delete(directImportPath + "\\" + Constant.ProductIoManagerFileName);
            File.Delete(directImportPath + "\\" + Constant.ChannelMetaFileNameDirectAllCh);
            File.Delete(directImportPath + "\\channels_all_data.crf");
            // The aggregate files are numbered 1 through 7, for example
            // channels_all_aggregate_1.crf.
            for (int i = 1; i <= 7; i++)
                File.Delete(directImportPath + "\\" + $"channels_all_aggregate_{i}.crf");
            File.Delete(directImportPath + "\\channnels_wire.dat");
        }

        /// <summary>
        /// BINファイルが変換された際に作成されるFILEHEADER情報のDMODが
        /// SIMPLEならばTrueを返します。
        /// </summary>
        /// <param name="filePath"></param>
        /// <returns></returns>
        private static bool IsPW8001BinSimple(string filePath)
        {
            // Returns true only if the model name in the header is one of the two accepted names
            // and a DMOD record with data equals SIMPLE. Any read or parse failure returns false.
            bool retIsSimple = false;
            try
            {
                BinaryReader br;
                br = new BinaryReader(new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read), Encoding.GetEncoding("shift_jis"));

                // The 96-byte file header holds the model name in bytes 40–47 and the block count,
                // as decimal text, in bytes 88–91; both are null-padded Shift-JIS.
                byte[] bytes = br.ReadBytes(96);
                string strMachineName = Encoding.GetEncoding("shift_jis").GetString(bytes, 40, 8).Trim("\0".ToCharArray());
                if (strMachineName == "PW8001" || strMachineName == "PW4001")
                {
                    int blockCount = Convert.ToInt32(Encoding.GetEncoding("shift_jis").GetString(bytes, 88, 4).Trim("\0".ToCharArray()));
                    // ブロック情報取得。各ブロック情報が無くなると、このデータ終わりとなる。
                    int comInfoWave = 0;
                    for (int i = 0; i < blockCount; i++)
                    {
                        // Each 48-byte block entry has a 16-byte name, then a 16-byte offset and a
                        // 16-byte size as hexadecimal text; for example, an offset field "1A0"
                        // gives 416.
                        bytes = br.ReadBytes(48);//ブロック情報

                        string readBlock = Encoding.GetEncoding("shift_jis").GetString(bytes, 0, 16).Trim("\0".ToCharArray());
                        int offsetBlock = Convert.ToInt32(Encoding.GetEncoding("shift_jis").GetString(bytes, 16, 16).Trim("\0".ToCharArray()), 16);
                        int sizeBlock = Convert.ToInt32(Encoding.GetEncoding("shift_jis").GetString(bytes, 32, 16).Trim("\0".ToCharArray()), 16);

                        if (readBlock == "COM_INFO_WAVE")
                            comInfoWave = offsetBlock;
                    }

                    // If no COM_INFO_WAVE entry was found, the offset stays 0 and reading restarts
                    // at the start of the file.
                    br.BaseStream.Seek(comInfoWave, SeekOrigin.Begin);

                    // The block's own 48-byte header gives, in bytes 32–47 as decimal text, how
                    // many typed records follow.
                    bytes = br.ReadBytes(48);//ブロック情報
                                             //ブロックデータ件数
                    int blockDataCount = Convert.ToInt32(Encoding.GetEncoding("shift_jis").GetString(bytes, 32, 16).Trim("\0".ToCharArray()));

                    // Each record is a 6-byte type tag, a 2-byte big-endian length and then that
                    // many data bytes.
                    for (int j = 0; j < blockDataCount; j++)
                    {
                        //ブロックデータの型判定を行う
                        byte[] judgBytes = br.ReadBytes(6);
                        string judgType = Encoding.GetEncoding("shift_jis").GetString(judgBytes, 0, 6).Trim("\0".ToCharArray());

                        byte[] JudgBytes1 = br.ReadBytes(2);
                        // Reversing the bytes converts the big-endian length for BitConverter on a
                        // little-endian host: bytes 00 06 become 06 00, which reads as 6.
                        Array.Reverse(JudgBytes1);
                        Int16 judgLen = BitConverter.ToInt16(JudgBytes1, 0);
                        bytes = br.ReadBytes(judgLen);
                        string judgData = Encoding.GetEncoding("shift_jis").GetString(bytes, 0, judgLen).Trim("\0".ToCharArray());

                        // The first DMOD record with data decides the result and ends the scan; a
                        // record with length 0 is passed over.
                        if (judgLen != 0 && judgType == "DMOD")
                        {
                            if (judgData == "SIMPLE")
                                retIsSimple = true;
                            else
                                retIsSimple = false;
                            break;
                        }
                    }
                }
            }
            catch
            {
            }
            return retIsSimple;
        }


        /// <summary>
        /// Maps a language code to a full culture name for CurrentUICulture, testing
        /// case-insensitively in a fixed order. Null, empty or unmatched input gives en-US; for
        /// example, "ja" gives ja-JP and "zh-Hans" gives zh-CN.
        /// </summary>
        private static string GetLocaleString(string isoNeutral)
        {
            if (String.IsNullOrEmpty(isoNeutral))
            {
                return "en-US";
            }

            if (isoNeutral.ToUpperInvariant().StartsWith("JA"))
            {
                return "ja-JP";
            }

            if (isoNeutral.ToUpperInvariant().Contains("HANS"))
            {
                return "zh-CN";
            }

            if (isoNeutral.ToUpperInvariant().Contains("HANT"))
            {
                return "zh-CN";
            }

            if (isoNeutral.ToUpperInvariant().StartsWith("IT"))
            {
                return "it-IT";
            }

            if (isoNeutral.ToUpperInvariant().StartsWith("ES"))
            {
                return "es-ES";
            }

            if (isoNeutral.ToUpperInvariant().StartsWith("FR"))
            {
                return "fr-FR";
            }

            if (isoNeutral.ToUpperInvariant().StartsWith("DE"))
            {
                return "de-DE";
            }

            if (isoNeutral.ToUpperInvariant().StartsWith("KO"))
            {
                return "ko-KR";
            }

            return "en-US";
        }
        /// <summary>
        /// Adds the counts from the saved operation summary into AppGlobalVariable's
        /// LoggingLogOperation, keyed by operation type; a saved Count of "3" for a type already
        /// holding 2 leaves 5. Entries whose Count is not a whole number are skipped, and any
        /// exception is ignored, so start-up continues.
        /// </summary>
        private static void InitializeOperationLog()
        {
            try
            {
                if (AppGlobalVariable.GetInstance() == null || AppGlobalVariable.GetInstance().LoggingLogManager == null)
                {
                    return;
                }

                AppGlobalVariable.GetInstance().LoggingLogManager.Load();

                if (AppGlobalVariable.GetInstance().LoggingLogManager._Log == null ||
                    AppGlobalVariable.GetInstance().LoggingLogManager._Log.LogOperationSummary == null ||
                    AppGlobalVariable.GetInstance().LoggingLogManager._Log.LogOperationSummary.Count == 0 ||
                    AppGlobalVariable.GetInstance().LoggingLogOperation == null)
                {
                    return;
                }

                foreach (LogOperation operation in AppGlobalVariable.GetInstance().LoggingLogManager._Log.LogOperationSummary)
                {
                    long count;
                    if (!long.TryParse(operation.Count, out count))
                    {
                        continue;
                    }

                    if (AppGlobalVariable.GetInstance().LoggingLogOperation.ContainsKey(operation.Type))
                    {
                        AppGlobalVariable.GetInstance().LoggingLogOperation[operation.Type] += count;
                    }
                    else
                    {
                        AppGlobalVariable.GetInstance().LoggingLogOperation[operation.Type] = count;
                    }
                }
            }
            catch
            {
                // 何もしない
            }
        }

        /// <summary>
        /// Writes the accumulated counts through LoggingLogManager, but only when at least one
        /// operation type has been recorded; errors are ignored.
        /// </summary>
        private static void SaveOperationLog()
        {
            try
            {
                if (AppGlobalVariable.GetInstance().LoggingLogManager != null &&
                    AppGlobalVariable.GetInstance().LoggingLogOperation != null &&
                    AppGlobalVariable.GetInstance().LoggingLogOperation.Count > 0)
                {
                    AppGlobalVariable.GetInstance().LoggingLogManager.SaveOperation(AppGlobalVariable.GetInstance().LoggingLogOperation);
                }
            }
            catch
            {
                // 何もしない
            }
        }
    }
}
