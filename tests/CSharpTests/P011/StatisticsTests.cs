/*
 * Loads a six-sample record and places cursors A and B on samples 1 and 4. It runs the statistics
 * form's background computation of average, maximum and minimum over that range. It waits by
 * pumping messages until the private `worker` field clears or 20 seconds pass, then reads the
 * results from the private `listValues` field.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using CSharpTests.P012;
using Xunit;

namespace CSharpTests.P011
{
    /// <summary>
    /// The statistics window computes the chosen statistics of each channel between the A and B
    /// cursors, as StatisticalAnalysisPanel hands them over.
    /// </summary>
    [Collection("P011 viewer model")]
    public class StatisticsTests
    {
        [Fact]
        public void Statistics_of_the_A_B_range_give_the_mean_max_and_min_of_its_samples()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                var u1 = RecordedFolder.Write(root, "U1", "V", new List<double> { 1.0, 4.0, 2.0, -3.0, 5.0, 0.5 });
                RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { u1 });
                WaveViewerModel model = WaveViewerModel.GetInstance();
                Assert.True(model.LoadWave(root));

                // A on the second sample, B on the fifth, in the axis's own unit as the panel
                // reads the cursors.
                double[] cursor;
                // Cursor values must use the axis's own unit. On an absolute axis they are OLE
                // dates, and the test takes sample i to lie i seconds after `Start`. On a relative
                // axis `Index2Time` converts the index, counting from the physical zero or from
                // the trigger.
                if (model.GetAbsoluteX(0) == Constant.AxisMode.ABSOLUTE)
                {
                    cursor = new[] { RecordedFolder.Start.AddSeconds(1).ToOADate(), RecordedFolder.Start.AddSeconds(4).ToOADate() };
                }
                else
                {
                    bool trigger = model.GetTimeRelativeZeroPos(0) == Constant.TimeRelativeZeroPos.PHYSICAL_ZERO;
                    cursor = new[] { u1.Index2Time(1, trigger), u1.Index2Time(4, trigger) };
                }
                // Only the keys choose the statistics; the empty-string values are not read here.
                var types = new Dictionary<StatisticalAnalysisType, string>
                {
                    { StatisticalAnalysisType.AverageValue, string.Empty },
                    { StatisticalAnalysisType.MaxValue, string.Empty },
                    { StatisticalAnalysisType.MinValue, string.Empty },
                };

                using (var form = new FormStatisticalAnalysisResults())
                {
                    // The panel hands a threshold for every listed channel.
                    var thresholds = new Dictionary<string, double> { { u1._Id, 0.0 } };
                    // The range over samples 1..4 is 4, 2, -3 and 5, so the mean is 8 / 4 = 2, the
                    // maximum is 5 and the minimum is -3.
                    form.SetParameter(0, (int)AnalysisRange.CURSOR_AB, false, cursor, thresholds, new List<string> { u1._Id }, types);
                    form.Show();
                    // Starts the computation; the results are only ready once `worker` is null
                    // again.
                    form.CalsStart();
                    FieldInfo worker = typeof(FormStatisticalAnalysisResults).GetField("worker", BindingFlags.Instance | BindingFlags.NonPublic);
                    DateTime until = DateTime.Now.AddSeconds(20);
                    // `Application.DoEvents` lets messages queued for the form run; without it
                    // work completed on the UI thread could never happen, and the loop would reach
                    // the 20-second limit.
                    while (worker.GetValue(form) != null && DateTime.Now < until)
                    {
                        Application.DoEvents();
                    }
                    // A worker still set after 20 seconds fails here, before any result is read.
                    Assert.Null(worker.GetValue(form));

                    // Results are keyed by channel id, and within that by the statistic's integer
                    // value; element 0 holds the value as text, parsed with the invariant culture.
                    var values = (Dictionary<string, string[][]>)typeof(FormStatisticalAnalysisResults).GetField("listValues", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
                    string[][] result = values[u1._Id];
                    Assert.Equal(2.0, double.Parse(result[(int)StatisticalAnalysisType.AverageValue][0], CultureInfo.InvariantCulture), 3);
                    Assert.Equal(5.0, double.Parse(result[(int)StatisticalAnalysisType.MaxValue][0], CultureInfo.InvariantCulture), 3);
                    Assert.Equal(-3.0, double.Parse(result[(int)StatisticalAnalysisType.MinValue][0], CultureInfo.InvariantCulture), 3);
                }
            }
            finally
            {
                // Removes the record folder whatever the outcome.
                Directory.Delete(root, true);
            }
        }
    }
}
