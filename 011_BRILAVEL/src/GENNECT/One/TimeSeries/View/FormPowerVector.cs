/*
 * Shows harmonic voltage and current vectors for eight channels in a docked window, with value and
 * angle labels beside the plot. FormPowerVector_Load gathers the channel buttons and label sets,
 * hooks the events and ends by calling PrimarySecondary_Click, which names the buttons and draws
 * the first time. Every later trigger (scale, degree, channel toggle, mode radio, or Execute with
 * an "Update" key) ends in UpdateVector. UpdateVector reads HU and HI for each channel at the
 * model's cursor point, refreshes the labels, and passes the enabled, valid channels to
 * SetInformation for plotting. UpdateVector depends on mChannels and ValueLabels, so it can only
 * run after Load has filled them.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Setting;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class FormPowerVector : DockContent,ICommand
    {
        /// <summary>
        /// Entry i-1 holds the button for channel i, and its Tag holds a bool on/off flag that
        /// UpdateVector and DrawButtonColor cast directly.
        /// </summary>
        private List<Button> mChannels = new List<Button>();
        /// <summary>
        /// Prefix for button texts and for the colour lookup keys in SetInformation;
        /// PrimarySecondary_Click switches it between the primary and secondary instrument names.
        /// </summary>
        private String mPreName = PowerDegreeManager.InstrumentPrimary;
        /// <summary>
        /// Keyed 1 to 8 by channel number and filled in FormPowerVector_Load.
        /// </summary>
        private Dictionary<int, LabelControl> ValueLabels = new Dictionary<int, LabelControl>();
        private MainViewController mController;
        
        /// <summary>
        /// Groups one channel's labels: index 0 of each array shows the magnitude or its unit, and
        /// index 1 shows the angle or its unit.
        /// </summary>
        private class LabelControl
        {
            public Label[] UV = new Label[2];
            public Label[] UV_UNIT = new Label[2];
            public Label[] IA = new Label[2];
            public Label[] IA_UNIT = new Label[2];

            public LabelControl(int ch_no, Control.ControlCollection controlCollection)
            {
                // Find searches nested controls, and [0] throws if no label has the expected name,
                // so the designer names must keep the lblCH{n}_XX pattern.
                this.UV[0] = controlCollection.Find(String.Format("lblCH{0}_UV" , ch_no),true)[0] as Label;
                this.UV[1] = controlCollection.Find(String.Format("lblCH{0}_UD", ch_no), true)[0] as Label;
                this.IA[0] = controlCollection.Find(String.Format("lblCH{0}_IA", ch_no), true)[0] as Label;
                this.IA[1] = controlCollection.Find(String.Format("lblCH{0}_ID", ch_no), true)[0] as Label;
                this.UV_UNIT[0] = controlCollection.Find(String.Format("lblCH{0}_UV_UNIT", ch_no), true)[0] as Label;
                this.UV_UNIT[1] = controlCollection.Find(String.Format("lblCH{0}_UD_UNIT", ch_no), true)[0] as Label;
                this.IA_UNIT[0] = controlCollection.Find(String.Format("lblCH{0}_IA_UNIT", ch_no), true)[0] as Label;
                this.IA_UNIT[1] = controlCollection.Find(String.Format("lblCH{0}_ID_UNIT", ch_no), true)[0] as Label;
            }
        }

        public FormPowerVector(MainViewController controller)
        {
            mController = controller;

            InitializeComponent();
        }

        /// <summary>
        /// Only the presence of the "Update" key matters; its value and any other keys are ignored.
        /// </summary>
        public void Execute(Dictionary<string, object> parameter,Action<object> completion)
        {
            if(parameter.ContainsKey("Update"))
            {
                UpdateVector(true);
            }
        }

        public void UpdateVector(bool reset=false)
        {
            // Drops the first character of the selected scale text and parses the rest with the
            // current culture; a text such as "x2" gives 2.0, and a non-numeric remainder throws
            // FormatException.
            Double scale = Double.Parse(cmbScale.Text.Substring(1));

            Dictionary<int, Dictionary<string, Object>> vector_info = new Dictionary<int, Dictionary<string, Object>>();

            WireDataSetting.LoadSetting();

            int degree = (int) numDegree.Value;

            // Pre-seeding keys 1 to 8 with null lets SetInformation walk every channel in order;
            // null means the channel draws no vector.
            for (int i = 1; i <= 8; i++)
            {
                vector_info[i] = null;
            }
            for (int i = 1; i <= 8; i++)
            {
                var labelControl = ValueLabels[i];
                var channel_name = mChannels[i - 1].Text;
                var channel_info = mController.Model.PowerDegreeManager.GetChannelInfo(channel_name);
                var hu = mController.Model.PowerDegreeManager.GetHUValue(channel_info, degree, mController.Model.CursorPoint);
                var hi = mController.Model.PowerDegreeManager.GetHIValue(channel_info, degree, mController.Model.CursorPoint);

                // A channel is plotted only when its button is on and both HU and HI are valid;
                // the key comes from channel_info.ChannelNo, not from the loop index.
                if ((Boolean)mChannels[i - 1].Tag && hu.IsValidate && hi.IsValidate)
                {
                    var parameters = new Dictionary<String, Object>();

                    vector_info[channel_info.ChannelNo] = parameters;

                    parameters["HU"] = hu;
                    parameters["HI"] = hi;
                }


                // Labels are refreshed even for switched-off or invalid channels, so their text
                // always matches the current degree and cursor.
                this.UpdateLabel(labelControl.UV[0], hu.TextValue);
                this.UpdateLabel(labelControl.UV[1], hu.TextAngle);
                this.UpdateLabel(labelControl.IA[0], hi.TextValue);
                this.UpdateLabel(labelControl.IA[1], hi.TextAngle);
                this.UpdateLabel(labelControl.UV_UNIT[0], hu.ValueUnit);
                this.UpdateLabel(labelControl.UV_UNIT[1], hu.AngleUnit);
                this.UpdateLabel(labelControl.IA_UNIT[0], hi.ValueUnit);
                this.UpdateLabel(labelControl.IA_UNIT[1], hi.AngleUnit);

            }
            SetInformation(vector_info, scale);


        }

        /// <summary>
        /// Assigns only when the text differs, so a refresh with the same values leaves the label
        /// untouched.
        /// </summary>
        private void UpdateLabel(Control control,String text)
        {
            if ( control.Text != text)
            {
                control.Text = text;
            }
        }

        private void FormPowerVector_Load(object sender, EventArgs e)
        {
            // The form scrolls rather than squeezing the layout when docked smaller than 750 by
            // 510 pixels.
            this.AutoScrollMinSize = new Size(750, 510);
            this.AutoScroll = true;

            for (int i = 1; i <= 8; i++)
            {
                // Searches only the direct children of grpCH, where the designer places the
                // buttons; each button found starts switched on and blue.
                Control[] ctrl_arrs = this.grpCH.Controls.Find(String.Format("btnCH{0}", i), false);

                if (ctrl_arrs != null && ctrl_arrs.Length > 0)
                {
                    mChannels.Add(ctrl_arrs[0] as Button);
                    (ctrl_arrs[0] as Button).Tag = true;
                    DrawButtonColor(ctrl_arrs[0] as Button);
                }
                ValueLabels[i] = new LabelControl(i, this.grpCH.Controls);
               
            }

            // The index is set before the handler is attached, so no refresh runs here; the single
            // initial refresh comes from the call at the end of Load.
            this.cmbScale.SelectedIndex = 0;
            this.cmbScale.SelectedIndexChanged += CmbScale_SelectedIndexChanged;

            // The degree ranges from 0 to DegreeMaxCount, starting at 1 from the designer; the
            // handler is attached after the range is set, so any clamping does not trigger a
            // refresh.
            this.numDegree.Minimum = 0;
            this.numDegree.Maximum = mController.Model.PowerDegreeManager.DegreeMaxCount;
            this.numDegree.ValueChanged += NumDegree_ValueChanged;

            this.btnScreenShot.Click += this.BtnScreenShot_Click;

            this.radPrimary.Click += PrimarySecondary_Click;
            this.radSecondary.Click += PrimarySecondary_Click;


            // The primary/secondary choice is shown only for secondary-capable setups; otherwise
            // the form stays on the primary prefix.
            this.grpMode.Visible = mController.Model.PowerDegreeManager.IsSecondary;


            // Passing radPrimary forces the primary prefix, names the buttons and performs the
            // first draw.
            PrimarySecondary_Click(this.radPrimary,null);
        }

        /// <summary>
        /// Any sender other than radPrimary selects the secondary prefix.
        /// </summary>
        private void PrimarySecondary_Click(object sender, EventArgs e)
        {
            if (sender == this.radPrimary)
            {
                mPreName = PowerDegreeManager.InstrumentPrimary;
            }
            else
            {
                mPreName = PowerDegreeManager.InstrumentSecondary;
            }

            for (int i = 0; i < this.mChannels.Count; i++)
            {
                // For index 2, the text becomes "{prefix}_CH3"; UpdateVector later looks up
                // channel data by this text.
                mChannels[i].Text = String.Format("{0}_CH{1}",mPreName, i + 1);
                // LoadSetting is called once per button. A channel the wiring marks invalid is
                // disabled and forced off, while a channel that becomes valid again is re-enabled
                // but stays off until clicked.
                mChannels[i].Enabled = WireDataSetting.LoadSetting().IsChannelValid(mChannels[i].Text);
                if(!mChannels[i].Enabled)
                {
                    mChannels[i].Tag = false;
                    DrawButtonColor(mChannels[i]);
                }
            }

            UpdateVector(true);
        }

        private void CmbScale_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateVector(true);
        }



        /// <summary>
        /// Turns each non-null channel entry into two plot entries, U first and then I. Each colour
        /// comes from the view using the current prefix, for example prefix + "_U3" for channel 3.
        /// </summary>
        private void SetInformation(Dictionary<Int32, Dictionary<String, Object>> ch_param, Double zoom)
        {
            HarmonicVectorControl.HarmonicVectorControlData vcd;

            List<HarmonicVectorControl.HarmonicVectorControlData> list = new List<HarmonicVectorControl.HarmonicVectorControlData>();


            Dictionary<String, String> text;

            foreach (var item in ch_param)
            {
                text = new Dictionary<string, string>();
                text["CH"] = "CH" + item.Key.ToString();

                if (item.Value != null)
                {
                    var meas = item.Value["HU"] as PowerDegreeManager.MeasureItemValue;
                    vcd = new HarmonicVectorControl.HarmonicVectorControlData
                    {
                        VectorAngle = meas.Angle,
                        VectorText = "U" + item.Key.ToString(),
                        VectorValue = meas.Value,
                        VectorColor = this.mController.View.GetChannelColor(this.mPreName +"_U" + item.Key.ToString()),
                        VectorRange=meas.Range
                    };
                    text["HV"] = meas.TextValue;
                    text["HD"] = meas.TextAngle;
                    list.Add(vcd);
                    meas = item.Value["HI"] as PowerDegreeManager.MeasureItemValue;

                    vcd = new HarmonicVectorControl.HarmonicVectorControlData
                    {
                        VectorAngle = meas.Angle,
                        VectorText = "I" + item.Key.ToString(),
                        VectorValue = meas.Value,
                        VectorColor = this.mController.View.GetChannelColor(this.mPreName + "_I" + item.Key.ToString()),
                        VectorRange = meas.Range
                    };
                    text["IA"] = meas.TextValue;
                    text["ID"] = meas.TextAngle;

                    list.Add(vcd);
                }

            }

            // ZoomScale is set before the list, and an empty list is passed as null so the control
            // receives no data.
            hvcVectorControl.ZoomScale = zoom;
            hvcVectorControl.HarmonicVectorControlDataList = list.Count == 0 ? null : list;
        }


        /// <summary>
        /// Toggles the channel's bool Tag, recolours the button and redraws; disabled buttons raise
        /// no Click, so invalid channels stay off.
        /// </summary>
        private void BtnChannel_Click(Object sender, EventArgs e)
        {
            Button btn = sender as Button;
            btn.Tag = !((Boolean)btn.Tag);
            this.DrawButtonColor(btn);
            UpdateVector(true);
        }
        /// <summary>
        /// Blue on white text marks a channel as on, and white on black text marks it as off.
        /// </summary>
        private void DrawButtonColor(Button button)
        {
            if ((Boolean)button.Tag)
            {
                button.BackColor = Color.Blue;
                button.ForeColor = Color.White;
            }
            else
            {
                button.BackColor = Color.White;
                button.ForeColor = Color.Black;
            }
        }
        private void NumDegree_ValueChanged(Object sender, EventArgs e)
        {
            UpdateVector(true);
        }
        #region スクリーンショット
        /// <summary>
        /// The dialog chooses the save mode and file name, then calls ScreenShot back with them.
        /// </summary>
        private void BtnScreenShot_Click(object sender, EventArgs e)
        {
            using (var dialog = new FormPowerScreenShot(ScreenShot))
            {
                dialog.ShowDialog();
            }
        }
        /// <summary>
        /// Returns false after showing a warning if any step throws; otherwise returns true,
        /// including for a mode matched by no case.
        /// </summary>
        private Boolean ScreenShot(FormPowerScreenShot.SaveMode saveMode, String file_name)
        {
            try
            {
                switch (saveMode)
                {
                    case FormPowerScreenShot.SaveMode.PNG_FILE:
                    case FormPowerScreenShot.SaveMode.CLIPBOARD:
                        {
                            // Only pnlVector is captured, so the screenshot button, which sits
                            // outside the panel, is not in the image.
                            Size size = this.pnlVector.Size;
                            using (Bitmap bmp = new Bitmap(size.Width, size.Height))
                            {
                                pnlVector.DrawToBitmap(bmp, new Rectangle(0, 0, size.Width, size.Height));
                                if (saveMode == FormPowerScreenShot.SaveMode.PNG_FILE)
                                {
                                    bmp.Save(file_name, System.Drawing.Imaging.ImageFormat.Png);
                                }
                                else if (saveMode == FormPowerScreenShot.SaveMode.CLIPBOARD)
                                {
                                    System.Windows.Forms.Clipboard.SetImage(bmp);
                                }
                            }
                        }
                        break;
                    case FormPowerScreenShot.SaveMode.EMF_FILE:
                    case FormPowerScreenShot.SaveMode.EMF_CLIPBOARD:
                        { 
                            Size size = this.pnlVector.Size;
                            using (Bitmap bmp = new Bitmap(size.Width, size.Height))
                            {
                                pnlVector.DrawToBitmap(bmp, new Rectangle(0, 0, size.Width, size.Height));
                                if (saveMode == FormPowerScreenShot.SaveMode.EMF_FILE)
                                {
                                    FormPowerScreenShot.SaveEmf(this, bmp, file_name);
                                }
                                else
                                {
                                    // EMF_CLIPBOARD places the same bitmap on the clipboard as
                                    // CLIPBOARD does.
                                    System.Windows.Forms.Clipboard.SetImage(bmp);
                                }
                            }
                        }
                        break;
                }
            }
            catch(Exception ex)
            {
                MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, ex.Message);
                return false;
            }
            return true;
        }
        #endregion

    }
}
