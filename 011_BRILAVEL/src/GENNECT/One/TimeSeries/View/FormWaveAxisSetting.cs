/*
 * Implements a modal dialog for editing waveform graph settings, with one tab each for the left
 * axis, the right axis and the shared settings. The constructor keeps the caller's parameter
 * array, the shared-settings object and the limits passed in args. Load copies these into the
 * controls, sets the control limits, attaches the button handlers and replaces the designer texts
 * with resource strings. Apply and OK both run UpdateParam, which validates the input and then
 * writes it back into the same objects the caller passed in. Apply then raises UpdateGraph, and OK
 * sets DialogResult. Initialize resets only the tab that is showing.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 波形データ(折れ線/トレンド集計/トレンド距離)のグラフ設定フォーム
    /// </summary>
    public partial class FormWaveAxisSetting : Form
    {
        /// <summary>
        /// Values double as tab indices (0 left, 1 right) and as indices into waveAxisSettingParam;
        /// the shared-settings tab is addressed as RIGHT + 1, i.e. index 2.
        /// </summary>
        private enum WaveIndex
        {
            LEFT,
            RIGHT
        }

        #region メンバ変数

        /// <summary>軸の設定</summary>
        private WaveAxisSettingParam[] waveAxisSettingParam;
        /// <summary>その他の設定</summary>
        private WaveAxisSettingOther waveAxisSettingOther = null;
        /// <summary>ポイント数</summary>
        private int pointsMax = 0;
        /// <summary>最小フォームサイズ</summary>
        private Size formMin;
        /// <summary>最大フォームサイズ</summary>
        private Size formMax;
        /// <summary>左軸の指数範囲</summary>
        private int leftExpRange;
        /// <summary>右軸の指数範囲</summary>
        private int rightExpRange;

        /// <summary>グラフの左軸設定</summary>
        private WaveGraphItemSetPanel wavLeft;
        /// <summary>グラフの右軸設定</summary>
        private WaveGraphItemSetPanel wavRight;

        /// <summary>チェックボックスと紐づいているコントロールを保持するDictionary</summary>
        private Dictionary<CheckBox, Control[]> enableControls = new Dictionary<CheckBox, Control[]>();

        #endregion

        #region イベント

        /// <summary>
        /// 適用ボタン用のイベント通知用
        /// </summary>
        public event EventHandler<EventArgs> UpdateGraph;

        #endregion

        #region コンストラクタ
        /// <summary>
        /// 波形データ(折れ線/トレンド集計/トレンド距離)のグラフ設定フォーム
        /// </summary>
        public FormWaveAxisSetting(WaveAxisSettingParam[] waveAxisSettingParam, WaveAxisSettingOther waveAxisSettingOther, Dictionary<string, object> args)
        {
            // Each key must be present in args and hold the exact boxed type, or the constructor
            // throws a KeyNotFoundException or an InvalidCastException.
            this.pointsMax = (int)args["pointsMax"];
            this.formMin = (Size)args["formMin"];
            this.formMax = (Size)args["formMax"];
            this.leftExpRange = (int)args["leftExpRange"];
            this.rightExpRange = (int)args["rightExpRange"];

            // The references are stored, not copies, so every write in UpdateParam lands directly
            // in the caller's objects.
            this.waveAxisSettingParam = waveAxisSettingParam;
            this.waveAxisSettingOther = waveAxisSettingOther;
            // The fields above are only read from Load onward, after the controls created here
            // exist.
            InitializeComponent();
        }
        #endregion

        #region イベントプロシージャ

        /// <summary>
        /// ロード時
        /// </summary>
        private void FormWaveAxisSetting_Load(object sender, EventArgs e)
        {
            // 各Panelに設定値をセットします
            this.wavLeft.ResetParameter(this.waveAxisSettingParam[0], this.leftExpRange);
            // The array needs at least two elements, left at index 0 and right at index 1.
            this.wavRight.ResetParameter(this.waveAxisSettingParam[1], this.rightExpRange);

            // Raised before ResetParameter so that stored positions up to pointsMax are accepted:
            // with pointsMax 500, an EndPos of 500 fits, but 600 would make the Value assignment
            // throw.
            this.numStartPos.Maximum = pointsMax;
            this.numEndPos.Maximum = pointsMax;

            // This assigns Values while the size limits are still the designer's: positions must
            // be 1 to pointsMax, sizes 0 to 10000, and frame width 0 to 10. The size limits from
            // args are applied only after this call.
            this.ResetParameter(this.waveAxisSettingOther);

            // These limits apply from here on, so later calls such as Initialize on the shared tab
            // must supply sizes within formMin..formMax.
            this.numDisplayWidth.Minimum = formMin.Width;
            this.numDisplayWidth.Maximum = formMax.Width;
            this.numDisplayHeight.Minimum = formMin.Height;
            this.numDisplayHeight.Maximum = formMax.Height;

            // イベント登録
            this.btnOK.Click += new System.EventHandler(this.BtnOK_Click);
            this.btnUpdate.Click += new System.EventHandler(this.BtnUpdate_Click);
            this.btnInit.Click += new System.EventHandler(this.BtnInit_Click);

            // Opens the dialog on the shared-settings tab (index 2).
            tabCtrl.SelectedIndex = (int)WaveIndex.RIGHT + 1;

            // 必要に応じて、複数言語 -----------------------
            this.Text = Properties.Resources.TS_TXT_WAVE_SET_TITLE_NAME;
            this.tabPage1.Text = Properties.Resources.TS_TXT_WAVE_SET_TAB_LEFT_AXIS;
            this.tabPage2.Text = Properties.Resources.TS_TXT_WAVE_SET_TAB_RIGHT_AXIS;
            this.tabPage3.Text = Properties.Resources.TS_TXT_WAVE_SET_TAB_COMMON;

            this.groupBox16.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_GROUP_X_AXIS;
            this.label21.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_POINT_NUM;
            this.label22.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_DISP_RANGE;
            this.label23.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_TILDE_2BYTE;
            this.chkGaugeOff.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_NOT_DISP_SCALE;
            
            this.groupBox17.Text = Properties.Resources.TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE;
            this.radTextSize1.Text = Properties.Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_LARGE;
            this.radTextSize2.Text = Properties.Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_MEDIUM;
            this.radTextSize3.Text = Properties.Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_STANDARD;
            this.radTextSize4.Text = Properties.Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_SMALL;

            this.groupBox9.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_GROUP_COLOR_SETTING;
            this.label9.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_COLOR_BACKGROUND;
            this.label10.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_COLOR_GROUP_BACKGROUND;
            this.label1.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_COLOR_X_AXIS_SCALE;
            this.label11.Text = Properties.Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_DEFAULT;
            this.label12.Text = Properties.Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_A;
            this.label13.Text = Properties.Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_B;

            this.groupBox18.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_GROUP_GRAPHFRAME;
            this.label20.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_GRAPHFRAME_FRAME_COLOR;
            this.label24.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_GRAPHFRAME_FRAME_WITDH;

            this.groupBox19.Text = Properties.Resources.TS_TXT_HARMGRAPH_SET_OTHER_GROUP_SCREEN_SIZE;
            this.label25.Text = Properties.Resources.TS_TXT_HARMGRAPH_SET_OTHER_SCREEN_SIZE_WIDTH;
            this.label26.Text = Properties.Resources.TS_TXT_HARMGRAPH_SET_OTHER_SCREEN_SIZE_HEIGHT;

            this.grpCursor.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_GROUP_CURSOR;
            this.chkSelectCursor.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_CURSOR_HIGHLIGHT_SELECTED;
            this.chkCursorLineN.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_CURSOR_DISP_CURSOR_LINE;
            this.chkCursorLineAB.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_CURSOR_DISP_AB_CURSOR_LINE;
            this.chkCursorTextWhite.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_CURSOR_AB_CHAR_WHITE;

            this.groupBox1.Text = Properties.Resources.TS_TXT_WAVE_SET_COMMON_GROUP_CURSOR_WITDH;
            this.label2.Text = Properties.Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_DEFAULT;
            this.label3.Text = Properties.Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_A;
            this.label4.Text = Properties.Resources.TS_TXT_WAVE_TOOLTIP_CURSOR_B;

            this.btnInit.Text = Properties.Resources.TS_TXT_WAVE_GRAPHSET_BTN_INITIALIZE;
            this.btnOK.Text = Properties.Resources.TS_TXT_WAVE_GRAPHSET_BTN_OK;
            this.btnCancel.Text = Properties.Resources.TS_TXT_WAVE_GRAPHSET_BTN_CANCEL;
            this.btnUpdate.Text = Properties.Resources.TS_TXT_HARMGRAPH_SET_BTN_APPLY;
            // ここまで、複数言語 ---------------------------
        }

        /// <summary>
        /// 初期化ボタン押下
        /// </summary>
        private void BtnInit_Click(object sender, EventArgs e)
        {
            // Nothing is reset unless the user answers Yes to the confirmation.
            if (MsgBox.Info(MessageBoxButtons.YesNo, Properties.Resources.TS_MSG_INFO_SETTING_INIT_PARAM) == DialogResult.Yes)
            {
                // Only the visible tab is reset, so unsaved edits on the other tabs survive.
                switch (tabCtrl.SelectedIndex)
                {
                    case (int)WaveIndex.LEFT:
                        this.wavLeft.ResetParameter(new WaveAxisSettingParam(), this.leftExpRange);
                        break;
                    case (int)WaveIndex.RIGHT:
                        this.wavRight.ResetParameter(new WaveAxisSettingParam(), this.rightExpRange);
                        break;

                    case (int)WaveIndex.RIGHT + 1:
                        var init = new WaveAxisSettingOther();
                        // ResetParameter skips a zero width or height, so the size is given
                        // explicitly here. 860×640 must lie within the formMin/formMax limits set
                        // in Load, or NumericUpDown throws ArgumentOutOfRangeException.
                        init.GraphSize = new Size(860, 640);
                        this.ResetParameter(init);
                        break;
                }
            }
        }

        /// <summary>
        /// 共通設定部分をコントロールにセットする
        /// </summary>
        private void ResetParameter(WaveAxisSettingOther waveAxisSettingOther)
        {
            // Shared by Load and Initialize to push a shared-settings object into the controls of
            // the shared tab.
            this.chkGaugeOff.Checked = waveAxisSettingOther.IsGaugeOff;

            // When StartPos equals EndPos (for example both 0), the point count text and both
            // positions are left as they are. Otherwise both positions must lie in 1..pointsMax.
            if (waveAxisSettingOther.StartPos != waveAxisSettingOther.EndPos)
            {
                this.txtPointNumber.Text = waveAxisSettingOther.RangePos.ToString();
                this.numStartPos.Value = waveAxisSettingOther.StartPos;
                this.numEndPos.Value = waveAxisSettingOther.EndPos;
            }

            // 0–3 select large, medium, standard and small; any other value leaves the current
            // radio choice unchanged.
            switch (waveAxisSettingOther.TextSize)
            {
                case 0:
                    this.radTextSize1.Checked = true;
                    break;
                case 1:
                    this.radTextSize2.Checked = true;
                    break;
                case 2:
                    this.radTextSize3.Checked = true;
                    break;
                case 3:
                    this.radTextSize4.Checked = true;
                    break;
            }

            // Must lie within 0..10, the designer's range for this control.
            this.numGraphBorderWidth.Value = waveAxisSettingOther.GraphBorderWidth;

            // A zero dimension keeps the control's current value rather than assigning 0.
            if (waveAxisSettingOther.GraphSize.Width != 0)
                this.numDisplayWidth.Value = waveAxisSettingOther.GraphSize.Width;

            if (waveAxisSettingOther.GraphSize.Height != 0)
                this.numDisplayHeight.Value = waveAxisSettingOther.GraphSize.Height;

            // Each Refresh repaints the button so the new color shows at once.
            this.btnBackColor.Color = waveAxisSettingOther.BackColor;
            this.btnBackColor.Refresh();
            this.btnGraphColor.Color = waveAxisSettingOther.GraphColor;
            this.btnGraphColor.Refresh();
            this.btnCursorColorN.Color = waveAxisSettingOther.CursorColorN;
            this.btnCursorColorN.Refresh();
            this.btnCursorColorA.Color = waveAxisSettingOther.CursorColorA;
            this.btnCursorColorA.Refresh();
            this.btnCursorColorB.Color = waveAxisSettingOther.CursorColorB;
            this.btnCursorColorB.Refresh();
            this.btnGraphBorderColor.Color = waveAxisSettingOther.GraphBorderColor;
            this.btnGraphBorderColor.Refresh();
            this.btnGaugeColor.Color = waveAxisSettingOther.GaugeColor;
            this.btnGaugeColor.Refresh();

            this.chkSelectCursor.Checked = waveAxisSettingOther.SelectCursor;
            this.chkCursorLineN.Checked = waveAxisSettingOther.CursorLineN;
            this.chkCursorLineAB.Checked = waveAxisSettingOther.CursorLineAB;
            this.chkCursorTextWhite.Checked = waveAxisSettingOther.CursorTextWhite;

            // Cursor widths must lie within 1..5, the designer's range for these controls.
            this.numWidthCursor.Value = waveAxisSettingOther.WidthCursorN;
            this.numWidthCursorA.Value = waveAxisSettingOther.WidthCursorA;
            this.numWidthCursorB.Value = waveAxisSettingOther.WidthCursorB;
        }

        /// <summary>
        /// プレビューを実行する
        /// </summary>
        private void BtnUpdate_Click(object sender, System.EventArgs e)
        {
            // Apply writes the settings and notifies subscribers but leaves the dialog open.
            // Because the values are already stored in the caller's objects, pressing Cancel
            // afterward does not undo them.
            if (UpdateParam())
            {
                // The event is raised only if someone subscribed; the sender is this form.
                if (UpdateGraph != null) UpdateGraph(this, e);
            }
        }

        /// <summary>
        /// グラフの軸を更新しOKボタンを押下した時の処理
        /// </summary>
        private void BtnOK_Click(object sender, System.EventArgs e)
        {
            if (UpdateParam())
            {
                // Setting DialogResult closes the modal dialog; if validation fails the dialog
                // stays open for correction.
                this.DialogResult = DialogResult.OK;
            }
        }

        /// <summary>
        /// 入力値を検証し、グラフの軸の設定を更新する
        /// </summary>
        /// <returns>更新できた場合true</returns>
        private bool UpdateParam()
        {
            // Checks run left panel, right panel, then the display range. The first failure
            // switches to the tab holding the bad input and returns before anything is written, so
            // a failed call leaves every parameter object unchanged.
            if (!wavLeft.IsValidate())
            {
                tabCtrl.SelectedIndex = (int)WaveIndex.LEFT;
                return false;
            }
            if (!wavRight.IsValidate())
            {
                tabCtrl.SelectedIndex = (int)WaveIndex.RIGHT;
                return false;
            }
            // Example: start 300 and end 200 fails here.
            if (this.numStartPos.Value > this.numEndPos.Value)
            {
                MsgBox.Warning(MessageBoxButtons.OK, Properties.Resources.TS_TXT_WAVE_WARN_DISPLAY_MIN_MAX_REVERSE);
                tabCtrl.SelectedIndex = (int)WaveIndex.RIGHT + 1;
                numStartPos.Focus();
                return false;
            }
            // Once the previous check has passed, this fails only when start equals end; for
            // example 200 and 200 gives 0 < 1.
            if (this.numEndPos.Value - this.numStartPos.Value < 1)
            {
                MsgBox.Warning(MessageBoxButtons.OK, Properties.Resources.TS_TXT_WAVE_WARN_DISPLAY_MIN_MAX_RANGE);
                tabCtrl.SelectedIndex = (int)WaveIndex.RIGHT + 1;
                numEndPos.Focus();
                return false;
            }

            // 各パラメータを更新
            waveAxisSettingOther.StartPos = (int)this.numStartPos.Value;
            waveAxisSettingOther.EndPos = (int)this.numEndPos.Value;
            // Passing the array element by ref lets the panel replace the element itself, and the
            // change is visible to the caller because the array is shared.
            this.wavLeft.UpdateParam(ref waveAxisSettingParam[(int)WaveIndex.LEFT]);
            this.wavRight.UpdateParam(ref waveAxisSettingParam[(int)WaveIndex.RIGHT]);
            waveAxisSettingOther.IsGaugeOff = this.chkGaugeOff.Checked;
            // 文字の大きさを更新
            waveAxisSettingOther.TextSize = 2;
            if (this.radTextSize1.Checked)
                waveAxisSettingOther.TextSize = 0;
            if (this.radTextSize2.Checked)
                waveAxisSettingOther.TextSize = 1;
            if (this.radTextSize3.Checked)
                waveAxisSettingOther.TextSize = 2;
            if (this.radTextSize4.Checked)
                waveAxisSettingOther.TextSize = 3;

            waveAxisSettingOther.GraphBorderWidth = (int)this.numGraphBorderWidth.Value;

            // The width and height are stored together as one Size, taken from the two
            // NumericUpDown values.
            waveAxisSettingOther.GraphSize = new Size((int)this.numDisplayWidth.Value, (int)this.numDisplayHeight.Value);
            waveAxisSettingOther.BackColor = this.btnBackColor.Color;
            waveAxisSettingOther.GraphColor = this.btnGraphColor.Color;
            waveAxisSettingOther.CursorColorN = this.btnCursorColorN.Color;
            waveAxisSettingOther.CursorColorA = this.btnCursorColorA.Color;
            waveAxisSettingOther.CursorColorB = this.btnCursorColorB.Color;
            waveAxisSettingOther.GraphBorderColor = this.btnGraphBorderColor.Color;
            waveAxisSettingOther.GaugeColor = this.btnGaugeColor.Color;

            waveAxisSettingOther.SelectCursor = this.chkSelectCursor.Checked;
            waveAxisSettingOther.CursorLineN = this.chkCursorLineN.Checked;
            waveAxisSettingOther.CursorLineAB = this.chkCursorLineAB.Checked;
            waveAxisSettingOther.CursorTextWhite = this.chkCursorTextWhite.Checked;

            waveAxisSettingOther.WidthCursorN = (int)this.numWidthCursor.Value;
            waveAxisSettingOther.WidthCursorA = (int)this.numWidthCursorA.Value;
            waveAxisSettingOther.WidthCursorB = (int)this.numWidthCursorB.Value;

            // RangePos is read only after StartPos and EndPos have been stored, so the point count
            // box shows the range that was just accepted.
            this.txtPointNumber.Text = waveAxisSettingOther.RangePos.ToString();

            return true;
        }

        #endregion
    }
}
