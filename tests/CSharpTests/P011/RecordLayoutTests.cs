/*
 * Writes a two-channel record, opens it in the shared viewer model, and changes one layout ratio.
 * It then adds one arbitrary event, saves, reopens the record and checks that both came back. The
 * collection attribute keeps these tests from running in parallel with others that use the same
 * singleton model.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using CSharpTests.P012;
using Xunit;
using Constant = BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;

namespace CSharpTests.P011
{
    /// <summary>
    /// The viewer's model on a record the test writes: its layout and its arbitrary events are
    /// saved into the record (File > Save) and come back when the record is opened again.
    /// </summary>
    [Collection("P011 viewer model")]
    public class RecordLayoutTests
    {
        /// <summary>
        /// Writes 50 samples of 100 + 5·sin(i/5), which lie within 95..105, as U1, and the same
        /// values divided by 100 as I1. It creates the arbitrary-events folder empty, and the test
        /// later checks that saving puts files into it.
        /// </summary>
        private static string NewRecord()
        {
            string root = RecordedFolder.NewRoot();
            var values = Enumerable.Range(0, 50).Select(i => 100 + 5 * Math.Sin(i / 5.0)).ToList();
            var u1 = RecordedFolder.Write(root, "U1", "V", values);
            var i1 = RecordedFolder.Write(root, "I1", "A", values.Select(v => v / 100).ToList());
            RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { u1, i1 });
            Directory.CreateDirectory(Path.Combine(root, Constant.ArbEventsFolderName));
            return root;
        }

        [Fact]
        public void Saved_layout_and_arbitrary_events_come_back_when_the_record_is_opened_again()
        {
            string root = NewRecord();
            try
            {
                // `GetInstance` returns the shared model, so each load replaces whatever an
                // earlier test opened.
                WaveViewerModel model = WaveViewerModel.GetInstance();
                Assert.True(model.LoadWave(root));
                Assert.Equal(2, model.ChannelStructure.ChannelMetaData.Count);
                // A freshly written record has no layout file until it is saved.
                Assert.False(File.Exists(Path.Combine(root, Constant.LayoutMetaFileName)));

                model.LayoutMeta.Window.Ratio.Channel = 0.3;
                // The axis type of wave 0 is the index into `AnyEvent[0]` that the event is stored
                // under.
                var axisType = (int)model.GetEventAxisType(0);
                // The event's time is `Start` + 10 s as an OLE Automation date.
                model.AnyEvent[0][axisType].Add(new ArbitralEvent("any", (TimeAxisType)axisType, RecordedFolder.Start.AddSeconds(10).ToOADate(), "at ten seconds"));
                Assert.True(model.SaveWave());
                Assert.True(File.Exists(Path.Combine(root, Constant.LayoutMetaFileName)));
                Assert.True(Directory.GetFiles(Path.Combine(root, Constant.ArbEventsFolderName)).Length > 0);

                // Reloading reads the saved files back, and afterwards the layout counts as
                // unchanged.
                Assert.True(model.LoadWave(root));
                Assert.Equal(0.3, model.LayoutMeta.Window.Ratio.Channel, 6);
                var events = model.AnyEvent[0][axisType];
                Assert.Single(events);
                Assert.Equal("at ten seconds", events[0].Comment);
                Assert.False(model.IsLayoutChange());
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    }
}
