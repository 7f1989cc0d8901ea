/*
 * Builds test data for the automatic report generator and runs it from a debug dialog. On Exec,
 * the ProductIoManager is loaded from the current channel root. With the reset box checked, the
 * reporter runs once against that live folder. Otherwise the channel root is copied once per
 * requested day into GUID-named subfolders of an output folder under GennectRootDir. Each copy's
 * channel metadata and alarm times are moved onto successive dates, and the reporter runs whenever
 * a daily, weekly or monthly period closes. The same ProductIoManager object sits in generateArgs
 * for every run, and the chosen report's LoggingDirs is filled and cleared around each Execute
 * call.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.XLogging;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using Newtonsoft.Json;

namespace BRILAVEL.GENNECT.One.TimeSeries.View {
    public partial class FormDebugAutoReporter : Form {

        public FormDebugAutoReporter() {
            InitializeComponent();
        }

        /// <summary>
        /// Sets the defaults: the first mode, a fresh GUID as the output folder name so each run
        /// writes to a new folder, and today's weekday.
        /// </summary>
        private void FormDebugAutoReporter_Load(object sender, System.EventArgs e) {
            this.cmbMode.SelectedIndex = 0;
            this.txtOutputFolder.Text = Guid.NewGuid().ToString();
            // The cast relies on the seven combo items following the DayOfWeek order, with Sunday
            // at index 0.
            this.cmbDayOfWeek.SelectedIndex = (int)DateTime.Now.DayOfWeek;
        }

        /// <summary>
        /// Deletes a tree recursively and returns true when the directory does not exist at all.
        /// Attributes are reset to Normal so read-only files can be deleted. A subdirectory that
        /// fails to delete leaves the directory non-empty, so the non-recursive Directory.Delete
        /// throws and the method returns false.
        /// </summary>
        private bool DeleteDirectory(string targetDirectoryPath) {
            if (!Directory.Exists(targetDirectoryPath)) {
                return true;
            }

            try {
                foreach (string f in Directory.GetFiles(targetDirectoryPath)) {
                    File.SetAttributes(f, FileAttributes.Normal);
                    File.Delete(f);
                }
                foreach (string d in Directory.GetDirectories(targetDirectoryPath)) {
                    this.DeleteDirectory(d);
                }

                Directory.Delete(targetDirectoryPath, false);
            }
            catch (Exception) {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Recreates copyPath as an empty folder and then copies files and subfolders into it
        /// recursively. Because the target was emptied first, File.Copy without overwrite does not
        /// collide with old files. Any exception, or a failed delete, returns false.
        /// </summary>
        private bool CopyDirectory(string sourcePath, string copyPath) {
            try {
                //コピー先のディレクトリを作り直す
                if (!this.DeleteDirectory(copyPath)) {
                    return false;
                }

                Directory.CreateDirectory(copyPath);

                //ファイルをコピー
                foreach (string f in Directory.GetFiles(sourcePath)) {
                    File.Copy(f, Path.Combine(copyPath, Path.GetFileName(f)));
                }

                //ディレクトリをコピー（再帰を使用）
                foreach (string d in Directory.GetDirectories(sourcePath)) {
                    this.CopyDirectory(d, Path.Combine(copyPath, Path.GetFileName(d)));
                }
            }
            catch (Exception) {
                return false;
            }

            return true;
        }
        #region CopyChannel
        /// <summary>
        /// Copies the channel root to dst_dir and then moves every channel onto the given date,
        /// keeping each time of day. Only the copy is edited, so the source data stays unchanged.
        /// </summary>
        private bool CopyChannel(string src_dir, string dst_dir, DateTime dateTime) {
            try {
                if (!this.CopyDirectory(src_dir, dst_dir)) {
                    return false;
                }
                List<JsonConverter> jsonConverters = new List<JsonConverter>() { new JsonNetEventBaseConverter("type"),
                                                                                 new JsonNetAnalysisConditionConverter("type"),
                                                                                 new JsonNetAlarmConditionConverter("type") };
                var dstDir = dst_dir;
                var ch_metafile_path = Path.Combine(dstDir, Constant.ChannelMetaFileName);
                // The metadata list drives the whole rewrite. If it fails to load, the copy is
                // reported as failed.
                var metaList = (List<ChannelMetaData>)CommonUtility.LoadJsonFromFile<List<ChannelMetaData>>(ch_metafile_path);
                if (metaList == null) {
                    return false;
                }

                foreach (ChannelMetaData meta in metaList) {
                    // For example, a start of 14:05:30 on any date becomes 14:05:30 on dateTime's
                    // date. The DateTime constructor drops milliseconds and gives an Unspecified
                    // Kind, and both are what ToBinary stores.
                    DateTime time = DateTime.FromBinary(meta._Time._Start);
                    DateTime srcDate = new DateTime(dateTime.Year, dateTime.Month, dateTime.Day, time.Hour, time.Minute, time.Second);
                    meta._Time._Start = srcDate.ToBinary();

                    time = DateTime.FromBinary(meta._Time._Stop);
                    srcDate = new DateTime(dateTime.Year, dateTime.Month, dateTime.Day, time.Hour, time.Minute, time.Second);
                    meta._Time._Stop = srcDate.ToBinary();

                    // Each channel keeps its own data folder, named by its id, under the channel
                    // data root.
                    var chDataRootDir = Path.Combine(dstDir, Constant.ChannelDataRootFolderName, meta._Id);

                    //record historyの時間も変更
                    var ch_event_file_path = Path.Combine(chDataRootDir, Constant.ChannelEventFileName);
                    // The event file is optional. Only events whose exact type is AlarmEvent are
                    // changed, so derived types keep their times.
                    if (File.Exists(ch_event_file_path)) {
                        var json = string.Empty;
                        using (StreamReader sr = new StreamReader(ch_event_file_path, Encoding.UTF8)) {
                            json = sr.ReadToEnd();
                        }
                        if (!string.IsNullOrEmpty(json)) {
                            List<EventBase> eventList = JsonNetSerializer.Deserialize<List<EventBase>>(json, jsonConverters);
                            foreach (var eb in eventList) {
                                if (eb.GetType() == typeof(AlarmEvent)) {
                                    // DateTime.Parse reads the text with the current culture. The
                                    // date is then replaced and the time of day kept. For example,
                                    // 09:15:42.500 becomes the chosen date at 09:15:42.000,
                                    // because the constructor drops the milliseconds.
                                    var alarmTime = DateTime.Parse(((eb as AlarmEvent).Condition as AlarmCondition).AlarmTime);
                                    var srcTime = new DateTime(dateTime.Year, dateTime.Month, dateTime.Day, alarmTime.Hour, alarmTime.Minute, alarmTime.Second);
                                    (((eb as AlarmEvent).Condition as AlarmCondition).AlarmTime) = srcTime.ToString("yyyy-MM-dd HH:mm:ss.fff");
                                }
                            }
                            // The whole event list is written back unindented, replacing the file.
                            json = JsonNetSerializer.Serialize(eventList, Newtonsoft.Json.Formatting.None);
                            using (StreamWriter sw = new StreamWriter(ch_event_file_path, false, Encoding.UTF8)) {
                                sw.Write(json);
                            }
                        }
                    }
                }
                // The metadata is saved once, after every channel has been shifted.
                CommonUtility.SaveJsonToFile(metaList, ch_metafile_path);
                metaList = null;
            }
            catch (Exception) {
                return false;
            }

            return true;
        }
        #endregion
        /// <summary>
        /// Runs only after the user confirms. The output path is the GennectRootDir joined with the
        /// folder name typed in the dialog.
        /// </summary>
        private void BtnExec_Click(object sender, EventArgs e) {
            if (MsgBox.Verification(MessageBoxButtons.YesNo, "集計を行います。\r\nよろしいですか？") != System.Windows.Forms.DialogResult.Yes) {
                return;
            }
            Dictionary<string, object> generateArgs = new Dictionary<string, object>();
            var wvm = WaveViewerModel.GetInstance();
            var src = wvm.ChannelStructure.RootDir;
            var dst = Path.Combine(CommandArg.GetInstance().GennectRootDir, this.txtOutputFolder.Text);
            // Report and CSV settings come from the source's ProductIoManager, which is edited in
            // memory before it is passed to the reporter.
            var productIoManager = CommonUtility.LoadJsonFromFile<ProductIoManager>(Path.Combine(src, Common.Constant.ProductIoManagerFileName));
            generateArgs["GennectCalcGuid"] = Guid.NewGuid().ToString();

            // Reset mode turns CSV generation off and runs the reporter once on the live logging
            // folder, keeping the report settings as loaded. The root is the parent of the channel
            // root, and the logging dir is its last path segment.
            if (this.chkAvReset.Checked) {
                productIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled = false;
                productIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Clear();
                generateArgs["GennectRootDir"] = Path.GetDirectoryName(wvm.ChannelStructure.RootDir);
                generateArgs["GennectGuid"] = System.Diagnostics.Process.GetCurrentProcess().Id.ToString();
                generateArgs["UiLanguage"] = CommonUtility.GetIsoLanguageName(System.Threading.Thread.CurrentThread.CurrentUICulture);
                generateArgs["ProductIoManager"] = productIoManager;
                generateArgs["GennectLoggingDir"] = Path.GetFileName(wvm.ChannelStructure.RootDir);
                WaveViewerViewModel.GetInstance().RunAutoReporter.Execute(generateArgs);
                return;
            }
            // A separator is appended to the root so a sibling such as "root2" does not pass the
            // prefix test. dstFull has its separators trimmed, so an empty folder name, which
            // makes dst equal to the root, is rejected. This keeps the delete below from clearing
            // the whole root.
            var rootFull = Path.GetFullPath(CommandArg.GetInstance().GennectRootDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            var dstFull = Path.GetFullPath(dst).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
            if (!dstFull.StartsWith(rootFull, StringComparison.OrdinalIgnoreCase)) {
                MsgBox.Warning(MessageBoxButtons.OK, "出力フォルダが不正です。");
                return;
            }
            // Clears any earlier output in this folder. The result is not checked.
            this.DeleteDirectory(dst);
            // Only the date part of the picker is kept, so the copies start at midnight.
            DateTime time = new DateTime(this.dateTimePick.Value.Year, this.dateTimePick.Value.Month, this.dateTimePick.Value.Day);
            // The weekly and monthly settings are cloned from the daily one through a JSON round
            // trip. They share its options but are separate objects, which the type and start
            // fields below then change.
            string jsonText = One.Common.Utilities.Serializer.JsonSerializer
                              .Serialize<AutoGenerateReport>(productIoManager.LoggingConfig.AutoGenerateReportSetting,
                                                             Encoding.UTF8);
            productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting = One.Common.Utilities.Serializer.JsonSerializer.Deserialize<AutoGenerateReportWeekly>(jsonText, Encoding.UTF8);
            productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting = One.Common.Utilities.Serializer.JsonSerializer.Deserialize<AutoGenerateReportMonthly>(jsonText, Encoding.UTF8);

            // Every report is disabled, and only the one chosen by mode is enabled further down.
            productIoManager.LoggingConfig.AutoGenerateReportSetting.IsEnabled = false;
            productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.IsEnabled = false;
            productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.IsEnabled = false;

            productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.Type = AutoGenerateReport.ReportType.Weekly;
            productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.Type = AutoGenerateReport.ReportType.Monthly;

            AutoGenerateReport report = null;
            productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting.StartWeeklyReport = (DayOfWeek)this.cmbDayOfWeek.SelectedIndex;
            productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting.StartMonthlyReport = (int)this.numPeriodDate.Value;

            productIoManager.LoggingConfig.AutoGenerateCsvSetting.IsEnabled = false;
            productIoManager.LoggingConfig.AutoGenerateCsvSetting.LoggingDirs.Clear();

            // Index 0 is daily, 1 is weekly and 2 is monthly. The chosen report collects the
            // copied folders.
            switch (this.cmbMode.SelectedIndex) {
                case 0:
                    report = productIoManager.LoggingConfig.AutoGenerateReportSetting;
                    break;
                case 1:
                    report = productIoManager.LoggingConfig.AutoGenerateReportWeeklySetting;
                    break;
                case 2:
                    report = productIoManager.LoggingConfig.AutoGenerateReportMonthlySetting;
                    break;
            }
            report.IsEnabled = true;
            report.LoggingDirs.Clear();
            generateArgs["GennectRootDir"] = dst;
            generateArgs["GennectGuid"] = CommandArg.GetInstance().GennectGuid.ToString();
            generateArgs["UiLanguage"] = CommandArg.GetInstance().UiLanguage;
            generateArgs["ProductIoManager"] = productIoManager;
            int monthlyDay = (int)this.numPeriodDate.Value;
            // Each pass makes one copy dated one day after the previous one and registers its GUID
            // folder with the chosen report.
            for (int i = 0; i < this.numDays.Value; i++) {
                string guid = Guid.NewGuid().ToString();
                var subDst = Path.Combine(dst, guid);
                // A failed copy shows a warning. Unless the box returns Yes, the handler stops
                // without running the pending report.
                if (!this.CopyChannel(src, subDst, time)) {
                    if (MsgBox.Warning(MessageBoxButtons.OK, "コピー中にエラーが発生しました。") != System.Windows.Forms.DialogResult.Yes) {
                        return;
                    }
                }
                DateTime updateTime = time;
                report.LoggingDirs.Add(guid);
                // The date advances before the checks, so the weekly test looks at the next day.
                // For example, with Monday chosen, a copy dated Sunday moves time to Monday, and
                // the report runs over the week ending Sunday.
                time = time.Add(new TimeSpan(1, 0, 0, 0)); //+1day
                if (cmbMode.SelectedIndex == 0) {
                    WaveViewerViewModel.GetInstance().RunAutoReporter.Execute(generateArgs);
                    report.LoggingDirs.Clear();
                }
                else if (cmbMode.SelectedIndex == 1) {
                    if (((int)time.DayOfWeek) == this.cmbDayOfWeek.SelectedIndex) {
                        WaveViewerViewModel.GetInstance().RunAutoReporter.Execute(generateArgs);
                        report.LoggingDirs.Clear();
                    }
                }
                else {
                    // updateTime is the date just copied. If the start day is past the month's
                    // end, the report runs on the last day. A start day of 1 also runs on the last
                    // day, because the period ends the day before the 1st. Otherwise it runs on
                    // the day before the start day. For example, with 15 it runs after the 14th,
                    // and with 31 in a 30-day month it runs after the 30th.
                    var isMatch = false;
                    var days = DateTime.DaysInMonth(updateTime.Year, updateTime.Month);
                    if (monthlyDay > days) {
                        if (updateTime.Day == days) {
                            isMatch = true;
                        }
                    }
                    else if (monthlyDay == 1) {
                        if (updateTime.Day == days) {
                            isMatch = true;
                        }
                    }
                    else if ((monthlyDay - 1) == updateTime.Day) {
                        isMatch = true;
                    }
                    if (isMatch) {
                        WaveViewerViewModel.GetInstance().RunAutoReporter.Execute(generateArgs);
                        report.LoggingDirs.Clear();
                    }
                }
            }
            /* ループを抜けた時にまだロギングディレクトリに
               レポートの作成対象がいる場合にはレポートの作成を行う */
            if (report.LoggingDirs.Count != 0) {
                WaveViewerViewModel.GetInstance().RunAutoReporter.Execute(generateArgs);
            }
        }
    }
}
