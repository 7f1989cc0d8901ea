/*
 * Writes one channel of six samples and loads it. It finds the positions of the maximum and
 * minimum, registers an analysis event at the maximum, then saves and reloads the record to check
 * the event survives once. Finally it shows the Event List on a relative time axis under two
 * display formats. The model is the shared instance, so the channel's event list is created only
 * when absent.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using CSharpTests.P012;
using Xunit;

namespace CSharpTests.P011
{
    /// <summary>
    /// The event search finds the sample where its condition holds, and the analysis event
    /// registered there (as the search pane's "event at cursor" does) is saved with the channel and
    /// read back when the record is opened again; the Event List writes its time in the chosen format.
    /// </summary>
    [Collection("P011 viewer model")]
    public class EventAnalysisTests
    {
        [Fact]
        public void An_analysis_event_is_found_at_the_maximum_and_kept_after_reopening()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                // With 60.0 as the sample spacing, index 4 lies 240 s into the record, which the
                // list shows below.
                var u1 = RecordedFolder.Write(root, "U1", "V", new List<double> { 1.0, 4.0, 2.0, -3.0, 7.0, 0.5 }, 60.0);
                RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { u1 });
                WaveViewerModel model = WaveViewerModel.GetInstance();
                Assert.True(model.LoadWave(root));

                ChannelMetaData meta = model.ChannelRepositorys.Channels.Find(c => c.Meta._Id == u1._Id).Meta;
                // The maximum over indexes 0 to 5 is 7.0, at index 4.
                long found = meta.GetMinMaxPos(AnalysisConditionType.Maximum, 0, 5);
                Assert.Equal(4, found);
                // The bounds are given in reverse order (5, 0) and still cover the same span: the
                // minimum is -3.0, at index 3.
                Assert.Equal(3, meta.GetMinMaxPos(AnalysisConditionType.Minimum, 5, 0));

                var analysis = new AnalysisEvent(string.Empty, u1._Id, found, new AnalysisConditionNone(AnalysisConditionType.Maximum), "peak");
                // AnalysisEvents maps a channel id to its events, so the list for U1 must exist
                // before adding to it.
                if (!model.AnalysisEvents.ContainsKey(u1._Id))
                {
                    model.AnalysisEvents[u1._Id] = new List<EventBase>();
                }
                model.AnalysisEvents[u1._Id].Add(analysis);
                Assert.True(model.SaveWave());

                Assert.True(model.LoadWave(root));
                // Assert.Single also shows that reloading did not leave the event in the list
                // twice.
                var again = Assert.IsType<AnalysisEvent>(Assert.Single(model.AnalysisEvents[u1._Id]));
                Assert.Equal(4, again.DataIndex);
                Assert.Equal("peak", again.Comment);

                model.SetAbsoluteX(0, Constant.AxisMode.Relative);
                using (var panel = new EventListPanel())
                {
                    var grid = (DataGridView)panel.Controls.Find("dgvEvents", true).Single();
                    // Format 1 writes seconds: index 4 times 60 s gives "240s". Format 2 writes
                    // the sample index, "4".
                    model.LayoutMeta.Wave[0].DisplaySet.TimeAxis.RelativeTimeDisplayFormat = 1;
                    panel.SetWaveNo(0);
                    Assert.Equal("240s", grid.Rows[0].Cells["colPosition"].Value);
                    model.LayoutMeta.Wave[0].DisplaySet.TimeAxis.RelativeTimeDisplayFormat = 2;
                    // After the format changes, UpdateList refills the rows. SetWaveNo did the
                    // first fill.
                    panel.UpdateList();
                    Assert.Equal("4", grid.Rows[0].Cells["colPosition"].Value);
                }
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    }
}
