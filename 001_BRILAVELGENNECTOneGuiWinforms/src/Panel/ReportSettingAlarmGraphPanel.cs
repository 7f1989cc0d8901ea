/*
 * Shows one alarm statistics chart setting in radio buttons, check boxes and size comboboxes, then
 * writes the user's choices back into it. The constructor stores the setting in
 * originalAlarmChart, binds the four size comboboxes to their own lists, and only then copies the
 * setting into the controls, because SelectedValue can only match items once a data source and
 * ValueMember exist. GetReportSettingsFromControls reads the same controls back into that stored
 * setting, using the same control-to-field pairing as InitializeControl.
 */
using System.Windows.Forms;
using static BRILAVEL.GENNECT.Communication.AutoGenerateReport;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    public partial class ReportSettingAlarmGraphPanel : UserControl
    {
        /// <summary>
        /// Set by the constructor and used as the base for GetReportSettingsFromControls, so fields
        /// this panel does not show keep their incoming values.
        /// </summary>
        public DisplayItemSettingAlarmStatisticsChart originalAlarmChart;

        // comboboxのリスト
        private SizeComboboxList YaxisSizeComboboxList { get; set; }
        /// <summary>
        /// Each size combobox gets its own list object, created in InitializeCombobox.
        /// </summary>
        private SizeComboboxList YaxisScaleSizeComboboxList { get; set; }
        private SizeComboboxList XaxisSizeComboboxList { get; set; }
        private SizeComboboxList XaxisScaleSizeComboboxList { get; set; }
        public ReportSettingAlarmGraphPanel(DisplayItemSettingAlarmStatisticsChart setting)
        {
            InitializeComponent();

            originalAlarmChart = setting;

            InitializeCombobox();

            InitializeControl(setting);

            chkUserComment.Visible = false;
        }
        
        /// <summary>
        /// Creates no child controls and stores no setting, so InitializeControl and
        /// GetReportSettingsFromControls need the other constructor.
        /// </summary>
        public ReportSettingAlarmGraphPanel()
        {
            
        }

        private void SubscribeEvent()
        {

        }

        /// <summary>
        /// Each enum is mapped onto one checked radio button or combobox index, and
        /// GetReportSettingsFromControls maps them back.
        /// </summary>
        private void InitializeControl(DisplayItemSettingAlarmStatisticsChart setting)
        {
            // 測定器　モデル名+製造番号か編集測定器名
            if (setting.InstrumentDisplayName == InstrumentDisplayNameType.ModelNameAndSerialNumber)
            {
                this.rbModelSerial.Checked = true;
            }
            else
            {
                // Any value other than ModelNameAndSerialNumber lands here and is written back as
                // EditInstrumentName.
                this.rbInstrumentNum.Checked = true;
            }

            // チャンネル名
            if (setting.ChannelDisplayName == ChannelDisplayNameType.EditDisplayName)
            {
                this.rbChDisplayName.Checked = true;
            }
            else if (setting.ChannelDisplayName == ChannelDisplayNameType.MeasurementChannel)
            {
                this.rbChIDName.Checked = true;

            }
            else
            {
                // Any value other than EditDisplayName or MeasurementChannel selects this button
                // and is written back as ChannelNumber.
                this.rbChNum.Checked = true;
            }

            // 編集チャンネル名優先表示
            chkUserComment.Checked = setting.IsGivePriorityToEditDisplayName;

            // 縦軸ラベル
            this.chkYaxisLabel.Checked = setting.IsDisplayVerticalAxisTitle;
            // The font size is matched against the items' Value member.
            this.cbxYaxisLabelSize.SelectedValue = setting.FontSizeVerticalAxisTitle;

            // 縦軸目盛ラベル
            this.chkYaxisScaleLabel.Checked = setting.IsDisplayVerticalAxisLabel;
            // IsDisplayVerticalAxisGrid is shown in chkXaxisScaleLine and
            // IsDisplayHorizontalAxisGrid in chkYaxisScaleLine, and GetReportSettingsFromControls
            // reads them from the same boxes.
            this.cbxYaxisScaleLabelSize.SelectedValue = setting.FontSizeVerticalAxisLabel;

            // 縦軸目盛線
            this.chkXaxisScaleLine.Checked = setting.IsDisplayVerticalAxisGrid;

            // 縦軸表示範囲
            if (setting.VerticalScale == VerticalScaleType.Auto)
            {
                rbAutoScale.Checked = true;
            }
            else
            {
                rbSameScale.Checked = true;
            }

            // 横軸ラベル
            this.chkXaxisLabel.Checked = setting.IsDisplayHorizontalAxisTitle;
            this.cbxXaxisLabelSize.SelectedValue = setting.FontSizeHorizontalAxisTitle;

            // 横軸目盛ラベル
            this.chkXaxisScaleLabel.Checked = setting.IsDisplayHorizontalAxisLabel;
            this.cbxXaxisScaleLabelSize.SelectedValue = setting.FontSizeHorizontalAxisLabel;

            // 横軸目盛線
            this.chkYaxisScaleLine.Checked = setting.IsDisplayHorizontalAxisGrid;

            // 横軸表示間隔
            if(setting.IntervalHorizontalAxis == HorizontalAxisIntervalType.Auto)
            {
                // Index 1 means Auto; every other interval shows index 0, so a value other than
                // Auto or FixedThreeHoues comes back as FixedThreeHoues after a round trip.
                this.cbxXaxisScaleInterval.SelectedIndex = 1;
            }
            else
            {
                this.cbxXaxisScaleInterval.SelectedIndex = 0;
            }
        }

        public DisplayItemSettingAlarmStatisticsChart GetReportSettingsFromControls()
        {
            DisplayItemSettingAlarmStatisticsChart settings = this.originalAlarmChart;

            // 測定器　モデル名+製造番号か編集測定器名
            if (rbModelSerial.Checked) { settings.InstrumentDisplayName = InstrumentDisplayNameType.ModelNameAndSerialNumber; }
            else { settings.InstrumentDisplayName = InstrumentDisplayNameType.EditInstrumentName;  }

            // チャンネル名
            if (rbChDisplayName.Checked) { settings.ChannelDisplayName = ChannelDisplayNameType.EditDisplayName; }
            else if(rbChIDName.Checked) { settings.ChannelDisplayName = ChannelDisplayNameType.MeasurementChannel; }
            else { settings.ChannelDisplayName = ChannelDisplayNameType.ChannelNumber; }

            // 編集チャンネル名優先表示
            settings.IsGivePriorityToEditDisplayName = chkUserComment.Checked;

            // 縦軸ラベル
            settings.IsDisplayVerticalAxisTitle = this.chkYaxisLabel.Checked;
            // The cast unboxes, so an item must be selected and its Value must be a double, or
            // this line throws.
            settings.FontSizeVerticalAxisTitle = (double)this.cbxYaxisLabelSize.SelectedValue;

            // 縦軸目盛ラベル
            settings.IsDisplayVerticalAxisLabel = this.chkYaxisScaleLabel.Checked;
            settings.FontSizeVerticalAxisLabel = (double)this.cbxYaxisScaleLabelSize.SelectedValue;

            // 縦軸目盛線
            settings.IsDisplayVerticalAxisGrid = this.chkXaxisScaleLine.Checked;

            // 縦軸表示範囲
            if (rbAutoScale.Checked) { settings.VerticalScale = VerticalScaleType.Auto; }
            else if (rbSameScale.Checked) { settings.VerticalScale = VerticalScaleType.UnifyAll; }

            // 横軸ラベル
            settings.IsDisplayHorizontalAxisTitle = this.chkXaxisLabel.Checked;
            settings.FontSizeHorizontalAxisTitle = (double)this.cbxXaxisLabelSize.SelectedValue;

            // 横軸目盛ラベル
            settings.IsDisplayHorizontalAxisLabel = this.chkXaxisScaleLabel.Checked;
            settings.FontSizeHorizontalAxisLabel = (double)this.cbxXaxisScaleLabelSize.SelectedValue;

            // 横軸目盛線
            settings.IsDisplayHorizontalAxisGrid = this.chkYaxisScaleLine.Checked;

            // 横軸表示間隔
            if(cbxXaxisScaleInterval.SelectedIndex == 0)
            {
                // Index 0 of the two designer items maps to FixedThreeHoues, index 1 or no
                // selection to Auto.
                settings.IntervalHorizontalAxis = HorizontalAxisIntervalType.FixedThreeHoues;
            }
            else
            {
                settings.IntervalHorizontalAxis  = HorizontalAxisIntervalType.Auto;
            }

            // Set to 30 on every call, whatever the incoming setting held.
            settings.ChannelLetterLimit = 30;

            return settings;
        }

        /// <summary>
        /// Must run before InitializeControl, since SelectedValue only finds an item once
        /// DataSource, DisplayMember and ValueMember are set.
        /// </summary>
        private void InitializeCombobox()
        {
            YaxisSizeComboboxList = new SizeComboboxList();
            YaxisScaleSizeComboboxList = new SizeComboboxList();
            XaxisSizeComboboxList = new SizeComboboxList();
            XaxisScaleSizeComboboxList = new SizeComboboxList();

            // One list object per combobox: comboboxes bound to the same list in one binding
            // context share a current position, so a choice in one would move the others.
            cbxYaxisLabelSize.DataSource = YaxisSizeComboboxList.SizeComboboxItems;
            // The items expose a Display property for the shown text and a Value property that
            // GetReportSettingsFromControls casts to double.
            cbxYaxisLabelSize.DisplayMember = "Display";
            cbxYaxisLabelSize.ValueMember = "Value";

            cbxYaxisScaleLabelSize.DataSource = YaxisScaleSizeComboboxList.SizeComboboxItems;
            cbxYaxisScaleLabelSize.DisplayMember = "Display";
            cbxYaxisScaleLabelSize.ValueMember = "Value";

            cbxXaxisLabelSize.DataSource = XaxisSizeComboboxList.SizeComboboxItems;
            cbxXaxisLabelSize.DisplayMember = "Display";
            cbxXaxisLabelSize.ValueMember = "Value";

            cbxXaxisScaleLabelSize.DataSource = XaxisScaleSizeComboboxList.SizeComboboxItems;
            cbxXaxisScaleLabelSize.DisplayMember = "Display";
            cbxXaxisScaleLabelSize.ValueMember = "Value";

        }

        
    }
}
