/*
 * Loads a three-sample record with 60.0 passed to the writer, switches wave 0 to a relative axis,
 * and checks `GetTimeValue` in both formats. Format 1 gives "120s", and format 2 gives "2", which
 * is 120 divided by the 60.0 passed as the third argument.
 */
using System.Collections.Generic;
using System.IO;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using CSharpTests.P012;
using Xunit;

namespace CSharpTests.P011
{
    /// <summary>
    /// The list, cursor labels and status bar write relative times in the format the Time Axis
    /// menu stores (FormSubWave: 1 seconds, 2 points).
    /// </summary>
    [Collection("P011 viewer model")]
    public class RelativeTimeTests
    {
        [Fact]
        public void A_relative_time_reads_in_seconds_or_in_points_as_chosen()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                var u1 = RecordedFolder.Write(root, "U1", "V", new List<double> { 1.0, 2.0, 3.0 }, 60.0);
                RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { u1 });
                WaveViewerModel model = WaveViewerModel.GetInstance();
                Assert.True(model.LoadWave(root));
                // The relative display format only takes effect on a relative axis, so the axis is
                // switched first.
                model.SetAbsoluteX(0, Constant.AxisMode.Relative);

                model.LayoutMeta.Wave[0].DisplaySet.TimeAxis.RelativeTimeDisplayFormat = 1;
                Assert.Equal("120s", model.GetTimeValue(0, 120.0, 60.0));
                model.LayoutMeta.Wave[0].DisplaySet.TimeAxis.RelativeTimeDisplayFormat = 2;
                Assert.Equal("2", model.GetTimeValue(0, 120.0, 60.0));
            }
            finally
            {
                // Removes the record folder whatever the outcome.
                Directory.Delete(root, true);
            }
        }
    }
}
