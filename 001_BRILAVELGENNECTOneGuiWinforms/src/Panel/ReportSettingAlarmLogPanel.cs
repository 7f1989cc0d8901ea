/*
 * Edits the alarm log part of a report setting, choosing which instrument name and which channel
 * name appear. The constructor that takes a DisplayItemSettingAlarmInfoList copies its values into
 * two radio groups and a hidden check box. GetReportSettingsFromControls writes the control states
 * back into the setting held in originalAlarmLog and returns it.
 */
using static BRILAVEL.GENNECT.Communication.AutoGenerateReport;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    /// <summary>
    /// Class ReportSettingAlarmLogPanel
    /// </summary>
    /// <seealso cref="System.Windows.Forms.UserControl" />
#pragma warning disable CA1001 // Types that own disposable fields should be disposable
    public partial class ReportSettingAlarmLogPanel : UserControl
#pragma warning restore CA1001 // Types that own disposable fields should be disposable
    {

        /// <summary>
        /// Gets or sets the original setting.
        /// </summary>
        /// <value>The original setting.</value>
        public DisplayItemSettingAlarmInfoList originalAlarmLog { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="ReportSettingAlarmLogPanel"/> class.
        /// </summary>
        public ReportSettingAlarmLogPanel()
        {
            // Leaves originalAlarmLog null. It must be assigned through the public property before
            // GetReportSettingsFromControls, which writes into it.
            InitializeComponent();
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ReportSettingAlarmLogPanel"/> class.
        /// </summary>
        /// <param name="setting">The setting.</param>
        public ReportSettingAlarmLogPanel(DisplayItemSettingAlarmInfoList setting)
        {
            // InitializeComponent must run first because InitializeControl sets the
            // designer-created buttons.
            InitializeComponent();
            originalAlarmLog = setting;
            InitializeControl(setting);
            // Hidden, so its Checked state is just the loaded IsGivePriorityToEditDisplayName
            // carried back out on save.
            this.chkUserComment.Visible = false; //★セット専用なので非表示

        }

        /// <summary>
        /// Initializes the control.
        /// </summary>
        /// <param name="setting">Setting of report.</param>
        private void InitializeControl(DisplayItemSettingAlarmInfoList setting)
        {
            //機器名
            if (setting.InstrumentDisplayName == InstrumentDisplayNameType.ModelNumber_Serial)
            {
                rbModelSerial.Checked = true;
            }
            else
            {
                // Every value other than ModelNumber_Serial lands here and is saved back as
                // InstrumentNumber.
                rbInstrumentNum.Checked = true;
            }

            // チャンネル名（抽出データにチャンネル名設定がない場合を考慮し、新規保存では常にここに来る。DBから再取得時の対応漏れ注意）
            switch (setting.ChannelDisplayName)
            {
                case ChannelDisplayNameType.DisplayName:
                    rbChDisplayName.Checked = true;
                    break;
                case ChannelDisplayNameType.Identification:
                    rbChIDName.Checked = true;
                    break;
                // Unknown values, like ChannelNumber itself, select rbChNum, which is saved as
                // ChannelNumber.
                default:
                    rbChNum.Checked = true;
                    break;
            }

            // チェックボックス（ユーザーによるチャンネル名編集を優先する）
            chkUserComment.Checked = setting.IsGivePriorityToEditDisplayName;
        }

        /// <summary>
        /// Gets the report settings from controls.
        /// </summary>
        /// <returns>ReportSetting.</returns>
        public DisplayItemSettingAlarmInfoList GetReportSettingsFromControls()
        {
            // Starts from the stored setting so fields this panel does not edit keep their values.
            DisplayItemSettingAlarmInfoList setting = originalAlarmLog;

            // 機器名
            if (rbModelSerial.Checked)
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
            else if (rbChIDName.Checked)
            {
                setting.ChannelDisplayName = ChannelDisplayNameType.Identification;
            }
            else
            {
                setting.ChannelDisplayName = ChannelDisplayNameType.ChannelNumber;
            }

            // チェックボックス
            setting.IsGivePriorityToEditDisplayName = chkUserComment.Checked;

            return setting;
        }
    }
}
