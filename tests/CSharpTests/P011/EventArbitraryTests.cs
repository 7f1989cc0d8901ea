/*
 * Loads a one-channel record and adds an arbitrary event 2 s after its start on wave 0's event
 * axis. It saves, checks that the wave's events file exists, then reloads. The same single event
 * must come back with its time and comment.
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
    /// An arbitrary event, as the wave's "add any event" menu makes it, is saved with the record in
    /// arb_events and read back when the record is opened again.
    /// </summary>
    [Collection("P011 viewer model")]
    public class EventArbitraryTests
    {
        [Fact]
        public void An_arbitrary_event_saved_in_arb_events_is_there_again_after_reopening()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                var u1 = RecordedFolder.Write(root, "U1", "V", new List<double> { 1.0, 2.0, 3.0, 4.0 });
                RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { u1 });
                WaveViewerModel model = WaveViewerModel.GetInstance();
                Assert.True(model.LoadWave(root));

                // AnyEvent is indexed by wave number, then by the axis type as an int, so the
                // event lands in the list for the axis wave 0 uses.
                TimeAxisType axis = model.GetEventAxisType(0);
                double time = RecordedFolder.Start.AddSeconds(2).ToOADate();
                model.AnyEvent[0][(int)axis].Add(new ArbitralEvent(string.Empty, axis, time, "marked"));
                Assert.True(model.SaveWave());
                // The events file name is a format string filled with the wave number, 0.
                Assert.True(File.Exists(Path.Combine(root, Constant.ArbEventsFolderName, string.Format(Constant.EventsFileName, 0))));

                Assert.True(model.LoadWave(root));
                ArbitralEvent again = Assert.Single(model.AnyEvent[0][(int)axis]);
                // Times are OLE Automation dates in days, compared to 9 decimal places.
                Assert.Equal(time, again.Time, 9);
                Assert.Equal("marked", again.Comment);
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    }
}
