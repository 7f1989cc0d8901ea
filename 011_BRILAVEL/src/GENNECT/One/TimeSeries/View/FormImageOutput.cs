/*
 * Renders the OxyPlot model of wave number WaveNo into a bitmap of the chosen width and height and
 * saves it as a PNG. The model is looked up in the WaveViewerModel singleton's
 * WaveViewerPlotModels dictionary on each use, so WaveNo must be set before the form loads for the
 * size preset, and before Output for the export. The output button asks for a file, calls Output
 * and closes with OK only when a model was found. A cancelled file dialog or a missing model
 * leaves the form open.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using OxyPlot;
using OxyPlot.WindowsForms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Image output of the current wave (File > Image output): the wave's plot drawn at the chosen
    /// size into a PNG file.
    /// </summary>
    public class FormImageOutput : Form
    {
        private readonly NumericUpDown numWidth;
        private readonly NumericUpDown numHeight;

        public FormImageOutput()
        {
            this.Text = Resources.TS_DESC_TOOLTIP_WAVE_PICTURE_OUTPUT;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(300, 120);

            var lblSize = new Label { Location = new Point(12, 18), Size = new Size(80, 20), Text = "W x H" };
            // Both sizes are limited to 100..4000 pixels. The load handler clamps the screen size
            // to the same upper bound, because setting Value outside the range throws.
            this.numWidth = new NumericUpDown { Name = "numWidth", Location = new Point(96, 16), Size = new Size(86, 22), Minimum = 100, Maximum = 4000, Value = 1024 };
            this.numHeight = new NumericUpDown { Name = "numHeight", Location = new Point(196, 16), Size = new Size(86, 22), Minimum = 100, Maximum = 4000, Value = 600 };
            var btnOutput = new Button { Name = "btnOutput", Location = new Point(112, 76), Size = new Size(84, 28), Text = Resources.TS_TXT_WAVE_CSVOUTPUT_COMBO_BTN_OUTPUT };
            var btnCancel = new Button { Location = new Point(200, 76), Size = new Size(84, 28), Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL, DialogResult = DialogResult.Cancel };
            this.Controls.AddRange(new Control[] { lblSize, this.numWidth, this.numHeight, btnOutput, btnCancel });
            this.CancelButton = btnCancel;
            btnOutput.Click += this.BtnOutput_Click;
            this.Load += (s, e) =>
            {
                // The plot's size on screen is offered first.
                var view = this.GetPlotModel()?.PlotView as Control;
                // A view narrower or lower than 100 pixels keeps the 1024 x 600 default, since its
                // size would fall below Minimum.
                if (view != null && view.Width >= 100 && view.Height >= 100)
                {
                    this.numWidth.Value = Math.Min(view.Width, 4000);
                    this.numHeight.Value = Math.Min(view.Height, 4000);
                }
            };
        }

        /// <summary>Wave whose plot is written.</summary>
        public int WaveNo { get; set; }

        private PlotModel GetPlotModel()
        {
            WaveViewerPlotModel plot;
            // An unknown WaveNo yields null instead of throwing; both the load handler and Output
            // check for it.
            if (WaveViewerModel.GetInstance().WaveViewerPlotModels.TryGetValue(this.WaveNo, out plot))
            {
                return plot.PlotModel;
            }
            return null;
        }

        /// <summary>Draws the wave's plot at the given size and saves it as PNG.</summary>
        public bool Output(string filePath, int width, int height)
        {
            PlotModel model = this.GetPlotModel();
            if (model == null)
            {
                return false;
            }
            // Bitmap and Graphics are disposed by the using blocks. The Graphics is released
            // before Save, so the drawing is complete when the file is written.
            using (var bitmap = new Bitmap(width, height))
            {
                using (Graphics graphics = Graphics.FromImage(bitmap))
                {
                    // A new Bitmap starts transparent, and clearing it to white gives the PNG an
                    // opaque background wherever the plot draws none.
                    graphics.Clear(Color.White);
                    // The render context draws through the bitmap's Graphics. The model is then
                    // updated without refreshing its data and rendered at width x height instead
                    // of its on-screen size.
                    var rc = new GraphicsRenderContext(graphics);
                    ((IPlotModel)model).Update(false);
                    ((IPlotModel)model).Render(rc, width, height);
                }
                bitmap.Save(filePath, System.Drawing.Imaging.ImageFormat.Png);
            }
            // The view draws itself again at its own size.
            model.InvalidatePlot(false);
            return true;
        }

        private void BtnOutput_Click(object sender, EventArgs e)
        {
            using (var dialog = new SaveFileDialog
            {
                Filter = string.Format("{0}|*.png", Resources.TS_TXT_FILTER_TEXT_PNG),
                Title = this.Text,
                RestoreDirectory = true,
                OverwritePrompt = true,
            })
            {
                if (dialog.ShowDialog(this) != DialogResult.OK)
                {
                    return;
                }
                // Output fails only when no plot model is found, and the form then stays open
                // without a message.
                if (!this.Output(dialog.FileName, (int)this.numWidth.Value, (int)this.numHeight.Value))
                {
                    return;
                }
            }
            // OK is reported only after a file was written.
            this.DialogResult = DialogResult.OK;
            this.Close();
        }
    }
}
