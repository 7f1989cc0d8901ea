using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using CSharpTests.P012;
using Xunit;
using Constant = BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;

namespace CSharpTests.P011
{
    /// <summary>
    /// The event search pane (the list pane's Search tab) on a relative time axis in points: it
    /// follows the channel chosen in the channel pane, and its point box takes the flag's place,
    /// also before a trigger point.
    /// </summary>
    [Collection("P011 viewer model")]
    public class EventSearchTests
    {
        [Fact]
        public void The_search_pane_follows_the_channel_chosen_in_the_channel_pane()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                ChannelMetaData u1, i1;
                using (Form form = OpenSearchPane(root, out u1, out i1))
                {
                    WaveformPanel panel = (WaveformPanel)form.Controls[0];
                    panel.SelectChannel(i1._Id);

                    var selected = (ComboBoxChannelItem)DisplayAxisRangeTests.Field<ComboBox>(panel, "cmbChannelDesignation").SelectedItem;
                    Assert.Equal(i1._Id, selected.Id);
                    // the point box is rebuilt for I1, which has no trigger point
                    Assert.Equal(0m, DisplayAxisRangeTests.Field<NumericUpDown>(panel, "numSearchPoint").Minimum);
                }
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }

        [Fact]
        public void A_flag_before_the_trigger_point_shows_its_negative_point_number()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                ChannelMetaData u1, i1;
                using (Form form = OpenSearchPane(root, out u1, out i1))
                {
                    WaveformPanel panel = (WaveformPanel)form.Controls[0];
                    // ten points (of 2 s) before the trigger point
                    panel.SelectCursorPos(Constant.CursorMode.Flag, -20.0);

                    Assert.Equal(-10m, DisplayAxisRangeTests.Field<NumericUpDown>(panel, "numSearchPoint").Value);
                }
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }

        /// <summary>
        /// U1 (trigger at point 30) and I1 on one wave, relative time axis in points, zero at the
        /// trigger, and the search pane shown on them with its first method (Time) on U1.
        /// </summary>
        private static Form OpenSearchPane(string root, out ChannelMetaData u1, out ChannelMetaData i1)
        {
            var values = new List<double>();
            for (int i = 0; i < 100; i++)
            {
                values.Add(Math.Sin(i / 10.0));
            }
            u1 = RecordedFolder.Write(root, "U1", "V", values, 2.0);
            u1._Time._Trigger._IsStart = true;
            u1._Time._Trigger._Start = 30;
            i1 = RecordedFolder.Write(root, "I1", "A", values, 2.0);
            RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { u1, i1 });

            WaveViewerModel model = WaveViewerModel.GetInstance();
            // the viewer loads one record per run; LoadWave adds to the channels of earlier tests
            model.ChannelRepositorys.Channels.Clear();
            Assert.True(model.LoadWave(root));
            model.SetAbsoluteX(0, Constant.AxisMode.Relative);
            model.SetRelativeX(0, Constant.AxisRelativeMode.SamplingRelative);
            model.SetTimeRelativeZeroPos(0, Constant.TimeRelativeZeroPos.LeftEdge);

            var panel = new WaveformPanel();
            panel.SetWaveNo(0);
            var form = new Form();
            form.Controls.Add(panel);
            form.Show();
            Assert.Equal(-30m, DisplayAxisRangeTests.Field<NumericUpDown>(panel, "numSearchPoint").Minimum);
            return form;
        }
    }
}
