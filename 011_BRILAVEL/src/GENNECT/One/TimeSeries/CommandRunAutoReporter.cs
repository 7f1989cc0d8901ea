/*
 * Starts a hidden helper reporting process and hands it its settings. Execute copies values from
 * the parameter dictionary and saves the logging configuration, and the CSV headers if supplied,
 * through CommonUtility.SaveToTmp under fresh GUID keys. It then turns everything into
 * "key::value" command-line arguments and starts the executable found next to the main module of
 * the process whose id is given. The started Process is written back into the caller's dictionary
 * under "proc_info". Execute sets gennectRootDir before GetLoggingSettingMmf runs, and
 * SetReportUUIDFolder reads that field, so this order must be kept.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.XLogging;
using Newtonsoft.Json;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using BRILAVEL.GENNECT.One.Common.Model;
using System.Threading;
using BRILAVEL.GENNECT.One.TimeSeries.Model;

namespace BRILAVEL.GENNECT.One.TimeSeries
{
    /// <summary>Automatic report run command class. </summary>
    public class CommandRunAutoReporter : CommandBase, ICommand
    {
        /// <summary>
        /// Fallback base folder for customized report output when a report's TargetDir is empty; it
        /// is assigned on each Execute call.
        /// </summary>
        string gennectRootDir;

        public CommandRunAutoReporter(WaveViewerViewModel viewController) : base(viewController) { }

        /// <summary>
        /// Start auto reporter.
        /// </summary>
        /// <param name="parameter">Command line arguments.</param>
        /// <param name="completion">UI callback method.</param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion = null)
        {
            Dictionary<string, object> execArgument = new Dictionary<string, object>();
            // These indexer lookups sit outside the try, so a missing key throws
            // KeyNotFoundException to the caller; a value of the wrong type becomes null through
            // "as".
            ProductIoManager productIoManager = parameter["ProductIoManager"] as ProductIoManager;

            // get GENNECT root dir path.
            execArgument["GennectRootDir"] = gennectRootDir = parameter["GennectRootDir"] as string;
            //  Pass guid of Logging setting.
            string loggingSettingMmF = GetLoggingSettingMmf(productIoManager);
            // If saving fails, GetLoggingSettingMmf returns an empty string, and this key is still
            // passed, with an empty value.
            execArgument["GennectLoggingSettingTmp"] = string.Format("{0}", loggingSettingMmF);

            // Pass guid of csv header info setting.
            if (parameter.ContainsKey("GENNECTHEADERMMF"))
            {
                string loggingCsvMmf = GetLoggingCSVMmf(parameter["GENNECTHEADERMMF"] as List<CommonHeader>);
                // Unlike the logging setting, the header key is left out entirely when saving
                // fails.
                if (!string.IsNullOrEmpty(loggingCsvMmf)) { execArgument["GENNECTHEADERMMF"] = string.Format("{0}", loggingCsvMmf); }
            }

            // Pass Logging data watch dir.
            if (parameter.ContainsKey("GennectLoggingDir"))
            {
                execArgument["GennectLoggingDir"] = parameter["GennectLoggingDir"] as string;
            }

            execArgument["GennectCalcGuid"] = parameter["GennectCalcGuid"] as string;
            execArgument["GennectGuid"] = parameter["GennectGuid"] as string;
            
            execArgument["UiLanguage"] = parameter["UiLanguage"] as string;

            ProcessStartInfo command_info = new System.Diagnostics.ProcessStartInfo();

            // Records which automatic functions are enabled before the launch; any error inside it
            // is swallowed there.
            UpdateLoggingOperation(productIoManager);
            try
            {
                // "GennectGuid" is parsed as a decimal process id, e.g. "4321"; a non-numeric
                // value throws here, the catch below absorbs it, and no process is started.
                int my_process_id = int.Parse(parameter["GennectGuid"] as string);

                // The tool is looked up in an AutoReporter folder next to the executable of that
                // process, for example <dir of main
                // exe>\AutoReporter\BRILAVEL.GENNECT.One.AutoReporter.exe.
                command_info.FileName = GetExecutablePath(my_process_id);
                // Each entry becomes one argument such as "UiLanguage::en".
                command_info.Arguments = CommonUtility.MakeCommandLineArguments(GetCommandLineArgs(execArgument));
                command_info.WindowStyle = ProcessWindowStyle.Hidden;
                // AutoReporterを終了も考慮してイベントを使用する。
                if (parameter.ContainsKey("GennectLoggingDir"))
                {
                    // A manual-reset event, initially unsignaled, named by the logging directory
                    // path, so any process opening the same name shares it.
                    EventWaitHandle ewh = new EventWaitHandle(false, EventResetMode.ManualReset, parameter["GennectLoggingDir"] as string);

                    parameter["proc_info"] = Process.Start(command_info);
                    // Blocks for at most 10000 ms until the named event is signaled; execution
                    // continues either way, because the result is ignored.
                    ewh.WaitOne(10000);
                }
                else { parameter["proc_info"] = Process.Start(command_info); }
            }
            catch (Exception)
            {
                // ProcessStartInfo申告でエラーの場合はここにくる
            }
        }

        /// <summary>
        /// Order follows the dictionary's enumeration; a null value formats as an empty string,
        /// giving "Key::".
        /// </summary>
        protected List<string> GetCommandLineArgs(Dictionary<string, object> args)
        {
            List<string> list = new List<string>();
            foreach (var kv in args)
            {
                list.Add(string.Format("{0}::{1}", kv.Key, kv.Value));
            }
            return list;
        }

        /// <summary>
        /// Create MMF for logging setting.
        /// </summary>
        /// <param name="productIoManager"></param>
        /// <returns></returns> 
        string GetLoggingSettingMmf(ProductIoManager productIoManager)
        {
            // This GUID is both the storage key for SaveToTmp and the value returned for the
            // command line.
            string guid = Guid.NewGuid().ToString();
            try
            {
                
                //レポート出力フォルダはGENNECT Oneから変更する。
                //ここで、他アプリからPCの影響のため設定を保持しておく。
                string nomal_report_target_dir = productIoManager.LoggingConfig.AutoGenerateReportSetting.TargetDir;
                // The original folders are kept so the in-memory configuration gets them back
                // after the redirected copy is saved.
                string weekly_report_target_dir = productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.TargetDir;
                string monthly_report_target_dir = productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.TargetDir;

                SetReportUUIDFolder(productIoManager.LoggingConfig.AutoGenerateReportSetting);
                SetReportUUIDFolder(productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting);
                SetReportUUIDFolder(productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting);

                // The saved settings contain the GUID subfolders set just above.
                CommonUtility.SaveToTmp(guid, productIoManager);

                // 他アプリからPCの影響のため設定を元に戻しておく。
                productIoManager.LoggingConfig.AutoGenerateReportSetting.TargetDir = nomal_report_target_dir;
                productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.TargetDir = weekly_report_target_dir;
                productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.TargetDir = monthly_report_target_dir;

            }
            catch (Exception)
            {
                return string.Empty;
            }

            return guid;
        }

        /// <summary>
        /// Changes only settings that are enabled and use the Customized location. For example,
        /// "D:\Reports" becomes "D:\Reports\&lt;new guid&gt;". Each call makes its own GUID, so the
        /// daily, weekly and monthly reports get separate folders. If folder creation fails, the
        /// error is ignored and the new path is kept.
        /// </summary>
        private void SetReportUUIDFolder(AutoGenerateReport autoGenerateReport)
        {
            //レポート出力フォルダはGENNECT Oneから変更する。
            if (autoGenerateReport.IsEnabled == true
                 && autoGenerateReport.TargetType == AutoGenerateReport.OutputLocationType.Customized)
            {
                if (string.IsNullOrEmpty(autoGenerateReport.TargetDir))
                {
                    autoGenerateReport.TargetDir = this.gennectRootDir;
                }
                //TargetDirに、UUID名のフォルダを作る。
                autoGenerateReport.TargetDir = 
                        Path.Combine(autoGenerateReport.TargetDir, Guid.NewGuid().ToString());

                try
                {
                    Directory.CreateDirectory(autoGenerateReport.TargetDir);
                }
                catch (Exception) { }  
            }
        }

        /// <summary>
        /// Create MMF for csv header info setting.
        /// </summary>
        /// <param name="commonHeaders"></param>
        /// <returns></returns>
        string GetLoggingCSVMmf(List<CommonHeader> commonHeaders)
        {
            // Same scheme as the logging setting: a new GUID is the key, and an empty string is
            // returned on any save error.
            string guid = Guid.NewGuid().ToString();
            try
            {
                CommonUtility.SaveToTmp(guid, commonHeaders);
            }
            catch (Exception)
            {
                return string.Empty;
            }
            return guid;
        }

        /// <summary>
        /// Process.GetProcessById throws ArgumentException for an id with no running process;
        /// Execute's catch absorbs it.
        /// </summary>
        private string GetExecutablePath(int process_id)
        {
            // myProcessのパスを元に
            return Path.Combine(Path.GetDirectoryName(Process.GetProcessById(process_id).MainModule.FileName), "AutoReporter", "BRILAVEL.GENNECT.One.AutoReporter.exe");
        }

        private void UpdateLoggingOperation(ProductIoManager productIoManager)
        {
            try {
                if (productIoManager == null ||
                    productIoManager.LoggingConfig == null) {
                    return;
                }

                // Only the CSV setting and the daily report setting are checked here; the weekly
                // and monthly settings record nothing.
                var csvSetting = productIoManager.LoggingConfig.AutoGenerateCsvSetting;
                var reportSetting = productIoManager.LoggingConfig.AutoGenerateReportSetting;

                if (csvSetting != null && csvSetting.IsEnabled) {
                    AppGlobalVariable.GetInstance().UpdateLoggingOperation("function_auto_csv");
                }

                if (reportSetting != null && reportSetting.IsEnabled) {
                    AppGlobalVariable.GetInstance().UpdateLoggingOperation("function_auto_report_daily");
                }
            }
            catch {

            }
        }
    }
}
