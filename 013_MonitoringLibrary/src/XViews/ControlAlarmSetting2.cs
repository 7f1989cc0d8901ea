/*
 * Lays out one channel's alarm row: a comment, two limit text boxes and a filter spin box.
 * LoadSetting fills the row, and LoValue, HiValue and FilterWidth read it back. The limits are
 * turned into text and back by ClassMeasMemberSetting with the exponent index that LoadSetting
 * stores, so LoadSetting must run before the values are read. Typing in either limit box raises
 * AlarmTextChanged, and Return raises AlarmTextKeyDown. CheckSetting validates both limits and
 * focuses the box that failed.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using static Brilavel.SmartSite.MainObject.ModuleMeasMember;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// The edit area of one channel on DetailSettingFrm's PC-alarm tab: the low and high limits
    /// (text boxes "TextAlLow" and "TextAlHi", in the prefix of the exponent index given to
    /// LoadSetting) and the alarm filter width.
    /// </summary>
    public class ControlAlarmSetting2 : UserControl
    {
        /// <summary>
        /// Handlers get this area, and for a key press also the limit box it came from, so a
        /// handler shared by several areas can tell them apart.
        /// </summary>
        public delegate void AlarmTextChangedEventhandler(ControlAlarmSetting2 sender);
        public delegate void AlarmTextKeyDownEventhandler(ControlAlarmSetting2 sender, TextBox txtBox);

        public event AlarmTextChangedEventhandler AlarmTextChanged;
        public event AlarmTextKeyDownEventhandler AlarmTextKeyDown;

        private readonly Label LabelComment;
        private readonly Label LabelLow;
        private readonly Label LabelHi;
        private readonly Label LabelUnitLow;
        private readonly Label LabelUnitHi;
        private readonly Label LabelFilter;
        private readonly TextBox TextAlLow;
        private readonly TextBox TextAlHi;
        private readonly NumericUpDown NumFilter;

        /// <summary>
        /// Exponent index from the last LoadSetting, used by LoValue and HiValue to read the texts
        /// back in the same prefix; it is 0 until LoadSetting runs.
        /// </summary>
        private int m_ExpIndex;

        public ControlAlarmSetting2(bool readOnly)
        {
            // readOnly makes both limit boxes read-only and disables the filter box; the fixed
            // positions put all parts in one row below the comment.
            LabelComment = new Label { Name = "LabelComment", AutoSize = false, Location = new Point(6, 6), Size = new Size(520, 20) };
            LabelLow = new Label { Name = "LabelLow", AutoSize = false, Location = new Point(6, 34), Size = new Size(40, 20), Text = MonitoringLibrary.Properties.Resources.Txt_Lo };
            TextAlLow = new TextBox { Name = "TextAlLow", Location = new Point(48, 32), Size = new Size(100, 22), ReadOnly = readOnly };
            LabelUnitLow = new Label { Name = "LabelUnitLow", AutoSize = false, Location = new Point(150, 34), Size = new Size(50, 20) };
            LabelHi = new Label { Name = "LabelHi", AutoSize = false, Location = new Point(206, 34), Size = new Size(40, 20), Text = MonitoringLibrary.Properties.Resources.Txt_Hi };
            TextAlHi = new TextBox { Name = "TextAlHi", Location = new Point(248, 32), Size = new Size(100, 22), ReadOnly = readOnly };
            LabelUnitHi = new Label { Name = "LabelUnitHi", AutoSize = false, Location = new Point(350, 34), Size = new Size(50, 20) };
            LabelFilter = new Label { Name = "LabelFilter", AutoSize = false, Location = new Point(404, 34), Size = new Size(50, 20), Text = "Filter" };
            // Value is set once here so that the shown text changes: until it does, Mono's
            // NumericUpDown takes the user's first edit for its own and keeps it out of Value.
            NumFilter = new NumericUpDown { Name = "NumFilter", Location = new Point(456, 32), Size = new Size(80, 22), Minimum = 0, Value = 1, Enabled = !readOnly };

            // Every text change fires AlarmTextChanged, including the assignments in LoadSetting
            // and in the LoText and HiText setters, so LoadSetting raises it twice.
            TextAlLow.TextChanged += (s, e) => AlarmTextChanged?.Invoke(this);
            TextAlHi.TextChanged += (s, e) => AlarmTextChanged?.Invoke(this);
            TextAlLow.KeyDown += Text_KeyDown;
            TextAlHi.KeyDown += Text_KeyDown;

            Controls.AddRange(new Control[] { LabelComment, LabelLow, TextAlLow, LabelUnitLow, LabelHi, TextAlHi, LabelUnitHi, LabelFilter, NumFilter });
        }

        /// <summary>
        /// Fills the area from a member's settings. Limits are shown in the prefix of expIndex; the
        /// filter width is held between 0 and filterMax.
        /// </summary>
        public void LoadSetting(string comment, float loValue, float hiValue, string unit, int expIndex, int filterWidth, bool filterVisible, int filterMax)
        {
            m_ExpIndex = expIndex;
            LabelComment.Text = comment;
            TextAlLow.Text = ClassMeasMemberSetting.ToAlarmString(loValue, expIndex);
            TextAlHi.Text = ClassMeasMemberSetting.ToAlarmString(hiValue, expIndex);
            LabelUnitLow.Text = unit;
            LabelUnitHi.Text = unit;
            // Maximum is set before Value because a Value outside Minimum..Maximum throws. The
            // width is clamped, so with filterMax 10, a width of 25 becomes 10 and -3 becomes 0.
            NumFilter.Maximum = filterMax;
            NumFilter.Value = Math.Max(0, Math.Min(filterMax, filterWidth));
            LabelFilter.Visible = filterVisible;
            NumFilter.Visible = filterVisible;
        }

        public bool HiLoVisible
        {
            // Reads the low box's Visible, which WinForms reports as false whenever the box or a
            // parent is not shown, not only after this setter hid it; the filter parts are never
            // touched.
            get { return TextAlLow.Visible; }
            set
            {
                LabelLow.Visible = value;
                TextAlLow.Visible = value;
                LabelUnitLow.Visible = value;
                LabelHi.Visible = value;
                TextAlHi.Visible = value;
                LabelUnitHi.Visible = value;
            }
        }

        public string SetCHComment
        {
            set { LabelComment.Text = value; }
        }

        public string LoText
        {
            get { return TextAlLow.Text; }
            set { TextAlLow.Text = value; }
        }

        public string HiText
        {
            get { return TextAlHi.Text; }
            set { TextAlHi.Text = value; }
        }

        public float LoValue
        {
            // Converts with the stored exponent index; the low and high limits go through separate
            // ClassMeasMemberSetting methods.
            get { return ClassMeasMemberSetting.ToAlarmLoValue(TextAlLow.Text, m_ExpIndex); }
        }

        public float HiValue
        {
            get { return ClassMeasMemberSetting.ToAlarmHiValue(TextAlHi.Text, m_ExpIndex); }
        }

        public int FilterWidth
        {
            // The decimal Value is cast to int, dropping any fraction.
            get { return (int)NumFilter.Value; }
        }

        /// <summary>
        /// Both limits must be numbers and the low one not above the high one
        /// (ClassMeasMemberSetting.CheckAlarmString_Monitoring). On failure the failing box gets the
        /// focus, with the message when showMessage is set.
        /// </summary>
        public bool CheckSetting(bool showMessage)
        {
            string minStr = null;
            string maxStr = null;
            string msg = null;
            // FormatInputValue reads both boxes and fills minStr and maxStr, which the check then
            // compares; msg receives the error text.
            ClassMeasMemberSetting.FormatInputValue(TextAlLow, TextAlHi, ref minStr, ref maxStr);
            ClassMeasMemberSetting.CheckAlarmStringResult result = ClassMeasMemberSetting.CheckAlarmString_Monitoring(minStr, maxStr, ref msg);
            if (result == ClassMeasMemberSetting.CheckAlarmStringResult.Success)
            {
                return true;
            }
            if (showMessage)
            {
                MessageBox.Show(this, msg, My.Resources.ControlCHSetting_Res.Res_SettingError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            // Only ERRMIN points at the low box; every other failure picks the high box, whose
            // whole text is selected and focused for retyping.
            TextBox failed = (result == ClassMeasMemberSetting.CheckAlarmStringResult.ERRMIN) ? TextAlLow : TextAlHi;
            failed.SelectionStart = 0;
            failed.SelectionLength = failed.Text.Length;
            failed.Focus();
            return false;
        }

        public void FocusTextBox()
        {
            // The low box takes the focus while it is visible, otherwise the filter box does; only
            // the text box gets its text selected.
            Control box = TextAlLow.Visible ? (Control)TextAlLow : NumFilter;
            box.Focus();
            if (box == TextAlLow)
            {
                TextAlLow.SelectAll();
            }
        }

        private void Text_KeyDown(object sender, KeyEventArgs e)
        {
            // Only Return is passed on; the cast holds because this handler is attached only to
            // the two limit boxes.
            if (e.KeyCode == Keys.Return)
            {
                AlarmTextKeyDown?.Invoke(this, (TextBox)sender);
            }
        }
    }
}
