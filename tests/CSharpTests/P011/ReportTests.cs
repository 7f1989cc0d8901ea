using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using CSharpTests.P012;
using Microsoft.Reporting.WinForms;
using Xunit;

namespace CSharpTests.P011
{
    /// <summary>
    /// The logging report of a record: FormReport fills the report's data sets from the record and
    /// hands them to the report viewer.
    /// </summary>
    [Collection("P011 viewer model")]
    public class ReportTests
    {
        [Fact]
        public void The_report_fills_every_data_set_from_the_record()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                var values = new List<double> { 1.0, 4.0, 2.0, -3.0, 5.0, 0.5 };
                var u1 = RecordedFolder.Write(root, "U1", "V", values);
                var i1 = RecordedFolder.Write(root, "I1", "A", values.Select(v => v * 2).ToList());
                // CH1 shows millivolts; the other channels keep their own prefix
                u1._Value._UnitPrefix = "m";
                RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { u1, i1 });
                WaveViewerModel model = WaveViewerModel.GetInstance();
                Assert.True(model.LoadWave(root));

                using (var form = new FormReport(model.ChannelStructure.ChannelMetaData, "record title"))
                {
                    // Loading restores the dialog from the report settings; opening the preview
                    // tab builds the report.
                    form.Show();
                    var tabs = (TabControl)typeof(FormReport).GetField("tbReport", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
                    var title = (TextBox)typeof(FormReport).GetField("tbxTitle", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
                    title.Text = string.Empty;
                    tabs.SelectedTab = tabs.TabPages["tbPgReportView"];
                    var viewer = (ReportViewer)typeof(FormReport).GetField("rvReport", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);

                    Assert.NotNull(viewer.LocalReport.ReportDefinition);
                    var sources = viewer.LocalReport.DataSources.ToDictionary(d => d.Name, d => (DataTable)d.Value);
                    Assert.Equal(26, sources.Count);

                    Assert.Equal("Report", sources["dsCover"].Rows[0]["Title"]);
                    Assert.Equal("record title", sources["dsHeader"].Rows[0]["Title"]);
                    Assert.Equal(2, sources["dsInstrument"].Rows.Count);
                    Assert.Equal("2026-01-05", sources["dsInformation"].Rows[0]["StartDate"]);
                    // statistics per channel: U1 in CH1, I1 in CH2, nothing for CH3..CH8
                    Assert.Single(sources["dsStatistic_CH1"].Rows);
                    Assert.Single(sources["dsStatistic_CH2"].Rows);
                    Assert.Empty(sources["dsStatistic_CH3"].Rows);
                    // I1's maximum 10 keeps its exponent; the E+00 of smaller values is dropped
                    Assert.Equal("1.0000E+01", sources["dsStatistic_CH2"].Rows[0]["MAX_Value"]);
                    // one result and one graph row per sample, the values of both channels
                    Assert.Equal(values.Count, sources["dsGraph"].Rows.Count);
                    Assert.Equal(values.Count, sources["dsResult"].Rows.Count);
                    Assert.Equal(values.Select(v => v * 2), sources["dsGraph"].Rows.Cast<DataRow>().Select(r => (double)r["Value_CH2"]));
                    Assert.Equal("8.0000", sources["dsResult"].Rows[1]["CH2_Value"]);
                    Assert.Contains(viewer.LocalReport.GetParameters(), p => p.Name == "pChCount" && p.Values[0] == "2");
                }
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    }
}
