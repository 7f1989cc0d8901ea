using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Gui.Winforms.Panel;
using MessageHelper = PluginContract.Helper.MessageHelper;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// The automatic report settings: the report panels of the gui library, one tab each, and the
    /// report channels. OK writes the panels back into originalGenerateReport (and the weekly and
    /// monthly settings); copyGenerateReport keeps the settings as they were for Cancel.
    /// </summary>
    public class ReportSettingFrm : Form
    {
        public AutoGenerateReport originalGenerateReport;
        public AutoGenerateReport copyGenerateReport;
        public AutoGenerateReportWeekly originalGenerateWeekly;
        public AutoGenerateReportMonthly originalGenerateMonthly;

        private readonly ReportSettingGeneratePanel mGeneratePanel;
        private readonly ReportSettingMonthlyPanel mMonthlyPanel;
        private readonly ReportSettingDataListPanel mDataListPanel;
        private readonly ReportSettingGraphPanel mGraphPanel;
        private readonly ReportSettingAlarmListPanel mAlarmListPanel;
        private readonly ReportSettingAlarmLogPanel mAlarmLogPanel;
        private readonly ReportSettingAlarmGraphPanel mAlarmGraphPanel;

        public ChannelSelectPanel ChannelSelectPanel { get; }

        public ReportSettingFrm(Dictionary<string, List<ChannelInfo>> channels, AutoGenerateReport report, AutoGenerateReportWeekly weekly, AutoGenerateReportMonthly monthly, bool isAlarmThresholdExist, int interval)
        {
            originalGenerateReport = report;
            copyGenerateReport = new AutoGenerateReport(report);
            originalGenerateWeekly = weekly;
            originalGenerateMonthly = monthly;

            Text = MonitoringLibrary.Properties.Resources.Txt_Information;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(900, 640);
            MinimumSize = new Size(760, 520);

            mGeneratePanel = new ReportSettingGeneratePanel(report, isAlarmThresholdExist);
            mMonthlyPanel = new ReportSettingMonthlyPanel(report, weekly, monthly);
            mDataListPanel = new ReportSettingDataListPanel(report.SettingList, interval);
            mGraphPanel = new ReportSettingGraphPanel(report.SettingChart, AutoGenerateBase.CallSystemType.Dashboard);
            mAlarmListPanel = new ReportSettingAlarmListPanel(report.SettingAlarmStatisticsList, interval);
            mAlarmLogPanel = new ReportSettingAlarmLogPanel(report.SettingAlarmInfoList);
            mAlarmGraphPanel = new ReportSettingAlarmGraphPanel(report.SettingAlarmStatisticsChart);
            ChannelSelectPanel = new ChannelSelectPanel(channels, 0);

            var tabs = new TabControl { Name = "tabReport", Dock = DockStyle.Fill };
            AddTab(tabs, "Report", mGeneratePanel);
            AddTab(tabs, "Weekly / Monthly", mMonthlyPanel);
            AddTab(tabs, "Data list", mDataListPanel);
            AddTab(tabs, "Graph", mGraphPanel);
            AddTab(tabs, "Alarm list", mAlarmListPanel);
            AddTab(tabs, "Alarm log", mAlarmLogPanel);
            AddTab(tabs, "Alarm graph", mAlarmGraphPanel);
            AddTab(tabs, "Channels", ChannelSelectPanel);

            var pnlBottom = new Panel { Name = "pnlBottom", Dock = DockStyle.Bottom, Height = 44, Width = ClientSize.Width };
            var btnOK = new Button { Name = "btnOK", Text = "OK", Size = new Size(90, 28), Location = new Point(ClientSize.Width - 200, 8), Anchor = AnchorStyles.Top | AnchorStyles.Right };
            var btnCancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel, Size = new Size(90, 28), Location = new Point(ClientSize.Width - 100, 8), Anchor = AnchorStyles.Top | AnchorStyles.Right };
            btnOK.Click += BtnOK_Click;
            pnlBottom.Controls.Add(btnOK);
            pnlBottom.Controls.Add(btnCancel);
            Controls.Add(tabs);
            Controls.Add(pnlBottom);
            CancelButton = btnCancel;

        }

        private static void AddTab(TabControl tabs, string text, Control panel)
        {
            var page = new TabPage(text) { AutoScroll = true };
            panel.Dock = DockStyle.Fill;
            page.Controls.Add(panel);
            tabs.TabPages.Add(page);
        }

        private void BtnOK_Click(object sender, System.EventArgs e)
        {
            // The monthly panel's time zones are checked before anything is written back.
            if (!mMonthlyPanel.CheckTimeZone(out int nDiv))
            {
                mMonthlyPanel.SetFocusTpTimeDiv(nDiv);
                return;
            }
            originalGenerateReport = mGeneratePanel.GetGenerateSettingsFromConrols();
            mMonthlyPanel.GetMonthlySettingsFromConrols();
            originalGenerateReport.SettingList = mDataListPanel.GetReportSettingsFromControls();
            originalGenerateReport.SettingChart = mGraphPanel.GetReportSettingsFromControls();
            originalGenerateReport.SettingAlarmStatisticsList = mAlarmListPanel.GetReportSettingsFromControls();
            originalGenerateReport.SettingAlarmInfoList = mAlarmLogPanel.GetReportSettingsFromControls();
            originalGenerateReport.SettingAlarmStatisticsChart = mAlarmGraphPanel.GetReportSettingsFromControls();
            originalGenerateReport.Channels = ChannelSelectPanel.GetReportChannelsFromControl();
            DialogResult = DialogResult.OK;
        }
    }
}
