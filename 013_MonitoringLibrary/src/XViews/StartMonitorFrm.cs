/*
 * A modal dialog that collects the settings for starting a monitoring run: the logging interval,
 * the division span, whether data is saved, and automatic report, CSV and graph CSV export. The
 * constructor loads saved choices from the DashboardLoggingUserSetting singleton into public
 * properties and controls. On Load the controls are disabled and StartMonitorController runs a
 * logging test. Its completion event fills the interval list from the measured delay or, on
 * failure, closes the form with Cancel. Picking an interval rebuilds the division list. The Start
 * button writes the controls back, checks aggregation, division and folders, asks for confirmation
 * and ends with DialogResult.OK, after which the caller reads the properties.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Drawing;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XController;
using MonitoringLibrary.XSetting;
using BRILAVEL.GENNECT.Communication;
using static BRILAVEL.GENNECT.Communication.XLogging.ProductIoManager;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.Properties;
using System.Text;
using PluginContract.Helper;
using BRILAVEL.GENNECT.One.Common.Utilities;
using System.Text.RegularExpressions;
using BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder;
using BRILAVEL.GENNECT.One.Gui.Winforms.Panel;
using System.Globalization;
using Message = PluginContract.Helper.MessageHelper;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// ロギングの設定を行うフォームです
    /// </summary>
    public class StartMonitorFrm : Form
    {
        /// <summary>
        /// Created in the constructor with this form and the channel data. It runs the logging
        /// test, splits and limits intervals, and computes division counts for the handlers below.
        /// </summary>
        private StartMonitorController mController;
        /// <summary>
        /// Number of channels passed in. When it is zero, CbxInterval_SelectedIndexChanged skips
        /// the controller call and the division count stays 0.
        /// </summary>
        private int mChannelCount;
        /// <summary>
        /// Channel lists keyed by device. The keys are matched against the saved report channels
        /// and scanned for model prefixes in the start confirmation.
        /// </summary>
        private Dictionary<string, List<ChannelInfo>> mChannels;
        private List<Dictionary<string, object>> mProductInfo;
        /// <summary>
        /// Shortest interval the logging test allows, set from the measured delay in
        /// MController_LoggingTestCompleted and passed to the advanced settings form.
        /// </summary>
        private LoggingConst.LoggingInterval mMinInterval;
        /// <summary>
        /// Interval to preselect after the test, filled through the out parameter of the same
        /// controller call that yields mMinInterval.
        /// </summary>
        private LoggingConst.LoggingInterval mDefaultInterval;
        /// <summary>
        /// Logging interval held as the enum value, whose number is read as milliseconds. It starts
        /// at H_1 and then follows the interval combo box.
        /// </summary>
        private LoggingConst.LoggingInterval mInterval;
        /// <summary>
        /// Monitoring interval. It is lowered to the logging interval whenever that is smaller,
        /// replaced by the advanced form's choice, and set equal to the logging interval when Start
        /// succeeds.
        /// </summary>
        private LoggingConst.LoggingInterval mIntervalMonitor;
        /// <summary>
        /// Set to TimeSpan.Zero in the constructor and not reassigned in this form; it is the
        /// duration handed to the start confirmation.
        /// </summary>
        private TimeSpan mDuration;
        /// <summary>
        /// Last value computed by the controller for the channel count and the interval; zero when
        /// there are no channels.
        /// </summary>
        private long mDivisionCount;
        /// <summary>
        /// Shown while the logging test runs and closed when the test reports completion.
        /// </summary>
        private ProgressIndicatorFrm mProgressIndicator;
        /// <summary>
        /// Tooltip for disabled controls. Its Tag holds the control currently showing the tip, or
        /// null when none is shown.
        /// </summary>
        private ToolTip mDisabledToolTip;
        /// <summary>
        /// Calculated channels. Only the checked ones go into CopyChannels, but every one of them
        /// gets a report entry.
        /// </summary>
        private List<ChannelCalcInfo> mCalcChannels;

        /// <summary>
        /// チャンネル情報
        /// </summary>
        public Dictionary<string, List<ChannelInfo>> Channels
        {
            get
            {
                return this.mChannels;
            }
        }
        /// <summary>
        /// 製品情報
        /// </summary>
        public List<Dictionary<string, object>> ProdcutInfo
        {
            get
            {
                return this.mProductInfo;
            }
        }

        /// <summary>
        /// ロギング間隔
        /// </summary>
        public int Interval
        {
            get
            {
                // The enum's underlying number is used as milliseconds, which is what the
                // comparisons with values such as 2 * 60 * 1000 in this form assume.
                return (int)this.mInterval;
            }
        }

        /// <summary>
        /// モニタリング間隔
        /// </summary>
        public int IntervalMonitor
        {
            get
            {
                // Same millisecond form as Interval; the two can differ until Start makes them
                // equal.
                return (int)this.mIntervalMonitor;
            }
        }

        /// <summary>
        /// ロギング時間
        /// </summary>
        public TimeSpan Duration
        {
            get
            {
                // Reflects mDuration, which this form leaves at zero after construction.
                return this.mDuration;
            }
        }

        /// <summary>
        /// Number of divisions from StartMonitorController.CalcDivisionCount for the current
        /// channel count and interval, recomputed on every interval change.
        /// </summary>
        public long DivisionCount
        {
            get
            {
                return mDivisionCount;
            }
        }

        /// <summary>
        /// ディバイドしているかどうか
        /// </summary>
        public bool IsDivision { get; private set; }

        /// <summary>
        /// ディバイドするサイズ
        /// </summary>
        public LoggingConfiguration.Division DivisionSpan { get; private set; }

        /// <summary>
        /// レポート出力設定
        /// </summary>
        public AutoGenerateReport AutoGenerateReportSettings { get; set; }

        /// <summary>
        /// CSV出力設定
        /// </summary>
        public AutoGenerateCsv AutoGenerateCsvSettings { get; set; }

        /// <summary>
        /// Per-device channel copies, plus a CALC#999999999 entry holding the checked calculated
        /// channels. The report settings dialog edits this dictionary, and on OK its result
        /// replaces it.
        /// </summary>
        public Dictionary<string, List<ChannelInfo>> CopyChannels { get; set; }

        /// <summary>
        /// Mirrors chkIsSaveMonitoringData. It is read from the saved settings at construction and
        /// updated, together with the saved setting, when Start is pressed.
        /// </summary>
        public bool IsLogging { get; set; }

        /// <summary>
        /// Passed through unchanged to ReportSettingFrm.
        /// </summary>
        private bool IsAlarmThresholdExist { get; set; }

        /// <summary>
        /// レポート出力の週間設定
        /// </summary>
        public AutoGenerateReportWeekly AutoGenerateReportWeeklySettings { get; set; }

        /// <summary>
        /// レポート出力の月間設定
        /// </summary>
        public AutoGenerateReportMonthly AutoGenerateReportMonthlySettings { get; set; }

        /// <summary>
        /// グラフCSV出力設定
        /// </summary>
        public AutoGenerateCsv GraphItemCsvSettings { get; set; }

        /// <summary>
        /// Several steps depend on order. mCalcChannels must be assigned before
        /// GetSelectedNormalCalcChannels reads it, and CopyChannels must exist before
        /// InitializeCopyChannnels merges saved flags into it. Most control values are set before
        /// their handlers are attached, so those handlers don't run during construction.
        /// </summary>
        public StartMonitorFrm(int channelCount, Dictionary<string, List<ChannelInfo>> channels, List<Dictionary<string, object>> productInfo, List<ChannelCalcInfo> calcChannels, bool isAlarmThresholdExist)
        {
            // Creates every control used below, so it must come before any control is touched.
            InitializeComponent();
            this.mChannelCount = channelCount;
            this.mChannels = channels;
            this.mProductInfo = productInfo;
            this.mController = new StartMonitorController(this, channels, productInfo);
            // Placeholder until the logging test completes and the interval combo box selection
            // replaces it.
            this.mInterval = LoggingConst.LoggingInterval.H_1;
            this.mIntervalMonitor = LoggingConst.LoggingInterval.H_1;
            this.mDuration = TimeSpan.Zero;
            IsDivision = false;
            IsAlarmThresholdExist = isAlarmThresholdExist;
            // These settings objects come from the user-setting singleton, and the handlers below
            // change the fields of whatever objects these getters return.
            AutoGenerateReportSettings = DashboardLoggingUserSetting.GetInstance().AutoGenerateReport;
            AutoGenerateCsvSettings = DashboardLoggingUserSetting.GetInstance().AutoGenerateCsv;
            this.mCalcChannels = calcChannels;
            // Built from mChannels and mCalcChannels, so both must already be set.
            CopyChannels = GetSelectedNormalCalcChannels();
            AutoGenerateReportWeeklySettings = DashboardLoggingUserSetting.GetInstance().AutoGenerateReportWeekly;
            AutoGenerateReportMonthlySettings = DashboardLoggingUserSetting.GetInstance().AutoGenerateReportMonthly;
            GraphItemCsvSettings = DashboardLoggingUserSetting.GetInstance().GraphItemCsv;
            IsLogging = DashboardLoggingUserSetting.GetInstance().IsLogging;
            // Set before the CheckStateChanged handler is attached, so the enablement that handler
            // would apply is left to UpdateControlEnability.
            chkIsSaveMonitoringData.Checked = IsLogging;
            // Pushes the saved export settings into the controls. InitializeCopyChannnels then
            // merges saved channel flags into CopyChannels, and InitializeReportChList reads the
            // merged saved set, so these three calls keep this order.
            InitializeControlFromAutoGenerateSetting();
            InitializeCopyChannnels();
            InitializeReportChList();
            // Load starts the logging test, and its end is reported through LoggingTestCompleted,
            // which is attached below.
            this.Load += LoggingSettingFrm_Load;
            this.cbxInterval.SelectedIndexChanged += CbxInterval_SelectedIndexChanged;
            this.cbxDivide.SelectedIndexChanged += CbxDivide_SelectedIndexChanged;
            this.btnSetting.Click += BtnSetting_Click;
            this.btnCancel.Click += BtnCancel_Click;
            this.btnStart.Click += BtnStart_Click;
            this.btnAutoReportSetting.Click += new EventHandler(btnAutoReportSetting_Click);
            this.btnAutoCsvSetting.Click += new EventHandler(btnAutoCsvSetting_Click);
            this.chkCSVOutput.CheckStateChanged += new EventHandler(chkCSVOutput_CheckStateChanged);
            this.chkIsReportOutput.CheckStateChanged += new EventHandler(chkIsReportOutput_CheckStateChanged);
            this.chkIsSaveMonitoringData.CheckStateChanged += new EventHandler(chkIsSaveMonitoringData_CheckStateChanged);
            this.btnAutoGraphCsvSetting.Click += new EventHandler(btnAutoGraphCsvSetting_Click);

            // The completion handler re-enables the controls and fills the interval list. Without
            // it the form would stay disabled.
            this.mController.LoggingTestCompleted += MController_LoggingTestCompleted;

            // Draws the system question icon onto a 32×32 bitmap used by the interval help picture
            // box.
            Bitmap wQuestionBmp = new Bitmap(32, 32);
            Graphics graphics = Graphics.FromImage(wQuestionBmp);
            graphics.DrawIcon(SystemIcons.Question, 0, 0);
            graphics.Dispose();
            pbxIntervalInfo.Image = wQuestionBmp;
            // The help tip appears after 100 ms and stays up for 10 seconds.
            ToolTip toolTip = new ToolTip();
            toolTip.InitialDelay = 100;
            toolTip.AutoPopDelay = 10000;
            toolTip.SetToolTip(pbxIntervalInfo, Resources.Txt_LoggingSetting_Interval_Info);

            InitDisabledToolTip();

            //24時間
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_1day, new LoggingConfiguration.Division(1, 0, 0)));
            //12時間
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_12hour, new LoggingConfiguration.Division(0, 12, 0)));
            //8時間
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_8hour, new LoggingConfiguration.Division(0, 8, 0)));
            //6時間
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_6hour, new LoggingConfiguration.Division(0, 6, 0)));
            //4時間
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_4hour, new LoggingConfiguration.Division(0, 4, 0)));
            //3時間
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_3hour, new LoggingConfiguration.Division(0, 3, 0)));
            //2時間
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_2hour, new LoggingConfiguration.Division(0, 2, 0)));
            //1時間
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_1hour, new LoggingConfiguration.Division(0, 1, 0)));
            //30分
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_30minute, new LoggingConfiguration.Division(0, 0, 30)));
            //20分文
            cbxDivide.Items.Add(new LoggingDivisionSpanItem
                (Resources.Txt_20minute, new LoggingConfiguration.Division(0, 0, 20)));
            //15分
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_15minute, new LoggingConfiguration.Division(0, 0, 15)));
            //10分
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_10minute, new LoggingConfiguration.Division(0, 0, 10)));
            //5分
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_5minute, new LoggingConfiguration.Division(0, 0, 5)));
            //2分
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_2minute, new LoggingConfiguration.Division(0, 0, 2)));
            //1分
            cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_1minute, new LoggingConfiguration.Division(0, 0, 1)));
            //初期選択アイテムを1日レポートを表示する
            cbxDivide.SelectedIndex = 0;
            cbxDivide.SelectedIndexChanged += CbxDivide_SelectedIndexChanged;
        }

        /// <summary>
        /// Disabled controls raise no mouse events of their own, so the two panels' MouseMove
        /// drives HandleDisabledToolTip, which looks up the child under the cursor. ShowAlways lets
        /// the tip appear even when the form is not the active window.
        /// </summary>
        private void InitDisabledToolTip()
        {
            mDisabledToolTip = new ToolTip();
            mDisabledToolTip.InitialDelay = 100;
            mDisabledToolTip.AutoPopDelay = 10000;
            mDisabledToolTip.ShowAlways = true;
            pnlMain.MouseMove += PnlMain_MouseMove;
            pnlBottom.MouseMove += PnlBottom_MouseMove;
        }

        /// <summary>
        /// ロギング試験を開始する
        /// </summary>
        private void StartLoggingTest()
        {
            // The result comes back through the controller's LoggingTestCompleted event, which
            // MController_LoggingTestCompleted handles.
            this.mController.StartLogggingTest();
        }

        /// <summary>
        /// ロギング間隔コンボボックスを初期化する
        /// </summary>
        private void InitializeIntervalCombobox(LoggingConst.LoggingInterval minInterval, LoggingConst.LoggingInterval defaultInterval)
        {
            // Clearing also removes the designer's placeholder strings, so every remaining item is
            // an IntervalComboItem, as the cast in FindComboboxItem needs.
            this.cbxInterval.Items.Clear();

            // Enum.GetValues returns the values sorted by number, so the list runs upward from the
            // shortest allowed interval. Values below minInterval are left out.
            foreach (var item in Enum.GetValues(typeof(LoggingConst.LoggingInterval)))
            {
                if ((int)item >= (int)minInterval)
                {
                    this.cbxInterval.Items.Add(new IntervalComboItem((LoggingConst.LoggingInterval)item));
                }
            }

            int defaultIndex;
            // Position of the default within the filtered list. When the default was filtered out,
            // the first and shortest entry is selected instead.
            IntervalComboItem defaultItem = FindComboboxItem(defaultInterval, out defaultIndex);

            if (this.cbxInterval.Items.Count > 0)
            {
                if (defaultItem != null)
                {
                    // Changing SelectedIndex fires CbxInterval_SelectedIndexChanged, which sets
                    // mInterval and rebuilds the division list.
                    this.cbxInterval.SelectedIndex = defaultIndex;
                }
                else
                {
                    this.cbxInterval.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// Linear search by millisecond value. It returns null with indexFound 0 when nothing
        /// matches, so callers must test the returned item rather than the index.
        /// </summary>
        private IntervalComboItem FindComboboxItem(LoggingConst.LoggingInterval interval, out int indexFound)
        {
            IntervalComboItem item = null;
            indexFound = 0;
            int index = 0;
            foreach (IntervalComboItem _item in cbxInterval.Items)
            {
                if (_item.IntervalMs == (int)interval)
                {
                    item = _item;
                    indexFound = index;
                    break;
                }
                index++;
            }

            return item;
        }

        /// <summary>
        /// Redirects some division spans for certain intervals, then records the selection. It
        /// reads Interval, which still holds the previous interval while CheckDivideCombobox runs,
        /// because mInterval is assigned after that call.
        /// </summary>
        private void CbxDivide_SelectedIndexChanged(object sender, EventArgs e)
        {
            ComboBox comboBox = sender as ComboBox;

            if (comboBox == null)
            {
                return;
            }

            // モニタリング間隔で「2min」(=120000)または「10min」(=600000)へ変更した際
            // 現在選択されている「1min」がロギング間隔となるよう変更
            if (Interval == 2 * 60 * 1000
                && comboBox.SelectedIndex == 12)
            {
                // In the full list, index 9 is 20 min, 10 is 15 min, 11 is 10 min and 12 is 5 min.
                // With a 2-minute interval, 5 and 15 min move to 10 min; with 10 minutes, 15 min
                // moves to 20 min. In each redirected case the span is not a whole multiple of the
                // interval.
                Message.ShowMsgInformationEx_Ok(Resources.Msg_Info_LoggingSettings_Interval_Division, this);
                // Setting SelectedIndex re-enters this handler, which then sees index 11, matches
                // no redirect and records that span.
                comboBox.SelectedIndex = 11;
            }
            else if (Interval == 2 * 60 * 1000
                     && comboBox.SelectedIndex == 10)
            {
                Message.ShowMsgInformationEx_Ok(Resources.Msg_Info_LoggingSettings_Interval_Division, this);
                comboBox.SelectedIndex = 11;
            }
            else if (Interval == 10 * 60 * 1000
                     && comboBox.SelectedIndex == 10)
            {
                Message.ShowMsgInformationEx_Ok(Resources.Msg_Info_LoggingSettings_Interval_Division, this);
                comboBox.SelectedIndex = 9;
            }

            // DivisionSpan changes here only when the selected item is a
            // LoggingConfiguration.Division. BtnStart_Click assigns it again from the selected
            // item's Value before it is used.
            LoggingConfiguration.Division division = comboBox.Items[comboBox.SelectedIndex] as LoggingConfiguration.Division;

            if (division == null)
            {
                return;
            }

            this.DivisionSpan = division;
        }

        /// <summary>
        /// Order matters here. The save-unchecked block disables the report and CSV buttons, but
        /// ChangeVisibleAutoReportGroup and the two CSV lines at the end set those buttons again
        /// from their checkboxes, so the later lines decide.
        /// </summary>
        private void UpdateControlEnability(bool isEnabled)
        {
            this.cbxInterval.Enabled = isEnabled;
            this.cbxDivide.Enabled = isEnabled;
            this.btnSetting.Enabled = isEnabled;
            this.btnStart.Enabled = isEnabled;
            // gbxAutoExportSettings is enabled here even when saving is off.
            // MController_LoggingTestCompleted disables it again in that case.
            this.gbxAutoExportSettings.Enabled = isEnabled;

            if (!chkIsSaveMonitoringData.Checked)
            {
                this.cbxDivide.Enabled = false;
                this.gbxReportSaveStorage.Enabled = false;
                this.btnAutoCsvSetting.Enabled = false;
                this.btnAutoReportSetting.Enabled = false;
            }

            ChangeVisibleAutoReportGroup();
            this.btnAutoCsvSetting.Enabled = this.chkCSVOutput.Checked;
            this.folderBrowserCsv.Enabled = this.chkCSVOutput.Checked;
        }

        /// <summary>
        /// ロギングの開始の確認メッセージを取得する
        /// </summary>
        private string GetLoggingStartConfirmMessage(TimeSpan loggingDuration, int LoggingIntervalMs)
        {
            int h, m, s;
            // The controller splits the millisecond interval into the hour, minute and second
            // values that fill the placeholders of the resource format.
            mController.GetHourMinuteSecondFromIntervalMs(LoggingIntervalMs, out h, out m, out s);
            StringBuilder builder = new StringBuilder();
            string wLoggingInterval = MonitoringLibrary.Properties.Resources.Txt_LoggingInterval;
            // Only the first tab in the resource text is removed, because the replace count is 1;
            // any later tabs stay.
            Regex rgx = new Regex("\\t");
            if (rgx.IsMatch(wLoggingInterval))
            {
                wLoggingInterval = rgx.Replace(wLoggingInterval, "", 1);
            }
            builder.AppendLine(string.Format(wLoggingInterval, h, m, s));
            builder.AppendLine(Resources.Txt_Confirm_StartLogging);
            bool flg = false;
            foreach (KeyValuePair<string, List<ChannelInfo>> m2 in this.mChannels)
            {
                // The high-pressure note is added once if any device key starts with either
                // prefix, however many keys match.
                if (m2.Key.StartsWith("BT5525") || m2.Key.StartsWith("ST5680"))
                {
                    flg = true;
                }
            }
            if (flg)
            {
                builder.AppendLine(Resources.Txt_Confirm_HighPressure_StartLogging);
            }

            return builder.ToString();
        }

        /// <summary>
        /// Runs when the logging test ends, whether it succeeded or not. The interval list is
        /// filled before the success check, so it exists on the failure path too.
        /// </summary>
        private void MController_LoggingTestCompleted(object sender, LoggingTestCompletedEventArgs e)
        {
            // The indicator was shown in Load, and closing it here ends the wait display.
            if (this.mProgressIndicator != null)
            {
                this.mProgressIndicator.Close();
            }

            // Restores the controls that Load disabled, using the checkbox-driven rules in
            // UpdateControlEnability.
            this.UpdateControlEnability(true);

            if (!chkIsSaveMonitoringData.Checked)
            {
                gbxAutoExportSettings.Enabled = false;
            }

            // The delay measured by the test decides the shortest selectable interval and, through
            // the out parameter, the preselected one.
            this.mMinInterval = this.mController.GetMinLoggingInterval(e.DelayMs, out this.mDefaultInterval);

            this.InitializeIntervalCombobox(this.mMinInterval, this.mDefaultInterval);

            if (e.IsSuccess == true)
            {
                IntervalComboItem defaultInterval = new IntervalComboItem(this.mController.GetMinLoggingInterval(e.DelayMs, out this.mDefaultInterval));
            }
            else
            {
                StringBuilder builder = new StringBuilder();
                // Builds the detail text from every instrument whose end status is not NO_ERROR,
                // one key per line.
                foreach (var items in e.InstrumentStatus)
                {
                    if (items.Value != BRILAVEL.GENNECT.Communication.HTcpClient.EndStatus.NO_ERROR)
                    {
                        builder.AppendLine(string.Format("{0}", items.Key));
                    }
                }

                string title = MonitoringLibrary.Properties.Resources.Msg_LoggingTest_Failed;
                string message = builder.ToString();
                MessageDetailFrm detailFrm = new MessageDetailFrm(title, message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                detailFrm.ShowDialog(this);

                // A failed test closes the dialog with Cancel, so the caller starts nothing.
                this.DialogResult = DialogResult.Cancel;
                this.Close();
            }
        }

        /// <summary>
        /// The controls stay disabled until the test completes. The indicator is shown modeless
        /// with this form as owner and centred on it, and the test then starts.
        /// </summary>
        private void LoggingSettingFrm_Load(object sender, EventArgs e)
        {
            this.UpdateControlEnability(false);

            this.mProgressIndicator = new ProgressIndicatorFrm(MonitoringLibrary.Properties.Resources.Msg_Info_Running_LoggingTest);
            this.mProgressIndicator.StartPosition = FormStartPosition.CenterParent;
            this.mProgressIndicator.Show(this);

            this.StartLoggingTest();
        }

        /// <summary>
        /// Returns early for a null sender, for no selection (-1), and for items that are not
        /// IntervalComboItem, such as the designer's strings.
        /// </summary>
        private void CbxInterval_SelectedIndexChanged(object sender, EventArgs e)
        {
            ComboBox comboBox = sender as ComboBox;

            if (comboBox == null)
            {
                return;
            }

            int selectedIndex = comboBox.SelectedIndex;

            if (selectedIndex < 0)
            {
                return;
            }

            IntervalComboItem intervalComboItem = comboBox.Items[selectedIndex] as IntervalComboItem;

            if (intervalComboItem == null)
            {
                return;
            }

            int selectedIntervalMs = intervalComboItem.IntervalMs;
            // Rebuilds the division list for the new interval while mInterval still holds the old
            // one.
            CheckDivideCombobox((LoggingConst.LoggingInterval)selectedIntervalMs);
            this.mInterval = (LoggingConst.LoggingInterval)selectedIntervalMs;
            // Keeps the monitoring interval no longer than the logging interval. For example, a
            // 10-minute monitor with a new 1-minute logging interval becomes 1 minute.
            if (IntervalMonitor > Interval)
            {
                this.mIntervalMonitor = (LoggingConst.LoggingInterval)selectedIntervalMs;
            }

            long divisionCount = 0;
            long durationMinute = 0;
            TimeSpan durationTime = new TimeSpan(0);

            // With no channels, the controller is not asked and the count stays 0.
            if (this.mChannelCount > 0)
            {
                divisionCount = this.mController.CalcDivisionCount(this.mChannelCount, (int)this.mInterval);
                durationMinute = divisionCount * ((int)this.mInterval / 1000) / 60;
                durationTime = this.mController.GetTimeSpanFromMinutes(durationMinute);
            }

            // Stored for the DivisionCount property.
            this.mDivisionCount = divisionCount;
        }

        /// <summary>
        /// ディバイドを確認する
        /// </summary>
        /// <param name="defaultInterval"></param>
        private void CheckDivideCombobox(LoggingConst.LoggingInterval defaultInterval)
        {
            // The previous index is captured before Clear resets the selection, so the same
            // position can be restored afterwards.
            int selectIndex = this.cbxDivide.SelectedIndex;
            // Spans from 1 day down to 1 hour are always offered. Shorter spans are added only
            // when the interval fits: 30 min needs at most 30 min; 20, 15 and 10 min each need at
            // most 10 min; 5, 2 and 1 min need at most their own length.
            this.cbxDivide.Items.Clear();
            //24時間
            this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_1day, new LoggingConfiguration.Division(1, 0, 0)));
            //12時間
            this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_12hour, new LoggingConfiguration.Division(0, 12, 0)));
            //8時間
            this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_8hour, new LoggingConfiguration.Division(0, 8, 0)));
            //6時間
            this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_6hour, new LoggingConfiguration.Division(0, 6, 0)));
            //4時間
            this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_4hour, new LoggingConfiguration.Division(0, 4, 0)));
            //3時間
            this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_3hour, new LoggingConfiguration.Division(0, 3, 0)));
            //2時間
            this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_2hour, new LoggingConfiguration.Division(0, 2, 0)));
            //1時間
            this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_1hour, new LoggingConfiguration.Division(0, 1, 0)));
            //30分
            if ((int)defaultInterval <= 30 * 60 * 1000)
            {
                this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_30minute, new LoggingConfiguration.Division(0, 0, 30)));
            }
            //20分文
            if ((int)defaultInterval <= 10 * 60 * 1000)
            {
                // Because 20 min needs an interval of 10 minutes or less, a 30-minute interval
                // leaves the list ending at 30 min.
                this.cbxDivide.Items.Add(new LoggingDivisionSpanItem
                    (Resources.Txt_20minute, new LoggingConfiguration.Division(0, 0, 20)));
            }
            //15分
            if ((int)defaultInterval <= 10 * 60 * 1000)
            {
                this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_15minute, new LoggingConfiguration.Division(0, 0, 15)));
            }
            //10分
            if ((int)defaultInterval <= 10 * 60 * 1000)
            {
                this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_10minute, new LoggingConfiguration.Division(0, 0, 10)));
            }
            //5分
            if ((int)defaultInterval <= 5 * 60 * 1000)
            {
                this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_5minute, new LoggingConfiguration.Division(0, 0, 5)));
            }
            //2分
            if ((int)defaultInterval <= 2 * 60 * 1000)
            {
                this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_2minute, new LoggingConfiguration.Division(0, 0, 2)));
            }
            //1分
            if ((int)defaultInterval <= 1 * 60 * 1000)
            {
                this.cbxDivide.Items.Add(new LoggingDivisionSpanItem(Resources.Txt_1minute, new LoggingConfiguration.Division(0, 0, 1)));
            }
            // For example, any interval over 30 minutes leaves only the first eight items, down to
            // 1 hour. A previous 30-minute choice at index 8 then falls back to index 7, the
            // shortest span still listed. A previous -1 goes to the else branch and stays -1.
            if (this.cbxDivide.Items.Count < selectIndex + 1)
            {
                //選択しているディバイド時間が選択できない場合、一つ短いレポートに変更する
                this.cbxDivide.SelectedIndex = this.cbxDivide.Items.Count - 1;
            }
            else
            {
                //モニタリング間隔で「2min」(=120000)または「10min」(=600000)へ変更した際
                //レポート間隔で選択している項目を保持し、処理を戻る
                if (selectIndex == 12 && (int)defaultInterval == 2 * 60 * 1000)
                {
                    // Same redirects as CbxDivide_SelectedIndexChanged, keyed on the interval
                    // passed in rather than on Interval. The shortened lists keep their leading
                    // indices, so where they exist, 9 to 12 still mean 20, 15, 10 and 5 minutes.
                    Message.ShowMsgInformationEx_Ok(Resources.Msg_Info_LoggingSettings_Interval_Division, this);
                    this.cbxDivide.SelectedIndex = 11;
                }
                else if (selectIndex == 10 && (int)defaultInterval == 2 * 60 * 1000)
                {
                    Message.ShowMsgInformationEx_Ok(Resources.Msg_Info_LoggingSettings_Interval_Division, this);
                    this.cbxDivide.SelectedIndex = 11;
                }
                else if (selectIndex == 10 && (int)defaultInterval == 10 * 60 * 1000)
                {
                    Message.ShowMsgInformationEx_Ok(Resources.Msg_Info_LoggingSettings_Interval_Division, this);
                    this.cbxDivide.SelectedIndex = 9;
                }
                else
                {
                    //選択出来ている場合、以前に選択していた同じものにする
                    this.cbxDivide.SelectedIndex = selectIndex;
                }
            }
        }

        /// <summary>
        /// Opens the advanced form with the test limits and the current intervals. On OK the combo
        /// box first moves to the returned interval, which may lower mIntervalMonitor, and then
        /// mIntervalMonitor is overwritten with the form's own value.
        /// </summary>
        private void BtnSetting_Click(object sender, EventArgs e)
        {
            StartMonitorAdvancedFrm advancedForm = new StartMonitorAdvancedFrm(this.mController, this.mMinInterval, this.mDefaultInterval, this.mInterval, this.mIntervalMonitor);

            if (advancedForm.ShowDialog(this) == DialogResult.OK)
            {
                if (Interval != advancedForm.Interval)
                {
                    // When no item has the returned interval, the selection is left unchanged.
                    for (int i = 0; i < cbxInterval.Items.Count; i++)
                    {
                        if ((cbxInterval.Items[i] as IntervalComboItem).IntervalMs == advancedForm.Interval)
                        {
                            cbxInterval.SelectedIndex = i;
                            break;
                        }
                    }
                }
                // Assigned after the combo change, so the advanced form's monitoring interval
                // replaces the clamp done by the interval handler.
                this.mIntervalMonitor = (LoggingConst.LoggingInterval)advancedForm.IntervalMonitor;
            }
        }

        /// <summary>
        /// The form closes with OK at the end of this handler, once every check has passed (Mono
        /// closes a modal form as soon as a button's DialogResult is set, before this handler
        /// runs, so btnStart carries none). Every early return below leaves DialogResult None to
        /// keep the dialog open. The settings are read from the controls first, so every check sees
        /// what is on screen.
        /// </summary>
        private void BtnStart_Click(object sender, EventArgs e)
        {
            // Saved to the user setting before any check, so the value is kept even when a later
            // check returns without closing.
            IsLogging = chkIsSaveMonitoringData.Checked;
            DashboardLoggingUserSetting.GetInstance().IsLogging = chkIsSaveMonitoringData.Checked;
            // Each of these three calls also writes the folder box text into TargetDir, which the
            // folder checks below read.
            GetAutoReportSettingFromControl();
            GetAutoCsvSettingFromControl();
            GetAutoGraphCsvSettingFromControl();
            if (!chkIsSaveMonitoringData.Checked)
            {
                // With saving off, only the daily report and CSV flags are cleared. The weekly and
                // monthly flags are set from their checkboxes at the end.
                AutoGenerateReportSettings.IsEnabled = false;
                AutoGenerateCsvSettings.IsEnabled = false;
            }
            else
            {
                // Aggregation check against the interval: a data list or an alarm list aggregated
                // by HOUR while the interval is 3600000 ms sets its flag. A non-empty message is
                // then shown.
                if (AutoGenerateReportSettings.IsEnabled || chkIsReportWeeklyOutput.Checked || chkIsReportMonthlyOutput.Checked)
                {
                    string errMessage = string.Empty;
                    bool flagSettingMes_DataList = false;
                    bool flagSettingMes_AlarmList = false;

                    if (AutoGenerateReportSettings.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.DataList)
                        && AutoGenerateReportSettings.SettingList.AggrInterval == AutoGenerateReport.AggrIntervalType.HOUR
                        && Interval == 1 * 60 * 60 * 1000)
                    {
                        flagSettingMes_DataList = true;
                    }
                    if (AutoGenerateReportSettings.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmList)
                        && AutoGenerateReportSettings.SettingAlarmStatisticsList.AggrInterval == AutoGenerateReport.AggrIntervalType.HOUR
                        && Interval == 1 * 60 * 60 * 1000)
                    {
                        flagSettingMes_AlarmList = true;
                    }

                    errMessage = MakeReportIntervalInvalidMessage(flagSettingMes_DataList, flagSettingMes_AlarmList);
                    if (!string.IsNullOrEmpty(errMessage))
                    {
                        // OK switches the flagged lists to MINUTE aggregation and continues.
                        // Cancel leaves DialogResult None and the dialog open.
                        if (Message.ShowMsgInformationEx_OkCancel(errMessage, this) == DialogResult.OK)
                        {
                            if (flagSettingMes_DataList && flagSettingMes_AlarmList)
                            {
                                this.AutoGenerateReportSettings.SettingList.AggrInterval = AutoGenerateReport.AggrIntervalType.MINUTE;
                                this.AutoGenerateReportSettings.SettingAlarmStatisticsList.AggrInterval = AutoGenerateReport.AggrIntervalType.MINUTE;
                            }
                            else if (flagSettingMes_DataList)
                            {
                                this.AutoGenerateReportSettings.SettingList.AggrInterval = AutoGenerateReport.AggrIntervalType.MINUTE;
                            }
                            else
                            {
                                this.AutoGenerateReportSettings.SettingAlarmStatisticsList.AggrInterval = AutoGenerateReport.AggrIntervalType.MINUTE;
                            }
                        }
                        else
                        {
                            DialogResult = DialogResult.None;
                            return;
                        }
                    }
                }
                //フォルダーチェック
                if (!CheckUserFolderExistAndCreate())
                {
                    DialogResult = DialogResult.None;
                    return;
                }
                // Runs after the existence check, because it tests access by creating a file
                // inside each folder.
                if (!CheckUserFolderAccess())
                {
                    DialogResult = DialogResult.None;
                    return;
                }
            }
            // The graph CSV folder checks run whether or not saving is on.
            if (!CheckGraphUserFolderExistAndCreate())
            {
                DialogResult = DialogResult.None;
                return;
            }
            if (!CheckGraphUserFolderAccess())
            {
                DialogResult = DialogResult.None;
                return;
            }

            // Division is always switched on here. DivisionSpan is read from the selected
            // LoggingDivisionSpanItem, falling back to one day if the item is not of that type.
            this.IsDivision = true;
            if (this.IsDivision)
            {
                this.DivisionSpan = (this.cbxDivide.Items[this.cbxDivide.SelectedIndex] as LoggingDivisionSpanItem)?.Value ?? new LoggingConfiguration.Division(1, 0, 0);
            }
            else
            {
                this.DivisionSpan = new LoggingConfiguration.Division(0, 0, 0);
            }
            // Second aggregation check, against the division span. HOUR aggregation with a
            // 20-minute span (0 days, 0 hours, 20 minutes) sets the flag, and OK or Cancel behave
            // as in the interval check above.
            if (AutoGenerateReportSettings.IsEnabled || chkIsReportWeeklyOutput.Checked || chkIsReportMonthlyOutput.Checked)
            {
                string errMessage = string.Empty;
                bool flagSettingMes_DataList = false;
                bool flagSettingMes_AlarmList = false;

                if (AutoGenerateReportSettings.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.DataList)
                    && AutoGenerateReportSettings.SettingList.AggrInterval == AutoGenerateReport.AggrIntervalType.HOUR
                    && DivisionSpan.Day == 0 && DivisionSpan.Hour == 0 && DivisionSpan.Minute == 20)
                {
                    flagSettingMes_DataList = true;
                }
                if (AutoGenerateReportSettings.DisplayItem.HasFlag(AutoGenerateReport.ReportDisplayItemType.AlarmList)
                    && AutoGenerateReportSettings.SettingAlarmStatisticsList.AggrInterval == AutoGenerateReport.AggrIntervalType.HOUR
                    && DivisionSpan.Day == 0 && DivisionSpan.Hour == 0 && DivisionSpan.Minute == 20)
                {
                    flagSettingMes_AlarmList = true;
                }

                errMessage = MakeReportDivisionInvalidMessage(flagSettingMes_DataList, flagSettingMes_AlarmList);
                if (!string.IsNullOrEmpty(errMessage))
                {
                    if (Message.ShowMsgInformationEx_OkCancel(errMessage, this) == DialogResult.OK)
                    {
                        if (flagSettingMes_DataList && flagSettingMes_AlarmList)
                        {
                            this.AutoGenerateReportSettings.SettingList.AggrInterval = AutoGenerateReport.AggrIntervalType.MINUTE;
                            this.AutoGenerateReportSettings.SettingAlarmStatisticsList.AggrInterval = AutoGenerateReport.AggrIntervalType.MINUTE;
                        }
                        else if (flagSettingMes_DataList)
                        {
                            this.AutoGenerateReportSettings.SettingList.AggrInterval = AutoGenerateReport.AggrIntervalType.MINUTE;
                        }
                        else
                        {
                            this.AutoGenerateReportSettings.SettingAlarmStatisticsList.AggrInterval = AutoGenerateReport.AggrIntervalType.MINUTE;
                        }
                    }
                    else
                    {
                        DialogResult = DialogResult.None;
                        return;
                    }
                }
            }

            // Builds the confirmation from the logging interval and, for the two model prefixes,
            // the extra note.
            string message = GetLoggingStartConfirmMessage(this.mDuration, this.Interval);

            // Cancel at the final confirmation keeps the dialog open. Everything written back to
            // the settings objects so far stays written.
            if (Message.ShowMsgInformationEx_OkCancel(message, this) == DialogResult.Cancel)
            {
                this.DialogResult = DialogResult.None;
                return;
            }
            // The weekly and monthly settings take the daily report's settings. Their enabled
            // flags are assigned after the copy, so they come from their own checkboxes whatever
            // the copy carried.
            AutoGenerateReportWeeklySettings.CopyAutoGenerateReport(AutoGenerateReportSettings);
            AutoGenerateReportWeeklySettings.IsEnabled = chkIsReportWeeklyOutput.Checked;
            AutoGenerateReportMonthlySettings.CopyAutoGenerateReport(AutoGenerateReportSettings);
            AutoGenerateReportMonthlySettings.IsEnabled = chkIsReportMonthlyOutput.Checked;
            // The monitoring interval the caller reads is made equal to the logging interval.
            mIntervalMonitor = mInterval;
            // Closes the modal dialog with OK.
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Nothing is undone here. Fields of the settings objects and the saved latest channels
        /// changed by other handlers stay as they are.
        /// </summary>
        private void BtnCancel_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The control state is written into the settings first, so ReportSettingFrm opens with
        /// what is on screen.
        /// </summary>
        private void btnAutoReportSetting_Click(object sender, EventArgs e)
        {
            GetAutoReportSettingFromControl();
            using (ReportSettingFrm reportSetting = new ReportSettingFrm(CopyChannels, AutoGenerateReportSettings, AutoGenerateReportWeeklySettings, AutoGenerateReportMonthlySettings, IsAlarmThresholdExist, Interval))
            {
                var result = reportSetting.ShowDialog(this);
                // OK adopts the dialog's edited report, weekly and monthly settings and channel
                // selection, and saves that selection as the latest report channels.
                if (result == DialogResult.OK)
                {
                    AutoGenerateReportSettings = reportSetting.originalGenerateReport;
                    CopyChannels = reportSetting.ChannelSelectPanel.modelChannels;
                    AutoGenerateReportWeeklySettings = reportSetting.originalGenerateWeekly;
                    AutoGenerateReportMonthlySettings = reportSetting.originalGenerateMonthly;
                    DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels = reportSetting.ChannelSelectPanel.modelChannels;
                }
                else if (result == DialogResult.Cancel)
                {
                    // Cancel restores the dialog's copy of the report settings. Other results keep
                    // the current object.
                    AutoGenerateReportSettings = reportSetting.copyGenerateReport;
                }
            }
            // When the value changes, the checkbox's CheckStateChanged handler updates the report
            // group's enablement.
            this.chkIsReportOutput.Checked = AutoGenerateReportSettings.IsEnabled;
            // Only the user-folder case writes TargetDir back to the folder box. For the
            // GENNECTONE target the box keeps its text.
            if (AutoGenerateReportSettings.TargetType == AutoGenerateBase.OutputLocationType.GENNECTONE)
            {
                rbGennectone.Checked = true;
            }
            else
            {
                rbAnyFolder.Checked = true;
                folderBrowserReport.SetText(AutoGenerateReportSettings.TargetDir);
            }
        }

        /// <summary>
        /// The dialog's AutoGenerateCsv is adopted whatever the dialog returns.
        /// </summary>
        private void btnAutoCsvSetting_Click(object sender, EventArgs e)
        {
            GetAutoCsvSettingFromControl();
            using (AutoCsvSettingFrm csvSetting = new AutoCsvSettingFrm(AutoGenerateCsvSettings))
            {
                csvSetting.ShowDialog(this);
                AutoGenerateCsvSettings = csvSetting.AutoGenerateCsv;
            }
        }

        /// <summary>
        /// Same flow as the CSV dialog, applied to the graph CSV settings.
        /// </summary>
        private void btnAutoGraphCsvSetting_Click(object sender, EventArgs e)
        {
            GetAutoGraphCsvSettingFromControl();
            using (AutoCsvSettingFrm csvSetting = new AutoCsvSettingFrm(GraphItemCsvSettings))
            {
                csvSetting.ShowDialog(this);
                GraphItemCsvSettings = csvSetting.AutoGenerateCsv;
            }
        }
        /// <summary>
        /// Both panels forward to the same handler, and the sender decides whose children are
        /// searched.
        /// </summary>
        private void PnlMain_MouseMove(object sender, MouseEventArgs e)
        {
            HandleDisabledToolTip(sender, e.Location);
        }

        private void PnlBottom_MouseMove(object sender, MouseEventArgs e)
        {
            HandleDisabledToolTip(sender, e.Location);
        }

        /// <summary>
        /// The daily, weekly and monthly reports share one target. GENNECTONE uses the program
        /// common config directory; otherwise the folder box's text is used.
        /// </summary>
        private void GetAutoReportSettingFromControl()
        {
            AutoGenerateReportSettings.IsEnabled = chkIsReportOutput.Checked;
            AutoGenerateReportWeeklySettings.IsEnabled = chkIsReportWeeklyOutput.Checked;
            AutoGenerateReportMonthlySettings.IsEnabled = chkIsReportMonthlyOutput.Checked;
            if (rbGennectone.Checked)
            {
                AutoGenerateReportSettings.TargetType = AutoGenerateBase.OutputLocationType.GENNECTONE;
                AutoGenerateReportSettings.TargetDir = CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.GENNECT_ONE_CONFIG);
                AutoGenerateReportWeeklySettings.TargetType = AutoGenerateBase.OutputLocationType.GENNECTONE;
                AutoGenerateReportMonthlySettings.TargetType = AutoGenerateBase.OutputLocationType.GENNECTONE;
                AutoGenerateReportWeeklySettings.TargetDir = CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.GENNECT_ONE_CONFIG);
                AutoGenerateReportMonthlySettings.TargetDir = CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.GENNECT_ONE_CONFIG);
            }
            else
            {
                AutoGenerateReportSettings.TargetType = AutoGenerateBase.OutputLocationType.USER;
                AutoGenerateReportSettings.TargetDir = this.folderBrowserReport.GetText();
                AutoGenerateReportWeeklySettings.TargetType = AutoGenerateBase.OutputLocationType.USER;
                AutoGenerateReportMonthlySettings.TargetType = AutoGenerateBase.OutputLocationType.USER;
                AutoGenerateReportWeeklySettings.TargetDir = this.folderBrowserReport.GetText();
                AutoGenerateReportMonthlySettings.TargetDir = this.folderBrowserReport.GetText();
            }
        }

        /// <summary>
        /// Loads the settings into the controls. The report folder box falls back to the desktop
        /// when empty, without touching the settings. The CSV and graph CSV targets are forced to
        /// USER, and when their directory is empty the desktop path is written into both the
        /// control and the setting.
        /// </summary>
        private void InitializeControlFromAutoGenerateSetting()
        {
            this.chkIsReportOutput.Checked = AutoGenerateReportSettings.IsEnabled;
            // rbGennectone starts checked in the designer, and each branch checks one radio so the
            // pair matches the saved target.
            if (AutoGenerateReportSettings.TargetType == AutoGenerateBase.OutputLocationType.GENNECTONE)
            {
                rbGennectone.Checked = true;
                // The GENNECTONE target directory is recomputed rather than taken from the saved
                // value.
                AutoGenerateReportSettings.TargetDir = CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.GENNECT_ONE_CONFIG);
            }
            else
            {
                rbAnyFolder.Checked = true;
                folderBrowserReport.SetText(AutoGenerateReportSettings.TargetDir);
            }
            if (this.folderBrowserReport.GetText() == string.Empty)
            {
                this.folderBrowserReport.SetText(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory));
            }

            this.chkCSVOutput.Checked = AutoGenerateCsvSettings.IsEnabled;

            AutoGenerateCsvSettings.TargetType = AutoGenerateBase.OutputLocationType.USER;
            this.folderBrowserCsv.SetText(AutoGenerateCsvSettings.TargetDir);
            if (AutoGenerateCsvSettings.TargetDir == string.Empty)
            {
                this.folderBrowserCsv.SetText(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory));
                AutoGenerateCsvSettings.TargetDir = this.folderBrowserCsv.GetText();
            }
            // The weekly and monthly CheckedChanged handlers are already attached, so when these
            // values change the report group's enablement is updated.
            this.chkIsReportWeeklyOutput.Checked = AutoGenerateReportWeeklySettings.IsEnabled;
            this.chkIsReportMonthlyOutput.Checked = AutoGenerateReportMonthlySettings.IsEnabled;
            this.chkGraphCSVOutput.Checked = GraphItemCsvSettings.IsEnabled;
            GraphItemCsvSettings.TargetType = AutoGenerateBase.OutputLocationType.USER;
            this.folderBrowserGraphCsv.SetText(GraphItemCsvSettings.TargetDir);
            if (GraphItemCsvSettings.TargetDir == string.Empty)
            {
                this.folderBrowserGraphCsv.SetText(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory));
                GraphItemCsvSettings.TargetDir = this.folderBrowserGraphCsv.GetText();
            }
        }

        /// <summary>
        /// CSV output always targets a user folder, taken from the folder box.
        /// </summary>
        private void GetAutoCsvSettingFromControl()
        {
            AutoGenerateCsvSettings.IsEnabled = chkCSVOutput.Checked;
            AutoGenerateCsvSettings.TargetType = AutoGenerateBase.OutputLocationType.USER;
            AutoGenerateCsvSettings.TargetDir = this.folderBrowserCsv.GetText();
        }

        private void GetAutoGraphCsvSettingFromControl()
        {
            GraphItemCsvSettings.IsEnabled = chkGraphCSVOutput.Checked;
            GraphItemCsvSettings.TargetType = AutoGenerateBase.OutputLocationType.USER;
            GraphItemCsvSettings.TargetDir = this.folderBrowserGraphCsv.GetText();
        }

        /// <summary>
        /// Merges the saved latest report channel flags into CopyChannels, then makes CopyChannels
        /// the saved set. Nothing happens when no channels are saved.
        /// </summary>
        private void InitializeCopyChannnels()
        {
            if (DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels.Count > 0)
            {
                // Collects the device keys present both now and in the saved set.
                List<string> serials = new List<string>();
                //起動時最新データ
                foreach (var item in CopyChannels)
                {
                    if (DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels.ContainsKey(item.Key))
                    {
                        serials.Add(item.Key);
                    }
                }
                // When no saved key matches a current device, the saved set is replaced by
                // CopyChannels as it is.
                if (serials.Count <= 0)
                {
                    DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels = CopyChannels;
                    return;
                }
                foreach (var serial in serials)
                { 
                    foreach (var item in CopyChannels)
                    {
                        if (serial == item.Key)
                        {
                            // Channels are matched by Id within the same device key. The check
                            // state and the Avg, Max and Min report flags are copied over.
                            foreach (var ix in DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels[serial])
                            {
                                foreach (var item2 in CopyChannels[serial])
                                {
                                    if (item2.Id == ix.Id)
                                    {
                                        item2.IsChecked = ix.IsChecked;
                                        item2.IsReportAvg = ix.IsReportAvg;
                                        item2.IsReportMax = ix.IsReportMax;
                                        item2.IsReportMin = ix.IsReportMin;
                                    }
                                }
                            }
                        }
                    }
                }
                // Saved entries for devices not in CopyChannels are dropped by this replacement.
                DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels = CopyChannels;
            }
        }

        /// <summary>
        /// Builds one report entry per regular and calculated channel with Avg, Max and Min on,
        /// then narrows them by the saved latest channels, which InitializeCopyChannnels has
        /// already refreshed.
        /// </summary>
        private void InitializeReportChList()
        {
            //モデル、シリアル、時系列名、Avg、Max、Minで作成
            List<AutoGenerateReport.ReportChannelInfo> reportInfoList = new List<AutoGenerateReport.ReportChannelInfo>();
            foreach (var key in this.Channels)
            {
                foreach (var item in Channels[key.Key])
                {
                    AutoGenerateReport.ReportChannelInfo model = new AutoGenerateReport.ReportChannelInfo();
                    model.Model = item.Model;
                    model.Serial = item.Serial;
                    model.IdName = item.Id;
                    model.DisplayChannelItemType = AutoGenerateReport.ReportDisplayChannelItemType.Avg |
                                                   AutoGenerateReport.ReportDisplayChannelItemType.Max |
                                                   AutoGenerateReport.ReportDisplayChannelItemType.Min;
                    reportInfoList.Add(model);
                }
            }
            // Every calculated channel gets an entry here, unlike CopyChannels, which takes only
            // the checked ones.
            if (this.mCalcChannels.Count > 0)
            {
                foreach (var item in this.mCalcChannels)
                {
                    AutoGenerateReport.ReportChannelInfo model = new AutoGenerateReport.ReportChannelInfo();
                    model.Model = item.Model;
                    model.Serial = item.Serial;
                    model.IdName = item.Id;
                    model.DisplayChannelItemType = AutoGenerateReport.ReportDisplayChannelItemType.Avg |
                                                   AutoGenerateReport.ReportDisplayChannelItemType.Max |
                                                   AutoGenerateReport.ReportDisplayChannelItemType.Min;
                    reportInfoList.Add(model);
                }
            }

            // With no saved channels, or none keyed by a current device, every entry is kept with
            // all three statistics.
            if (DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels.Count > 0)
            {
                bool flag = false;
                //起動時最新データ
                foreach (var item in this.Channels)
                {
                    if (DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels.ContainsKey(item.Key))
                    {
                        flag = true;
                    }
                }
                if (flag == false)
                {
                    AutoGenerateReportSettings.Channels = reportInfoList;
                    return;
                }

                foreach (var item in DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels)
                {
                    foreach (var item2 in DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels[item.Key])
                    {
                        foreach (var item3 in reportInfoList)
                        {
                            // Saved keys have the form Model#Serial, so each entry's key is
                            // rebuilt from its Model and Serial. An entry with model A and serial
                            // 7 matches the key "A#7".
                            if (String.Format("{0}#{1}", item3.Model, item3.Serial) == item.Key)
                            {
                                if (item2.Id == item3.IdName)
                                {
                                    if (!item2.IsChecked)
                                    {
                                        // Removing from a list while it is being enumerated makes
                                        // the next MoveNext throw, so the inner loop breaks right
                                        // after the removal.
                                        reportInfoList.Remove(item3);
                                        break;
                                    }
                                    else
                                    {
                                        // A checked channel keeps its entry, with only the
                                        // statistics saved for it.
                                        item3.DisplayChannelItemType = GetDisplayChannelItemTypeFromChannelInfo(item2);
                                    }
                                }
                            }
                        }
                    }
                }
                AutoGenerateReportSettings.Channels = reportInfoList;
            }
            else
            {
                AutoGenerateReportSettings.Channels = reportInfoList;
            }
        }

        /// <summary>
        /// ChannelInfoからReportChannelInfoの表示項目の種類を取得する
        /// </summary>
        /// <param name="item"></param>
        /// <returns></returns>
        private AutoGenerateReport.ReportDisplayChannelItemType GetDisplayChannelItemTypeFromChannelInfo(ChannelInfo item)
        {
            // Starts from None and ORs in each chosen statistic. IsReportAvg and IsReportMin alone
            // give Avg | Min, and no flags give None.
            AutoGenerateReport.ReportDisplayChannelItemType itemType = AutoGenerateReport.ReportDisplayChannelItemType.None;
            if (item.IsReportAvg)
            {
                itemType = itemType | AutoGenerateReport.ReportDisplayChannelItemType.Avg;
            }
            if (item.IsReportMax)
            {
                itemType = itemType | AutoGenerateReport.ReportDisplayChannelItemType.Max;
            }
            if (item.IsReportMin)
            {
                itemType = itemType | AutoGenerateReport.ReportDisplayChannelItemType.Min;
            }
            return itemType;
        }
        /// <summary>
        /// The weekly and monthly checkboxes run the same group update through their CheckedChanged
        /// handlers.
        /// </summary>
        private void chkIsReportOutput_CheckStateChanged(object sender, EventArgs e)
        {
            ChangeVisibleAutoReportGroup();
        }
        /// <summary>
        /// Enables or disables the CSV folder box and its settings button together with the
        /// checkbox.
        /// </summary>
        private void chkCSVOutput_CheckStateChanged(object sender, EventArgs e)
        {
            if (this.chkCSVOutput.Checked == true)
            {
                this.folderBrowserCsv.Enabled = true;
                this.btnAutoCsvSetting.Enabled = true;
            }
            else
            {
                this.folderBrowserCsv.Enabled = false;
                this.btnAutoCsvSetting.Enabled = false;
            }
        }
        /// <summary>
        /// Enables or disables the export group and the division list together with the save
        /// checkbox.
        /// </summary>
        private void chkIsSaveMonitoringData_CheckStateChanged(object sender, EventArgs e)
        {
            if (this.chkIsSaveMonitoringData.Checked == true)
            {
                this.gbxAutoExportSettings.Enabled = true;
                this.cbxDivide.Enabled = true;
            }
            else
            {
                this.gbxAutoExportSettings.Enabled = false;
                this.cbxDivide.Enabled = false;
            }
        }

        /// <summary>
        /// 演算CHがあるならチェックのついたチャンネルのみ格納した辞書を返す
        /// </summary>
        /// <returns></returns>
        private Dictionary<string, List<ChannelInfo>> GetSelectedNormalCalcChannels()
        {
            // Copies each channel list with ChannelInfo's copy constructor, so flag changes on the
            // entries in CopyChannels leave the instances in mChannels untouched.
            var dicResult = new Dictionary<string, List<ChannelInfo>>();

            foreach (var kvp in mChannels)
            {
                //Valueのリストを複製して辞書に格納
                dicResult[kvp.Key] = kvp.Value.Select(
                                        c => new ChannelInfo(c))
                                      .ToList();
            }

            // Checked calculated channels are added under the fixed key CALC#999999999. These are
            // the same instances, not copies.
            if (mCalcChannels != null && mCalcChannels.Count > 0)
            {
                dicResult["CALC#999999999"] = new List<ChannelInfo>(
                                                    mCalcChannels.Where(
                                                        cc => cc.IsChecked)
                                                    .ToList());
            }
            return dicResult;
        }

        /// <summary>
        /// Shows the tip only for the five named controls while they are disabled. Tag stops the
        /// tip from being reshown on every mouse move. When the cursor reaches an enabled control
        /// or empty space, the tip is hidden and Tag cleared.
        /// </summary>
        private void HandleDisabledToolTip(object sender, Point location)
        {
            Control panel = sender as Control;
            if (panel == null)
            {
                return;
            }

            // GetChildAtPoint searches only the panel's direct children, in the panel's client
            // coordinates, which MouseEventArgs.Location already uses.
            Control control = panel.GetChildAtPoint(location);
            if ((control != null) && !control.Enabled)
            {
                if (control.Visible == true && mDisabledToolTip.Tag == null)
                {
                    if (control.Name == btnCancel.Name
                        || control.Name == btnStart.Name
                        || control.Name == btnSetting.Name
                        || control.Name == cbxInterval.Name
                        || control.Name == cbxDivide.Name)
                    {
                        // The tip appears at the control's centre and shows the same resource text
                        // as the progress indicator.
                        mDisabledToolTip.Show(Resources.Msg_Info_Running_LoggingTest, control, control.Width / 2, control.Height / 2);
                        mDisabledToolTip.Tag = control;
                    }
                    else
                    {
                        mDisabledToolTip.Hide(control);
                        mDisabledToolTip.Tag = null;
                    }
                }
            }
            else
            {
                control = mDisabledToolTip.Tag as Control;
                if (control != null)
                {
                    mDisabledToolTip.Hide(control);
                    mDisabledToolTip.Tag = null;
                }
            }
        }

        /// <summary>
        /// レポート・CSV出力先フォルダが存在するかの確認関数
        /// レポート出力先がない場合、CSV出力先も存在するかどうかを調べる
        /// </summary>
        /// <returns></returns>
        private bool CheckUserFolderExistAndCreate()
        {
            // Checks the report and CSV folders, offering to create any missing one after a
            // prompt. It returns false when the user cancels or creation fails.
            bool reportFlag, csvFlag;
            reportFlag = CheckUserFolderIsExist(AutoGenerateReportSettings.TargetDir);
            csvFlag = CheckUserFolderIsExist(AutoGenerateCsvSettings.TargetDir);
            // When both folders are missing and both outputs are on, one combined prompt covers
            // them, and each failed creation is reported.
            if (reportFlag == false)
            {
                if (AutoGenerateReportSettings.IsEnabled || chkIsReportWeeklyOutput.Checked || chkIsReportMonthlyOutput.Checked)
                {
                    if (csvFlag == false && AutoGenerateCsvSettings.IsEnabled)
                    {
                        if (Message.ShowMsgInformationEx_OkCancel(String.Format(Resources.Msg_Info_AutoExport_FolderNotExist2, AutoGenerateReportSettings.TargetDir, AutoGenerateCsvSettings.TargetDir), this) == DialogResult.OK)
                        {
                            reportFlag = CheckUserFolderIsCreate(AutoGenerateReportSettings.TargetDir);
                            csvFlag = CheckUserFolderIsCreate(AutoGenerateCsvSettings.TargetDir);
                            if (reportFlag == false && csvFlag == false)
                            {
                                Message.ShowMsgInformationEx_Ok(String.Format(Resources.Msg_Info_AutoExport_FailtoCreateFolder2, AutoGenerateReportSettings.TargetDir, AutoGenerateCsvSettings.TargetDir), this);
                                return false;
                            }
                            else if (reportFlag == false)
                            {
                                Message.ShowMsgInformationEx_Ok(String.Format(Resources.Msg_Info_AutoExport_FailtoCreateFolder1, AutoGenerateReportSettings.TargetDir), this);
                                return false;
                            }
                            else if (csvFlag == false)
                            {
                                Message.ShowMsgInformationEx_Ok(String.Format(Resources.Msg_Info_AutoExport_FailtoCreateFolder1, AutoGenerateCsvSettings.TargetDir), this);
                                return false;
                            }
                            return true;
                        }
                        else
                        {
                            return false;
                        }
                    }
                }
            }

            // Reaching here with a missing report folder and reports on means the CSV folder
            // exists or CSV is off. Returning right after creating the report folder therefore
            // skips no CSV step.
            if (reportFlag == false)
            {
                if (AutoGenerateReportSettings.IsEnabled || chkIsReportWeeklyOutput.Checked || chkIsReportMonthlyOutput.Checked)
                {
                    if (Message.ShowMsgInformationEx_OkCancel(String.Format(Resources.Msg_Info_AutoExport_FolderNotExist1, AutoGenerateReportSettings.TargetDir), this) == DialogResult.OK)
                    {
                        if (CheckUserFolderIsCreate(AutoGenerateReportSettings.TargetDir) == false)
                        {
                            Message.ShowMsgInformationEx_Ok(String.Format(Resources.Msg_Info_AutoExport_FailtoCreateFolder1, AutoGenerateReportSettings.TargetDir), this);
                            return false;
                        }
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
            }

            // CSV-only case. A successful creation falls through to return true.
            if (csvFlag == false && AutoGenerateCsvSettings.IsEnabled)
            {
                if (Message.ShowMsgInformationEx_OkCancel(String.Format(Resources.Msg_Info_AutoExport_FolderNotExist1, AutoGenerateCsvSettings.TargetDir), this) == DialogResult.OK)
                {
                    if (CheckUserFolderIsCreate(AutoGenerateCsvSettings.TargetDir) == false)
                    {
                        Message.ShowMsgInformationEx_Ok(String.Format(Resources.Msg_Info_AutoExport_FailtoCreateFolder1, AutoGenerateCsvSettings.TargetDir), this);
                        return false;
                    }
                }
                else
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// グラフCSV出力フォルダが存在するかの確認関数
        /// </summary>
        /// <returns></returns>
        private bool CheckGraphUserFolderExistAndCreate()
        {
            // Same prompt-and-create flow for the graph CSV folder alone, and only when graph CSV
            // output is on.
            bool csvFlag;
            csvFlag = CheckUserFolderIsExist(GraphItemCsvSettings.TargetDir);
            if (csvFlag == false && GraphItemCsvSettings.IsEnabled)
            {
                if (Message.ShowMsgInformationEx_OkCancel(String.Format(Resources.Msg_Info_AutoExport_FolderNotExist1, GraphItemCsvSettings.TargetDir), this) == DialogResult.OK)
                {
                    if (CheckUserFolderIsCreate(GraphItemCsvSettings.TargetDir) == false)
                    {
                        Message.ShowMsgInformationEx_Ok(String.Format(Resources.Msg_Info_AutoExport_FailtoCreateFolder1, GraphItemCsvSettings.TargetDir), this);
                        return false;
                    }
                }
                else
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// レポート・CSV出力先フォルダにアクセスできるかの確認関数
        /// レポート出力先にアクセスできない場合、CSV出力先もアクセスできるかどうかを調べる
        /// </summary>
        /// <returns></returns>
        private bool CheckUserFolderAccess()
        {
            // Both folders are tested for write access up front. A failure counts only for an
            // output that is on, and one combined message is shown when both fail.
            bool reportFlag, csvFlag;
            string regMessage, csvMessage;
            reportFlag = CheckUserFolderIsAccess(AutoGenerateReportSettings.TargetDir, out regMessage);
            csvFlag = CheckUserFolderIsAccess(AutoGenerateCsvSettings.TargetDir, out csvMessage);
            if (reportFlag == false && csvFlag == false)
            {
                if (AutoGenerateReportSettings.IsEnabled || chkIsReportWeeklyOutput.Checked || chkIsReportMonthlyOutput.Checked)
                {
                    if (AutoGenerateCsvSettings.IsEnabled)
                    {
                        Message.ShowMsgInformationEx_Ok(String.Format(Resources.Msg_Info_AutoExport_FolderAccessDenied2, AutoGenerateReportSettings.TargetDir, AutoGenerateCsvSettings.TargetDir), this);
                        return false;
                    }
                }
            }
            // Reached with a report failure when CSV is off or its folder is accessible.
            if (reportFlag == false)
            {
                if (AutoGenerateReportSettings.IsEnabled || chkIsReportWeeklyOutput.Checked || chkIsReportMonthlyOutput.Checked)
                {
                    Message.ShowMsgInformationEx_Ok(String.Format(Resources.Msg_Info_AutoExport_FolderAccessDenied1, AutoGenerateReportSettings.TargetDir), this);
                    return false;
                }
            }

            if (csvFlag == false && AutoGenerateCsvSettings.IsEnabled)
            {
                Message.ShowMsgInformationEx_Ok(String.Format(Resources.Msg_Info_AutoExport_FolderAccessDenied1, AutoGenerateCsvSettings.TargetDir), this);
                return false;
            }
            return true;
        }

        /// <summary>
        /// グラフCSV出力フォルダにアクセスできるかの確認関数
        /// </summary>
        /// <returns></returns>
        private bool CheckGraphUserFolderAccess()
        {
            // Access failures are ignored while graph CSV output is off.
            string csvMessage;
            bool csvFlag = CheckUserFolderIsAccess(GraphItemCsvSettings.TargetDir, out csvMessage);
            if (csvFlag == false && GraphItemCsvSettings.IsEnabled)
            {
                Message.ShowMsgInformationEx_Ok(String.Format(Resources.Msg_Info_AutoExport_FolderAccessDenied1, GraphItemCsvSettings.TargetDir), this);
                return false;
            }
            return true;
        }

        /// <summary>
        /// フォルダを作成する
        /// </summary>
        /// <param name="targetDir">作成したフォルダ</param>
        /// <returns></returns>
        private bool CheckUserFolderIsCreate(String targetDir)
        {
            // Directory.CreateDirectory creates any missing parent folders and succeeds when the
            // folder already exists. Any exception, for example for an empty path, yields false.
            try
            {
                Directory.CreateDirectory(targetDir);
            }
            catch (Exception)
            {
                //失敗
                return false;
            }
            return true;
        }

        /// <summary>
        /// フォルダが存在するか確認する
        /// </summary>
        /// <param name="targetDir">確認するフォルダ</param>
        /// <returns></returns>
        private bool CheckUserFolderIsExist(String targetDir)
        {
            // Directory.Exists returns false instead of throwing for a null, empty or invalid path
            // and when access is denied.
            if (Directory.Exists(targetDir) == true)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// 決したフォルダに権限があるかどうかを確認し、
        /// ファイル・フォルダを削除した状況になっていないかを確認する
        /// </summary>
        /// <param name="targetDir">確認するフォルダ</param>
        /// <param name="message">エラーメッセージ</param>
        /// <returns></returns>
        private bool CheckUserFolderIsAccess(String targetDir, out String message)
        {
            // Access is tested by creating and closing a fixed-name file in the folder, and the
            // finally block deletes it on both paths. A file that already has this name is
            // truncated and then deleted.
            string path = Path.Combine(targetDir, "gennect_userFolder_test.txt");
            try
            {
                File.Create(path).Close();
            }
            catch (Exception ex)
            {
                //作成失敗
                message = ex.Message;
                return false;
            }
            finally
            {
                // Delete errors are swallowed, so the cleanup cannot change the result.
                try
                {
                    if (File.Exists(path) == true)
                    {
                        File.Delete(path);
                    }
                }
                catch (Exception)
                {
                }
            }
            // message is empty on success and carries the exception text on failure.
            message = string.Empty;
            return true;
        }

        /// <summary>
        /// レポートデータ集計間隔で警告表示するかどうか
        /// </summary>
        /// <param name="flagDatalist"></param>
        /// <param name="flagAlarmlist"></param>
        /// <returns></returns>
        private String MakeReportIntervalInvalidMessage(Boolean flagDatalist, Boolean flagAlarmlist)
        {
            // Returns an empty string when neither flag is set, and callers treat that as no
            // warning.
            string wErrMessage = string.Empty;
            if (flagDatalist && flagAlarmlist)
            {
                wErrMessage = Resources.Txt_Msg_ReportDataList_AlarmList_IntervalInvalid;
            }
            else if (flagDatalist)
            {
                wErrMessage = Resources.Txt_Msg_ReportDataList_IntervalInvalid;
            }
            else if (flagAlarmlist)
            {
                wErrMessage = Resources.Txt_Msg_ReportAlarmList_IntervalInvalid;
            }
            return wErrMessage;
        }

        /// <summary>
        /// データ集計間隔で警告表示するかどうか
        /// </summary>
        /// <param name="flagDatalist"></param>
        /// <param name="flagAlarmlist"></param>
        /// <returns></returns>
        private String MakeReportDivisionInvalidMessage(Boolean flagDatalist, Boolean flagAlarmlist)
        {
            // Same shape as MakeReportIntervalInvalidMessage, but with the division-span texts.
            string wErrMessage = string.Empty;
            if (flagDatalist && flagAlarmlist)
            {
                wErrMessage = Resources.Txt_Msg_ReportDataList_AlarmList_DivisionInvalid;
            }
            else if (flagDatalist)
            {
                wErrMessage = Resources.Txt_Msg_ReportDataList_DivisionInvalid;
            }
            else if (flagAlarmlist)
            {
                wErrMessage = Resources.Txt_Msg_ReportAlarmList_DivisionInvalid;
            }
            return wErrMessage;
        }

        /// <summary>
        /// Loads the demand and weekly or monthly report options into ReportSettingDemandCalcFrm
        /// and writes them back on OK. The three lists pair the dialog's six time-zone rows by
        /// index.
        /// </summary>
        private void buttonDemandCalc_Click(object sender, EventArgs e)
        {
            ReportSettingDemandCalcFrm reportsetting = new ReportSettingDemandCalcFrm();
            // Number of time-zone rows. The stored list must have at least this many entries.
            int num_LIST_TIME_ZONE_MAX = 6;
            List<DateTimePicker> listDatetimeDivision = new List<DateTimePicker>
            {
                reportsetting.dateTpTimeDiv1,
                reportsetting.dateTpTimeDiv2,
                reportsetting.dateTpTimeDiv3,
                reportsetting.dateTpTimeDiv4,
                reportsetting.dateTpTimeDiv5,
                reportsetting.dateTpTimeDiv6,
            };
            List<CheckBox> listCheckDivision = new List<CheckBox>
            {
                reportsetting.checkTimeDiv1,
                reportsetting.checkTimeDiv2,
                reportsetting.checkTimeDiv3,
                reportsetting.checkTimeDiv4,
                reportsetting.checkTimeDiv5,
                reportsetting.checkTimeDiv6,
            };
            List<TextBox> listTextboxEcostCoef = new List<TextBox>
            {
                reportsetting.textboxDivRate1,
                reportsetting.textboxDivRate2,
                reportsetting.textboxDivRate3,
                reportsetting.textboxDivRate4,
                reportsetting.textboxDivRate5,
                reportsetting.textboxDivRate6,
            };

            // Incomplete stored settings are replaced by a new DemandCalcSetting before anything
            // is read. Incomplete means a null list, fewer than six rows, or no last row.
            bool existTimeZone = true;
            if(AutoGenerateReportSettings.SettingDemandCalc.ListTimeZoneInfo == null
                    || AutoGenerateReportSettings.SettingDemandCalc.ListTimeZoneInfo.Count < num_LIST_TIME_ZONE_MAX
                    || AutoGenerateReportSettings.SettingDemandCalc.TimeZoneLastInfo == null)
            {
                AutoGenerateReportSettings.SettingDemandCalc = new AutoGenerateReport.DemandCalcSetting();
                existTimeZone = false;
            }

            int wHour = 0;
            double wDivCoef = 0;
            DateTime wDateTime = new DateTime();
            // Loads each row's validity, division hour and cost coefficient. The Count checks
            // guard against control lists shorter than the row count.
            for (int i = 0; i < num_LIST_TIME_ZONE_MAX; i++)
            {
                if (listCheckDivision.Count > i)
                {
                    listCheckDivision[i].Checked = AutoGenerateReportSettings.SettingDemandCalc.ListTimeZoneInfo[i].IsValid;
                }
                if (listDatetimeDivision.Count > i)
                {
                    wHour = AutoGenerateReportSettings.SettingDemandCalc.ListTimeZoneInfo[i].DivisionHour;
                    // Only the hour matters: the date part is fixed and ignored when the value is
                    // read back. DivisionHour must be 0–23 or the DateTime constructor throws.
                    wDateTime = new DateTime(2022, 1, 1, wHour, 0, 0);
                    listDatetimeDivision[i].Value = wDateTime;
                }
                if (listTextboxEcostCoef.Count > i)
                {
                    wDivCoef = AutoGenerateReportSettings.SettingDemandCalc.ListTimeZoneInfo[i].EcostCoef;
                    // Two decimals in the invariant culture, so 1.5 shows as "1.50" whatever the
                    // user's locale.
                    listTextboxEcostCoef[i].Text = wDivCoef.ToString("F2", CultureInfo.InvariantCulture);
                }
            }

            // The closing row is loaded apart from the six rows, with its hour set the same way.
            reportsetting.checkEndTime.Checked = AutoGenerateReportSettings.SettingDemandCalc.TimeZoneLastInfo.IsValid;
            wHour = AutoGenerateReportSettings.SettingDemandCalc.TimeZoneLastInfo.DivisionHour;
            wDateTime = new DateTime(2022, 1, 1, wHour, 0, 0);
            reportsetting.dateTpEndTime.Value = wDateTime;
            
            reportsetting.checkDispTimeDiv.Checked = AutoGenerateReportSettings.SettingDemandCalc.TimeZoneEnergy;
            reportsetting.checkDispEcost.Checked = AutoGenerateReportSettings.SettingDemandCalc.TimeZoneEcost;
            reportsetting.textboxCurrency.Text = AutoGenerateReportSettings.SettingDemandCalc.EcostUnit;
            reportsetting.checkCO2.Checked = AutoGenerateReportSettings.SettingDemandCalc.CO2Conversion;
            wDivCoef = AutoGenerateReportSettings.SettingDemandCalc.CO2ConversionRate;
            reportsetting.textboxCO2Rate.Text = wDivCoef.ToString("F2", CultureInfo.InvariantCulture);

            // A start day outside 1–31 is shown as 1.
            if (AutoGenerateReportMonthlySettings.StartMonthlyReport < 1 || AutoGenerateReportMonthlySettings.StartMonthlyReport > 31)
            {
                reportsetting.numericStartDay.Value = 1;
            }
            else
            {
                reportsetting.numericStartDay.Value = AutoGenerateReportMonthlySettings.StartMonthlyReport;
            }
            // DayOfWeek runs from Sunday (0) to Saturday (6). Any other value is shown as index 0.
            if ((int)AutoGenerateReportWeeklySettings.StartWeeklyReport < 0 || (int)AutoGenerateReportWeeklySettings.StartWeeklyReport > 6)
            {
                reportsetting.comboBoxStartDayOfWeek.SelectedIndex = 0;
            }
            else
            {
                reportsetting.comboBoxStartDayOfWeek.SelectedIndex = (int)AutoGenerateReportWeeklySettings.StartWeeklyReport;
            }

            reportsetting.checkOutputDayOfWeekM.Checked = AutoGenerateReportMonthlySettings.OutputDayOfWeekM;
            reportsetting.checkOutputYearInListM.Checked = AutoGenerateReportMonthlySettings.OutputYearInListM;
            reportsetting.checkOutputYearInGraphM.Checked = AutoGenerateReportMonthlySettings.OutputYearInGraphM;
            // An output interval outside 1–31 is shown as 1.
            if (AutoGenerateReportMonthlySettings.OutputDateInterval < 1 || AutoGenerateReportMonthlySettings.OutputDateInterval > 31)
            {
                reportsetting.numericOutputDateInterval.Value = 1;//デフォルト値1を設定
            }
            else
            {
                reportsetting.numericOutputDateInterval.Value = AutoGenerateReportMonthlySettings.OutputDateInterval;
            }
            reportsetting.checkOutputDayOfWeekW.Checked = AutoGenerateReportWeeklySettings.OutputDayOfWeekW;
            reportsetting.checkOutputYearInListW.Checked = AutoGenerateReportWeeklySettings.OutputYearInListW;
            reportsetting.checkOutputYearInGraphW.Checked = AutoGenerateReportWeeklySettings.OutputYearInGraphW;

            // Values are written back only when existTimeZone is true. If the stored settings were
            // just replaced with defaults, the dialog's values, weekly and monthly ones included,
            // are not saved.
            if (reportsetting.ShowDialog() == DialogResult.OK)
            {
                if (existTimeZone == true)
                {
                    for (int i = 0; i < num_LIST_TIME_ZONE_MAX; i++)
                    {
                        if (listCheckDivision.Count > i)
                        {
                            AutoGenerateReportSettings.SettingDemandCalc.ListTimeZoneInfo[i].IsValid = listCheckDivision[i].Checked;
                        }
                        if (listDatetimeDivision.Count > i)
                        {
                            wDateTime = listDatetimeDivision[i].Value;
                            AutoGenerateReportSettings.SettingDemandCalc.ListTimeZoneInfo[i].DivisionHour = wDateTime.Hour;
                        }
                        if (listTextboxEcostCoef.Count > i)
                        {
                            // An unparsable coefficient is stored as 0. Parsing uses the invariant
                            // culture to match the format used when loading.
                            if (Double.TryParse(listTextboxEcostCoef[i].Text, NumberStyles.Float, CultureInfo.InvariantCulture, out wDivCoef))
                            {
                                AutoGenerateReportSettings.SettingDemandCalc.ListTimeZoneInfo[i].EcostCoef = wDivCoef;
                            }
                            else
                            {
                                AutoGenerateReportSettings.SettingDemandCalc.ListTimeZoneInfo[i].EcostCoef = 0;
                            }
                        }
                    }

                    AutoGenerateReportSettings.SettingDemandCalc.TimeZoneLastInfo.IsValid = reportsetting.checkEndTime.Checked;
                    wDateTime = reportsetting.dateTpEndTime.Value;
                    AutoGenerateReportSettings.SettingDemandCalc.TimeZoneLastInfo.DivisionHour = wDateTime.Hour;
                    AutoGenerateReportSettings.SettingDemandCalc.TimeZoneEnergy = reportsetting.checkDispTimeDiv.Checked;
                    AutoGenerateReportSettings.SettingDemandCalc.TimeZoneEcost = reportsetting.checkDispEcost.Checked;
                    AutoGenerateReportSettings.SettingDemandCalc.EcostUnit = reportsetting.textboxCurrency.Text;
                    AutoGenerateReportSettings.SettingDemandCalc.CO2Conversion = reportsetting.checkCO2.Checked;
                    // The CO2 rate follows the same rule: parsed in the invariant culture, and 0
                    // when the text is not a number.
                    if (Double.TryParse(reportsetting.textboxCO2Rate.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out wDivCoef))
                    {
                        AutoGenerateReportSettings.SettingDemandCalc.CO2ConversionRate = wDivCoef;
                    }
                    else
                    {
                        AutoGenerateReportSettings.SettingDemandCalc.CO2ConversionRate = 0;
                    }

                    // NumericUpDown values are decimals and are truncated to int. The combo index
                    // is cast to DayOfWeek.
                    AutoGenerateReportMonthlySettings.StartMonthlyReport = (int) reportsetting.numericStartDay.Value;
                    AutoGenerateReportWeeklySettings.StartWeeklyReport = (DayOfWeek)reportsetting.comboBoxStartDayOfWeek.SelectedIndex;
                    AutoGenerateReportMonthlySettings.OutputDayOfWeekM = reportsetting.checkOutputDayOfWeekM.Checked;
                    AutoGenerateReportMonthlySettings.OutputYearInListM = reportsetting.checkOutputYearInListM.Checked;
                    AutoGenerateReportMonthlySettings.OutputYearInGraphM = reportsetting.checkOutputYearInGraphM.Checked;
                    AutoGenerateReportMonthlySettings.OutputDateInterval = (int)reportsetting.numericOutputDateInterval.Value;
                    AutoGenerateReportWeeklySettings.OutputDayOfWeekW = reportsetting.checkOutputDayOfWeekW.Checked;
                    AutoGenerateReportWeeklySettings.OutputYearInListW = reportsetting.checkOutputYearInListW.Checked;
                    AutoGenerateReportWeeklySettings.OutputYearInGraphW = reportsetting.checkOutputYearInGraphW.Checked;
                }
            }
        }

        private void chkIsReportWeeklyOutput_CheckedChanged(object sender, EventArgs e)
        {
            ChangeVisibleAutoReportGroup();
        }

        private void chkIsReportMonthlyOutput_CheckedChanged(object sender, EventArgs e)
        {
            ChangeVisibleAutoReportGroup();
        }

        /// <summary>
        /// Any one of the daily, weekly or monthly checkboxes enables the storage group and the
        /// report settings button.
        /// </summary>
        private void ChangeVisibleAutoReportGroup()
        {
            if (chkIsReportOutput.Checked || chkIsReportWeeklyOutput.Checked || chkIsReportMonthlyOutput.Checked)
            {
                this.gbxReportSaveStorage.Enabled = true;
                this.btnAutoReportSetting.Enabled = true;
            }
            else
            {
                this.gbxReportSaveStorage.Enabled = false;
                this.btnAutoReportSetting.Enabled = false;
            }
        }

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            // The components container owns the designer's image lists, so disposing it releases
            // them.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer code. btnCancel carries DialogResult.Cancel, which is what closes the form;
        /// btnStart's handler closes it with OK. The cbxInterval items here are
        /// resource strings, replaced once the test completes. The weekly, monthly and demand
        /// handlers are attached here, so they are live from the start.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StartMonitorFrm));
            this.btnStart = new System.Windows.Forms.Button();
            this.imlStart = new System.Windows.Forms.ImageList(this.components);
            this.btnCancel = new System.Windows.Forms.Button();
            this.pnlBottom = new System.Windows.Forms.Panel();
            this.btnSetting = new System.Windows.Forms.Button();
            this.imlSetting = new System.Windows.Forms.ImageList(this.components);
            this.pnlMain = new System.Windows.Forms.Panel();
            this.folderBrowserGraphCsv = new BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder.FolderBrowserControl();
            this.label3 = new System.Windows.Forms.Label();
            this.btnAutoGraphCsvSetting = new System.Windows.Forms.Button();
            this.gbxLoggingSetting = new System.Windows.Forms.GroupBox();
            this.gbxAutoExportSettings = new System.Windows.Forms.GroupBox();
            this.folderBrowserCsv = new BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder.FolderBrowserControl();
            this.label2 = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.chkIsReportOutput = new System.Windows.Forms.CheckBox();
            this.gbxReportSaveStorage = new System.Windows.Forms.GroupBox();
            this.folderBrowserReport = new BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder.FolderBrowserControl();
            this.rbAnyFolder = new System.Windows.Forms.RadioButton();
            this.rbGennectone = new System.Windows.Forms.RadioButton();
            this.btnAutoReportSetting = new System.Windows.Forms.Button();
            this.checkReport = new System.Windows.Forms.CheckBox();
            this.chkIsReportMonthlyOutput = new System.Windows.Forms.CheckBox();
            this.chkIsReportWeeklyOutput = new System.Windows.Forms.CheckBox();
            this.buttonDemandCalc = new System.Windows.Forms.Button();
            this.btnAutoCsvSetting = new System.Windows.Forms.Button();
            this.chkCSVOutput = new System.Windows.Forms.CheckBox();
            this.label1 = new System.Windows.Forms.Label();
            this.chkIsSaveMonitoringData = new System.Windows.Forms.CheckBox();
            this.cbxDivide = new System.Windows.Forms.ComboBox();
            this.cbxInterval = new System.Windows.Forms.ComboBox();
            this.pbxIntervalInfo = new System.Windows.Forms.PictureBox();
            this.chkGraphCSVOutput = new System.Windows.Forms.CheckBox();
            this.lblInterval = new System.Windows.Forms.Label();
            this.pbxInterval = new System.Windows.Forms.PictureBox();
            this.pnlBottom.SuspendLayout();
            this.pnlMain.SuspendLayout();
            this.gbxLoggingSetting.SuspendLayout();
            this.gbxAutoExportSettings.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.gbxReportSaveStorage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbxIntervalInfo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbxInterval)).BeginInit();
            this.SuspendLayout();
            // 
            // btnStart
            // 
            resources.ApplyResources(this.btnStart, "btnStart");
            this.btnStart.BackColor = System.Drawing.Color.SeaGreen;
            this.btnStart.ForeColor = System.Drawing.SystemColors.Window;
            this.btnStart.ImageList = this.imlStart;
            this.btnStart.Name = "btnStart";
            this.btnStart.UseVisualStyleBackColor = false;
            // 
            // imlStart
            // 
            this.imlStart.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imlStart.ImageStream")));
            this.imlStart.TransparentColor = System.Drawing.Color.Transparent;
            this.imlStart.Images.SetKeyName(0, "start_sp_icon.png");
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // pnlBottom
            // 
            resources.ApplyResources(this.pnlBottom, "pnlBottom");
            this.pnlBottom.Controls.Add(this.btnStart);
            this.pnlBottom.Controls.Add(this.btnCancel);
            this.pnlBottom.Name = "pnlBottom";
            // 
            // btnSetting
            // 
            resources.ApplyResources(this.btnSetting, "btnSetting");
            this.btnSetting.ImageList = this.imlSetting;
            this.btnSetting.Name = "btnSetting";
            this.btnSetting.UseVisualStyleBackColor = true;
            // 
            // imlSetting
            // 
            this.imlSetting.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imlSetting.ImageStream")));
            this.imlSetting.TransparentColor = System.Drawing.Color.Transparent;
            this.imlSetting.Images.SetKeyName(0, "setting.png");
            // 
            // pnlMain
            // 
            resources.ApplyResources(this.pnlMain, "pnlMain");
            this.pnlMain.Controls.Add(this.folderBrowserGraphCsv);
            this.pnlMain.Controls.Add(this.label3);
            this.pnlMain.Controls.Add(this.btnSetting);
            this.pnlMain.Controls.Add(this.btnAutoGraphCsvSetting);
            this.pnlMain.Controls.Add(this.gbxLoggingSetting);
            this.pnlMain.Controls.Add(this.cbxInterval);
            this.pnlMain.Controls.Add(this.pbxIntervalInfo);
            this.pnlMain.Controls.Add(this.chkGraphCSVOutput);
            this.pnlMain.Controls.Add(this.lblInterval);
            this.pnlMain.Controls.Add(this.pbxInterval);
            this.pnlMain.Name = "pnlMain";
            // 
            // folderBrowserGraphCsv
            // 
            resources.ApplyResources(this.folderBrowserGraphCsv, "folderBrowserGraphCsv");
            this.folderBrowserGraphCsv.Name = "folderBrowserGraphCsv";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // btnAutoGraphCsvSetting
            // 
            resources.ApplyResources(this.btnAutoGraphCsvSetting, "btnAutoGraphCsvSetting");
            this.btnAutoGraphCsvSetting.Image = global::MonitoringLibrary.Properties.Resources.setting;
            this.btnAutoGraphCsvSetting.Name = "btnAutoGraphCsvSetting";
            this.btnAutoGraphCsvSetting.UseVisualStyleBackColor = true;
            // 
            // gbxLoggingSetting
            // 
            resources.ApplyResources(this.gbxLoggingSetting, "gbxLoggingSetting");
            this.gbxLoggingSetting.Controls.Add(this.gbxAutoExportSettings);
            this.gbxLoggingSetting.Controls.Add(this.label1);
            this.gbxLoggingSetting.Controls.Add(this.chkIsSaveMonitoringData);
            this.gbxLoggingSetting.Controls.Add(this.cbxDivide);
            this.gbxLoggingSetting.Name = "gbxLoggingSetting";
            this.gbxLoggingSetting.TabStop = false;
            // 
            // gbxAutoExportSettings
            // 
            resources.ApplyResources(this.gbxAutoExportSettings, "gbxAutoExportSettings");
            this.gbxAutoExportSettings.Controls.Add(this.folderBrowserCsv);
            this.gbxAutoExportSettings.Controls.Add(this.label2);
            this.gbxAutoExportSettings.Controls.Add(this.groupBox2);
            this.gbxAutoExportSettings.Controls.Add(this.btnAutoCsvSetting);
            this.gbxAutoExportSettings.Controls.Add(this.chkCSVOutput);
            this.gbxAutoExportSettings.Name = "gbxAutoExportSettings";
            this.gbxAutoExportSettings.TabStop = false;
            // 
            // folderBrowserCsv
            // 
            resources.ApplyResources(this.folderBrowserCsv, "folderBrowserCsv");
            this.folderBrowserCsv.Name = "folderBrowserCsv";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.chkIsReportOutput);
            this.groupBox2.Controls.Add(this.gbxReportSaveStorage);
            this.groupBox2.Controls.Add(this.btnAutoReportSetting);
            this.groupBox2.Controls.Add(this.checkReport);
            this.groupBox2.Controls.Add(this.chkIsReportMonthlyOutput);
            this.groupBox2.Controls.Add(this.chkIsReportWeeklyOutput);
            this.groupBox2.Controls.Add(this.buttonDemandCalc);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // chkIsReportOutput
            // 
            resources.ApplyResources(this.chkIsReportOutput, "chkIsReportOutput");
            this.chkIsReportOutput.Name = "chkIsReportOutput";
            this.chkIsReportOutput.UseVisualStyleBackColor = true;
            // 
            // gbxReportSaveStorage
            // 
            resources.ApplyResources(this.gbxReportSaveStorage, "gbxReportSaveStorage");
            this.gbxReportSaveStorage.Controls.Add(this.folderBrowserReport);
            this.gbxReportSaveStorage.Controls.Add(this.rbAnyFolder);
            this.gbxReportSaveStorage.Controls.Add(this.rbGennectone);
            this.gbxReportSaveStorage.Name = "gbxReportSaveStorage";
            this.gbxReportSaveStorage.TabStop = false;
            // 
            // folderBrowserReport
            // 
            resources.ApplyResources(this.folderBrowserReport, "folderBrowserReport");
            this.folderBrowserReport.Name = "folderBrowserReport";
            // 
            // rbAnyFolder
            // 
            resources.ApplyResources(this.rbAnyFolder, "rbAnyFolder");
            this.rbAnyFolder.Name = "rbAnyFolder";
            this.rbAnyFolder.UseVisualStyleBackColor = true;
            // 
            // rbGennectone
            // 
            resources.ApplyResources(this.rbGennectone, "rbGennectone");
            this.rbGennectone.Checked = true;
            this.rbGennectone.Name = "rbGennectone";
            this.rbGennectone.TabStop = true;
            this.rbGennectone.UseVisualStyleBackColor = true;
            // 
            // btnAutoReportSetting
            // 
            resources.ApplyResources(this.btnAutoReportSetting, "btnAutoReportSetting");
            this.btnAutoReportSetting.ImageList = this.imlSetting;
            this.btnAutoReportSetting.Name = "btnAutoReportSetting";
            this.btnAutoReportSetting.UseVisualStyleBackColor = true;
            // 
            // checkReport
            // 
            resources.ApplyResources(this.checkReport, "checkReport");
            this.checkReport.Name = "checkReport";
            this.checkReport.UseVisualStyleBackColor = true;
            // 
            // chkIsReportMonthlyOutput
            // 
            resources.ApplyResources(this.chkIsReportMonthlyOutput, "chkIsReportMonthlyOutput");
            this.chkIsReportMonthlyOutput.Name = "chkIsReportMonthlyOutput";
            this.chkIsReportMonthlyOutput.UseVisualStyleBackColor = true;
            this.chkIsReportMonthlyOutput.CheckedChanged += new System.EventHandler(this.chkIsReportMonthlyOutput_CheckedChanged);
            // 
            // chkIsReportWeeklyOutput
            // 
            resources.ApplyResources(this.chkIsReportWeeklyOutput, "chkIsReportWeeklyOutput");
            this.chkIsReportWeeklyOutput.Name = "chkIsReportWeeklyOutput";
            this.chkIsReportWeeklyOutput.UseVisualStyleBackColor = true;
            this.chkIsReportWeeklyOutput.CheckedChanged += new System.EventHandler(this.chkIsReportWeeklyOutput_CheckedChanged);
            // 
            // buttonDemandCalc
            // 
            resources.ApplyResources(this.buttonDemandCalc, "buttonDemandCalc");
            this.buttonDemandCalc.Name = "buttonDemandCalc";
            this.buttonDemandCalc.UseVisualStyleBackColor = true;
            this.buttonDemandCalc.Click += new System.EventHandler(this.buttonDemandCalc_Click);
            // 
            // btnAutoCsvSetting
            // 
            resources.ApplyResources(this.btnAutoCsvSetting, "btnAutoCsvSetting");
            this.btnAutoCsvSetting.ImageList = this.imlSetting;
            this.btnAutoCsvSetting.Name = "btnAutoCsvSetting";
            this.btnAutoCsvSetting.UseVisualStyleBackColor = true;
            // 
            // chkCSVOutput
            // 
            resources.ApplyResources(this.chkCSVOutput, "chkCSVOutput");
            this.chkCSVOutput.Name = "chkCSVOutput";
            this.chkCSVOutput.UseVisualStyleBackColor = true;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // chkIsSaveMonitoringData
            // 
            resources.ApplyResources(this.chkIsSaveMonitoringData, "chkIsSaveMonitoringData");
            this.chkIsSaveMonitoringData.Name = "chkIsSaveMonitoringData";
            this.chkIsSaveMonitoringData.UseVisualStyleBackColor = true;
            // 
            // cbxDivide
            // 
            resources.ApplyResources(this.cbxDivide, "cbxDivide");
            this.cbxDivide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxDivide.FormattingEnabled = true;
            this.cbxDivide.Name = "cbxDivide";
            // 
            // cbxInterval
            // 
            resources.ApplyResources(this.cbxInterval, "cbxInterval");
            this.cbxInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxInterval.FormattingEnabled = true;
            this.cbxInterval.Items.AddRange(new object[] {
            resources.GetString("cbxInterval.Items"),
            resources.GetString("cbxInterval.Items1"),
            resources.GetString("cbxInterval.Items2"),
            resources.GetString("cbxInterval.Items3"),
            resources.GetString("cbxInterval.Items4"),
            resources.GetString("cbxInterval.Items5"),
            resources.GetString("cbxInterval.Items6"),
            resources.GetString("cbxInterval.Items7"),
            resources.GetString("cbxInterval.Items8"),
            resources.GetString("cbxInterval.Items9"),
            resources.GetString("cbxInterval.Items10")});
            this.cbxInterval.Name = "cbxInterval";
            // 
            // pbxIntervalInfo
            // 
            resources.ApplyResources(this.pbxIntervalInfo, "pbxIntervalInfo");
            this.pbxIntervalInfo.Name = "pbxIntervalInfo";
            this.pbxIntervalInfo.TabStop = false;
            // 
            // chkGraphCSVOutput
            // 
            resources.ApplyResources(this.chkGraphCSVOutput, "chkGraphCSVOutput");
            this.chkGraphCSVOutput.Name = "chkGraphCSVOutput";
            this.chkGraphCSVOutput.UseVisualStyleBackColor = true;
            // 
            // lblInterval
            // 
            resources.ApplyResources(this.lblInterval, "lblInterval");
            this.lblInterval.Name = "lblInterval";
            // 
            // pbxInterval
            // 
            resources.ApplyResources(this.pbxInterval, "pbxInterval");
            this.pbxInterval.Image = global::MonitoringLibrary.Properties.Resources.clock_circular;
            this.pbxInterval.Name = "pbxInterval";
            this.pbxInterval.TabStop = false;
            // 
            // StartMonitorFrm
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlMain);
            this.Controls.Add(this.pnlBottom);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "StartMonitorFrm";
            this.pnlBottom.ResumeLayout(false);
            this.pnlMain.ResumeLayout(false);
            this.pnlMain.PerformLayout();
            this.gbxLoggingSetting.ResumeLayout(false);
            this.gbxLoggingSetting.PerformLayout();
            this.gbxAutoExportSettings.ResumeLayout(false);
            this.gbxAutoExportSettings.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.gbxReportSaveStorage.ResumeLayout(false);
            this.gbxReportSaveStorage.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbxIntervalInfo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbxInterval)).EndInit();
            this.ResumeLayout(false);
        }

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button btnStart;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.ImageList imlStart;
        private System.Windows.Forms.Panel pnlBottom;
        private System.Windows.Forms.Panel pnlMain;
        private System.Windows.Forms.GroupBox gbxLoggingSetting;
        /// <summary>
        /// Holds LoggingDivisionSpanItem entries from the longest to the shortest span. Both divide
        /// handlers rely on index positions in this list.
        /// </summary>
        private System.Windows.Forms.ComboBox cbxDivide;
        /// <summary>
        /// Starts with designer strings and holds IntervalComboItem entries once the test
        /// completes. FindComboboxItem and BtnSetting_Click cast the items to that type.
        /// </summary>
        private System.Windows.Forms.ComboBox cbxInterval;
        private System.Windows.Forms.PictureBox pbxIntervalInfo;
        private System.Windows.Forms.Label lblInterval;
        private System.Windows.Forms.PictureBox pbxInterval;
        private System.Windows.Forms.Button btnSetting;
        private System.Windows.Forms.ImageList imlSetting;
        private System.Windows.Forms.CheckBox chkIsSaveMonitoringData;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox gbxAutoExportSettings;
        private System.Windows.Forms.CheckBox chkCSVOutput;
        private System.Windows.Forms.GroupBox gbxReportSaveStorage;
        private System.Windows.Forms.CheckBox chkIsReportOutput;
        private System.Windows.Forms.Button btnAutoCsvSetting;
        private System.Windows.Forms.Button btnAutoReportSetting;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.RadioButton rbAnyFolder;
        private System.Windows.Forms.RadioButton rbGennectone;
        private System.Windows.Forms.Button buttonDemandCalc;
        private System.Windows.Forms.CheckBox chkIsReportMonthlyOutput;
        private System.Windows.Forms.CheckBox chkIsReportWeeklyOutput;
        private System.Windows.Forms.CheckBox checkReport;
        private BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder.FolderBrowserControl folderBrowserReport;
        private BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder.FolderBrowserControl folderBrowserCsv;
        private System.Windows.Forms.GroupBox groupBox2;
        private BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder.FolderBrowserControl folderBrowserGraphCsv;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Button btnAutoGraphCsvSetting;
        private System.Windows.Forms.CheckBox chkGraphCSVOutput;

        /// <summary>
        /// ロギング間隔コンボボックスのアイテムクラスです
        /// </summary>
        public class IntervalComboItem
        {
            /// <summary>
            /// Milliseconds, taken from the enum's underlying value.
            /// </summary>
            private int mIntervalMs;
            /// <summary>
            /// Display text, built once in the constructor.
            /// </summary>
            private string mIntervalStr;

            /// <summary>
            /// ロギング間隔(ms)
            /// </summary>
            public int IntervalMs
            {
                get
                {
                    return this.mIntervalMs;
                }
            }

            /// <summary>
            /// ロギング間隔(文字列)
            /// </summary>
            public string IntervalStr
            {
                get
                {
                    return this.mIntervalStr;
                }
            }

            /// <summary>
            /// コンストラクタ
            /// </summary>
            /// <param name="interval"></param>
            public IntervalComboItem(LoggingConst.LoggingInterval interval)
            {
                this.mIntervalMs = (int)interval;
                this.mIntervalStr = this.GetIntervalStr(interval);
            }

            /// <summary>
            /// IntervalStrを文字列として返す
            /// </summary>
            /// <returns></returns>
            public override string ToString()
            {
                // The combo box shows ToString, so this text is what the user sees.
                return this.mIntervalStr;
            }

            /// <summary>
            /// IntervalStrを取得する
            /// </summary>
            /// <param name="interval"></param>
            /// <returns></returns>
            private string GetIntervalStr(LoggingConst.LoggingInterval interval)
            {
                // Relies on enum names of the form Unit_Number: H_1 splits into "H" and "1" and
                // gives "1 h". A name without an underscore, or with a non-numeric second part,
                // makes this throw.
                string[] strs = interval.ToString().Split('_');
                int intervalValue = int.Parse(strs[1]);
                string unit = GetIntervalUnitStr(strs[0]);
                return String.Format("{0} {1}", intervalValue, unit);
            }

            /// <summary>
            /// ロギング間隔の文字列を取得する
            /// </summary>
            /// <param name="unit"></param>
            /// <returns></returns>
            private string GetIntervalUnitStr(string unit)
            {
                // S gives s, M gives min and H gives h. Any other prefix falls back to s.
                string str = "s";

                switch (unit)
                {
                    case "S":
                        str = "s";
                        break;
                    case "M":
                        str = "min";
                        break;
                    case "H":
                        str = "h";
                        break;
                }

                return str;
            }
        }
    }
}
