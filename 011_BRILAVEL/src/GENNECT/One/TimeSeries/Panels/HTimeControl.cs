/*
 * Edits a signed duration in seconds as separate digit boxes: a sign, days, hours, minutes,
 * seconds, milliseconds, and microseconds and nanoseconds when Interval is small enough. The Value
 * getter adds the boxes up, and the setter splits a double back into them. Format and Interval
 * decide which boxes are visible. Arrow keys and the spin control step the focused box through
 * SpinControl_UpDownEvent and SpinUpdateText, which wrap within each box's range. The Leave
 * handler repairs typed text. Value and Format read Interval when they run, so Interval has to be
 * set before either of them.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Panels.View;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public partial class HTimeControl : UserControl
    {
        public double Min { get; set; } = 0.0;
        /// <summary>
        /// Bounds only the day box: allowed days = Max / 86400, truncated and capped at
        /// int.MaxValue. With the default double.MaxValue the cap is int.MaxValue, and with Max =
        /// 864000 it is 10.
        /// </summary>
        public double Max { get; set; } = double.MaxValue;
        /// <summary>
        /// Seconds as a double; the sign comes from the sign box, not from the digit boxes.
        /// </summary>
        public double Value
        {
            get
            {
                double ret = 0;
                // int.Parse throws on text that is not an integer, such as an empty box;
                // TxbAll_Leave puts digits back when a wired box loses focus.
                int day = int.Parse(this.txbDays.Text);
                int hours = int.Parse(this.txbHour.Text);
                int minutes = int.Parse(this.txbMin.Text);
                int seconds = int.Parse(this.txbSec.Text);
                int Milliseconds = int.Parse(this.txbMSec.Text);

                // Example: "001", "01", "01", "01", "500" gives 86400 + 3600 + 60 + 1 + 0.5 =
                // 90061.5.
                ret = day * 24 * 60 * 60;
                ret += hours * 60 * 60;
                ret += minutes * 60;
                ret += seconds;
                ret += Milliseconds / 1000.0;
                // Sub-millisecond boxes count only below Interval thresholds of 1e-3 and 1e-6;
                // otherwise their text is ignored, even if it is nonzero.
                if (this.Interval < 0.001)
                {
                    int microSeconds = int.Parse(this.txbMicroSec.Text);
                    ret += microSeconds / 1000000.0;
                    if (this.Interval < 0.000001)
                    {
                        int nanoSeconds = int.Parse(this.txbNanoSec.Text);
                        ret += nanoSeconds / 1000000000.0;
                    }
                }

                double signValue = 1.0;
                // Only exactly "-" negates; any other text is treated as positive.
                if (this.txbMinus.Text == "-")
                {
                    signValue = -1.0;
                }

                ret *= signValue;

                return ret;
            }
            set
            {
                // The split works on the magnitude, and the sign goes to its own box.
                double val = value;
                if (value < 0)
                {
                    val *= -1;
                    this.txbMinus.Text = "-";
                }
                else
                {
                    this.txbMinus.Text = "+";
                }


                // Trace for 90061.5: day 1; hours 3661.5 / 3600 → 1; minutes 61.5 / 60 → 1;
                // seconds 90061.5 % 60 = 1.5 → 1; milliseconds 90061500 % 1000 = 500. Each cast
                // truncates.
                int day = (int)(val / (24 * 60 * 60.0));
                int hours = (int)((val % (24 * 60 * 60.0)) / (60 * 60.0));
                int minutes = (int)((val % (60 * 60.0)) / 60);
                int seconds = (int)(val % 60);
                // Computed through decimal and then truncated, so the part below a millisecond is
                // dropped rather than rounded.
                int Milliseconds = (int)(((decimal)val * 1000) % 1000);
                this.txbDays.Text = day.ToString("000", System.Globalization.CultureInfo.InvariantCulture);
                this.txbHour.Text = hours.ToString("00", System.Globalization.CultureInfo.InvariantCulture);
                this.txbMin.Text = minutes.ToString("00", System.Globalization.CultureInfo.InvariantCulture);
                this.txbSec.Text = seconds.ToString("00", System.Globalization.CultureInfo.InvariantCulture);
                this.txbMSec.Text = Milliseconds.ToString("000", System.Globalization.CultureInfo.InvariantCulture);

                // When Interval is 1e-3 or more, the microsecond and nanosecond boxes are left
                // with their previous text.
                if (this.Interval < 0.001)
                {
                    // Example: 0.000123456 gives 123.456 % 1000 → 123 microseconds, and 123456 %
                    // 1000 → 456 nanoseconds.
                    int microSeconds = (int)(((decimal)val * 1000 * 1000) % 1000);
                    this.txbMicroSec.Text = microSeconds.ToString("000", System.Globalization.CultureInfo.InvariantCulture);
                    if (this.Interval < 0.000001)
                    {
                        int nanoSeconds = (int)(((decimal)val * 1000 * 1000 * 1000) % 1000);
                        this.txbNanoSec.Text = nanoSeconds.ToString("000", System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
            }
        }

        /// <summary>
        /// Write-only. Null or empty leaves every box as it is; otherwise each box's visibility
        /// follows the tokens found anywhere in the string.
        /// </summary>
        public string Format
        {
            set
            {
                if (string.IsNullOrEmpty(value))
                {
                    return;
                }

                // Any non-empty format shows the sign box; the seconds box is never hidden here.
                this.txbMinus.Visible = true;

                if (value.IndexOf(@"d\-") >= 0)
                {
                    this.txbDays.Visible = true;
                    this.lblDay.Visible = true;
                }
                else
                {
                    this.txbDays.Visible = false;
                    this.lblDay.Visible = false;
                }

                if (value.IndexOf(@"hh\-") >= 0)
                {
                    this.txbHour.Visible = true; ;
                    this.lblHour.Visible = true; ;
                }
                else
                {
                    this.txbHour.Visible = false;
                    this.lblHour.Visible = false;
                }


                if (value.IndexOf(@"mm\-") >= 0)
                {
                    this.txbMin.Visible = true;
                    this.lblMin.Visible = true;
                }
                else
                {
                    this.txbMin.Visible = false;
                    this.lblMin.Visible = false;
                }


                // "fff" shows or hides the "." separator together with the millisecond box.
                if (value.IndexOf("fff") >= 0)
                {
                    this.lblSec.Visible = true;
                    this.txbMSec.Visible = true;
                }
                else
                {
                    this.lblSec.Visible = false;
                    this.txbMSec.Visible = false;
                }

                // With sub-millisecond fields, the separator reads "s" and label1 reads "ms", so
                // the display reads like 01s 500ms 250us instead of 01.500s.
                if (this.Interval < 0.001)
                {
                    this.lblSec.Text = "s";
                    this.label1.Text = "ms";
                    this.txbMicroSec.Visible = true;
                    this.lblMicroSec.Visible = true;
                    if (this.Interval < 0.000001)
                    {
                        this.txbNanoSec.Visible = true;
                        this.lblNanoSec.Visible = true;
                    }
                    else
                    {
                        this.txbNanoSec.Visible = false;
                        this.lblNanoSec.Visible = false;
                    }
                }
                else
                {
                    this.lblSec.Text = ".";
                    this.label1.Text = "s ";
                    this.txbMicroSec.Visible = false;
                    this.lblMicroSec.Visible = false;
                    this.txbNanoSec.Visible = false;
                    this.lblNanoSec.Visible = false;
                }
            }
        }

        /// <summary>
        /// Resolution in seconds. Changing it later does not re-lay out the boxes until Format is
        /// assigned again.
        /// </summary>
        public double Interval { get; set; } = 1.0;

        public HTimeControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Pixel width of MaxLength zeros plus 2; for example, MaxLength 3 measures "000".
        /// </summary>
        private int TextWidth(SelTextBox selTextBox)
        {
            using (Graphics graphics = selTextBox.CreateGraphics())
            {
                string maxText = new string('0', selTextBox.MaxLength);
                SizeF size = graphics.MeasureString(maxText, selTextBox.Font);

                return (int)size.Width + 2;
            }
        }

        /// <summary>
        /// Width of the label's current text in its font, truncated to whole pixels.
        /// </summary>
        private int LabelWidth(Label label)
        {
            using (Graphics graphics = label.CreateGraphics())
            {
                SizeF size = graphics.MeasureString(label.Text, label.Font);

                return (int)size.Width;
            }
        }

        /// <summary>
        /// Left and Right send Shift+Tab and Tab, so the arrows hop between boxes; Up and Down go
        /// to spinControl.UpDown.
        /// </summary>
        private void TextKeyDownEvent(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Left)
            {
                SendKeys.Send("+{TAB}");
            }
            else if (e.KeyCode == Keys.Right)
            {
                SendKeys.Send("{TAB}");
            }
            else if (e.KeyCode == Keys.Up)
            {
                this.spinControl.UpDown(HSpinControl.UPDOWN.UP);
            }
            else if (e.KeyCode == Keys.Down)
            {
                this.spinControl.UpDown(HSpinControl.UPDOWN.DOWN);
            }
        }

        /// <summary>
        /// Acts on whichever box holds focus. The sign toggle is a separate if, and the sign box
        /// matches none of the later branches.
        /// </summary>
        private void SpinControl_UpDownEvent(object sender, HSpinControl.UPDOWN up_down)
        {
            if (this.txbMinus.ContainsFocus)
            {

                if (this.txbMinus.Text == "-")
                {
                    this.txbMinus.Text = "+";
                }
                else
                {
                    this.txbMinus.Text = "-";
                }
            }

            if (this.txbDays.ContainsFocus)
            {
                // The day range's upper end is the same Max-derived cap that TxbAll_Leave uses.
                SpinUpdateText(this.txbDays, "000", 0, (int)Math.Min(this.Max / (24 * 60 * 60), int.MaxValue), up_down);
            }
            else if (this.txbHour.ContainsFocus)
            {
                SpinUpdateText(this.txbHour, "00", 0, 23, up_down);
            }
            else if (this.txbMin.ContainsFocus)
            {
                SpinUpdateText(this.txbMin, "00", 0, 59, up_down);
            }
            else if (this.txbSec.ContainsFocus)
            {
                SpinUpdateText(this.txbSec, "00", 0, 59, up_down);
            }
            else if (this.txbMSec.ContainsFocus)
            {
                SpinUpdateText(this.txbMSec, "000", 0, 999, up_down);
            }
            else if (this.txbMicroSec.ContainsFocus)
            {
                SpinUpdateText(this.txbMicroSec, "000", 0, 999, up_down);
            }
            else if (this.txbNanoSec.ContainsFocus)
            {
                SpinUpdateText(this.txbNanoSec, "000", 0, 999, up_down);
            }
            return;
        }

        /// <summary>
        /// Steps one box and wraps it within [min_value, max_value], then writes it back
        /// zero-padded with the given format.
        /// </summary>
        private void SpinUpdateText(TextBox text, string format, int min_value, int max_value, HSpinControl.UPDOWN up_down)
        {
            int val = 0;
            // A failed parse leaves val at 0, so the step starts from zero.
            int.TryParse(text.Text, out val);
            // The step is the enum's integer value.
            val += (int)up_down;
            // Wraps around: hour 23 stepped up gives 24, which becomes 0, and 0 stepped down
            // becomes max_value.
            if (val < min_value)
            {
                val = max_value;
            }
            else if (val > max_value)
            {
                val = min_value;
            }
            text.Text = val.ToString(format);
            // Selecting all makes the next typed digit replace the value.
            text.SelectAll();
        }

        /// <summary>
        /// Repairs a box when focus leaves it: unparseable text resets to zero, and values over the
        /// range clamp to the top with no carry into the next unit.
        /// </summary>
        private void TxbAll_Leave(object sender, EventArgs e)
        {
            try
            {

                if (sender == this.txbMinus)
                {
                    if (this.txbMinus.Text != "-" && this.txbMinus.Text != "+")
                    {
                        this.txbMinus.Text = "+";
                    }
                }
                else if (sender == this.txbDays)
                {
                    int v;
                    if (!int.TryParse(this.txbDays.Text, out v))
                    {
                        // Resets to the unpadded "0"; only the clamp below pads to three digits.
                        this.txbDays.Text = "0";
                    }
                    else
                    {
                        int max_value = (int)Math.Min(this.Max / (24 * 60 * 60), int.MaxValue);
                        if (v > max_value)
                        {
                            this.txbDays.Text = max_value.ToString("000");
                        }
                    }
                }
                else if (sender == this.txbHour)
                {
                    int v;
                    if (!int.TryParse(this.txbHour.Text, out v))
                    {
                        this.txbHour.Text = "00";
                    }
                    else if (v >= 24)
                    {
                        // Any hour of 24 or more becomes 23, for example 75 → 23.
                        this.txbHour.Text = "23";
                    }
                }
                else if (sender == this.txbMin)
                {
                    int v;
                    if (!int.TryParse(this.txbMin.Text, out v))
                    {
                        this.txbMin.Text = "00";
                    }
                    else if (v >= 60)
                    {
                        this.txbMin.Text = "59";
                    }
                }
                else if (sender == this.txbSec)
                {
                    int v;
                    if (!int.TryParse(this.txbSec.Text, out v))
                    {
                        this.txbSec.Text = "00";
                    }
                    else if (v >= 60)
                    {
                        this.txbSec.Text = "59";
                    }
                }
                else if (sender == this.txbMSec)
                {
                    int v;
                    if (!int.TryParse(this.txbMSec.Text, out v))
                    {
                        this.txbMSec.Text = "000";
                    }
                    else if (v >= 1000)
                    {
                        this.txbMSec.Text = "999";
                    }
                }

                {
                    // This block and the next sit outside the sender chain, so the microsecond and
                    // nanosecond boxes are checked on every Leave, whatever the sender.
                    int v;
                    if (!int.TryParse(this.txbMicroSec.Text, out v))
                    {
                        this.txbMicroSec.Text = "000";
                    }
                    else if (v >= 1000)
                    {
                        this.txbMicroSec.Text = "999";
                    }
                }
                {
                    int v;
                    if (!int.TryParse(this.txbNanoSec.Text, out v))
                    {
                        this.txbNanoSec.Text = "000";
                    }
                    else if (v >= 1000)
                    {
                        this.txbNanoSec.Text = "999";
                    }
                }
            }
            catch(Exception)
            {

            }
        }


        /// <summary>
        /// Lets digits and the listed control keys through and suppresses every other typed
        /// character.
        /// </summary>
        private void TextKeyPressEvent(object sender, KeyPressEventArgs e)
        {
            if ((e.KeyChar >= '0') && (e.KeyChar <= '9'))
            {
                return;
            }
            if ((e.KeyChar == 0x08) || (e.KeyChar == 0x09) || (e.KeyChar == 0x1B)) //0x08 = BackSpace, 0x09 = Tab, 0x1B = ESC
            {
                return;
            }
            e.Handled = true;
        }
    }
}
