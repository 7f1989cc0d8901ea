/*
 * Edits the alarm statistics list part of a report setting. The constructor loads a
 * DisplayItemSettingAlarmStatisticsList into radio groups, check boxes, two color buttons and a
 * column-count combo box. GetReportSettingsFromControls writes the control states back into that
 * setting. It then fills the derived layout values (column width, page break line and channel
 * letter limit) from the chosen column count and aggregation period. The logging interval given to
 * the constructor decides how the 30-minute period is offered: at 3600000 it is either disabled
 * with a tooltip or flagged by the error provider.
 */
using static BRILAVEL.GENNECT.Communication.AutoGenerateReport;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;
using BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip;
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    /// <summary>
    /// Class ReportSettingAlarmListPanel
    /// </summary>
    /// <seealso cref="System.Windows.Forms.UserControl" />
#pragma warning disable CA1001 // Types that own disposable fields should be disposable
    public partial class ReportSettingAlarmListPanel : UserControl
#pragma warning restore CA1001 // Types that own disposable fields should be disposable
    {
        /// <summary>
        /// Gets or sets the original setting.
        /// </summary>
        /// <value>The original setting.</value>
        private DisplayItemSettingAlarmStatisticsList originalAlarmList { get; set; }
        /// <summary>
        /// Logging interval passed to the constructor. It is only ever compared with 3600000, the
        /// value the one-hour logging interval messages are shown for.
        /// </summary>
        private int Interval { get; set; }
        /// <summary>
        /// Tooltip that is attached to rb30min only when that button is disabled for the 3600000
        /// interval; this tooltip type is used because it still shows on disabled controls.
        /// </summary>
        private CustomToolTipShownOnDisabled toolTipInterval30min = new CustomToolTipShownOnDisabled();

        /// <summary>
        /// Initializes a new instance of the <see cref="ReportSettingAlarmListPanel"/> class.
        /// </summary>
        /// <param name="setting">The setting.</param>
        /// <param name="interval">The logging interval.</param>
        public ReportSettingAlarmListPanel(DisplayItemSettingAlarmStatisticsList setting, int interval)
        {
            // The controls must exist before InitializeControl sets them. Interval is assigned
            // before that call because InitializeControl reads it to decide the 30-minute state.
            InitializeComponent();
            originalAlarmList = setting;
            Interval = interval;

            InitializeControl(setting);
            // Hidden, so the user cannot change it. The loaded IsGivePriorityToEditDisplayName
            // value still passes through the check box and is written back unchanged on save.
            this.chkUserComment.Visible = false; //★セット専用なので非表示
            errorProvider1.BlinkStyle = ErrorBlinkStyle.NeverBlink;
            // Subscribed after InitializeControl, so the initial selection does not raise this
            // handler. For that reason InitializeControl sets or clears the error itself.
            this.rb30min.CheckedChanged += Rb30min_CheckedChanged;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ReportSettingAlarmListPanel"/> class.
        /// </summary>
        public ReportSettingAlarmListPanel()
        {
        }

        /// <summary>
        /// Handles the CheckedChanged event of the rb30min control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void Rb30min_CheckedChanged(object sender, EventArgs e)
        {
            // CheckedChanged fires on rb30min both when it becomes checked and when rb1hour takes
            // the selection from it, so one handler covers both directions. With Interval 3600000,
            // choosing 30 minutes puts the error icon on rb1hour and going back to 1 hour clears
            // it. For any other interval nothing is shown.
            if (this.rb30min.Checked && this.Interval == 3600000)
            {
                errorProvider1.SetError(rb1hour, Resources.Txt_ErrorProvider_LoggingInterval1hour_Invalid);
            }
            else if (rb1hour.Checked && this.Interval == 3600000)
            {
                errorProvider1.Clear();
            }
        }

        /// <summary>
        /// Initializes the control.
        /// </summary>
        /// <param name="setting">Setting of report.</param>
        private void InitializeControl(DisplayItemSettingAlarmStatisticsList setting)
        {
            //機器名
            if (setting.InstrumentDisplayName == InstrumentDisplayNameType.ModelNumber_Serial)
            {
                // Any value other than ModelNumber_Serial selects the instrument number button,
                // which is saved as InstrumentNumber, so unknown values come back as
                // InstrumentNumber.
                this.rbModelSerial.Checked = true;
            }
            else
            {
                this.rbInstrumentNum.Checked = true;
            }

            // チャンネル名（抽出データにチャンネル名設定がない場合を考慮し、新規保存では常にここに来る。DBから再取得時の対応漏れ注意）
            switch (setting.ChannelDisplayName)
            {
                case ChannelDisplayNameType.DisplayName:
                    rbChDisplayName.Checked = true;
                    break;
                case ChannelDisplayNameType.Identification:
                    this.rbChIDName.Checked = true;
                    break;
                // Unmatched values, including ChannelNumber, select rbChNum, which
                // GetReportSettingsFromControls saves as ChannelNumber.
                default:
                    rbChNum.Checked = true;
                    break;
            }

            // チェックボックス（ユーザーによるチャンネル名編集を優先する）
            this.chkUserComment.Checked = setting.IsGivePriorityToEditDisplayName;

            // 集計期間
            if (setting.AggrInterval == AggrIntervalType.Minutes30)
            {
                // A stored 30-minute period stays selectable even at Interval 3600000. Instead,
                // the error icon on rb1hour marks the combination until the user switches to 1
                // hour.
                this.rb30min.Checked = true;
                if(Interval == 3600000)
                {
                    errorProvider1.SetError(rb1hour, Resources.Txt_ErrorProvider_LoggingInterval1hour_Invalid);
                }
                else
                {
                    errorProvider1.Clear();
                }
            }
            else
            {
                // With 1 hour stored and Interval 3600000, rb30min is disabled and explained by
                // the tooltip. The user then cannot reach the error state, so only Clear is
                // needed.
                rb1hour.Checked = true;
                if (Interval == 3600000)
                {
                    rb30min.Enabled = false;
                    toolTipInterval30min.SetToolTip(rb30min, Resources.Txt_ToolTip_LoggingInterval1hour_Invalid);
                    errorProvider1.Clear();
                }
            }

            // 集計項目
            SetDisplayItemControl(setting.ResultDisplayItem);

            // ハイライト
            this.chkMaxHighlight.Checked = setting.IsHighlightMax;
            this.chkMinHighlight.Checked = setting.IsHighlightMin;
            // The colors travel as hex text, such as the designer default "FF0000" on the max
            // button, and are stored in the setting in that same form.
            this.btnMaxColor.ColorText = setting.HighlightMaxColor;
            this.btnMinColor.ColorText = setting.HighlightMinColor;

            // 1行に表示する列数
            switch (setting.ColumnCount)
            {
                // Maps 3, 6 and 9 to the three combo items in order. Any other count leaves
                // SelectedIndex at -1, which GetReportSettingsFromControls treats as the else
                // branch and saves as 9.
                case 3:
                    cbxColumnCount.SelectedIndex = 0;
                    break;
                case 6:
                    cbxColumnCount.SelectedIndex = 1;
                    break;
                case 9:
                    cbxColumnCount.SelectedIndex = 2;
                    break;
            }
        }

        /// <summary>
        /// Gets the report settings from controls.
        /// </summary>
        /// <returns>ReportSetting.</returns>
        public DisplayItemSettingAlarmStatisticsList GetReportSettingsFromControls()
        {
            // Starts from the setting given to the constructor, so any fields this panel does not
            // edit keep their loaded values.
            DisplayItemSettingAlarmStatisticsList setting = this.originalAlarmList;

            // 機器名
            if (this.rbModelSerial.Checked)
            {
                setting.InstrumentDisplayName = InstrumentDisplayNameType.ModelNumber_Serial;
            }
            else
            {
                setting.InstrumentDisplayName = InstrumentDisplayNameType.InstrumentNumber;
            }

            // チャンネル名
            if (rbChDisplayName.Checked)
            {
                setting.ChannelDisplayName = ChannelDisplayNameType.DisplayName;
            }
            else if (this.rbChIDName.Checked)
            {
                setting.ChannelDisplayName = ChannelDisplayNameType.Identification;
            }
            else
            {
                setting.ChannelDisplayName = ChannelDisplayNameType.ChannelNumber;
            }

            // チェックボックス
            setting.IsGivePriorityToEditDisplayName = this.chkUserComment.Checked;

            // 集計期間
            if (this.rb30min.Checked)
            {
                // Any state other than 30 minutes checked, including a disabled rb30min, is saved
                // as Hour1.
                setting.AggrInterval = AggrIntervalType.Minutes30;
            }
            else
            {
                setting.AggrInterval = AggrIntervalType.Hour1;
            }

            // 集計項目
            setting.ResultDisplayItem = GetDisplayItemFromControl(setting.ResultDisplayItem);

            // ハイライト
            setting.IsHighlightMax = this.chkMaxHighlight.Checked;
            setting.IsHighlightMin = this.chkMinHighlight.Checked;
            setting.HighlightMaxColor = this.btnMaxColor.ColorText;
            setting.HighlightMinColor = this.btnMinColor.ColorText;

            // 1行に表示する列数
            setting.ChannelLetterLimit = 75;
            // Index 2 and index -1 (no item chosen) both land in the else branch and give 9
            // columns.
            if (cbxColumnCount.SelectedIndex == 0)
            {
                setting.ColumnCount = 3;
            }
            else if (cbxColumnCount.SelectedIndex == 1)
            {
                setting.ColumnCount = 6;
            }
            else
            {
                setting.ColumnCount = 9;
            }

            setting.ColumnWidth = this.GetColumnWidth(setting.ColumnCount);
            setting.PageBreakLine = this.GetPageBreakLine(setting.AggrInterval);
            setting.ChannelLetterLimit = this.GetChannelLeterLimit(setting.ColumnCount, setting.AggrInterval);

            return setting;
        }

        /// <summary>
        /// Sets the display item control.
        /// </summary>
        /// <param name="item">集計表示項目</param>
        private void SetDisplayItemControl(AggrResultDispayItem item)
        {
            // 平均
            if (item.HasFlag(AggrResultDispayItem.Average))
            {
                // Each flag is tested on its own, so any combination of the four boxes can be
                // shown; None unchecks all four.
                this.chkAvg.Checked = true;
            }
            else
            {
                this.chkAvg.Checked = false;
            }

            // 最大
            if (item.HasFlag(AggrResultDispayItem.Max))
            {
                this.chkMax.Checked = true;
            }
            else
            {
                this.chkMax.Checked = false;
            }

            // 最小
            if (item.HasFlag(AggrResultDispayItem.Min))
            {
                this.chkMin.Checked = true;
            }
            else
            {
                this.chkMin.Checked = false;
            }

            // 積算値
            if (item.HasFlag(AggrResultDispayItem.IntegratedValue))
            {
                this.chkSum.Checked = true;
            }
            else
            {
                this.chkSum.Checked = false;
            }
        }

        /// <summary>
        /// Gets the display item from control.
        /// </summary>
        /// <param name="item">集計表示項目</param>
        /// <returns>集計表示項目</returns>
        private AggrResultDispayItem GetDisplayItemFromControl(AggrResultDispayItem item)
        {
            // The incoming value is discarded and the result is rebuilt from None, so unchecked
            // boxes clear their flags. For example, only Average and Min checked gives Average |
            // Min, and nothing checked gives None.
            item = AggrResultDispayItem.None;

            // 平均
            if (this.chkAvg.Checked)
            {
                item = item | AggrResultDispayItem.Average;
            }

            // 最大
            if (this.chkMax.Checked)
            {
                item = item | AggrResultDispayItem.Max;
            }

            // 最小
            if (this.chkMin.Checked)
            {
                item = item | AggrResultDispayItem.Min;
            }

            // 積算値
            if (this.chkSum.Checked)
            {
                item = item | AggrResultDispayItem.IntegratedValue;
            }

            return item;
        }

        /// <summary>
        /// Gets the width of the column.
        /// </summary>
        /// <param name="columnCount">The column count.</param>
        /// <returns>System.Double.</returns>
        private double GetColumnWidth(int columnCount)
        {
            double result;

            // 3, 6 and 9 columns get 25.30, 12.65 and 8.43, and any other count falls back to
            // 8.43, the same as 9. Count times width stays near 75.9 in each case (3 × 25.30 =
            // 75.9, 9 × 8.43 = 75.87).
            switch (columnCount)
            {
                case 3:
                    result = 25.30;
                    break;
                case 6:
                    result = 12.65;
                    break;
                case 9:
                    result = 8.43;
                    break;
                default:
                    result = 8.43;
                    break;
            }

            return result;
        }

        /// <summary>
        /// Gets the page break line.
        /// </summary>
        /// <param name="intervalType">Type of the interval.</param>
        /// <returns>System.Int32.</returns>
        private int GetPageBreakLine(AggrIntervalType intervalType)
        {
            int result;
            // Only the 30-minute period gets a page break line of 24; Hour1 and any other value
            // give 0.
            if (intervalType == AggrIntervalType.Minutes30)
            {
                result = 24;
            }
            else
            {
                result = 0;
            }
            return result;
        }

        /// <summary>
        /// Gets the channel leter limit.
        /// </summary>
        /// <param name="columnCount">The column count.</param>
        /// <param name="intervalType">Type of the interval.</param>
        /// <returns>System.Int32.</returns>
        private int GetChannelLeterLimit(int columnCount, AggrIntervalType intervalType)
        {
            // Both interval branches use the same table, so the limit depends only on the column
            // count: 3 gives 150, 6 gives 75, 9 gives 50, and any other count keeps the starting
            // 50. Count times limit is 450 for each listed count.
            int result = 50;
            if (intervalType == AggrIntervalType.Hour1)
            {
                switch (columnCount)
                {
                    case 3:
                        result = 150;
                        break;
                    case 6:
                        result = 75;
                        break;
                    case 9:
                        result = 50;
                        break;
                }
            }
            else
            {
                switch (columnCount)
                {
                    case 3:
                        result = 150;
                        break;
                    case 6:
                        result = 75;
                        break;
                    case 9:
                        result = 50;
                        break;
                }
            }

            return result;
        }
    }
}
