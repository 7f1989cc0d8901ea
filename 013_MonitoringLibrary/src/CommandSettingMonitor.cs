/*
 * Starts a monitoring session from a command dictionary, and writes its outcome back into that
 * same dictionary under the "result" key. Execute first refuses to start when cloud mode is
 * active, when there is no product or selected channel, or when another external communication is
 * running. It then registers the monitor feature and shows the start dialog. On OK, it builds the
 * logging configuration, product list and ProductIoManager and hands them to the run-monitor
 * command, then copies CSV export options into the caller's dictionary. The helpers compute
 * timeouts, per-channel GUID tables, whether any alarm is configured, and the report display
 * flags.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.CloudApi;
using BRILAVEL.GENNECT.Communication.XLogging;
using static BRILAVEL.GENNECT.Communication.XLogging.ProductIoManager;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Common.Utilities;
using MonitoringLibrary.Properties;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;
using MonitoringLibrary.XSetting;
using MonitoringLibrary.XViews;
using PluginContract.Helper;

namespace MonitoringLibrary
{
    /// <summary>
    /// 監視開始コマンド
    /// </summary>
    internal class CommandSettingMonitor : CommandCommon, ICommand
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="viewController">ビューコントローラ</param>
        public CommandSettingMonitor(MainViewController viewController) : base(viewController)
        {
        }

        /// <summary>
        /// 監視開始コマンド
        /// </summary>
        /// <param name="parameter">引数</param>
        /// <param name="completion">完了通知時の処理</param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // Logged-in cloud mode blocks local monitoring: the caller gets result false and an
            // information message, and nothing else is touched.
            var oneApiClient = OneApiClient.GetInstance(true);
            oneApiClient.Load();
            if (oneApiClient.Info.IsLogin && oneApiClient.Info.IsCloudMode)
            {
                parameter["result"] = false;
                MessageHelper.ShowMsgInformationEx_Ok(string.Format(Resources.Msg_Info_Stop_Function, Resources.Txt_RemoteMonitoringMode), ViewController.View);
                return;
            }
            // The keys productInfo, channels and systemManager must exist, or the indexer throws.
            // The values are read with "as", so a value of the wrong type becomes null and is
            // caught by the checks below. A null systemManager is tolerated and only disables the
            // alarm lookup for normal channels.
            var prodcutInfo = parameter["productInfo"] as List<Dictionary<string, object>>;
            var channels = parameter["channels"] as Dictionary<string, List<ChannelInfo>>;
            var systemManager = parameter["systemManager"] as Brilavel.SmartSite.MainObject.ClassSystemManager;
            if (prodcutInfo == null || prodcutInfo.Count == 0)
            {
                parameter["result"] = false;
                MessageHelper.ShowMsgInformationEx_Ok(new StringBuilder().AppendLine(Resources.Msg_Info_CanNotStartMonitor_NoChannel).AppendLine(Resources.Msg_Info_SetInstrumentChannel_MapEditor).ToString(), ViewController.View);
                return;
            }
            // Fails with the same message as an empty product list when every channel list is
            // empty or null. For example, {"A#1": null, "B#2": []} counts 0 selected channels.
            if (channels == null || channels.Count == 0 || GetNormalChannelSelectedCount(channels) == 0)
            {
                parameter["result"] = false;
                MessageHelper.ShowMsgInformationEx_Ok(new StringBuilder().AppendLine(Resources.Msg_Info_CanNotStartMonitor_NoChannel).AppendLine(Resources.Msg_Info_SetInstrumentChannel_MapEditor).ToString(), ViewController.View);
                return;
            }
            // An instrument whose list is null has no channel selected, as in the count above.
            channels = channels.Where(kv => kv.Value != null).ToDictionary(kv => kv.Key, kv => kv.Value);
            // calcChannels is optional: a missing key or a value of another type gives an empty
            // list, so later code never sees null.
            var calcChannels = new List<ChannelCalcInfo>();
            if (parameter.ContainsKey("calcChannels"))
            {
                calcChannels = parameter["calcChannels"] as List<ChannelCalcInfo> ?? new List<ChannelCalcInfo>();
            }
            // Alarm presence is computed before the external-communication check. It decides
            // whether the report keeps its alarm display items and is passed to the dialog.
            bool isAlarm = IsExistAlarmChannel(channels, calcChannels, systemManager);
            // When another external communication holds the monitor feature, the command ends with
            // result false and shows no message here.
            if (ViewController.IsExternalCommunicationRunning(MainViewController.CommSubFeatureType.Monitor))
            {
                parameter["result"] = false;
                return;
            }
            // Total number of selected channels across all products, passed to the dialog. For
            // example, three channels on "A#1" and two on "B#2" give 5. This is safe because null
            // lists were removed above.
            int totalChannel = 0;
            foreach (var kv in channels)
            {
                totalChannel += kv.Value.Count;
            }

            // These assignments change the shared settings singleton before the dialog opens. They
            // are not reverted, so they persist even if the dialog is cancelled.
            MonitoringLibrary.XSetting.DashboardLoggingUserSetting.GetInstance().AutoGenerateReport.SystemType = AutoGenerateBase.CallSystemType.App;
            MonitoringLibrary.XSetting.DashboardLoggingUserSetting.GetInstance().AutoGenerateCsv.SystemType = AutoGenerateBase.CallSystemType.App;
            MonitoringLibrary.XSetting.DashboardLoggingUserSetting.GetInstance().GraphItemCsv.SystemType = AutoGenerateBase.CallSystemType.App;

            // 警報発令無しの場合は表示項目「警報発令」の項目を外す
            if (!isAlarm)
            {
                // The stripped flag set is written back to the singleton, so the alarm items stay
                // removed for later runs as well.
                MonitoringLibrary.XSetting.DashboardLoggingUserSetting.GetInstance().AutoGenerateReport.DisplayItem = DeleteIsDisplayAlarmItems();
            }

            // Registers the monitor feature with every product's model and serial. Load may return
            // null, in which case this is skipped. Each later failure or cancel path calls Stop to
            // undo this registration.
            CommFeatureManager.Load()?.Update(CommFeatureType.Monitor, prodcutInfo.Select(p => new ModelSerialInfo(p["model"] as string, p["serial"] as string)).ToList());
            var startMonitorFrm = new StartMonitorFrm(totalChannel, channels, prodcutInfo, calcChannels, isAlarm);
            startMonitorFrm.StartPosition = FormStartPosition.CenterParent;
            // Only an OK result continues. Any other result stops the feature and reports false.
            if (startMonitorFrm.ShowDialog(ViewController.View) == DialogResult.OK)
            {
                var specifyChannels = startMonitorFrm.Channels;
                var specifyProductInfo = startMonitorFrm.ProdcutInfo;
                var interval = startMonitorFrm.Interval;
                var intervalMonitor = startMonitorFrm.IntervalMonitor;
                var duration = startMonitorFrm.Duration;
                var devideCount = startMonitorFrm.DivisionCount;
                // The conversion table is built from the channels chosen in the dialog, not from
                // the original channel map.
                var channel2Id = GetChannelToIdConvertTable(specifyChannels);
                var devideSpan = startMonitorFrm.DivisionSpan;
                bool isLogging = startMonitorFrm.IsLogging;
                MonitoringLibrary.XSetting.DashboardLoggingUserSetting.GetInstance().IsLogging = startMonitorFrm.IsLogging;
                var autoGenerateReportSettings = startMonitorFrm.AutoGenerateReportSettings;
                var autoGenerateCsvSettings = startMonitorFrm.AutoGenerateCsvSettings;
                var autoGenerateReportWeeklySettings = startMonitorFrm.AutoGenerateReportWeeklySettings;
                var autoGenerateReportMonthlySettings = startMonitorFrm.AutoGenerateReportMonthlySettings;
                var loggingConfigExtSetting = new LoggingConfiguration.LoggingConfigExt();
                var graphItemCsvSettings = startMonitorFrm.GraphItemCsvSettings;
                // Each run logs into its own subdirectory, named by a new GUID, under the common
                // program-files directory. Division is always enabled here, with the span taken
                // from the dialog. Both connect and receive timeouts are derived from interval
                // through GetTimeout.
                var productIoConfig = new LoggingConfiguration
                {
                    IntervalMs = interval,
                    IntervalMonitorMs = interval,
                    TimeoutConnectMs = GetTimeout(interval),
                    TimeoutReceiveMs = GetTimeout(interval),
                    Duration = duration,
                    IsDivision = true,
                    SpanDivision = devideSpan,
                    LoggingDir = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(EDataGroupDB.Monitoring), Guid.NewGuid().ToString()),
                    SpecialValueConvertTable = new Dictionary<string, string>{
                        {"OVER", "9.9999E+99"},
                        {"+OVER", "9.9999E+99"},
                        {"-OVER", "9.9998E+99"},
                        {"MINUSOVER", "9.9998E+99"},
                        {"BURN OUT", "9.9997E+99"},
                        {"BURNOUT", "9.9997E+99"},
                        {"NO DATA", "9.9996E+99"},
                        {"NONE", "9.9996E+99"},
                        {"ERROR", "9.9995E+99"},
                        {"BAR", "9.9994E+99"},
                        {"--", "9.9994E+99"},
                        {"----", "9.9994E+99"},
                        {"------", "9.9994E+99"},
                        {"INVALID", "9.9993E+99"},
                        {"C_TIMEOUT", "9.9992E+99"},
                        {"C_ERROR", "9.9991E+99"},
                        {"TIMEOUT", "9.9992E+99"},
                        {"DEVICE_ERROR", "9.9979E+99"},
                        {"OVERHEAT", "9.9978E+99"},
                        {"C_CHECK_HI_ERROR", "9.9977E+99"},
                        {"C_CHECK_LO_ERROR", "9.9976E+99"},
                        {"C_CHECK_HL_ERROR", "9.9975E+99"},
                        {"C_CHECK_HI_ERROR_B", "9.9974E+99"},
                        {"C_CHECK_LO_ERROR_B", "9.9973E+99"},
                        {"C_CHECK_HL_ERROR_B", "9.9972E+99"},
                        {"C_CHECK_HI_ERROR_A", "9.9971E+99"},
                        {"C_CHECK_LO_ERROR_A", "9.997E+99"},
                        {"C_CHECK_HL_ERROR_A", "9.9969E+99"},
                        {"C_CHECK_FAIL", "9.9968E+99"},
                        {"DISCHARGE_ERROR", "9.9967E+99"},
                        {"V_OVER", "9.9966E+99"},
                        {"OVER_VOLTAGE", "9.9965E+99"},
                        {"OVER_CURRENT", "9.9964E+99"},
                        {"DISP_OUT", "9.9963E+99"},
                        {"RANGE_OVER", "9.9962E+99"},
                        {"RANGE_UNDER", "9.9961E+99"},
                        {"SIG_LEV_ERROR", "9.996E+99"},
                        {"CV_ERROR", "9.9959E+99"},
                        {"HI_Z", "9.9958E+99"},
                        {"UNBALANCED", "9.9957E+99"},
                        {"INVALID_CORR", "9.9956E+99"},
                        {"REFERENCE_VALUE", "9.9955E+99"},
                        {"NORMALITY", "9.9954E+99"},
                        {"UNMEASURED", "9.9953E+99"},
                        {"NOCOMP", "9.9952E+99"},
                        {"NO_JUDGE", "9.9951E+99"},
                        {"PASS", "9.995E+99"},
                        {"FAIL", "9.9949E+99"},
                        {"UFAIL", "9.9948E+99"},
                        {"LFAIL", "9.9947E+99"},
                        {"ULFAIL", "9.9946E+99"},
                        {"HI", "9.9945E+99"},
                        {"IN", "9.9944E+99"},
                        {"LO", "9.9943E+99"},
                        {"SUB_NG", "9.9942E+99"},
                        {"OUT_OF_BINS", "9.9941E+99"}
                        },
                    ChannelToIdConvertTable = channel2Id,
                    AutoGenerateCsvSetting = autoGenerateCsvSettings,
                    AutoGenerateReportSetting = autoGenerateReportSettings,
                    AutoGenerateReportWeeklySetting = autoGenerateReportWeeklySettings,
                    AutoGenerateReportMonthlySetting = autoGenerateReportMonthlySettings,
                    LoggingConfigExtSetting = loggingConfigExtSetting,
                    ReportAfterOutput = 0,
                    GraphItemCsvSetting = graphItemCsvSettings,
                };

                // Plain-dictionary configuration for the run-monitor command. Its timeouts derive
                // from intervalMonitor, while productIoConfig derives them from interval. For
                // example, intervalMonitor 3000 gives 2000 for both timeouts.
                var loggingConfiguration = new Dictionary<string, object>
                {
                    {"intervalMs", interval},
                    {"intervalMonitorMs", intervalMonitor},
                    {"duration", duration},
                    {"devideCount", devideCount},
                    {"dataDir", GetDataDir()},
                    {"timeoutConnect", GetTimeout(intervalMonitor)},
                    {"timeoutReceive", GetTimeout(intervalMonitor)},
                };
                // productList and productInfos are filled in the same loop with the same product
                // fields and channel maps, so each accepted product appears in both.
                var productList = new ProductList();
                var productInfos = new List<ProductInfo>();
                foreach (var info in specifyProductInfo)
                {
                    var company = info["company"] as string;
                    var model = info["model"] as string;
                    var serial = info["serial"] as string;
                    var version = info["version"] as string;
                    var connectionLan = info["connection"] as ConnectionLan;
                    var commonConfiguration = info["commonConfiguration"] as Dictionary<string, object>;
                    // Only products whose model#serial key exists in the original channel map are
                    // added to the product list and to the IO manager.
                    if (channels.ContainsKey(string.Format("{0}#{1}", model, serial)))
                    {
                        // The product's commonConfiguration dictionary is modified in place: it
                        // receives the chosen channels (Id to Name) and the same timing and
                        // data-directory values that go into ProductInfo.
                        var channelCorrespondences = specifyChannels[string.Format("{0}#{1}", model, serial)].ToDictionary(ci => ci.Id, ci => ci.Name);
                        commonConfiguration["channels"] = specifyChannels[string.Format("{0}#{1}", model, serial)].ToDictionary(channelInfo => channelInfo.Id, channelInfo => channelInfo.Name);
                        commonConfiguration["intervalMs"] = interval;
                        commonConfiguration["intervalMonitorMs"] = intervalMonitor;
                        commonConfiguration["duration"] = duration;
                        commonConfiguration["dataDir"] = GetDataDir();
                        commonConfiguration["devideCount"] = devideCount;
                        productList.AddProduct(company, model, serial, version, connectionLan, commonConfiguration);
                        productInfos.Add(new ProductInfo(company, model, serial, version, connectionLan, specifyChannels[string.Format("{0}#{1}", model, serial)].ToDictionary(ci => ci.Id, ci => ci.Name), interval, intervalMonitor, duration));
                    }
                }
                // The IO manager receives only the products accepted by the loop above, together
                // with the shared logging configuration.
                var productIoManager = new ProductIoManager(productIoConfig, productInfos);
                // result starts as true so that the run-monitor command can report failure by
                // overwriting it with false.
                var param = new Dictionary<string, object> {
                    {"result", true},
                    {"productList", productList},
                    {"loggingConfiguration", loggingConfiguration},
                    {"productIoManager", productIoManager},
                    {"isLogging", isLogging},
                    {"calcChannels", calcChannels},
                    {"systemManager", systemManager}
                };

                //監視開始コマンド
                ViewController.Execute(ViewController.CommandRunMonitor, param, null);
                // The result is parsed from its string form, so both a bool and the text "False"
                // count as failure. A missing key or an unparsable value is treated as success. On
                // failure the feature registration made earlier is released.
                if (param.ContainsKey("result") && bool.TryParse(param["result"].ToString(), out bool resultValue) && !resultValue)
                {
                    //実行前のエラーチェックでNGの場合
                    CommFeatureManager.Load()?.Stop(CommFeatureType.Monitor);
                    parameter["result"] = false;
                    return;
                }
                var gennectOneCommonUserSetting = GennectOneCommonUserSetting.LoadSetting();
                // CSV separator and decimal mark fall back to "," and "." when the common user
                // setting or its Common section is absent.
                parameter["spr"] = gennectOneCommonUserSetting?.Common?.CsvSeparator ?? ",";
                parameter["decimalPoint"] = gennectOneCommonUserSetting?.Common?.CsvDecimal ?? ".";
                // The CSV keys are added to the caller's dictionary only when graph-item CSV
                // export is enabled. Otherwise the caller finds them absent.
                if (graphItemCsvSettings.IsEnabled)
                {
                    // オートエクスポート→バックアップ種別が自動採番以外（R-70)の場合のみ日付形式をセットする  
                    if (graphItemCsvSettings.TargetSaveMethod == AutoGenerateBase.OutputSaveMethod.Backup
                        && graphItemCsvSettings.FileNamePostfix != AutoGenerateBase.FileNamePostfixType.NotSetting)
                    {
                        // Only the Day and Minute postfixes produce a date format. Any other
                        // postfix leaves csvBackupDate unset.
                        switch (graphItemCsvSettings.FileNamePostfix)
                        {
                            case AutoGenerateBase.FileNamePostfixType.Day:
                                parameter["csvBackupDate"] = "yyyy-MM-dd";
                                break;
                            case AutoGenerateBase.FileNamePostfixType.Minute:
                                parameter["csvBackupDate"] = "yyyy-MM-dd_HH-mm-ss";
                                break;
                        }
                    }
                    parameter["csvTargetDir"] = graphItemCsvSettings.TargetDir;
                    parameter["csvFileNameBody"] = graphItemCsvSettings.FileNameBody;
                    parameter["decimalPointNumberCsv"] = graphItemCsvSettings.DecimalDigits;
                    parameter["comment"] = graphItemCsvSettings.Comment;
                }
                DateTime timeNow = DateTime.Now;
                // The start time is cut to whole seconds, so 12:34:56.789 becomes 12:34:56. The
                // rebuilt DateTime has Kind Unspecified instead of Local.
                parameter["timeNow"] = new DateTime(timeNow.Year, timeNow.Month, timeNow.Day, timeNow.Hour, timeNow.Minute, timeNow.Second);
            }
            else
            {
                // Cancelling the dialog releases the monitor feature registered before it was
                // shown.
                CommFeatureManager.Load()?.Stop(CommFeatureType.Monitor);
                parameter["result"] = false;
            }
        }

        /// <summary>
        /// データフォルダを取得する
        /// </summary>
        /// <returns></returns>
        private string GetDataDir()
        {
            // Data directory for the run-monitor command and for each product's
            // commonConfiguration. It is distinct from the GUID-named LoggingDir built in Execute.
            return CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.Monitoring);
        }

        /// <summary>
        /// タイムアウト時間を取得する
        /// </summary>
        /// <param name="intervalMs">間隔[ms]</param>
        /// <returns>タイムアウト時間</returns>
        private int GetTimeout(int intervalMs)
        {
            // Timeout = interval / 3 (integer division) plus a bonus that grows with the interval
            // band, capped at 60000. Examples: 1000 → 333 + 50 = 383; 1500 → 500 + 200 = 700; 3000
            // → 1000 + 1000 = 2000; 60000 → 20000 + 10000 = 30000; 120000 → 40000 + 20000 = 60000,
            // which meets the fixed 60000 used above 120000. Zero or negative input falls in the
            // first band, for example 0 → 50.
            if (intervalMs <= 1000)
            {
                return intervalMs / 3 + 50;
            }
            else if (intervalMs <= 2000)
            {
                return intervalMs / 3 + 200;
            }
            else if (intervalMs <= 5000)
            {
                return intervalMs / 3 + 1000;
            }
            else if (intervalMs <= 10000)
            {
                return intervalMs / 3 + 5000;
            }
            else if (intervalMs <= 30000)
            {
                return intervalMs / 3 + 10000;
            }
            else if (intervalMs <= 60000)
            {
                return intervalMs / 3 + 10000;
            }
            else if (intervalMs <= 120000)
            {
                return intervalMs / 3 + 20000;
            }
            else
            {
                return 60000;
            }
        }

        /// <summary>
        /// チャネル番号とIDの変換テーブルを取得する
        /// </summary>
        /// <returns>チャネル番号とIDの変換テーブル</returns>
        private Dictionary<string, Dictionary<string, string>> GetChannelToIdConvertTable(Dictionary<string, List<ChannelInfo>> channels)
        {
            // Maps "model#serial" to a map from channel Id to a new GUID string. The key comes
            // from each ChannelInfo's own Model and Serial, not from the outer dictionary key. A
            // new GUID is generated on every call.
            var channelToIdConvertTable = new Dictionary<string, Dictionary<string, string>>();
            foreach (var kv in channels)
            {
                foreach (var channelInfo in kv.Value)
                {
                    string key = string.Format("{0}#{1}", channelInfo.Model, channelInfo.Serial);
                    // A product's inner map is created the first time a channel with that key is
                    // seen. A repeated Id under the same key is overwritten with a fresh GUID.
                    if (!channelToIdConvertTable.ContainsKey(key))
                    {
                        channelToIdConvertTable[key] = new Dictionary<string, string>();
                    }
                    channelToIdConvertTable[key][channelInfo.Id] = Guid.NewGuid().ToString();
                }
            }
            return channelToIdConvertTable;
        }

        /// <summary>
        /// 通常のチャネル、演算子のチャネル両方から警報が必要なチャネルの存在を確認します。
        /// </summary>
        /// <param name="channels"></param>
        /// <param name="calcChannels"></param>
        /// <param name="systemManager"></param>
        /// <returns></returns>
        private bool IsExistAlarmChannel(Dictionary<string, List<ChannelInfo>> channels, List<ChannelCalcInfo> calcChannels, Brilavel.SmartSite.MainObject.ClassSystemManager systemManager)
        {
            // Counts channels whose AlarmSet reports an alarm, first among normal channels and
            // then among calc channels, and returns true if the count is positive. Normal channels
            // are checked only when both channels and systemManager are non-null.
            int count = 0;

            // チャネルに警報設定があるか
            if (!(channels == null || systemManager == null))
            {
                foreach (var kv in channels)
                {
                    // If the view controller, its RT main controller or its combine object is
                    // null, every normal channel is skipped and only calc channels can make the
                    // result true.
                    if (ViewController != null)
                    {
                        if (ViewController.RTMainController != null)
                        {
                            if (ViewController.RTMainController.GENNECTXSSU_Combine != null)
                            {
                                foreach (var channel in kv.Value)
                                {
                                    //チャネル情報(モジュール情報、チャネル情報)取得
                                    string strModelCode = channel.Model;
                                    string strSerialNo = channel.Serial;
                                    string strChNo = channel.Id;

                                    int nComIndex = 0;
                                    int nModIndex = 0;
                                    int nChIndex = 0;

                                    // Resolves model, serial and channel Id into communication,
                                    // module and channel indexes, which are used to find the
                                    // measurement member.
                                    ViewController.RTMainController.GENNECTXSSU_Combine.GetComModIDChIndex(
                                        strModelCode, strSerialNo, strChNo, out nComIndex, out nModIndex, out nChIndex);
                                    // All three indexes zero is treated as "not found", so the
                                    // channel is skipped.
                                    if (nComIndex == 0 && nModIndex == 0 && nChIndex == 0)
                                    {
                                        continue;
                                    }

                                    // A channel is skipped when no module is found, its MeasMember
                                    // array is null or empty, nChIndex is past the last element
                                    // (GetUpperBound(0) < nChIndex), or that element is null. This
                                    // prevents an index or null error below.
                                    Brilavel.SmartSite.MainObject.ClassMeasModule module = systemManager.GetMeasModule(nComIndex, nModIndex);

                                    // 取得失敗の場合
                                    if (module == null || module.MeasMember == null || module.MeasMember.Count() == 0 || module.MeasMember.GetUpperBound(0) < nChIndex
                                        || module.MeasMember[nChIndex] == null)
                                    {
                                        continue;
                                    }

                                    //警報上限値、警報下限値
                                    double alarmUpperValue = CommonUtility.ToDoublePrecision(module.MeasMember[nChIndex].AlarmHiValue);
                                    double alarmLowerValue = CommonUtility.ToDoublePrecision(module.MeasMember[nChIndex].AlarmLoValue);

                                    // 警報設定があるか
                                    AlarmSet alarmSet = new AlarmSet(module.MeasMember[nChIndex].AlarmEnabled, alarmUpperValue, alarmLowerValue);
                                    if (alarmSet.IsAlarm)
                                    {
                                        count++;
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // 演算子チャネルに警報設定があるか
            if (calcChannels != null)
            {
                foreach (var channel in calcChannels)
                {
                    // Calc channels build AlarmSet from the high and low values only, with no
                    // enabled flag.
                    AlarmSet alarmSet = new AlarmSet(channel.AlarmHiValue, channel.AlarmLoValue);
                    if (alarmSet.IsAlarm)
                    {
                        count++;
                    }
                }
            }

            // A single alarm channel, normal or calc, is enough for true.
            if (count <= 0)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 表示する項目テーブル：表示項目に警報発令を含めないようにします。
        /// </summary>
        /// <returns></returns>
        private BRILAVEL.GENNECT.Communication.AutoGenerateReport.ReportDisplayItemType DeleteIsDisplayAlarmItems()
        {
            // Reads the current display flags from the singleton and clears the three
            // alarm-announcement bits, leaving all other bits unchanged. The caller writes the
            // returned value back.
            BRILAVEL.GENNECT.Communication.AutoGenerateReport.ReportDisplayItemType reportDisplayItemType = MonitoringLibrary.XSetting.DashboardLoggingUserSetting.GetInstance().AutoGenerateReport.DisplayItem;
            if (reportDisplayItemType.HasFlag(AutoGenerateReport.ReportDisplayItemType.表示_警報発令_同一チャネル))
            {
                reportDisplayItemType &= ~AutoGenerateReport.ReportDisplayItemType.表示_警報発令_同一チャネル;
            }
            if (reportDisplayItemType.HasFlag(AutoGenerateReport.ReportDisplayItemType.表示_警報発令有無))
            {
                reportDisplayItemType &= ~AutoGenerateReport.ReportDisplayItemType.表示_警報発令有無;
            }
            if (reportDisplayItemType.HasFlag(AutoGenerateReport.ReportDisplayItemType.表示_警報発令箇所))
            {
                reportDisplayItemType &= ~AutoGenerateReport.ReportDisplayItemType.表示_警報発令箇所;
            }
            return reportDisplayItemType;
        }

        /// <summary>
        /// チャネル選択リストのチャネル選択数を取得する。
        /// </summary>
        /// <param name="channels"></param>
        /// <returns></returns>
        private int GetNormalChannelSelectedCount(Dictionary<string, List<ChannelInfo>> channels)
        {
            // Sums the list sizes, counting null lists as zero, so an empty or null map gives 0.
            // Enumerable.Sum on int is checked, and any exception, an overflow included, also
            // yields 0. Execute then treats that result as "no channel selected".
            int selectedCount = 0;
            try
            {
                if(channels == null || channels.Count == 0)
                {
                    return selectedCount;
                }
                selectedCount = channels.Sum(kv => kv.Value?.Count ?? 0);
            }
            catch(Exception)
            {
                return 0;
            }
            return selectedCount;
        }
    }
}
