/*
 * Collects a logging interval and an amplitude in a dialog, confirms the start with the user, and
 * exposes the results through properties that the caller reads after the dialog closes with
 * DialogResult.OK. The constructor builds CopyChannels from the channel map plus the checked
 * calculated channels. It then merges the report flags saved in the shared
 * DashboardLoggingUserSetting singleton into that copy and writes the copy back to the singleton.
 * Load rebuilds the interval combo, and its selection handler keeps mInterval in step.
 * BtnStart_Click validates the input, switches off logging and all four auto-generate settings on
 * the shared instances, asks for confirmation, and only then sets OK.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.Properties;
using MonitoringLibrary.XSetting;
using PluginContract.Helper;
using System.Drawing;
using System.Text;
using System.Text.RegularExpressions;
using Division = BRILAVEL.GENNECT.Communication.XLogging.ProductIoManager.LoggingConfiguration.Division;

namespace MonitoringLibrary.XViews
{
    public class StartDemoFrm : Form
    {
        private int mChannelCount;
        private Dictionary<string, List<ChannelInfo>> mChannels;
        private List<Dictionary<string, object>> mProductInfo;
        private LoggingConst.LoggingInterval mMinInterval;
        private LoggingConst.LoggingInterval mDefaultInterval;
        /// <summary>
        /// Holds the enum value whose integer is the interval in milliseconds. It is kept current
        /// by CbxInterval_SelectedIndexChanged.
        /// </summary>
        private LoggingConst.LoggingInterval mInterval;
        private TimeSpan mDuration;
        private long mDivisionCount;
        private List<ChannelCalcInfo> mCalcChannels;

        private IContainer components;
        private Panel pnlBottom;
        private Panel pnlMain;
        private ComboBox cbxInterval;
        private Label lblInterval;
        private PictureBox pbxIntervalInfo;
        private PictureBox pbxInterval;
        private Label lblAmplitude;
        private TextBox txtAmplitude;
        private Button btnStart;
        private Button btnCancel;
        private ImageList imlStart;

        public Dictionary<string, List<ChannelInfo>> Channels
        {
            get { return mChannels; }
        }

        public List<Dictionary<string, object>> ProdcutInfo
        {
            get { return mProductInfo; }
        }

        /// <summary>
        /// Returns the selected interval as milliseconds, the same integer that
        /// IntervalComboItem.IntervalMs holds.
        /// </summary>
        public int Interval
        {
            get { return (int) mInterval; }
        }

        public TimeSpan Duration
        {
            get { return mDuration; }
        }

        public long DivisionCount
        {
            get { return mDivisionCount; }
        }

        public bool IsDivision { get; private set; }

        public Division DivisionSpan { get; private set; }

        public AutoGenerateReport AutoGenerateReportSettings { get; set; }

        public AutoGenerateCsv AutoGenerateCsvSettings { get; set; }

        public Dictionary<string, List<ChannelInfo>> CopyChannels { get; set; }

        public bool IsLogging { get; set; }

        private bool IsAlarmThresholdExist { get; set; }

        public AutoGenerateReportWeekly AutoGenerateReportWeeklySettings { get; set; }
        public AutoGenerateReportMonthly AutoGenerateReportMonthlySettings { get; set; }
        /// <summary>
        /// Stays 1 unless BtnStart_Click accepts a parsed value.
        /// </summary>
        public double Amplitude { get; set; } = 1;

        public StartDemoFrm(int channelCount, Dictionary<string, List<ChannelInfo>> channels,
            List<Dictionary<string, object>> productInfo, List<ChannelCalcInfo> calcChannels,bool isAlarmThresholdExist)
        {
            InitializeComponent();
            mChannelCount = channelCount;
            mChannels = channels;
            mProductInfo = productInfo;
              // This H_1 value is replaced at Load, because selecting the default combo item
              // raises SelectedIndexChanged, and that handler is subscribed below before Load can
              // run.
              mInterval = LoggingConst.LoggingInterval.H_1;
            mDuration = TimeSpan.Zero;

            this.IsDivision = false;
            IsAlarmThresholdExist = isAlarmThresholdExist;

            AutoGenerateReportSettings = DashboardLoggingUserSetting.GetInstance().AutoGenerateReport;
            AutoGenerateCsvSettings = DashboardLoggingUserSetting.GetInstance().AutoGenerateCsv;
          
          
            // mCalcChannels must be assigned before GetSelectedNormalCalcChannels reads it, and
            // CopyChannels must exist before InitializeCopyChannnels merges into it.
            mCalcChannels = calcChannels;
            CopyChannels = GetSelectedNormalCalcChannels();
            AutoGenerateReportWeeklySettings = DashboardLoggingUserSetting.GetInstance().AutoGenerateReportWeekly;
            AutoGenerateReportMonthlySettings = DashboardLoggingUserSetting.GetInstance().AutoGenerateReportMonthly;
            IsLogging = DashboardLoggingUserSetting.GetInstance().IsLogging;
            InitializeCopyChannnels();

            this.Load += LoggingSettingFrm_Load;
            this.cbxInterval.SelectedIndexChanged += CbxInterval_SelectedIndexChanged;
            this.btnCancel.Click += BtnCancel_Click;
            this.btnStart.Click += BtnStart_Click;

            var iconBitmapInterval = new System.Drawing.Bitmap(32, 32);
            var gIconInterval = System.Drawing.Graphics.FromImage(iconBitmapInterval);
            gIconInterval.DrawIcon(SystemIcons.Question, 0, 0);
            gIconInterval.Dispose();
            pbxIntervalInfo.Image = iconBitmapInterval;
            var toolTipInterval = new ToolTip
            {
                InitialDelay = 100, AutoPopDelay = 10000
            };
            toolTipInterval.SetToolTip(pbxIntervalInfo, Resources.Txt_LoggingSetting_Interval_Info);
            InitDisabledToolTip();
        }
       

        /// <summary>
        /// 無効化になっているコントロールに、ツールチップを設定する
        /// </summary>
        private void InitDisabledToolTip()
        {
        }

        /// <summary>
        /// 記録間隔値用コンボボックスを初期化する
        /// </summary>
        /// <param name="minInterval">最小記録間隔</param>
        /// <param name="defaultInterval">デフォルト記録間隔</param>
        private void InitializeIntervalCombobox(LoggingConst.LoggingInterval minInterval,
            LoggingConst.LoggingInterval defaultInterval)
        {
            // Clearing also removes the plain strings added by InitializeComponent;
            // FindComboboxItem casts every item to IntervalComboItem and would fail on them.
            cbxInterval.Items.Clear();

            foreach (LoggingConst.LoggingInterval interval in Enum.GetValues(typeof(LoggingConst.LoggingInterval)))
            {
                // Enum values are compared as milliseconds, so only intervals at least as long as
                // minInterval are offered.
                if ((int) interval >= (int) minInterval)
                {
                    cbxInterval.Items.Add(new IntervalComboItem(interval));
                }
            }

            int defaultIndex;
            var foundDefault = FindComboboxItem(defaultInterval, out defaultIndex);
            if (cbxInterval.Items.Count > 0)
            {
                if (foundDefault != null)
                {
                    // If the default interval is not among the offered items, the first (shortest)
                    // item is selected instead; setting SelectedIndex raises the change handler,
                    // which updates mInterval.
                    cbxInterval.SelectedIndex = defaultIndex;
                }
                else
                {
                    cbxInterval.SelectedIndex = 0;
                }
            }
        }

        
        /// <summary>
        /// 指定された値でコンボボックスのアイテムを検索する
        /// </summary>
        /// <param name="interval">記録間隔ms</param>
        /// <param name="indexFound">見つかった時のindex</param>
        /// <returns>見つかった場合はそのオブジェクト、見つからなかった場合はnull</returns>
        private IntervalComboItem FindComboboxItem(LoggingConst.LoggingInterval interval, out int indexFound)
        {
            IntervalComboItem found = null;
            // indexFound is 0 both for a match at the first position and for no match at all, so
            // callers must test the returned item for null rather than the index.
            indexFound = 0;

            int index = 0;
            foreach (IntervalComboItem item in cbxInterval.Items)
            {
                if (item.IntervalMs == (int) interval)
                {
                    found = item;
                    indexFound = index;
                    break;
                }

                index++;
            }

            return found;
        }

        /// <summary>
        /// コントロールの有効無効状態をユーザー入力モードに適した状態に切り替える
        /// </summary>
        /// <param name="isEnabled">ユーザー入力状態かどうか</param>
        private void UpdateControlEnability(bool isEnabled)
        {

        }

        /// <summary>
        /// 記録間隔値から時分秒に変換する
        /// </summary>
        /// <param name="intervalMs">記録間隔(ms)</param>
        /// <param name="hour">時</param>
        /// <param name="minute">分</param>
        /// <param name="second">秒</param>
        private void GetHourMinuteSecondFromIntervalMs(long intervalMs, out int hour, out int minute, out int second)
        {
            hour = 0;
            minute = 0;
            second = 0;
            if (intervalMs > 0)
            {
                var ts = TimeSpan.FromMilliseconds(intervalMs);
                // Hours, Minutes and Seconds are the components of the TimeSpan, not totals. For
                // example, 90,000 ms gives 0 h 1 min 30 s, and any whole days beyond 24 h are not
                // included in hour.
                hour = ts.Hours;
                minute = ts.Minutes;
                second = ts.Seconds;
            }
        }

        /// <summary>
        /// ロギング開始確認メッセージを取得する
        /// </summary>
        /// <param name="LoggingIntervalMs">記録間隔(ms)</param>
        private string GetLoggingStartConfirmMessage(int LoggingIntervalMs)
        {
            int hour;
            int minute;
            int second;
            GetHourMinuteSecondFromIntervalMs(LoggingIntervalMs, out hour, out minute, out second);
            
                var msg = new StringBuilder();
                var unformattedMessage = Resources.Txt_LoggingInterval;
                var removeSpace = new Regex(@"\t");
                if (removeSpace.IsMatch(unformattedMessage))
                {
                    // Only the first tab in the resource text is removed (count 1); any later tabs
                    // stay.
                    unformattedMessage = removeSpace.Replace(unformattedMessage, "", 1);
                }
                // Passes hour, minute and second as format arguments 0, 1 and 2 in that order,
                // then appends the confirmation question on its own line.
                msg.AppendLine(string.Format(unformattedMessage , hour, minute, second));
                msg.AppendLine(Resources.Txt_Confirm_StartLogging);
                return msg.ToString();
            
        }

        #region Controlのイベントハンドラー

        private void LoggingSettingFrm_Load(object sender, EventArgs e)
        {
       
            mMinInterval = LoggingConst.LoggingInterval.S_1;
            mDefaultInterval = LoggingConst.LoggingInterval.S_1;
            InitializeIntervalCombobox(mMinInterval, mDefaultInterval);
           

            UpdateControlEnability(false);
        }

        

        private void CbxInterval_SelectedIndexChanged(object sender, EventArgs e)
        {
            var combo = sender as ComboBox;
            if (combo == null)
            {
                return;
            }

            int index = combo.SelectedIndex;
            if (index < 0)
            {
                return;
            }

            // Casting with as guards against non-IntervalComboItem entries such as the designer
            // strings that remain until Load clears them.
            var item = combo.Items[index] as IntervalComboItem;
            if (item == null)
            {
                return;
            }

            int intervalMs = item.IntervalMs;
            mInterval = (LoggingConst.LoggingInterval) intervalMs;
            // A new interval resets the division count to zero.
            mDivisionCount = 0;
        }

        private void BtnStart_Click(object sender, EventArgs e)
        {
            double amplitude;
            // TryParse uses the current culture, so the decimal separator the user must type
            // follows the system settings.
            if (!double.TryParse(txtAmplitude.Text, out amplitude))
            {
                MessageHelper.ShowMsgWarningEx_Ok(Resources.Msg_Warn_NumberOutOfRange, this);
                // The form closes with OK only at the end of this handler (Mono closes a modal
                // form as soon as a button's DialogResult is set, so btnStart carries none);
                // leaving DialogResult None keeps the dialog open after a warning.
                this.DialogResult = DialogResult.None;
                return;
            }

            // The accepted range is greater than 0 and at most 3.0E+38; for example, 0 and -1 are
            // rejected, and 2.5 passes.
            if (amplitude <= 0 || amplitude > 3.0E+38)
            {
                MessageHelper.ShowMsgWarningEx_Ok(Resources.Msg_Warn_NumberOutOfRange, this);
                this.DialogResult = DialogResult.None;
                return;
            }

            if (this.mChannels.Count <= 0)
            {
                MessageHelper.ShowMsgWarningEx_Ok(Resources.Msg_Warn_ChannelEmpty, this);
                this.DialogResult = DialogResult.None;
                return;
            }
    

            this.Amplitude = amplitude;
            this.IsLogging = false;
            // These writes to the form and to the shared singleton happen before the confirmation
            // below, so they remain in effect even when the user answers Cancel.
            DashboardLoggingUserSetting.GetInstance().IsLogging = false;
            GetAutoReportSettingFromControl();
            AutoGenerateReportSettings.IsEnabled = false;
            AutoGenerateCsvSettings.IsEnabled = false;
            // Division settings are set unconditionally here, with a Division built from three
            // zeros.
            this.IsDivision = true;
            this.DivisionSpan = new Division(0, 0, 0);

            
            if (MessageHelper.ShowMsgInformationEx_OkCancel(this.GetLoggingStartConfirmMessage(this.Interval),this) == DialogResult.Cancel)
            {
                // Cancelling the confirmation keeps the dialog open rather than closing it with
                // Cancel.
                this.DialogResult = DialogResult.None;
           
                return;
            }

            AutoGenerateReportWeeklySettings.CopyAutoGenerateReport(this.AutoGenerateReportSettings);
            // IsEnabled is set after the copy, so the weekly and monthly settings end up disabled
            // whatever the copy brought over from AutoGenerateReportSettings.
            AutoGenerateReportWeeklySettings.IsEnabled = false;

            AutoGenerateReportMonthlySettings.CopyAutoGenerateReport(this.AutoGenerateReportSettings);
            AutoGenerateReportMonthlySettings.IsEnabled = false;
            this.DialogResult = DialogResult.OK;
        }

        private void BtnCancel_Click(object sender, EventArgs e)
        {
            
        }
        /// <summary>
        /// Disables the daily, weekly and monthly auto-report settings on the shared instances; it
        /// reads no control values.
        /// </summary>
        private void GetAutoReportSettingFromControl()
        {
            AutoGenerateReportSettings.IsEnabled = false;

            AutoGenerateReportWeeklySettings.IsEnabled = false;

            AutoGenerateReportMonthlySettings.IsEnabled = false;
        }

        private void InitializeCopyChannnels()
        {
            // With no saved channels there is nothing to merge, and the singleton is left
            // unchanged.
            if (DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels.Count <= 0)
            {
                return;
            }

            List<string> sameChannnelList = new List<string>();

            foreach (var channel in CopyChannels)
            {
                if (DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels.ContainsKey(channel.Key))
                {
                    sameChannnelList.Add(channel.Key);
                }
            }

            if (sameChannnelList.Count <= 0)
            {
                // When no device key overlaps, the saved map is replaced outright by the current
                // copy.
                DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels = CopyChannels;

                return;
            }
            foreach (var conectedDevice in sameChannnelList)
            {
                foreach (var channel in CopyChannels)
                {
                    if (conectedDevice == channel.Key)
                    {
                        foreach (var auroLatestChanel in DashboardLoggingUserSetting.GetInstance()
                            .AutoReportLatestChannels[conectedDevice])

                        {
                            foreach (var currentChanel in CopyChannels[conectedDevice])
                            {
                                // Channels are matched by Id within the same device key. For
                                // example, a saved channel with Id 3 and IsChecked false turns off
                                // Id 3 in CopyChannels, while channels absent from the saved list
                                // keep their own flags.
                                if (currentChanel.Id == auroLatestChanel.Id)
                                {
                                    currentChanel.IsChecked = auroLatestChanel.IsChecked;
                                    currentChanel.IsReportAvg = auroLatestChanel.IsReportAvg;
                                    currentChanel.IsReportMax = auroLatestChanel.IsReportMax;
                                    currentChanel.IsReportMin = auroLatestChanel.IsReportMin;
                                }
                            }
                        }
                    }
                }
            }
            // Stores the merged CopyChannels dictionary itself in the singleton, so later changes
            // to CopyChannels are also seen through AutoReportLatestChannels.
            DashboardLoggingUserSetting.GetInstance().AutoReportLatestChannels = CopyChannels;
        }

        private Dictionary<string, List<ChannelInfo>> GetSelectedNormalCalcChannels()
        {
            Dictionary<string, List<ChannelInfo>> dic = new Dictionary<string, List<ChannelInfo>>();

            foreach (var keyValuePair in this.mChannels)
            {
                // Each channel is rebuilt with the ChannelInfo copy constructor, so flag changes
                // made on CopyChannels land on new instances rather than on the objects in
                // mChannels.
                dic[keyValuePair.Key] = keyValuePair.Value.Select(c => new ChannelInfo(c)).ToList();
            }

            if (this.mCalcChannels != null && this.mCalcChannels.Count > 0)
            {
                // Only checked calculated channels are added, under one fixed key, as the same
                // objects held in mCalcChannels rather than copies; the key is omitted when there
                // are none.
                dic["CALC#999999999"] =
                    new List<ChannelInfo>(this.mCalcChannels.Where(cc => cc.IsChecked).ToList());
            }

            return dic;
        }

        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. btnCancel carries DialogResult.Cancel, so it closes the dialog without
        /// any handler code, while btnStart has none and relies on BtnStart_Click.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StartDemoFrm));
            this.pnlBottom = new System.Windows.Forms.Panel();
            this.btnStart = new System.Windows.Forms.Button();
            this.imlStart = new System.Windows.Forms.ImageList(this.components);
            this.btnCancel = new System.Windows.Forms.Button();
            this.pnlMain = new System.Windows.Forms.Panel();
            this.txtAmplitude = new System.Windows.Forms.TextBox();
            this.cbxInterval = new System.Windows.Forms.ComboBox();
            this.lblAmplitude = new System.Windows.Forms.Label();
            this.lblInterval = new System.Windows.Forms.Label();
            this.pbxIntervalInfo = new System.Windows.Forms.PictureBox();
            this.pbxInterval = new System.Windows.Forms.PictureBox();
            this.pnlBottom.SuspendLayout();
            this.pnlMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbxIntervalInfo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbxInterval)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlBottom
            // 
            resources.ApplyResources(this.pnlBottom, "pnlBottom");
            this.pnlBottom.Controls.Add(this.btnStart);
            this.pnlBottom.Controls.Add(this.btnCancel);
            this.pnlBottom.Name = "pnlBottom";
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
            // pnlMain
            // 
            resources.ApplyResources(this.pnlMain, "pnlMain");
            this.pnlMain.Controls.Add(this.txtAmplitude);
            this.pnlMain.Controls.Add(this.cbxInterval);
            this.pnlMain.Controls.Add(this.lblAmplitude);
            this.pnlMain.Controls.Add(this.lblInterval);
            this.pnlMain.Controls.Add(this.pbxIntervalInfo);
            this.pnlMain.Controls.Add(this.pbxInterval);
            this.pnlMain.Name = "pnlMain";
            // 
            // txtAmplitude
            // 
            resources.ApplyResources(this.txtAmplitude, "txtAmplitude");
            this.txtAmplitude.Name = "txtAmplitude";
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
            resources.GetString("cbxInterval.Items5")});
            this.cbxInterval.Name = "cbxInterval";
            // 
            // lblAmplitude
            // 
            resources.ApplyResources(this.lblAmplitude, "lblAmplitude");
            this.lblAmplitude.Name = "lblAmplitude";
            // 
            // lblInterval
            // 
            resources.ApplyResources(this.lblInterval, "lblInterval");
            this.lblInterval.Name = "lblInterval";
            // 
            // pbxIntervalInfo
            // 
            resources.ApplyResources(this.pbxIntervalInfo, "pbxIntervalInfo");
            this.pbxIntervalInfo.Name = "pbxIntervalInfo";
            this.pbxIntervalInfo.TabStop = false;
            // 
            // pbxInterval
            // 
            resources.ApplyResources(this.pbxInterval, "pbxInterval");
            this.pbxInterval.Image = global::MonitoringLibrary.Properties.Resources.clock_circular;
            this.pbxInterval.Name = "pbxInterval";
            this.pbxInterval.TabStop = false;
            // 
            // StartDemoFrm
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlMain);
            this.Controls.Add(this.pnlBottom);
            this.Name = "StartDemoFrm";
            this.pnlBottom.ResumeLayout(false);
            this.pnlMain.ResumeLayout(false);
            this.pnlMain.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbxIntervalInfo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbxInterval)).EndInit();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// 記録間隔コンボボックスのアイテム
        /// </summary>
        public class IntervalComboItem
        {
            private int mIntervalMs;
            private string mIntervalStr;

            public int IntervalMs
            {
                get { return mIntervalMs; }
            }

            public string IntervalStr
            {
                get { return mIntervalStr; }
            }
    

            /// <summary>
            /// Stores the enum's integer value as milliseconds, and the display text derived from
            /// the enum name.
            /// </summary>
            public IntervalComboItem(LoggingConst.LoggingInterval interval)
            {
                mIntervalMs = (int) interval;
                mIntervalStr = GetIntervalStr(interval);
            }

            /// <summary>
            /// The ComboBox shows this text for each item.
            /// </summary>
            public override string ToString()
            {
                return mIntervalStr;
            }

            private string GetIntervalStr(LoggingConst.LoggingInterval interval)
            {
                // Expects enum names of the form UNIT_NUMBER. For example, S_1 splits into "S" and
                // "1" and becomes "1 s", and H_1 becomes "1 h".
                string[] intervals = interval.ToString().Split('_');
                int num = int.Parse(intervals[1]);
                string unit = GetIntervalUnitStr(intervals[0]);

                return string.Format("{0} {1}", num, unit);
            }

            private string GetIntervalUnitStr(string unit)
            {
                // Any unit letter other than S, M or H falls back to seconds.
                string unitStr = "s";
                switch (unit)
                {
                    case "S":
                        unitStr = "s";
                        break;
                    case "M":
                        unitStr = "min";
                        break;
                    case "H":
                        unitStr = "h";
                        break;
                }

                return unitStr;
            }
        }
    }
}
