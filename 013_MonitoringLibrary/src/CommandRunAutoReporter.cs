using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.XLogging;
using BRILAVEL.GENNECT.One.Common.Utilities;
using MonitoringLibrary.XController;
using System;
using System.Collections.Generic;
using System.IO;
using System.Diagnostics;
using BRILAVEL.GENNECT.One.Common.Model;
using System.Threading;

namespace MonitoringLibrary
{
    /// <summary>
    /// Command to execute AutoReporter.exe
    /// </summary>
    class CommandRunAutoReporter
        : CommandCommon, ICommand
    {
        /// <summary>
        /// Set by Execute before SetReportUUIDFolder runs, because that method uses it as the
        /// fallback report folder.
        /// </summary>
        private string gennectRootDir;

        /// <summary>
        /// Initializes a new instance of the <see cref="CommandRunAutoReporter" /> class.
        /// </summary>
        /// <param name="viewController">
        /// The view controller.
        /// </param>
        public CommandRunAutoReporter(MainViewController viewController)
            : base(viewController)
        {
        }


        /// <summary>
        /// Executes the specified parameter.
        /// </summary>
        /// <param name="parameter">
        /// The parameter.
        /// { "ProductIoManager" , productIoManager },
        /// </param>
        /// <param name="completion">
        /// The completion.
        /// </param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            Dictionary<string, object> commandLineArg = new Dictionary<string, object>();

            ProductIoManager productIoManager = parameter["ProductIoManager"] as ProductIoManager;

            //Working Directory
            commandLineArg["GennectRootDir"] = gennectRootDir = parameter["GennectRootDir"] as string;

            //LoggingSettingTmp
            var loggingSettingTmpName = GetLoggingSettingMmf(productIoManager);
            commandLineArg["GennectLoggingSettingTmp"] = string.Format("{0}", loggingSettingTmpName);

            //CSV Header MMM
            var loggingCSVHeader = GetLoggingCSVMmf(parameter["GENNECTHEADERMMF"] as List<CommonHeader>);

            // The header key is left out completely when saving the headers failed.
            if(!string.IsNullOrEmpty(loggingCSVHeader))
            {
                commandLineArg["GENNECTHEADERMMF"] = string.Format("{0}", loggingCSVHeader);
            }

            if(parameter.ContainsKey("GennectLoggingDir"))
            {
                commandLineArg["GennectLoggingDir"] = parameter["GennectLoggingDir"] as string;
            }
            commandLineArg["GennectCalcGuid"] = parameter["GennectCalcGuid"] as string;
            commandLineArg["GennectGuid"] = parameter["GennectGuid"] as string;
            commandLineArg["UiLanguage"] = parameter["UiLanguage"] as string;

            var procInfo = new ProcessStartInfo();

            // Counts enabled features before launching, so they are counted even if the launch
            // fails.
            UpdateDashboardOperation(productIoManager);
            
            try
            {
                // GennectGuid is parsed as the host process id; a non-numeric value throws and is
                // swallowed, and then nothing is launched.
                int processId = int.Parse(parameter["GennectGuid"] as string);
                procInfo.FileName = GetExecutablePath(processId);
                procInfo.Arguments = CommonUtility.MakeCommandLineArguments(GetCommandLineArgs(commandLineArg));
                procInfo.WindowStyle = ProcessWindowStyle.Hidden;

                if (parameter.ContainsKey("GennectLoggingDir"))
                {
                    // Creates or opens a named manual-reset event whose name is the logging dir
                    // before starting the process, so a signal from AutoReporter is not missed.
                    // The wait gives up after 10 seconds. The handle is never disposed.
                    var resetEvent = new EventWaitHandle(false, EventResetMode.ManualReset, parameter["GennectLoggingDir"] as string);
                    Process.Start(procInfo);
                    resetEvent.WaitOne(10000);
                }
                else
                {
                    Process.Start(procInfo);
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Get command line args
        /// </summary>
        /// <param name="args">Args</param>
        /// <returns></returns>
        protected List<string> GetCommandLineArgs(Dictionary<string, object> args)
        {
            var lstCommandLineArgs = new List<string>();
            foreach (var arg in args)
            {
                // Each argument becomes "Key::Value"; a null value gives "Key::".
                lstCommandLineArgs.Add(string.Format("{0}::{1}", arg.Key, arg.Value));
            }

            return lstCommandLineArgs;
        }

        /// <summary>
        /// Get logging setting MMF
        /// </summary>
        /// <returns>Logging setting MMF</returns>
        private string GetLoggingSettingMmf(ProductIoManager productIoManager)
        {
            string loggingSettingTmp = Guid.NewGuid().ToString();
            try
            {
                // Keeps the original target folders, so the uuid subfolders added below go only
                // into the saved copy and not into the live settings.
                var reportOutputSetting = productIoManager.LoggingConfig.AutoGenerateReportSetting.TargetDir;
                var reportOutputWeeklySetting = productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.TargetDir;
                var reportOutputMonthlySetting = productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.TargetDir;

                SetReportUUIDFolder(productIoManager.LoggingConfig.AutoGenerateReportSetting);
                SetReportUUIDFolder(productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting);
                SetReportUUIDFolder(productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting);

                // When saving or any step before the restore throws, the restore lines are skipped
                // and the live settings keep the uuid-suffixed folders.
                CommonUtility.SaveToTmp<ProductIoManager>(loggingSettingTmp, productIoManager);

                productIoManager.LoggingConfig.AutoGenerateReportSetting.TargetDir = reportOutputSetting;
                productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.TargetDir = reportOutputWeeklySetting;
                productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.TargetDir = reportOutputMonthlySetting;
            }
            catch (Exception)
            {
                return string.Empty;
            }

            return loggingSettingTmp;
        }

        /// <summary>
        /// Set report UUID folder
        /// </summary>
        /// <param name="autoGenerateReport">The auto generate report</param>
        private void SetReportUUIDFolder(AutoGenerateReport autoGenerateReport)
        {
            // Only enabled settings with a Custom location get a unique subfolder, for example
            // D:\Reports\<new guid>; an empty target falls back to the root dir.
            if (autoGenerateReport.IsEnabled && autoGenerateReport.TargetType == AutoGenerateBase.OutputLocationType.Custom)
            {
                if(string.IsNullOrEmpty(autoGenerateReport.TargetDir))
                {
                    autoGenerateReport.TargetDir = gennectRootDir;
                }
                autoGenerateReport.TargetDir = Path.Combine(autoGenerateReport.TargetDir, Guid.NewGuid().ToString());

                try
                {
                    // A failed folder creation is ignored, and the changed path is still written
                    // into the saved settings.
                    Directory.CreateDirectory(autoGenerateReport.TargetDir);
                }
                catch (Exception)
                {
                }
            }
        }

        /// <summary>
        /// Gets the logging CSV MMF
        /// </summary>
        /// <returns></returns>
        private string GetLoggingCSVMmf(List<CommonHeader> commonHeaders)
        {
            // A new guid names the temporary store for each call.
            string loggingCSVMMf = Guid.NewGuid().ToString();
            try
            {
                CommonUtility.SaveToTmp<List<CommonHeader>>(loggingCSVMMf, commonHeaders);
            }
            catch (Exception)
            {
                return string.Empty;
            }

            return loggingCSVMMf;
        }
        /// <summary>
        /// Gets the executable path.
        /// </summary>
        /// <returns>The original program execution path.</returns>
        private string GetExecutablePath(int process_id)
        {
            // Throws when no process has this id; AutoReporter is expected under the host
            // executable's folder, in AutoReporter\BRILAVEL.GENNECT.One.AutoReporter.exe.
            Process p = Process.GetProcessById(process_id);
            return Path.Combine(Path.GetDirectoryName(p.MainModule.FileName), "AutoReporter", "BRILAVEL.GENNECT.One.AutoReporter.exe");
        }

        /// <summary>
        /// Updates the dashboard operation counters of the enabled auto generation settings.
        /// </summary>
        private void UpdateDashboardOperation(ProductIoManager productIoManager)
        {
            try
            {
                if (productIoManager == null || productIoManager.LoggingConfig == null)
                {
                    return;
                }

                var confAutoCsv = productIoManager.LoggingConfig.AutoGenerateCsvSetting;
                // Only the daily report setting is counted; the weekly and monthly settings are
                // not counted.
                var confAutoReport = productIoManager.LoggingConfig.AutoGenerateReportSetting;

                //Auto CSV
                if (confAutoCsv != null && confAutoCsv.IsEnabled)
                {
                    AppGlobalVariable.UpdateDashboardOperation("function_auto_csv");
                }

                //Auto Report
                if (confAutoReport != null && confAutoReport.IsEnabled)
                {
                    AppGlobalVariable.UpdateDashboardOperation("function_auto_report_daily");
                }
            }
            catch
            {

            }
        }
    }
}
