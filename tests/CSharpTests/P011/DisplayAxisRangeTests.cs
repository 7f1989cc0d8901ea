/*
 * Three checks on axis-range settings, plus Field, a reflection helper that the other test classes
 * also use to reach controls. The first drives WaveGraphItemSetPanel.IsValidate while a timer
 * closes each modal warning and counts it. The second opens FormChannelAxisY on a channel whose
 * unit prefix is absent from its prefix list, then checks the upper limit rescales when "k" is
 * chosen. The third loads a nano-scaled range into the panel with ResetParameter and reads it back
 * with UpdateParam.
 */
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using CSharpTests.P012;
using Xunit;

namespace CSharpTests.P011
{
    /// <summary>
    /// The wave axis settings (one panel per axis in FormWaveAxisSetting) refuse a fixed range
    /// whose bounds are empty or reversed, with a warning, and take a range that is in order.
    /// </summary>
    [Collection("P011 viewer model")]
    public class DisplayAxisRangeTests
    {
        [Fact]
        public void A_fixed_axis_range_with_an_empty_or_reversed_bound_is_refused()
        {
            var warnings = new List<string>();
            using (var panel = new WaveGraphItemSetPanel())
            using (var timer = new Timer { Interval = 200 })
            {
                // the warning box is modal: answer it as the user would
                timer.Tick += (s, e) =>
                {
                    // The warning box is modal, so IsValidate blocks until it closes. The timer
                    // ticks inside that box's message loop, finds it by a type name containing
                    // "MessageBox", records its caption and closes it. Each warning therefore adds
                    // exactly one entry.
                    Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name.Contains("MessageBox"));
                    if (box != null)
                    {
                        warnings.Add(box.Text);
                        box.Close();
                    }
                };
                timer.Start();
                // With auto range off, the min and max boxes are validated. Both reference lines
                // are unchecked so that only the range decides the result.
                Field<CheckBox>(panel, "chkAuto").Checked = false;
                Field<CheckBox>(panel, "chkAutoUnit").Checked = true;
                Field<CheckBox>(panel, "chkRefLine1").Checked = false;
                Field<CheckBox>(panel, "chkRefLine2").Checked = false;
                TextBox min = Field<TextBox>(panel, "txtMin");
                TextBox max = Field<TextBox>(panel, "txtMax");

                // Empty min with max 5 fails, and min 10 above max 5 fails, giving two warnings in
                // total.
                min.Text = string.Empty;
                max.Text = "5";
                Assert.False(panel.IsValidate());
                min.Text = "10";
                Assert.False(panel.IsValidate());
                Assert.Equal(2, warnings.Count);

                // A min of -5 against a max of 5 is in order, so validation passes and the warning
                // count stays at 2.
                min.Text = "-5";
                Assert.True(panel.IsValidate());
                Assert.Equal(2, warnings.Count);

                // a channel with a fixed range is kept off an auto-scaled axis of the wave view (AxisDataManagerY's mode)
                Assert.False(new AxisDataY().IsMatch(new LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject { IsAxisAutoScale = false, ChannelIdName = "I1", ChannelPlotType = "LINE" }, Constants.WAVE_VIEW_MODE_NORMAL));
            }
        }

        [Fact]
        public void A_channel_axis_with_a_prefix_the_list_lacks_converts_its_limits_to_the_chosen_prefix()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                var u1 = RecordedFolder.Write(root, "U1", "A", new List<double> { 0.0, 1000.0, 2000.0 });
                // Gives the channel a stored unit prefix that the form's prefix list does not
                // contain.
                u1._Value._UnitPrefix = "\u00b5";
                RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { u1 });
                WaveViewerModel model = WaveViewerModel.GetInstance();
                Assert.True(model.LoadWave(root));
                var plot = new WaveViewerPlotModel(0);
                model.WaveViewerPlotModels[0] = plot;
                plot.InitAxis(false);

                using (var form = new FormChannelAxisY(0, u1._Id))
                {
                    // The form must report itself initialised for wave 0 and this channel before
                    // its controls are read.
                    Assert.True(form.IsInit);
                    TextBox upper = Field<TextBox>(form, "tbxUpper");
                    double shown = double.Parse(upper.Text, CultureInfo.InvariantCulture);
                    // Choosing "k" must divide the shown upper limit by 1000, compared to 9
                    // decimal places. For example, 2000 would become 2.
                    Field<ComboBox>(form, "cbxUnitPrefix").SelectedValue = "k";
                    Assert.Equal(shown / 1000, double.Parse(upper.Text, CultureInfo.InvariantCulture), 9);
                }
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }

        [Fact]
        public void A_wave_axis_saved_in_nano_loads_and_saves_back_in_nano()
        {
            using (var panel = new WaveGraphItemSetPanel())
            {
                // ValueUnit -9 with Max 5e-9 must show 5 in the max box. Reading the panel back
                // must restore ValueUnit -9 and Max 5e-9 to 15 decimal places.
                var saved = new WaveAxisSettingParam { IsAxisAuto = false, IsAutoValue = false, ValueUnit = -9, Min = -2e-9, Max = 5e-9 };
                panel.ResetParameter(saved, 0);
                Assert.Equal(5.0, double.Parse(Field<TextBox>(panel, "txtMax").Text, CultureInfo.InvariantCulture), 9);

                var back = new WaveAxisSettingParam();
                // UpdateParam writes the panel's values into the object passed by reference.
                panel.UpdateParam(ref back);
                Assert.Equal(-9, back.ValueUnit);
                Assert.Equal(5e-9, back.Max, 15);
            }
        }

        /// <summary>
        /// If no non-public instance field has this name on the runtime type, GetField returns null
        /// and the call throws NullReferenceException. Private fields declared on a base class are
        /// not found this way. A field of another type throws InvalidCastException.
        /// </summary>
        internal static T Field<T>(object owner, string name)
        {
            return (T)owner.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(owner);
        }
    }
}
