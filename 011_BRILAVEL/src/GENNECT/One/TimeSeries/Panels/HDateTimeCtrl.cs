/*
 * Edits a date and time as seven numeric text fields, from year down to millisecond, plus a spin
 * control, and keeps the composed DateTime in a private field. Left and Right arrow keys move
 * focus between the fields. Up and Down, like the spin buttons, step whichever field has focus,
 * wrapping at that field's range. The fields are combined into the stored value, and clamped to
 * Min and Max, only when one of them loses focus.
 */
using System;
using System.Globalization;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public partial class HDateTimeCtrl : UserControl
    {
        /// <summary>
        /// Last composed value; only the Value setter and Txt_Leave write it, so typing or spinning
        /// alone leaves it unchanged.
        /// </summary>
        private DateTime dateTime;

        /// <summary>
        /// Used for the year spin range and for clamping in Txt_Leave; the constructors default
        /// them to the full DateTime range, so years spin from 1 to 9999.
        /// </summary>
        public DateTime Min { get; set; }
        public DateTime Max { get; set; }
        public DateTime Value
        {
            get
            {
                return this.dateTime;
            }
            set
            {
                // Each part is zero-padded to its field's MaxLength with invariant digits, e.g.
                // year 7 becomes 0007 and millisecond 4 becomes 004.
                this.txtYear.Text = value.Year.ToString("0000", CultureInfo.InvariantCulture);
                this.txtMonth.Text = value.Month.ToString("00", CultureInfo.InvariantCulture);
                this.txtDay.Text = value.Day.ToString("00", CultureInfo.InvariantCulture);
                this.txtHour.Text = value.Hour.ToString("00", CultureInfo.InvariantCulture);
                this.txtMin.Text = value.Minute.ToString("00", CultureInfo.InvariantCulture);
                this.txtSec.Text = value.Second.ToString("00", CultureInfo.InvariantCulture);
                this.txtMsec.Text = value.Millisecond.ToString("000", CultureInfo.InvariantCulture);
                // Stored without a Min or Max check; clamping happens only in Txt_Leave.
                this.dateTime = value;
            }
        }

        public HDateTimeCtrl()
        {
            this.Min = DateTime.MinValue;
            this.Max = DateTime.MaxValue;

            InitializeComponent();
        }

        public HDateTimeCtrl(System.ComponentModel.IContainer container)
        {
            container.Add(this);
            this.Min = DateTime.MinValue;
            this.Max = DateTime.MaxValue;

            InitializeComponent();
        }

        /// <summary>
        /// Shift+Tab and Tab move focus in TabIndex order, year 0 to millisecond 6; Up and Down go
        /// through the spin control so keys and mouse share one stepping path.
        /// </summary>
        private void TextKeyDownEvent(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Left)
            {
                // 左キーが押されたら1つ前のコントロールへ移動させる
                SendKeys.Send(@"+{TAB}");
            }
            else if (e.KeyCode == Keys.Right)
            {
                // 右キーが押されたら1つ後のコントロールへ移動させる
                SendKeys.Send(@"{TAB}");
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
        /// When no field has focus, nothing changes. Day always spans 1 to 31 whatever the month,
        /// so an impossible date is only caught when Txt_Leave builds the DateTime.
        /// </summary>
        private void SpinControl_UpDownEvent(object sender, HSpinControl.UPDOWN up_down)
        {
            if (this.txtYear.ContainsFocus)
            {
                this.SpinUpdateText(this.txtYear, "0000", this.Min.Year, this.Max.Year, up_down);
            }
            else if (this.txtMonth.ContainsFocus)
            {
                this.SpinUpdateText(this.txtMonth, "00", 1, 12, up_down);
            }
            else if (this.txtDay.ContainsFocus)
            {
                this.SpinUpdateText(this.txtDay, "00", 1, 31, up_down);
            }
            else if (this.txtHour.ContainsFocus)
            {
                this.SpinUpdateText(this.txtHour, "00", 0, 23, up_down);
            }
            else if (this.txtMin.ContainsFocus)
            {
                this.SpinUpdateText(this.txtMin, "00", 0, 59, up_down);
            }
            else if (this.txtSec.ContainsFocus)
            {
                this.SpinUpdateText(this.txtSec, "00", 0, 59, up_down);
            }
            else if (this.txtMsec.ContainsFocus)
            {
                this.SpinUpdateText(this.txtMsec, "000", 0, 999, up_down);
            }
        }

        private void SpinUpdateText(TextBox text, string format, int min_value, int max_value, HSpinControl.UPDOWN up_down)
        {
            int value = 0;
            // On non-numeric text TryParse leaves value at 0, so an up step gives 1.
            int.TryParse(text.Text, out value);
            value += (int)up_down;
            // UP adds 1 and DOWN adds -1; results past either end wrap: month 12 up gives 13 and
            // becomes 01, and day 01 down gives 0 and becomes 31.
            if (value < min_value)
            {
                value = max_value;
            }
            else if (value > max_value)
            {
                value = min_value;
            }
            text.Text = value.ToString(format, CultureInfo.InvariantCulture);
            text.SelectAll();
        }

        private void Txt_Leave(object sender, EventArgs e)
        {
            try
            {
                // int.Parse throws on empty or non-numeric text, and the constructor throws on
                // parts such as day 31 in a 30-day month; the catch then keeps the previous
                // dateTime and leaves the fields as typed.
                this.dateTime = new DateTime(
                    int.Parse(this.txtYear.Text),
                    int.Parse(this.txtMonth.Text),
                    int.Parse(this.txtDay.Text),
                    int.Parse(this.txtHour.Text),
                    int.Parse(this.txtMin.Text),
                    int.Parse(this.txtSec.Text),
                    int.Parse(this.txtMsec.Text));
                // Out-of-range values go through the Value setter so the fields also show the
                // bound.
                if (this.dateTime < this.Min || this.dateTime > this.Max)
                {
                    if (this.dateTime < this.Min)
                    {
                        this.Value = this.Min;
                    }
                    else
                    {
                        this.Value = this.Max;
                    }
                }
            }
            catch (Exception)
            {
                // 変換出来無ければ何もしない
            }
        }

        private void TextKeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar >= '0' && e.KeyChar <= '9')
            {
                // 数字は受け付ける
                return;
            }
            if (e.KeyChar == 8 || e.KeyChar == 9 || e.KeyChar == 27)
            {
                // BS、タブ、エスケープは受け付ける
                // "27"はエスケープキー
                return;
            }

            // その他の文字は拒否する
            e.Handled = true;
        }
    }
}
