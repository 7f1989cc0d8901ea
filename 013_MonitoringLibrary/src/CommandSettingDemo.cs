/*
 * Checks whether a demo monitoring run may start, and if so prepares it. It refuses when the cloud
 * client is logged in and in cloud mode, or when no product or measurement channel is supplied;
 * each refusal writes false to parameter["result"] and shows a message. Otherwise it updates
 * shared dashboard logging settings and opens StartDemoFrm. From the dialog's choices it builds a
 * ProductIoManager with its logging configuration, a product list and a condition dictionary. All
 * of these go to the controller's CommandRunDemo, whose "result" decides whether false is written
 * back to the caller.
 */
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.Communication.CloudApi;
using BRILAVEL.GENNECT.Communication.XLogging;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using Brilavel.SmartSite.MainObject;
using MonitoringLibrary.Properties;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XSetting;
using MonitoringLibrary.XViews;
using PluginContract.Helper;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace MonitoringLibrary
{
    /// <summary>
    /// Command run through the view controller; ViewController and its View are used for messages
    /// and for chaining to the next command.
    /// </summary>
    internal class CommandSettingDemo : CommandCommon, ICommand
    {
        /// <summary>
        /// The controller is passed to the base class, which exposes it as ViewController.
        /// </summary>
        public CommandSettingDemo(XController.MainViewController viewController) : base(viewController) { }

        /// <summary>
        /// parameter must contain "productInfo", "channels" and "systemManager", because the
        /// Dictionary indexer throws KeyNotFoundException on a missing key; "calcChannels" is
        /// optional. "result" is set to false on each refusal, on dialog cancel and on a failed
        /// run, and is left untouched when the run succeeds.
        /// </summary>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // Load refreshes the client's info so the login and cloud-mode flags tested next are
            // current.
            var ooc = OneApiClient.GetInstance(true);
            ooc.Load();
            if (ooc.Info.IsLogin && ooc.Info.IsCloudMode)
            {
                parameter["result"] = false;
                MessageHelper.ShowMsgInformationEx_Ok(string.Format(Resources.Msg_Info_Stop_Function, Resources.Txt_RemoteMonitoringMode), ViewController.View);
                return;
            }

            // The "as" casts give null for a missing value or a wrong type; null is handled below
            // for products and channels, and a null systemManager only makes the alarm check skip
            // measurement channels.
            var pInfos = parameter["productInfo"] as List<Dictionary<string, object>>;
            var channels = parameter["channels"] as Dictionary<string, List<ChannelInfo>>;
            var systemManager = parameter["systemManager"] as ClassSystemManager;

            if (pInfos == null || pInfos.Count == 0)
            {
                parameter["result"] = false;
                MessageHelper.ShowMsgInformationEx_Ok(
                    new StringBuilder().AppendLine(Resources.Msg_Info_CanNotStartMonitor_NoChannel)
                                       .AppendLine(Resources.Msg_Info_SetInstrumentChannel_MapEditor)
                                       .ToString(),
                        ViewController.View);

                return;
            }

            // GetNormalChannelSelectedCount counts a null list as zero, so {"A#1": null, "B#2":
            // []} gives 0 and is refused like an empty dictionary.
            if (channels == null || channels.Count == 0 || this.GetNormalChannelSelectedCount(channels) == 0)
            {
                parameter["result"] = false;
                MessageHelper.ShowMsgInformationEx_Ok(
                    new StringBuilder().AppendLine(Resources.Msg_Info_CanNotStartMonitor_NoChannel)
                           .AppendLine(Resources.Msg_Info_SetInstrumentChannel_MapEditor)
                           .ToString(),
                        ViewController.View);
                return;
            }

            // An instrument whose list is null has no channel selected, as in the count above.
            channels = channels.Where(kv => kv.Value != null).ToDictionary(kv => kv.Key, kv => kv.Value);

            // A missing key or a value of another type both leave an empty list, so later code
            // never receives a null calcChannels.
            var calcChannels = new List<ChannelCalcInfo>();
            if (parameter.ContainsKey("calcChannels"))
            {
                calcChannels = parameter["calcChannels"] as List<ChannelCalcInfo> ?? new List<ChannelCalcInfo>();
            }

            // 警報機能が設定されているかチェック
            bool isAlarmChannel = this.IsExistAlarmChannel(channels, calcChannels, systemManager);

            // Total of all remaining channel lists; for two instruments with 3 and 2 channels it
            // is 5, and it is passed to the dialog.
            int channelNum = 0;
            foreach (var kv in channels)
            {
                channelNum += kv.Value.Count;
            }

            // 自動印刷設定
            DashboardLoggingUserSetting.GetInstance().AutoGenerateReport.SystemType = BRILAVEL.GENNECT.Communication.AutoGenerateBase.CallSystemType.Dashboard;
            // The three settings objects belong to the shared singleton, so the dashboard caller
            // type set here stays in place for any later reader.
            DashboardLoggingUserSetting.GetInstance().AutoGenerateCsv.SystemType = BRILAVEL.GENNECT.Communication.AutoGenerateBase.CallSystemType.Dashboard;
            DashboardLoggingUserSetting.GetInstance().GraphItemCsv.SystemType = BRILAVEL.GENNECT.Communication.AutoGenerateBase.CallSystemType.Dashboard;

            // With no alarm on any channel, three report items are cleared, and the result is
            // stored back in the shared setting, so it stays cleared afterwards.
            if (!isAlarmChannel)
            {
                DashboardLoggingUserSetting.GetInstance().AutoGenerateReport.DisplayItem = this.DeleteIsDisplayAlarmItems();
            }

            // Load may return null, in which case the ?. skips the update; otherwise each
            // product's model and serial is recorded under the feature type named in the call.
            var features = CommFeatureManager.Load() ;
            features?.Update(CommFeatureType.OldLogM8324, pInfos.Select(p => new ModelSerialInfo((p["model"] as string), (p["serial"] as string))).ToList());

            // The dialog gets every candidate channel and product; the user's final choices are
            // read back from its properties only after OK.
            var frm = new StartDemoFrm(channelNum, channels, pInfos, calcChannels, isAlarmChannel);
            frm.StartPosition = FormStartPosition.CenterParent;
            // Any result other than OK, including closing the window, takes the else branch and
            // reports false.
            if (frm.ShowDialog(ViewController.View) == DialogResult.OK)
            {
                var selectedChannels = frm.Channels;
                var selectedProductInfos = frm.ProdcutInfo;
                var intervalMs = frm.Interval;
                var intervalMonitorMs = frm.Interval;
                var duration = frm.Duration;
                var divisionCount = frm.DivisionCount;

                // Each channel gets a fresh GUID on every run, so the IDs differ from one demo run
                // to the next.
                var channelIdconvertTables = this.GetChannelToIdConvertTable(selectedChannels);
                var division = frm.DivisionSpan;
                var isLogging = frm.IsLogging;
                var amplitude = frm.Amplitude;

                // The logging choice is kept in the shared setting as well as in the local passed
                // to the run command.
                DashboardLoggingUserSetting.GetInstance().IsLogging = frm.IsLogging;
                var autoGenerateReportSettings = frm.AutoGenerateReportSettings;
                var autoGenerateCsvSettings = frm.AutoGenerateCsvSettings;
                var autoGenerateReportWeeklySettings = frm.AutoGenerateReportWeeklySettings;
                var autoGenerateReportMonthlySettings = frm.AutoGenerateReportMonthlySettings;

                // Both timeouts come from GetTimeout on the chosen interval. LoggingDir is a new
                // GUID-named folder under the monitoring common directory, so each run writes to
                // its own folder. The special-value table maps status text from devices to fixed
                // numeric strings. Several spellings share one string: "OVER" and "+OVER" give the
                // same value, and so do "--", "----" and "------".
                var ploggingConfig = new ProductIoManager.LoggingConfiguration()
                {
                    IntervalMs = intervalMs,
                    IntervalMonitorMs = intervalMs,
                    TimeoutConnectMs = GetTimeout(intervalMs),
                    TimeoutReceiveMs = GetTimeout(intervalMs),
                    Duration = duration,
                    IsDivision = true,
                    SpanDivision = division,
                    LoggingDir = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(EDataGroupDB.MonitoringWindow) , Guid.NewGuid().ToString()),
                    SpecialValueConvertTable = new Dictionary<string, string>
                    {
                        
                        { "OVER",       "9.9999E+99" },     // 1999 count
                        { "+OVER",      "9.9999E+99" },     // 1999 count
                        { "-OVER",      "9.9998E+99" },     // -1999 count
                        { "MINUSOVER",  "9.9998E+99" },     // -1999 count(BD9104の表記に合わせる)
                        { "BURN OUT",   "9.9997E+99" },     // BURN OUT
                        { "BURNOUT",    "9.9997E+99" },     // BURNOUT(BD9104の表記に合わせる)
                        { "NO DATA",    "9.9996E+99" },
                        { "NONE",       "9.9996E+99" },
                        { "ERROR",      "9.9995E+99" },     // ファームウェア
                        { "BAR",        "9.9994E+99" },     // BAR
                        { "--",         "9.9994E+99" },     // --
                        { "----",       "9.9994E+99" },     // ----
                        { "------",     "9.9994E+99" },     // ------
                        { "INVALID",    "9.9993E+99" },     // INVALID
                        // タイムアウト
                        { "C_TIMEOUT",  "9.9992E+99" },
                        { "C_ERROR",    "9.9991E+99" },
                        { "TIMEOUT",    "9.9992E+99" },

                        // -----装置からのコード値-----
                        // メモリエラー △
                        { "DEVICE_ERROR",   "9.9979E+99" },
                        // 発熱異常 〇
                        { "OVERHEAT",   "9.9978E+99" },
                        // チェック端子抵抗異常(HI) 〇
                        { "C_CHECK_HI_ERROR",   "9.9977E+99" },
                        // チェック端子抵抗異常(LO) 〇
                        { "C_CHECK_LO_ERROR",   "9.9976E+99" },
                        // チェック端子抵抗異常(HL) 〇
                        { "C_CHECK_HL_ERROR",   "9.9975E+99" },
                        // チェック端子抵抗異常(HI B) 〇
                        { "C_CHECK_HI_ERROR_B"  ,   "9.9974E+99" },
                        // チェック端子抵抗異常(LO B) 〇
                        { "C_CHECK_LO_ERROR_B"  ,   "9.9973E+99" },
                        // チェック端子抵抗異常(HL B) 〇
                        { "C_CHECK_HL_ERROR_B"  ,   "9.9972E+99" },
                        // チェック端子抵抗異常(HI A) 〇
                        { "C_CHECK_HI_ERROR_A"  ,   "9.9971E+99" },
                        // チェック端子抵抗異常(LO A) 〇
                        { "C_CHECK_LO_ERROR_A"  ,   "9.997E+99" },
                        // チェック端子抵抗異常(HL A) 〇
                        { "C_CHECK_HL_ERROR_A"  ,   "9.9969E+99" },
                        // チェック端子抵抗異常(FAIL) 〇
                        { "C_CHECK_FAIL"    ,   "9.9968E+99" },
                        // 未放電 △
                        { "DISCHARGE_ERROR" ,   "9.9967E+99" },
                        // 過電圧
                        { "V_OVER"  ,   "9.9966E+99" },
                        // 過電圧
                        { "OVER_VOLTAGE"    ,   "9.9965E+99" },
                        // 過電流
                        { "OVER_CURRENT"    ,   "9.9964E+99" },
                        // 表示オーバ
                        { "DISP_OUT"    ,   "9.9963E+99" },
                        // 測定レンジオーバー
                        { "RANGE_OVER"  ,   "9.9962E+99" },
                        // 測定レンジアンダー
                        { "RANGE_UNDER" ,   "9.9961E+99" },
                        // 信号レベルエラー（生体信号感度エラー等）
                        { "SIG_LEV_ERROR"   ,   "9.996E+99" },
                        // CV異常
                        { "CV_ERROR"    ,   "9.9959E+99" },
                        // 未接触もしくはプローブコネクタ取り外し状態
                        { "HI_Z"    ,   "9.9958E+99" },
                        // 相がアンバランス
                        { "UNBALANCED"  ,   "9.9957E+99" },
                        // 相間、相対地間交換が異常  
                        { "INVALID_CORR"    ,   "9.9956E+99" },
                        // 未校正 
                        { "REFERENCE_VALUE"    ,   "9.9955E+99" },

                        // 判定結果
                        // 正常
                        { "NORMALITY"   ,   "9.9954E+99" },
                        // 未測定
                        { "UNMEASURED"  ,   "9.9953E+99" },
                        // 比較無し
                        { "NOCOMP"  ,   "9.9952E+99" },
                        // 判定無し
                        { "NO_JUDGE"    ,   "9.9951E+99" },
                        // 判定合格    
                        { "PASS"    ,   "9.995E+99" },
                        // 判定不合格
                        { "FAIL"    ,   "9.9949E+99" },
                        // 上限逸脱
                        { "UFAIL"   ,   "9.9948E+99" },
                        // 下限逸脱
                        { "LFAIL"   ,   "9.9947E+99" },
                        // 上下限逸脱
                        { "ULFAIL"  ,   "9.9946E+99" },
                        // 量範囲上限逸脱
                        { "HI"  ,   "9.9945E+99" },
                        // 量範囲内
                        { "IN"  ,   "9.9944E+99" },
                        // 量範囲下限逸脱
                        { "LO"  ,   "9.9943E+99" },
                        // SUB機器ＮＧ
                        { "SUB_NG"  ,   "9.9942E+99" },
                        // OUT OF BINS（LR8410の場合）
                        { "OUT_OF_BINS" ,   "9.9941E+99" },
                    },
                    // ロガーのLocalChannelIDから一意なIDへの変換テーブル { LM8324, {{1001,"abcd-・・・"},{1002,"efghi-・・・"}}}
                    ChannelToIdConvertTable = channelIdconvertTables,
                    AutoGenerateCsvSetting = autoGenerateCsvSettings,
                    AutoGenerateReportSetting = autoGenerateReportSettings,
                    AutoGenerateReportWeeklySetting = autoGenerateReportWeeklySettings,
                    AutoGenerateReportMonthlySetting = autoGenerateReportMonthlySettings,
                };

                // This dictionary goes to the run command under "loggingConfiguration"; the key
                // "devideCount" is spelled this way here and in commonConfig below, and readers
                // must use that exact spelling. "dataDir" is the temp common directory, not the
                // GUID folder set in LoggingDir.
                Dictionary<string, object> loggingCondition = new Dictionary<string, object>();
                loggingCondition["intervalMs"] = intervalMs;
                loggingCondition["intervalMonitorMs"] = intervalMonitorMs;
                loggingCondition["duration"] = duration;
                loggingCondition["devideCount"] = divisionCount;
                loggingCondition["dataDir"] = this.GetDataDir();
                loggingCondition["timeoutConnect"] = this.GetTimeout(intervalMonitorMs);
                loggingCondition["timeoutReceive"] = this.GetTimeout(intervalMonitorMs);
                loggingCondition["amplitude"] = amplitude;

                // 製品リスト・製品ごとの設定作成（参考）
                var productList = new ProductList();
                // Two parallel outputs are filled from the same products: productList for the run
                // command and logIOManagerInfo for the ProductIoManager.
                var logIOManagerInfo = new List<ProductIoManager.ProductInfo>();
                // Each product is looked up by "model#serial". A product with no entry in the
                // selected-channel dictionary is skipped.
                foreach (var pInfo in selectedProductInfos)
                {
                    // The product entries come from the dialog, and every value is cast with "as".
                    // A missing key throws, while a value of the wrong type gives null.
                    var company = (pInfo["company"] as string);
                    var model = (pInfo["model"] as string);
                    var serial = (pInfo["serial"] as string);
                    var version = (pInfo["version"] as string);
                    var connection = (pInfo["connection"] as ConnectionLan);
                    // commonConfig must be non-null for any product that passes the check below,
                    // since values are written into it.
                    var commonConfig = (pInfo["commonConfiguration"] as Dictionary<string, object>);

                    // The "model#serial" key matches the key format built in
                    // GetChannelToIdConvertTable. Membership is tested on the null-filtered input
                    // dictionary, but the channel list itself is read from the dialog's selection.
                    if (channels.ContainsKey(String.Format("{0}#{1}", model, serial)))
                    {
                        selectedChannels[String.Format("{0}#{1}", model, serial)].ToDictionary(ci => ci.Id, ci => ci.Name);
                        // Channels are stored as Id to Name; ToDictionary throws ArgumentException
                        // if one product's selection holds the same Id twice.
                        commonConfig["channels"] = selectedChannels[String.Format("{0}#{1}", model, serial)].ToDictionary(channelInfo => channelInfo.Id, channelInfo => channelInfo.Name);
                        commonConfig["intervalMs"] = intervalMs;
                        commonConfig["intervalMonitorMs"] = intervalMonitorMs;
                        commonConfig["duration"] = duration;
                        commonConfig["dataDir"] = this.GetDataDir();
                        commonConfig["devideCount"] = divisionCount;

                        // commonConfig is the dictionary held by the product entry, so the values
                        // written above are also visible through that entry.
                        productList.AddProduct(company, model, serial, version, connection, commonConfig);
                        logIOManagerInfo.Add(new ProductIoManager.ProductInfo(company, model, serial, version, connection, 
                            selectedChannels[String.Format("{0}#{1}", model, serial)].ToDictionary(ci => ci.Id, ci => ci.Name)
                            ,intervalMs, intervalMonitorMs, duration));
                    }

                }

                // The facade receives the full configuration and only the products that passed the
                // key check.
                var loggingFacade = new ProductIoManager(ploggingConfig, logIOManagerInfo);

                // "result" starts as true, and CommandRunDemo may overwrite it to signal failure.
                var settingDemo = new Dictionary<string, object>() {
                    { "result", true},
                    { "productList", productList },
                    { "loggingConfiguration", loggingCondition },
                    { "productIoManager", loggingFacade },
                    { "isLogging", isLogging},
                    { "calcChannels", calcChannels},
                    { "systemManager", systemManager},
                };

                ViewController.Execute(ViewController.CommandRunDemo, settingDemo);
                // False is propagated only when "result" is present, parses as a boolean and is
                // false; a removed key or non-boolean text leaves the caller's "result" as it was.
                if (settingDemo.ContainsKey("result") && bool.TryParse(settingDemo["result"].ToString(), out bool result1) && !result1)
                {
                    parameter["result"] = false;
                    return;
                }
            }
            else
            {
                // The dialog was not confirmed, so no run was started.
                parameter["result"] = false;
            }
        }

        /// <summary>
        /// Directory placed in the "dataDir" entries of the condition dictionary and of each
        /// product's commonConfig.
        /// </summary>
        private string GetDataDir()
        {
            return CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.FromTEMP);
        }

        /// <summary>
        /// Timeout in milliseconds from an interval in milliseconds: a third of the interval
        /// (integer division) plus a tier offset. Examples: 1000 gives 333 + 50 = 383; 1500 gives
        /// 500 + 200 = 700; 5000 gives 1666 + 1000 = 2666; 10000 gives 3333 + 5000 = 8333; 120000
        /// gives 40000 + 20000 = 60000. Any larger interval is fixed at 60000, and 0 gives 50.
        /// </summary>
        private int GetTimeout(int intervalMin)
        {
            if ( intervalMin <= 1000)
            {
                return intervalMin / 3 + 50;
            }
            else if( intervalMin <= 2000)
            {
                return intervalMin / 3 + 200;
            }
            else if( intervalMin <= 5000)
            {
                return intervalMin / 3 + 1000;
            }
            else if( intervalMin <= 10000)
            {
                return intervalMin / 3 + 5000;
            }
            else if (intervalMin <= 30000)
            {
                return intervalMin / 3 + 10000;
            }
            else if( intervalMin <= 60000)
            {
                return intervalMin / 3 + 10000;
            }
            else if (intervalMin <= 120000)
            {
                return intervalMin / 3 + 20000;
            }
            else
            {
                return 60000;
            }
        }

        /// <summary>
        /// Builds model#serial to (channel Id to new GUID). Grouping uses each channel's own Model
        /// and Serial rather than the outer dictionary key, so channels under one key can land in
        /// several groups. A repeated Id in one group keeps only the last GUID.
        /// </summary>
        private Dictionary<string, Dictionary<string, string>>  GetChannelToIdConvertTable(Dictionary<string, List<ChannelInfo>> channels)
        {
            var conv = new Dictionary<string, Dictionary<string, string>>();
            foreach(var kv in channels)
            {
                foreach (var channelInfo in kv.Value)
                {
                    var key = $"{channelInfo.Model}#{channelInfo.Serial}";
                    if (!conv.ContainsKey(key))
                    {
                        conv[key] = new Dictionary<string, string>();
                    }

                    conv[key][channelInfo.Id] = Guid.NewGuid().ToString();
                }
            }
            return conv;
        }

        /// <summary>
        /// アラーム設定されているチャンネルがあるかどうか調べる
        /// </summary>
        /// <param name="channels">測定チャンネル</param>
        /// <param name="calcChannels">演算チャンネル</param>
        private bool IsExistAlarmChannel(Dictionary<string, List<ChannelInfo>> channels, List<ChannelCalcInfo> calcChannels, ClassSystemManager systemManager)
        {
            // Counts alarm-enabled channels; the method only reports whether the count is above
            // zero.
            int alarmChannelCount = 0;

            // Without a system manager, measurement channels are skipped and only calculated
            // channels are checked.
            if (channels != null && systemManager != null)
            {
                foreach (var kv in channels)
                {
                    // The controller chain is checked for each instrument; if any link is null,
                    // that instrument's channels are not counted.
                    if (this.ViewController != null && this.ViewController.RTMainController != null && this.ViewController.RTMainController.GENNECTXSSU_Combine != null)
                    {
                        foreach (var channelInfo in kv.Value)
                        {
                            var model = channelInfo.Model;
                            var serial = channelInfo.Serial;
                            var id = channelInfo.Id;
                            int comModId;
                            int comModIndex;
                            int chIndex;
                            // Resolves the channel to a communication module, a module index and a
                            // channel index. A result of all zeros is treated as not found, and
                            // the channel is skipped.
                            this.ViewController.RTMainController.GENNECTXSSU_Combine.GetComModIDChIndex(model, serial, id, out comModId, out comModIndex, out chIndex);
                            if (comModId != 0 || comModIndex != 0 || chIndex != 0)
                            {
                                var classMeasModule = systemManager.GetMeasModule(comModId, comModIndex);
                                // GetUpperBound(0) >= chIndex keeps the index inside the member
                                // array before it is read.
                                if (classMeasModule != null && classMeasModule.MeasMember != null && classMeasModule.MeasMember.Count() != 0 && classMeasModule.MeasMember.GetUpperBound(0) >= chIndex)
                                {
                                    if (classMeasModule.MeasMember[chIndex] != null)
                                    {
                                        // The high and low limits are converted before AlarmSet
                                        // decides, together with the enabled flag, whether this
                                        // channel counts as alarmed.
                                        var al_hi = CommonUtility.ToDoublePrecision(classMeasModule.MeasMember[chIndex].AlarmHiValue);
                                        var al_lo = CommonUtility.ToDoublePrecision(classMeasModule.MeasMember[chIndex].AlarmLoValue);
                                        var alarmSet = new AlarmSet(classMeasModule.MeasMember[chIndex].AlarmEnabled, al_hi, al_lo);
                                        if (alarmSet.IsAlarm)
                                        {
                                            alarmChannelCount++;
                                        }
                                    }
                                }
                            }

                        }
                    }
                }
            }

            // Calculated channels are judged from their high and low limits alone, with no enabled
            // flag.
            if (calcChannels != null)
            {
                foreach (var calcChannel in calcChannels)
                {
                    var alarmSet = new AlarmSet(calcChannel.AlarmHiValue, calcChannel.AlarmLoValue);
                    if (alarmSet.IsAlarm)
                    {
                        alarmChannelCount++;
                    }
                }
            }

            if (alarmChannelCount <= 0)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 不要な不具合の要素の削除
        /// </summary>
        /// <returns>不要な不具合の要素を削除</returns>
        private AutoGenerateReport.ReportDisplayItemType DeleteIsDisplayAlarmItems()
        {
            // The enum value is copied here, so the shared setting changes only through the
            // assignment in Execute.
            AutoGenerateReport.ReportDisplayItemType reportDisplayItem = DashboardLoggingUserSetting.GetInstance().AutoGenerateReport.DisplayItem;
            // ０除算要素削除
            if ((reportDisplayItem).HasFlag(AutoGenerateReport.ReportDisplayItemType.IsDisplayDivideByZero))
            { 
                // true
                reportDisplayItem &= ~AutoGenerateReport.ReportDisplayItemType.IsDisplayDivideByZero; 
            }

            // 負電圧要素削除
            if ((reportDisplayItem).HasFlag(AutoGenerateReport.ReportDisplayItemType.IsDisplayNegativeVoltage))
            { 
                // true
                reportDisplayItem &= ~AutoGenerateReport.ReportDisplayItemType.IsDisplayNegativeVoltage; 
            }

            // 負電流要素削除
            if ((reportDisplayItem).HasFlag(AutoGenerateReport.ReportDisplayItemType.IsDisplayNegativeAmperage))
            { 
                // true
                reportDisplayItem &= ~AutoGenerateReport.ReportDisplayItemType.IsDisplayNegativeAmperage; 
            }

            return reportDisplayItem;
        }

        /// <summary>
        /// 測定チャンネル（演算チャンネル以外）の選択個数を取得する
        /// </summary>
        /// <param name="channels">測定チャンネル</param>
        /// <returns>測定チャンネルの選択個数</returns>
        private int GetNormalChannelSelectedCount(Dictionary<string, List<ChannelInfo>> channels)
        {
            // Returns 0 for a null or empty dictionary, counts each null list as 0, and returns 0
            // if the sum throws. For example, {"A#1": [3 channels], "B#2": null} gives 3.
            var channelCount = 0;

            try
            {
                if (channels == null || channels.Count == 0)
                {
                    return channelCount;
                }

                channelCount = channels.Sum(kv => kv.Value?.Count ?? 0);
            }
            catch (Exception)
            {
                return 0;
            }

            return channelCount;
        }
    }
} 
