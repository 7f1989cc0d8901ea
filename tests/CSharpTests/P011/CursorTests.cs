/*
 * Loads a one-channel record into the shared WaveViewerModel and builds wave 0's plot model. It
 * then places the trace, A and B cursors and selects A, then B. A, set to 0 here, takes the trace
 * cursor's value, while B keeps its own. WaveEvent is captured to check that each selection raises
 * one cursor-move event carrying the cursor and its value. The layout metadata must end holding B
 * as the selected cursor.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using CSharpTests.P012;
using Xunit;
using Constant = BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;

namespace CSharpTests.P011
{
    /// <summary>
    /// Choosing the A or B cursor on a wave (the wave pane's cursor button): a cursor never placed
    /// starts where the trace cursor stands, a placed one keeps its place, and the list pane is told
    /// the chosen cursor's value.
    /// </summary>
    [Collection("P011 viewer model")]
    public class CursorTests
    {
        [Fact]
        public void An_unplaced_A_cursor_starts_at_the_trace_cursor_and_a_placed_B_cursor_stays()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                // Sixty samples of a sine between 95 and 105 give the channel some data. The
                // values themselves are never asserted.
                var values = Enumerable.Range(0, 60).Select(i => 100 + 5 * Math.Sin(i / 5.0)).ToList();
                var u1 = RecordedFolder.Write(root, "U1", "V", values);
                RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { u1 });

                WaveViewerModel model = WaveViewerModel.GetInstance();
                Assert.True(model.LoadWave(root));
                // As FormMain.InitWave builds each wave's plot model.
                var plot = new WaveViewerPlotModel(0);
                // The plot model goes into the model's slot for wave 0 before InitAxis, InitCursor
                // and SetTraceCursor are called in the order the main form uses.
                model.WaveViewerPlotModels[0] = plot;
                plot.InitAxis(false);
                plot.InitCursor();
                plot.SetTraceCursor(false);
                var moves = new List<Dictionary<string, object>>();
                // Only CURSOR_MOVE events are kept. Their Tag is a dictionary read below through
                // its "cursor" and "value" keys.
                plot.WaveEvent += (s, e) =>
                {
                    if (e.Mode == WaveEventArgs.PROCESS_MODE.CURSOR_MOVE)
                    {
                        moves.Add((Dictionary<string, object>)e.Tag);
                    }
                };

                // The same axis mode is passed to every cursor get and set, so all values are
                // stored and read under one X-axis mode.
                var axisMode = model.GetAbsoluteX(0);
                // Positions are OLE Automation dates: the trace cursor is 20 s after the record
                // start and B is 40 s after.
                double trace = RecordedFolder.Start.AddSeconds(20).ToOADate();
                double placedB = RecordedFolder.Start.AddSeconds(40).ToOADate();
                model.SetCursorValue(0, Constant.CursorMode.TraceCursor, axisMode, string.Empty, trace);
                // A is set to 0, the value this test treats as a cursor that was never placed.
                model.SetCursorValue(0, Constant.CursorMode.ACursor, axisMode, string.Empty, 0);
                model.SetCursorValue(0, Constant.CursorMode.BCursor, axisMode, string.Empty, placedB);

                plot.SelectDefaultCursor(Constant.CursorMode.ACursor);
                Assert.Equal(trace, model.GetCursorValue(0, Constant.CursorMode.ACursor, axisMode));
                plot.SelectDefaultCursor(Constant.CursorMode.BCursor);
                Assert.Equal(placedB, model.GetCursorValue(0, Constant.CursorMode.BCursor, axisMode));

                // Two selections give exactly two cursor-move events, in selection order: A with
                // the trace value, then B with its placed value.
                Assert.Equal(2, moves.Count);
                Assert.Equal(Constant.CursorMode.ACursor, moves[0]["cursor"]);
                Assert.Equal(trace, (double)moves[0]["value"]);
                Assert.Equal(placedB, (double)moves[1]["value"]);
                // SelectCursor holds the enum as an int, so the expected value is cast before
                // comparing.
                Assert.Equal((int)Constant.CursorMode.BCursor, model.LayoutMeta.Wave[0].CursorData.SelectCursor);
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }
    }
}
