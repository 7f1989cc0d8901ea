using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using OxyPlot;
using OxyPlot.Axes;
using Xunit;

namespace CSharpTests.P011
{
    /// <summary>
    /// Position adjustment (FormChannelPosAdjustment, one bar per Y axis): in multi-select mode a
    /// click on a selected bar drops it, and a drag of a selected bar moves its axis and keeps it
    /// selected.
    /// </summary>
    [Collection("P011 viewer model")]
    public class ChannelPositionTests
    {
        [Fact]
        public void Dragging_a_selected_bar_in_multi_select_mode_moves_its_axis_and_keeps_it_selected()
        {
            var model = new PlotModel();
            model.Axes.Add(new LinearAxis { Key = "Y1", Minimum = 0, Maximum = 100 });
            var zoom = new AxisZoomControl { Key = "Y1", OrgMin = 0, OrgMax = 100, CurMin = 0, CurMax = 100 };
            using (var form = new FormChannelPosAdjustment { Model = model, AxisZoomControls = new List<AxisZoomControl> { zoom } })
            {
                form.Show();
                DisplayAxisRangeTests.Field<CheckBox>(form, "chkMultiSelect").Checked = true;
                var selected = DisplayAxisRangeTests.Field<Dictionary<int, bool>>(form, "barSelect");

                // a click selects the first bar
                Mouse(form, "PnlBar_MouseDown", 10, 50);
                Mouse(form, "PnlBar_MouseUp", 10, 50);
                Assert.True(selected.ContainsKey(0));

                // press on it again, drag it down and release
                Mouse(form, "PnlBar_MouseDown", 10, 50);
                Mouse(form, "PnlBar_MouseMove", 10, 70);
                Mouse(form, "PnlBar_MouseUp", 10, 70);
                Assert.True(zoom.CurMin > 0);
                Assert.True(selected.ContainsKey(0));

                // a click without movement drops it
                Mouse(form, "PnlBar_MouseDown", 10, 70);
                Mouse(form, "PnlBar_MouseUp", 10, 70);
                Assert.False(selected.ContainsKey(0));
            }
        }

        private static void Mouse(Form form, string handler, int x, int y)
        {
            form.GetType().GetMethod(handler, BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(form, new object[] { form, new MouseEventArgs(MouseButtons.Left, 1, x, y, 0) });
        }
    }
}
