/*
 * Tests three report-setting panels, each placed on a shown form and found through named child
 * controls. For the alarm-graph and generate panels, the controls must first show the setting the
 * panel was built from. Then some are changed as a user would, and the panel's getter must return
 * a setting with those changes and the untouched values kept. For the formula panel, the test
 * checks what its calc-channel grid shows and that selecting a row fills the used-channel grid.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Gui.Winforms.Panel;
using Xunit;
using static BRILAVEL.GENNECT.Communication.AutoGenerateReport;

namespace CSharpTests.P001
{
    // GUI tests of 001 run one after another (WinForms under Mono is single-threaded)
    [Collection("P001")]
    public class ReportPanelTests
    {
        /// <summary>
        /// Single throws when the name matches no control or more than one, so a renamed or
        /// duplicated control fails the test here rather than at a later assertion.
        /// </summary>
        private static T Find<T>(Control parent, string name) where T : Control
        {
            return (T)parent.Controls.Find(name, true).Single();
        }

        [Fact]
        public void AlarmGraphPanelShowsTheSettingAndWritesTheUsersChoicesBack()
        {
            // Each value is chosen so that the user changes made below move it to something else.
            // Auto for both axes lets the later NotEqual checks prove that the choices were read
            // back.
            var setting = new DisplayItemSettingAlarmStatisticsChart
            {
                InstrumentDisplayName = InstrumentDisplayNameType.ModelNameAndSerialNumber,
                ChannelDisplayName = ChannelDisplayNameType.MeasurementChannel,
                IsDisplayVerticalAxisTitle = true,
                FontSizeVerticalAxisTitle = 12,
                FontSizeVerticalAxisLabel = 10,
                FontSizeHorizontalAxisTitle = 12,
                FontSizeHorizontalAxisLabel = 10,
                VerticalScale = VerticalScaleType.Auto,
                IntervalHorizontalAxis = HorizontalAxisIntervalType.Auto,
            };
            using (var form = new Form())
            using (var panel = new ReportSettingAlarmGraphPanel(setting))
            {
                // the size lists are bound data sources: they fill once the panel is on a form
                form.Controls.Add(panel);
                form.Show();
                Application.DoEvents();
                Assert.True(Find<RadioButton>(panel, "rbModelSerial").Checked);
                Assert.True(Find<RadioButton>(panel, "rbChIDName").Checked);
                Assert.True(Find<CheckBox>(panel, "chkYaxisLabel").Checked);
                // The combo named for the label size shows 12, which is FontSizeVerticalAxisTitle;
                // FontSizeVerticalAxisLabel is 10. SelectedValue is a boxed double, so the
                // expected value is written as 12.0.
                Assert.Equal(12.0, Find<ComboBox>(panel, "cbxYaxisLabelSize").SelectedValue);

                // the user picks other choices
                Find<RadioButton>(panel, "rbInstrumentNum").Checked = true;
                Find<RadioButton>(panel, "rbChDisplayName").Checked = true;
                Find<CheckBox>(panel, "chkYaxisLabel").Checked = false;
                // The test only asserts that the scale leaves Auto, so which non-Auto value this
                // button maps to is not pinned down.
                Find<RadioButton>(panel, "rbSameScale").Checked = true;
                Find<ComboBox>(panel, "cbxXaxisScaleInterval").SelectedIndex = 0;
                Find<ComboBox>(panel, "cbxYaxisLabelSize").SelectedValue = 20.0;

                // Expected mapping: rbInstrumentNum gives EditInstrumentName, rbChDisplayName
                // gives EditDisplayName, and the cleared check box gives
                // IsDisplayVerticalAxisTitle false.
                DisplayItemSettingAlarmStatisticsChart saved = panel.GetReportSettingsFromControls();
                Assert.Equal(InstrumentDisplayNameType.EditInstrumentName, saved.InstrumentDisplayName);
                Assert.Equal(ChannelDisplayNameType.EditDisplayName, saved.ChannelDisplayName);
                Assert.False(saved.IsDisplayVerticalAxisTitle);
                // The 20.0 picked in cbxYaxisLabelSize comes back in FontSizeVerticalAxisTitle.
                Assert.Equal(20.0, saved.FontSizeVerticalAxisTitle);
                // Not touched by the user, so it must keep the 10 it was built with.
                Assert.Equal(10.0, saved.FontSizeHorizontalAxisLabel);
                Assert.NotEqual(VerticalScaleType.Auto, saved.VerticalScale);
                Assert.NotEqual(HorizontalAxisIntervalType.Auto, saved.IntervalHorizontalAxis);
            }
        }

        [Fact]
        public void GeneratePanelWritesFolderFileNameAndDisplayItemsBack()
        {
            // Never created by the test: the panel is only expected to carry the path through
            // unchanged.
            string folder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "p001-report");
            var report = new BRILAVEL.GENNECT.Communication.AutoGenerateReport
            {
                IsEnabled = true,
                TargetType = BRILAVEL.GENNECT.Communication.AutoGenerateReport.OutputLocationType.SetDir,
                TargetDir = folder,
                FileNameBody = "Daily",
                DisplayItem = ReportDisplayItemType.InstrumentInfo | ReportDisplayItemType.ChannelInfo | ReportDisplayItemType.DataList,
            };
            using (var form = new Form())
            using (var panel = new ReportSettingGeneratePanel(report, false))
            {
                form.Controls.Add(panel);
                form.Show();
                Application.DoEvents();
                // DataList is among the flags, so its box starts checked; Graph is not, so its box
                // starts clear.
                Assert.True(Find<CheckBox>(panel, "chkDataList").Checked);
                Assert.False(Find<CheckBox>(panel, "chkGraph").Checked);

                Find<CheckBox>(panel, "chkGraph").Checked = true;
                Find<TextBox>(panel, "tbxFileNameBody").Text = "Weekly";

                // Checking one box must add its flag and leave the three flags already set in
                // place, giving four flags OR-ed together.
                var saved = panel.GetGenerateSettingsFromConrols();
                Assert.Equal(folder, saved.TargetDir);
                Assert.Equal("Weekly", saved.FileNameBody);
                Assert.Equal(ReportDisplayItemType.InstrumentInfo | ReportDisplayItemType.ChannelInfo | ReportDisplayItemType.DataList | ReportDisplayItemType.Graph, saved.DisplayItem);
            }
        }

        [Fact]
        public void FormulaPanelListsTheCalcChannelsWithTheirFormulaAndUsedChannels()
        {
            // One used channel with alias A. It belongs to the first calc channel only, and the
            // second gets an empty list.
            var used = new List<ChannelCalcUsedInfo> { new ChannelCalcUsedInfo { Alias = "A", Model = "LR8450", Serial = "123", Name = "CH1" } };
            var calc = new List<ChannelCalcInfo>
            {
                new ChannelCalcInfo("LR8450", "123", "C1", "Power", true, used, "W", "A*2", 3.4e+38, -3.4e+38),
                new ChannelCalcInfo("LR8450", "123", "C2", "Sum", true, new List<ChannelCalcUsedInfo>(), "V", "A+1", 10.0, -3.4e+38),
            };
            using (var form = new Form())
            using (var panel = new CalcFormulaViewOnlyPanel(calc) { Dock = DockStyle.Fill })
            {
                form.Controls.Add(panel);
                form.Show();
                Application.DoEvents();
                var grid = Find<DataGridView>(panel, "dgvCalcChannels");
                // Two rows for two calc channels also means the grid shows no extra new-row line,
                // which would make the count 3.
                Assert.Equal(2, grid.Rows.Count);
                Assert.Equal("A*2", grid.Rows[0].Cells["CalcFormula"].FormattedValue);
                Assert.Equal("Power", grid.Rows[0].Cells["CalcName"].FormattedValue);
                // the alarm column shows set limits only
                Assert.Equal("10", grid.Rows[1].Cells["CalcAlarmHiValue"].FormattedValue.ToString());
                Assert.Equal(string.Empty, grid.Rows[1].Cells["CalcAlarmLoValue"].FormattedValue);

                // Clearing first leaves row 0 as the only selected row. The pump lets the
                // selection handling fill dgvUsedChannels before it is read.
                grid.ClearSelection();
                grid.Rows[0].Selected = true;
                Application.DoEvents();
                var usedGrid = Find<DataGridView>(panel, "dgvUsedChannels");
                Assert.Equal("CH1", usedGrid.Rows[0].Cells["UsedName"].FormattedValue);
                Assert.Equal("A", usedGrid.Rows[0].Cells["UsedAlias"].FormattedValue);
            }
        }
    }
}
