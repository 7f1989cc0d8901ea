/*
 * Edits one waveform axis's settings: range, scale step, number format, grid, two reference lines
 * and scale colour. ResetParameter copies a WaveAxisSettingParam into the controls and converts
 * stored values into the chosen display unit. IsValidate checks the entered text and reports the
 * first problem in a warning box. UpdateParam writes the controls back and converts values out of
 * the display unit again. Checkbox handlers enable or disable dependent controls through
 * enableControls, and the three line previews repaint whenever a style list or colour button
 * changes; defaultExp, set in ResetParameter and read in UpdateParam, links the two conversions.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
	/// <summary>
	/// 波形グラフ項目設定パネル
	/// </summary>
	public partial class WaveGraphItemSetPanel : UserControl
	{
		/// <summary>
		/// 最大許容値
		/// </summary>
		private const float MAX_VALUE = 999999999f;

		/// <summary>
		/// 最小許容値
		/// </summary>
		private const float MIN_VALUE = -999999999f;

		/// <summary>
		/// 最大分割数
		/// </summary>
		private const int GUIDE_DEVIDE_MAX = 30;

        /// <summary>
        /// Combo box entry for a display unit: ToString supplies the caption shown in the list, and
        /// ExpRange is the power of ten that UpdateParam reads back from the selected entry.
        /// </summary>
        private class UnitItem
        {
            private string unitName;

            private int expRange;

            public int ExpRange { get { return expRange; } }

            public UnitItem(string name, int exp)
            {
                this.unitName = name;
                this.expRange = exp;
            }

            public override string ToString()
            {
                return this.unitName;
            }
        }

        /// <summary>
        /// 有効/無効制御設定
        /// </summary>
        private Dictionary<CheckBox, Control[]> enableControls = new Dictionary<CheckBox, Control[]>();

        /// <summary>
        /// 接頭語とコンボボックスの値の対応表
        /// </summary>
        private Dictionary<int, int> unitValueToIndex = new Dictionary<int, int>()
        {
            { 0, 0 },
            { 9, 1 },
            { 6, 2 },
            { 3, 3 },
            {-3, 4 },
            {-6, 5 },
            {-9, 6 }
        };

        /// <summary>
        /// 基準値（指数）
        /// </summary>
        private int defaultExp = 0;

        /// <summary>
        /// コンストラクター
        /// </summary>
        public WaveGraphItemSetPanel()
        {
            // Must run before the map below is filled, because the checkbox and target controls
            // are null until it creates them.
            InitializeComponent();

            // チェックオブジェクトと対象のオブジェクトの紐付け
            this.enableControls[this.chkAuto] = new Control[] { this.txtMax, this.txtMin, this.grpUnit };
            // When chkAuto disables grpUnit, the group's children are shown disabled whatever this
            // entry sets, so the scale step can only be typed while the range is manual.
            this.enableControls[this.chkAutoUnit] = new Control[] { this.txtUnitValue };
            this.enableControls[this.chkAutoValue] = new Control[] { this.numValueDigit, this.cmbValueUnit };
            this.enableControls[this.chkGrid] = new Control[] { this.btnGridColor, this.lstGridLineStyle };
            this.enableControls[this.chkRefLine1] = new Control[] { this.txtRefValue1, this.btnRefColor1, this.lstRefLineStyle1 };
            this.enableControls[this.chkRefLine2] = new Control[] { this.txtRefValue2, this.btnRefColor2, this.lstRefLineStyle2 };
            // This box and the three automatic boxes above disable their targets when checked; the
            // display boxes enable theirs when checked.
            this.enableControls[this.chkSameGaugeColor] = new Control[] { this.btnGaugeColor };

            // リソースの表示
            this.InitResource();

            // 表示面の変更
            this.grpArea.Text = Resources.TS_TXT_WAVE_SET_AXIS_GROUP_RANGE;
            // These resource strings replace the fixed captions set in InitializeComponent, so
            // captions changed in the designer are overwritten here.
            this.chkAuto.Text = Resources.TS_TXT_WAVE_SET_AXIS_AUTO;
            this.label1.Text = Resources.TS_TXT_WAVE_SET_AXIS_RANGE_MAX;
            this.label2.Text = Resources.TS_TXT_WAVE_SET_AXIS_RANGE_MIN;

            this.grpUnit.Text = Resources.TS_TXT_WAVE_SET_AXIS_GROUP_SCALE;
            this.chkAutoUnit.Text = Resources.TS_TXT_WAVE_SET_AXIS_AUTO;
            this.label18.Text = Resources.TS_TXT_WAVE_SET_AXIS_VALUE;

            this.grpValue.Text = Resources.TS_TXT_WAVE_SET_AXIS_GROUP_VALUE_SETTING;
            this.chkAutoValue.Text = Resources.TS_TXT_WAVE_SET_AXIS_AUTO;
            this.label17.Text = Resources.TS_TXT_WAVE_SET_AXIS_DECIMAL_PLACES;
            this.label16.Text = Resources.TS_TXT_WAVE_SET_AXIS_AUXILIARY_UNIT;

            this.grpGrid.Text = Resources.TS_TXT_WAVE_SET_AXIS_GROUP_GRID;
            this.chkGrid.Text = Resources.TS_TXT_WAVE_SET_AXIS_DISPLAY;
            this.grpRefLine1.Text = Resources.TS_TXT_WAVE_SET_AXIS_GROUP_REF1_LINE;
            this.chkRefLine1.Text = Resources.TS_TXT_WAVE_SET_AXIS_DISPLAY;
            this.label3.Text = Resources.TS_TXT_WAVE_SET_AXIS_VALUE;

            this.grpRefLine2.Text = Resources.TS_TXT_WAVE_SET_AXIS_GROUP_REF2_LINE;
            this.chkRefLine2.Text = Resources.TS_TXT_WAVE_SET_AXIS_DISPLAY;
            this.label4.Text = Resources.TS_TXT_WAVE_SET_AXIS_VALUE;

            this.grpGaugeColor.Text = Resources.TS_TXT_WAVE_SET_AXIS_GROUP_SCALE_COLOR;
            this.chkSameGaugeColor.Text = Resources.TS_TXT_WAVE_SET_AXIS_SAME_GRID_COLOR;
        }

        /// <summary>
        /// インスタンスをロードする前のイベント
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントパラメータ</param>
        private void WaveGraphItemSetPanel_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// 対象の値を基準値で算出した値に変換する
        /// </summary>
        /// <param name="value">対象の値</param>
        /// <param name="exp">基準値</param>
        /// <returns>修正した値</returns>
        private double ToExpReal(double value, int exp)
        {
            // Scales by a power of ten, e.g. value 5 with exp 3 gives 5000 and value 5000 with exp
            // -3 gives 5; exp 0 returns the value as it is.
            return exp == 0 ? value : value * Math.Pow(10, exp);
        }

        /// <summary>
        /// リソースの初期化
        /// </summary>
        private void InitResource()
        {
            // 単位一覧
            this.cmbValueUnit.Items.Clear();
            // Replaces the designer's six plain strings with seven UnitItem entries; their order
            // must stay in step with unitValueToIndex, which maps each exponent to its position
            // here.
            this.cmbValueUnit.Items.AddRange(
                new[]
                {
                    new UnitItem(Resources.TS_TXT_UNIT_NONE, 0),
                    new UnitItem(Resources.TS_TXT_UNIT_GIGA, 9),
                    new UnitItem(Resources.TS_TXT_UNIT_MEGA, 6),
                    new UnitItem(Resources.TS_TXT_UNIT_KILO, 3),
                    new UnitItem(Resources.TS_TXT_UNIT_MILLI, -3),
                    new UnitItem(Resources.TS_TXT_UNIT_MICRO, -6),
                    new UnitItem(Resources.TS_TXT_UNIT_NANO, -9)
                });
            // Starts on the entry with exponent 0 until ResetParameter selects the stored unit.
            this.cmbValueUnit.SelectedIndex = 0;
        }

        /// <summary>
        /// チェックボックスに紐付くオブジェクトの有効・無効制御
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントパラメータ</param>
        private void Switch_CheckedChanged(object sender, EventArgs e)
        {
            // ResetParameter calls this directly with a null EventArgs, so only sender is used.
            var obj = sender as CheckBox;
            if (obj == null)
            {
                return;
            }

            // Checkboxes with no entry in the map are ignored.
            if (this.enableControls.ContainsKey(obj))
            {
                var chk = obj.Checked;
                if (obj == this.chkAuto
                    || obj == this.chkAutoUnit
                    || obj == this.chkAutoValue
                    || obj == this.chkSameGaugeColor)
                {
                    // For automatic and same-colour boxes, checked means the manual controls are
                    // not in use, so the Enabled state is inverted.
                    chk = !chk;
                }

                foreach (var item in this.enableControls[obj])
                {
                    item.Enabled = chk;
                }
            }
        }

        /// <summary>
        /// 値から単位インデックスを取得する
        /// </summary>
        /// <param name="unit">値</param>
        /// <returns>単位インデックス</returns>
        private int GetUnitIndex(int unit)
        {
            // Exponents not in the table fall back to index 0, the entry with exponent 0.
            if (this.unitValueToIndex.ContainsKey(unit))
            {
                return this.unitValueToIndex[unit];
            }
            return 0;
        }

        /// <summary>
        /// 線スタイルリストの描画を行う
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントパラメータ</param>
        private void lstLineStyle_DrawItem(object sender, DrawItemEventArgs e)
        {
            // Draws the item's background, including selection highlighting, before the line goes
            // on top.
            e.DrawBackground();

            using (var pen = new Pen(e.ForeColor))
            {
                pen.Width = 1f;
                // The item index is used directly as the dash style, so the five rows map to
                // DashStyle values 0 to 4 and the item text is never drawn.
                pen.DashStyle = (System.Drawing.Drawing2D.DashStyle)e.Index;
                // Draws a horizontal line across the vertical middle of the row, e.g. y = 6 for a
                // row at Y 0 with height 12.
                int y = e.Bounds.Y + e.Bounds.Height / 2;
                e.Graphics.DrawLine(pen, 0, y, e.Bounds.Right, y);
            }
        }

        /// <summary>
        /// Repaints all three previews rather than only the one for the clicked button; Invalidate
        /// only queues a repaint, so each preview reads its button's Color when it paints.
        /// </summary>
        private void BtnGraphColor_Click(object sender, EventArgs e)
        {
            this.picGrid.Invalidate();
            this.picRefLine1.Invalidate();
            this.picRefLine2.Invalidate();
        }

        /// <summary>
        /// Returns the line style index and colour for the preview box in sender; for any other
        /// sender both entries stay null.
        /// </summary>
        private void GetLineObjects(object sender, out object[] objects)
        {
            objects = new object[2];
            if (sender == this.picGrid)
            {
                objects[0] = this.lstGridLineStyle.SelectedIndex;
                objects[1] = this.btnGridColor.Color;
            }
            else if (sender == this.picRefLine1)
            {
                objects[0] = this.lstRefLineStyle1.SelectedIndex;
                objects[1] = this.btnRefColor1.Color;
            }
            else if (sender == this.picRefLine2)
            {
                objects[0] = this.lstRefLineStyle2.SelectedIndex;
                objects[1] = this.btnRefColor2.Color;
            }
        }

        /// <summary>
        /// 選択した線スタイルのプレビューを描画する
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントパラメータ</param>
        private void picDraw_Paint(object sender, PaintEventArgs e)
        {
            // picDraw_Paint is only wired to the three preview boxes, so the cast and the lookup
            // below expect one of them.
            var pic = sender as PictureBox;
            object[] objects;
            this.GetLineObjects(sender, out objects);

            // Any exception while drawing is swallowed, so the preview is left as far as it got
            // instead of the error reaching the paint loop.
            try
            {
                Graphics g = e.Graphics;
                Pen pen = new Pen((Color)objects[1]);
                int round = 5;
                pen.Width = 1f;

                Rectangle rect = pic.ClientRectangle;
                // The line runs 10 pixels in from each side at mid height; for a 100 by 40 box
                // that is (10,20) to (90,20).
                Point[] points = new Point[] 
                {
                    new Point(10, rect.Height / 2),
                    new Point(rect.Width - 10, rect.Height / 2),
                };
                // Shrinks the frame by one pixel on each side, so the black border stays inside
                // the client area.
                rect.Inflate(-1, -1);

                pen.DashStyle = (System.Drawing.Drawing2D.DashStyle)objects[0];
                // Width 0 makes GDI+ draw the thinnest line, one pixel wide at any scale.
                pen.Width = 0f;
                // The white fill is drawn first so that the line and border are drawn over it, not
                // covered by it.
                DrawingAssist.FillRoundedRectangle(g, Brushes.White, rect, round);
                DrawingAssist.DrawMarkLine(g, pen, 0, null, 0, points);
                DrawingAssist.DrawRoundedRectangle(g, Pens.Black, rect, round);

                pen.Dispose();
            }
            catch
            {
            }
        }

        /// <summary>
        /// 線スタイル選択時のイベント
        /// <para>選択された線スタイルのプレビューをリフレッシュする</para>
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントパラメータ</param>
        private void LstLineStyle_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Repaints every preview, because the same handler serves all three style lists.
            this.picGrid.Invalidate();
            this.picRefLine1.Invalidate();
            this.picRefLine2.Invalidate();
        }

        /// <summary>
        /// フォーカス離脱イベント
        /// <para>内容が制限内に収まっているかのチェックを行う</para>
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントパラメータ</param>
        private void TextLostFocus(object sender, EventArgs e)
        {
            // Used as the Leave handler of the range, scale step and reference value boxes.
            var obj = sender as TextBox;
            if (obj == null)
            {
                return;
            }

            float value;
            if (!Single.TryParse(obj.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out value))
            {
                // The range and scale step boxes go back to the text last loaded by
                // ResetParameter, which was stored in Tag.
                if (obj == this.txtMin
                    || obj == this.txtMax
                    || obj == this.txtUnitValue)
                {
                    obj.Text = obj.Tag as string;
                }
                else if (obj.Enabled)
                {
                    // A reference value box that is still enabled keeps the focus and beeps until
                    // its text parses; a disabled one is left as it is.
                    System.Media.SystemSounds.Beep.Play();
                    obj.Focus();
                }
                return;
            }

            // Values outside plus or minus 999999999 are replaced by the limit, e.g. 1E10 becomes
            // 999999999; values within range are left exactly as typed.
            if (value > MAX_VALUE)
            {
                obj.Text = MAX_VALUE.ToString(CultureInfo.InvariantCulture);
            }
            if (value < MIN_VALUE)
            {
                obj.Text = MIN_VALUE.ToString(CultureInfo.InvariantCulture);
            }
        }

        /// <summary>
        /// キー入力イベント
        /// <para>数値で使える文字かチェックを行う</para>
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントパラメータ</param>
        private void KeyPressRael(object sender, KeyPressEventArgs e)
        {
            // Sign, decimal point and exponent letters are let through at any position, so text
            // such as "1-." can still be typed; the focus-loss and validation parsing catch it
            // later.
            switch (e.KeyChar)
            {
                case '+':
                case '-':
                case '.':
                case 'E':
                case 'e':
                    return;
            }
            // Backspace is allowed; any other character that is not a digit is cleared and marked
            // handled so the box does not insert it.
            if (e.KeyChar != (char)Keys.Back)
            {
                if (e.KeyChar < '0' || e.KeyChar > '9')
                {
                    e.KeyChar = '\0';
                    e.Handled = true;
                }
            }
        }

        /// <summary>
        /// パラメータをリセットする
        /// </summary>
        /// <param name="waveAxisSettingParams">波形軸設定情報</param>
        /// <param name="defExp">基準値（指数）</param>
        public void ResetParameter(WaveAxisSettingParam waveAxisSettingParams, int defExp)
        {
            // Saved for UpdateParam, which must use the same base exponent to convert the edited
            // values back.
            this.defaultExp = defExp;
            this.chkAuto.Checked = waveAxisSettingParams.IsAxisAuto;

            this.chkAutoUnit.Checked = waveAxisSettingParams.IsAutoUnit;
            this.chkAutoValue.Checked = waveAxisSettingParams.IsAutoValue;
            // The stored digit count is capped at the control's maximum of 4 so that assigning
            // Value does not exceed its range.
            this.numValueDigit.Value = Math.Min(waveAxisSettingParams.ValueDigit, this.numValueDigit.Maximum);
            this.cmbValueUnit.SelectedIndex = this.GetUnitIndex(waveAxisSettingParams.ValueUnit);

            this.chkGrid.Checked = waveAxisSettingParams.IsGrid;
            this.lstGridLineStyle.SelectedIndex = waveAxisSettingParams.GridLineStyle;

            this.chkRefLine1.Checked = waveAxisSettingParams.WaveAxisSettingRefLines[0].IsVisible;
            this.lstRefLineStyle1.SelectedIndex = waveAxisSettingParams.WaveAxisSettingRefLines[0].LineStyle;

            this.chkRefLine2.Checked = waveAxisSettingParams.WaveAxisSettingRefLines[1].IsVisible;
            this.lstRefLineStyle2.SelectedIndex = waveAxisSettingParams.WaveAxisSettingRefLines[1].LineStyle;

            this.chkSameGaugeColor.Checked = waveAxisSettingParams.IsSameGaugeColor;

            this.btnGaugeColor.Color = waveAxisSettingParams.GaugeColor;
            this.btnGaugeColor.Refresh();

            // Setting Checked only raises CheckedChanged when the value changes, so each box is
            // run once more here to bring its targets' Enabled state in line with the loaded
            // values.
            this.Switch_CheckedChanged(this.chkAuto, null);
            this.Switch_CheckedChanged(this.chkAutoUnit, null);
            this.Switch_CheckedChanged(this.chkAutoValue, null);
            this.Switch_CheckedChanged(this.chkGrid, null);
            this.Switch_CheckedChanged(this.chkRefLine1, null);
            this.Switch_CheckedChanged(this.chkRefLine2, null);
            this.Switch_CheckedChanged(this.chkSameGaugeColor, null);

            this.btnGridColor.Color = waveAxisSettingParams.GridColor;
            this.btnGridColor.Refresh();
            this.btnRefColor1.Color = waveAxisSettingParams.WaveAxisSettingRefLines[0].LineColor;
            this.btnRefColor1.Refresh();
            this.btnRefColor2.Color = waveAxisSettingParams.WaveAxisSettingRefLines[1].LineColor;
            this.btnRefColor2.Refresh();

            // Queues repaints so the previews show the colours and styles just loaded.
            this.picGrid.Invalidate();
            this.picRefLine1.Invalidate();
            this.picRefLine2.Invalidate();

            // 表示用の数値を算出
            int exp = defExp + waveAxisSettingParams.ValueUnit;
            if (waveAxisSettingParams.IsAutoValue)
            {
                exp = 0;
            }
            else
            {
                // The negated exponent turns stored values into display units, e.g. defExp 0 and
                // ValueUnit 3 give exp -3, so a stored Max of 5000 shows as 5.
                exp = -exp;
            }

            // With an automatic range the range and scale step are shown unconverted, matching
            // UpdateParam, which only converts them back when the range is manual.
            if (this.chkAuto.Checked)
            {
                this.txtMin.Text = this.ToExpReal(waveAxisSettingParams.Min, 0).ToString(CultureInfo.InvariantCulture);
                this.txtMax.Text = this.ToExpReal(waveAxisSettingParams.Max, 0).ToString(CultureInfo.InvariantCulture);
                this.txtUnitValue.Text = this.ToExpReal(waveAxisSettingParams.UnitValue, 0).ToString(CultureInfo.InvariantCulture);
            }
            else
            {
                this.txtMin.Text = this.ToExpReal(waveAxisSettingParams.Min, exp).ToString(CultureInfo.InvariantCulture);
                this.txtMax.Text = this.ToExpReal(waveAxisSettingParams.Max, exp).ToString(CultureInfo.InvariantCulture);
                this.txtUnitValue.Text = this.ToExpReal(waveAxisSettingParams.UnitValue, exp).ToString(CultureInfo.InvariantCulture);
            }

            // These copies are what TextLostFocus restores when the text in one of these boxes
            // does not parse.
            this.txtMin.Tag = this.txtMin.Text;
            this.txtMax.Tag = this.txtMax.Text;
            this.txtUnitValue.Tag = this.txtUnitValue.Text;

            // Reference values are always converted by exp, whether or not the range is automatic.
            this.txtRefValue1.Text = this.ToExpReal(waveAxisSettingParams.WaveAxisSettingRefLines[0].Value, exp).ToString(CultureInfo.InvariantCulture);
            this.txtRefValue2.Text = this.ToExpReal(waveAxisSettingParams.WaveAxisSettingRefLines[1].Value, exp).ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// パラメータが設定可能かチェックを行う
        /// </summary>
        /// <returns>true:OK false:NG</returns>
        public bool IsValidate()
        {
            // Starts as false so that every early return after a warning reports failure.
            var result = false;

            // Range and scale step are only checked when the range is entered by hand; the values
            // checked are display units, before any conversion.
            if (!this.chkAuto.Checked)
            {
                double min;
                if (!Double.TryParse(this.txtMin.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out min))
                {
                    MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_TXT_WAVE_WARN_INVALID_VALUE);
                    this.txtMin.Focus();
                    return result;
                }

                double max;
                if (!Double.TryParse(this.txtMax.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out max))
                {
                    MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_TXT_WAVE_WARN_INVALID_VALUE);
                    this.txtMax.Focus();
                    return result;
                }

                // Equal values are rejected as well as reversed ones.
                if (min >= max)
                {
                    this.txtMin.Focus();
                    MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_TXT_WAVE_WARN_MINIMUM_MAXIMUM_REVERSE);
                    return result;
                }
                
                if (!this.chkAutoUnit.Checked)
                {
                    double unit;
                    if (!Double.TryParse(this.txtUnitValue.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out unit))
                    {
                        MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_TXT_WAVE_WARN_INVALID_VALUE);
                        this.txtUnitValue.Focus();
                        return result;
                    }
                    else if (unit < 0)
                    {
                        MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_TXT_WAVE_WARN_INVALID_NEGATIVE_VALUE);
                        this.txtUnitValue.Focus();
                        return result;
                    }

                    // 分割数供給対象にならない場合はチェックなし
                    if (unit != 0)
                    {
                        // 分割数算出
                        var dev = 0;
                        // When min and max are both positive only max counts, e.g. min 10, max 50,
                        // unit 1 gives 50 steps.
                        if (min < 0)
                        {
                            dev += (int)Math.Ceiling(Math.Abs(min) / unit);
                        }
                        if (max > 0)
                        {
                            dev += (int)Math.Ceiling(Math.Abs(max) / unit);
                        }
                        if (dev > GUIDE_DEVIDE_MAX)
                        {
                            MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_TXT_WAVE_WARN_DEVIDE_MAX_OVER, GUIDE_DEVIDE_MAX);
                            this.txtUnitValue.Focus();
                            return result;
                        }
                    }
                }
            }

            double ref1;
            if (this.chkRefLine1.Checked
                && !Double.TryParse(this.txtRefValue1.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out ref1))
            {
                MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_TXT_WAVE_WARN_INVALID_VALUE);
                this.txtRefValue1.Focus();
            }
            else
            {
                double ref2;
                if (this.chkRefLine2.Checked
                    && !Double.TryParse(this.txtRefValue2.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out ref2))
                {
                    MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_TXT_WAVE_WARN_INVALID_VALUE);
                    this.txtRefValue2.Focus();
                }
                else
                {
                    result = true;
                }
            }

            return result;
        }

        /// <summary>
        /// 画面の設定値から波形軸設定情報を更新する
        /// </summary>
        /// <param name="waveAxisSettingParams">波形軸設定情報</param>
        public void UpdateParam(ref WaveAxisSettingParam waveAxisSettingParams)
        {
            // No validation here: text that does not parse leaves the previous value of that field
            // in place.
            waveAxisSettingParams.IsAxisAuto = this.chkAuto.Checked;
            double val;
            if (Double.TryParse(this.txtMin.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out val))
            {
                waveAxisSettingParams.Min = val;
            }
            if (Double.TryParse(this.txtMax.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out val))
            {
                waveAxisSettingParams.Max = val;
            }

            waveAxisSettingParams.IsAutoUnit = this.chkAutoUnit.Checked;
            if (Double.TryParse(this.txtUnitValue.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out val))
            {
                waveAxisSettingParams.UnitValue = val;
            }

            waveAxisSettingParams.IsAutoValue = this.chkAutoValue.Checked;
            waveAxisSettingParams.ValueDigit = (int)this.numValueDigit.Value;
            // The exponent comes from the unit now selected, so changing the combo box changes the
            // meaning of the numbers typed in the boxes.
            waveAxisSettingParams.ValueUnit = (this.cmbValueUnit.SelectedItem as UnitItem).ExpRange;

            waveAxisSettingParams.IsGrid = this.chkGrid.Checked;
            waveAxisSettingParams.GridLineStyle = this.lstGridLineStyle.SelectedIndex;
            waveAxisSettingParams.GridColor = this.btnGridColor.Color;

            waveAxisSettingParams.WaveAxisSettingRefLines[0].IsVisible = this.chkRefLine1.Checked;
            waveAxisSettingParams.WaveAxisSettingRefLines[0].LineStyle = this.lstRefLineStyle1.SelectedIndex;
            // Text that does not parse leaves the previous reference value in place.
            if (Double.TryParse(this.txtRefValue1.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out val))
            {
                waveAxisSettingParams.WaveAxisSettingRefLines[0].Value = val;
            }
            waveAxisSettingParams.WaveAxisSettingRefLines[0].LineColor = this.btnRefColor1.Color;

            waveAxisSettingParams.WaveAxisSettingRefLines[1].IsVisible = this.chkRefLine2.Checked;
            waveAxisSettingParams.WaveAxisSettingRefLines[1].LineStyle = this.lstRefLineStyle2.SelectedIndex;
            if (Double.TryParse(this.txtRefValue2.Text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out val))
            {
                waveAxisSettingParams.WaveAxisSettingRefLines[1].Value = val;
            }
            waveAxisSettingParams.WaveAxisSettingRefLines[1].LineColor = this.btnRefColor2.Color;

            waveAxisSettingParams.IsSameGaugeColor = this.chkSameGaugeColor.Checked;
            waveAxisSettingParams.GaugeColor = this.btnGaugeColor.Color;

            if (!waveAxisSettingParams.IsAutoValue)
            {
                // Reverses the display conversion from ResetParameter, e.g. unit exponent 3 and
                // defaultExp 0 turn a displayed Max of 5 back into 5000.
                int exp = (this.cmbValueUnit.SelectedItem as UnitItem).ExpRange + this.defaultExp;
                // Range and scale step are converted only when entered by hand, as ResetParameter
                // displayed them unconverted otherwise.
                if (!this.chkAuto.Checked)
                {
                    waveAxisSettingParams.Min = this.ToExpReal(waveAxisSettingParams.Min, exp);
                    waveAxisSettingParams.Max = this.ToExpReal(waveAxisSettingParams.Max, exp);
                    waveAxisSettingParams.UnitValue = this.ToExpReal(waveAxisSettingParams.UnitValue, exp);
                }
                waveAxisSettingParams.WaveAxisSettingRefLines[0].Value = this.ToExpReal(waveAxisSettingParams.WaveAxisSettingRefLines[0].Value, exp);
                waveAxisSettingParams.WaveAxisSettingRefLines[1].Value = this.ToExpReal(waveAxisSettingParams.WaveAxisSettingRefLines[1].Value, exp);
            }
       }
    }
}
