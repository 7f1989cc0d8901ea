/*
 * A modal settings dialog that copies harmonics bar-graph, vector, common and other display
 * parameters from caller-owned objects into its controls and writes them back on request. The
 * caller must assign BarGraphParams (three entries), VectorParam, BarVectListCommon and
 * BarVectListOther before showing it, because the Load handler reads them all at once. Load
 * localizes the texts, fills the unit combo boxes and radio tags, then loads every tab from those
 * objects. OK and Apply both go through GetParams, which overwrites the caller's objects in place;
 * OK then closes with DialogResult.OK, while Apply raises UpdateGraph and leaves the dialog open.
 * The reset button restores defaults only on the visible tab and only in the controls.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{

    public partial class FormHarmonicsGraphSetting : Form
    {
        /// <summary>
        /// Maps a power-of-ten exponent to its localized unit prefix; SetUnit looks up by key and
        /// GetUnit searches by value, so these texts must match the combo box items added in
        /// InitResource. For example, 3 maps to the kilo text and the kilo text maps back to 3.
        /// </summary>
        private static Dictionary<int, string> UnitValues = new Dictionary<int, string>()
        {
            {0, string.Empty },
            {-3, Resources.TS_TXT_UNIT_MILLI },
            {-6, Resources.TS_TXT_UNIT_MICRO },
            {-9, Resources.TS_TXT_UNIT_NANO },
            {3, Resources.TS_TXT_UNIT_KILO },
            {6, Resources.TS_TXT_UNIT_MEGA },
            {9, Resources.TS_TXT_UNIT_GIGA }
        };

        /// <summary>
        /// Caller-owned parameter objects, read on Load and overwritten in place by GetParams;
        /// BarGraphParams is indexed 0 to 2 in parallel with the three bar panels.
        /// </summary>
        public PW336XBarGraphParam[] BarGraphParams;
        public PW336XVectorParam VectorParam;
        public PW336XBarVectListCommon BarVectListCommon;
        public PW336XBarVectListOther BarVectListOther;

        /// <summary>
        /// Set to true by every OK or Apply and never reset here, so once either has been pressed
        /// it stays true for the life of the dialog.
        /// </summary>
        public bool ResetBarAll { get; private set; }
        /// <summary>
        /// Raised only by the Apply button, after the parameters have been written back.
        /// </summary>
        public event EventHandler<EventArgs> UpdateGraph;

        /// <summary>
        /// The passed form's MinimumSize later becomes the lower bound of the display width and
        /// height fields in SetOther.
        /// </summary>
        public FormHarmonicsGraphSetting(Form waveForm)
        {
            this.waveForm = waveForm;
            InitializeComponent();
        }

        /// <summary>
        /// Upper, middle and lower bar panels in tab order, so tab index 0 to 2 doubles as the
        /// index into this array and into BarGraphParams.
        /// </summary>
        private BarGraphItemSetPanel[] BarGraphPanels;

        // グラフ表示状況
        private bool prevGraphZeroFix;  // 全0判定あり
        private bool prevGraphSideSame; // 横拡大時可変

        private Form waveForm;

        /// <summary>
        /// 初期化
        /// </summary>
        private void FormHarmonicsGraphSetting_Load(object sender, EventArgs e)
        {
            // Built before the design-mode check, since everything after it needs the runtime
            // parameter objects.
            BarGraphPanels = new BarGraphItemSetPanel[] { barPage1, barPage2, barPage3 };

            if (DesignMode)
                return;

            // リソース関係でデザイナでの作成がうまくいかないので、コードで表示設定
            InitResource();

            // InitResource must run first: SetOther's radio selection casts each radio Tag to int,
            // and SetCommon's unit lookup needs the localized combo items.
            SetVectorParam(VectorParam);
            SetCommon(BarVectListCommon);
            SetOther(BarVectListOther);

            // Snapshot of the two flags as loaded; GetParams refreshes them after each write-back.
            prevGraphZeroFix = BarVectListOther.GraphZeroFix;
            prevGraphSideSame = BarVectListOther.GraphSideSame;

            // Panel 0 gets a null parent while panels 1 and 2 get barPage1, so only the middle and
            // lower panels are linked to the upper one.
            for (int i = 0; i < BarGraphPanels.Length; i++)
            {
                BarGraphItemSetPanel parent = null;
                if (i != 0)
                    parent = this.barPage1;
                BarGraphPanels[i].SetPanel(parent);
                BarGraphPanels[i].SetParameter(BarGraphParams[i]);
            }

            // The OK, reset and Apply clicks are wired here rather than in the designer; Cancel
            // needs no handler because its DialogResult closes the modal dialog.
            this.btnOK.Click += BtnOK_Click;
            this.btnInit.Click += BtnInit_Click;
            this.btnUpdate.Click += BtnUpdate_Click;

            // 多言語対応
            // タイトル
            this.Text = Resources.TS_TXT_HARMGRAPH_SET_TITLE;
            // タブ・タイトル関係
            this.tabPage1.Text = Resources.TS_TXT_HARMGRAPH_SET_UPPER;
            this.tabPage2.Text = Resources.TS_TXT_HARMGRAPH_SET_MIDDLE;
            this.tabPage3.Text = Resources.TS_TXT_HARMGRAPH_SET_LOWER;
            this.tabPage4.Text = Resources.TS_TXT_HARMGRAPH_SET_VECTOR;
            this.tabPage5.Text = Resources.TS_TXT_HARMGRAPH_SET_COMMON;
            this.tabPage6.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER;
            this.btnOK.Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_OK;
            this.btnCancel.Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL;
            this.btnInit.Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_INIT;

            // ベクトル関係
            this.label2.Text = Resources.TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_BK;
            this.label1.Text = Resources.TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_CIRCLE_LINE;
            this.label3.Text = Resources.TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_VECTOR;
            this.label4.Text = Resources.TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_SELECT;
            this.label5.Text = Resources.TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_SCALE;
            this.label6.Text = Resources.TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_ORDER;

            // 共通関係
            this.groupBox1.Text = Resources.TS_TXT_HARMGRAPH_SET_COMMON_GROUP_MEASVALUE;
            this.chkAuto.Text = Resources.TS_TXT_HARMGRAPH_SET_COMMON_CHECK_AUTO;
            this.grpPLevel.Text = Resources.TS_TXT_HARMGRAPH_SET_COMMON_GROUP_LEVEL_P;
            // One decimal-places caption is shared by all five fields, and one auxiliary-unit
            // caption by the three level groups.
            this.label12.Text = this.label11.Text = this.label10.Text = this.label8.Text = this.label14.Text = Resources.TS_TXT_HARMGRAPH_SET_COMMON_DECIMAL;
            this.label13.Text = this.label9.Text = this.label7.Text = Resources.TS_TXT_HARMGRAPH_SET_COMMON_AUXILIARY;
            this.grpULevel.Text = Resources.TS_TXT_HARMGRAPH_SET_COMMON_GROUP_LEVEL_U;
            this.grpILevel.Text = Resources.TS_TXT_HARMGRAPH_SET_COMMON_GROUP_LEVEL_I;
            this.groupBox2.Text = Resources.TS_TXT_HARMGRAPH_SET_COMMON_GROUP_FND;
            this.groupBox3.Text = Resources.TS_TXT_HARMGRAPH_SET_COMMON_GROUP_PHASE;

            // その他
            this.btnUpdate.Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_APPLY;
            this.chkGraphZeroFix.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHECK_FIXED_ZERO;
            this.chkGraphCursorSeparately.Text  = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHECK_CURSOR_SWITCH;
            this.chkGraphCursorLineDisplay.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHECK_CURSOR_LINE;
            this.chkGraphSideSame.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHECK_ZOOM_ALL;
            this.grpTextSize.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE;
            this.grpTextSize1.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE_GRAPH;
            this.radTextHarmonicsBig.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_LARGE;
            this.radTextHarmonicsMidium.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_MEDIUM;
            this.radTextHarmonicsDefault.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_STANDARD;
            this.radTextHarmonicsSmall.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_SMALL;
            this.grpTextSize2.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE_VECTOR;
            this.radTextVectorBig.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_LARGE;
            this.radTextVectorMidium.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_MEDIUM;
            this.radTextVectorDefault.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_STANDARD;
            this.radTextVectorSmall.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_SMALL;
            this.grpTextSize3.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE_LIST;
            this.radTextHarmonicsListBig.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_LARGE;
            this.radTextHarmonicsListMidium.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_MEDIUM;
            this.radTextHarmonicsListDefault.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_STANDARD;
            this.radTextHarmonicsListSmall.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_SMALL;
            this.grpDisplaySize.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_GROUP_SCREEN_SIZE;
            this.label25.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_SCREEN_SIZE_WIDTH;
            this.label26.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_SCREEN_SIZE_HEIGHT;
        }

        /// <summary>
        /// リソース関係の初期化
        /// </summary>
        void InitResource()
        {
            // 単位設定
            this.cmbILevel.Items.Clear();
            this.cmbPLevel.Items.Clear();
            this.cmbULevel.Items.Clear();

            // The order here fixes the combo indexes: 0 is none, then giga, mega, kilo, milli,
            // micro; SetUnit relies on index 0 being none.
            this.cmbILevel.Items.AddRange(new object[] {
                Resources.TS_TXT_UNIT_NONE,
                Resources.TS_TXT_UNIT_GIGA,
                Resources.TS_TXT_UNIT_MEGA,
                Resources.TS_TXT_UNIT_KILO,
                Resources.TS_TXT_UNIT_MILLI,
                Resources.TS_TXT_UNIT_MICRO
            });
            this.cmbPLevel.Items.AddRange(new object[] {
                Resources.TS_TXT_UNIT_NONE,
                Resources.TS_TXT_UNIT_GIGA,
                Resources.TS_TXT_UNIT_MEGA,
                Resources.TS_TXT_UNIT_KILO,
                Resources.TS_TXT_UNIT_MILLI,
                Resources.TS_TXT_UNIT_MICRO
            });
            this.cmbULevel.Items.AddRange(new object[] {
                Resources.TS_TXT_UNIT_NONE,
                Resources.TS_TXT_UNIT_GIGA,
                Resources.TS_TXT_UNIT_MEGA,
                Resources.TS_TXT_UNIT_KILO,
                Resources.TS_TXT_UNIT_MILLI,
                Resources.TS_TXT_UNIT_MICRO
            });

            // 文字サイズ設定
            this.radTextHarmonicsBig.Tag = this.radTextVectorBig.Tag = this.radTextHarmonicsListBig.Tag = 0;
            this.radTextHarmonicsMidium.Tag = this.radTextVectorMidium.Tag = this.radTextHarmonicsListMidium.Tag = 1;
            this.radTextHarmonicsDefault.Tag = this.radTextVectorDefault.Tag = this.radTextHarmonicsListDefault.Tag = 2;
            this.radTextHarmonicsSmall.Tag = this.radTextVectorSmall.Tag = this.radTextHarmonicsListSmall.Tag = 3;
        }

        /// <summary>
        /// Writes every tab back into the caller's objects in one pass, including tabs the user
        /// never opened, then records the new zero-fix and side-same flags.
        /// </summary>
        private void GetParams()
        {
            for (int i = 0; i < BarGraphPanels.Length; i++)
                BarGraphPanels[i].GetParameter(BarGraphParams[i]);
            GetVectorParam(VectorParam);
            GetCommon(BarVectListCommon);
            GetOther(BarVectListOther);

            ResetBarAll = true;
            prevGraphZeroFix = BarVectListOther.GraphZeroFix;
            prevGraphSideSame = BarVectListOther.GraphSideSame;

        }

        private void BtnOK_Click(object sender, EventArgs e)
        {
            GetParams();
            // Setting DialogResult on a modal form closes it and reports OK to the caller.
            DialogResult = DialogResult.OK;
        }

        private void BtnUpdate_Click(object sender, EventArgs e)
        {
            GetParams();

            // Raised after GetParams, so the shared parameter objects already hold the new values
            // when any handler runs.
            if (UpdateGraph != null)
                UpdateGraph(this, e);
        }

        #region ベクトル関係
        /// <summary>
        /// ベクトル関係のパラメータを画面にセット
        /// </summary>
        void SetVectorParam(PW336XVectorParam param)
        {
            this.btnBackColor.Color = param.BackColor;
            this.btnCircleColor.Color = param.CircleColor;
            this.btnVectorColor.Color = param.VectorColor;
            this.btnSelectColor.Color = param.SelectColor;
            this.btnGuageColor.Color = param.GuageColor;
            this.btnDegreeColor.Color = param.DegreeColor;
            // Repaints the vector tab so the colour buttons show the new colours at once,
            // including when the reset button reloads defaults.
            this.tabPage4.Refresh();
        }
        /// <summary>
        /// ベクトル関係情報の画面から取得
        /// </summary>
        void GetVectorParam(PW336XVectorParam param)
        {
            param.BackColor = this.btnBackColor.Color;
            param.CircleColor = this.btnCircleColor.Color;
            param.VectorColor = this.btnVectorColor.Color;
            param.SelectColor = this.btnSelectColor.Color;
            param.GuageColor = this.btnGuageColor.Color;
            param.DegreeColor = this.btnDegreeColor.Color;
        }
        #endregion

        #region 共通
        /// <summary>
        /// 共通のパラメータを画面にセット
        /// </summary>
        void SetCommon(PW336XBarVectListCommon param)
        {
            // Changing Checked raises chkAuto_CheckedChanged, which enables or disables the five
            // groups; if the value does not change, no event fires.
            this.chkAuto.Checked = param.IsAuto;
            // NumericUpDown.Value throws ArgumentOutOfRangeException outside its range, and the
            // designer limits these fields to 0 through 4, so stored decimals must lie in that
            // range.
            this.numPLevel.Value = param.PLevel.MeasureDecimals;
            SetUnit(cmbPLevel, param.PLevel.SupplementaryUnit);
            this.numULevel.Value = param.ULevel.MeasureDecimals;
            SetUnit(cmbULevel, param.ULevel.SupplementaryUnit);
            this.numILevel.Value = param.ILevel.MeasureDecimals;
            SetUnit(cmbILevel, param.ILevel.SupplementaryUnit);
            this.numOffnd.Value = param.POffnd.MeasureDecimals;
            this.numPhase.Value = param.Phase.MeasureDecimals;
        }
        /// <summary>
        /// 共通情報の画面から取得
        /// </summary>
        void GetCommon(PW336XBarVectListCommon param)
        {
            param.IsAuto = this.chkAuto.Checked;
            param.PLevel.MeasureDecimals = (int)this.numPLevel.Value;
            // Unit exponents come from the combo text, so a level group disabled by Auto still
            // writes its last selection.
            param.PLevel.SupplementaryUnit = GetUnit(cmbPLevel);
            param.ULevel.MeasureDecimals = (int)this.numULevel.Value;
            param.ULevel.SupplementaryUnit = GetUnit(cmbULevel);
            param.ILevel.MeasureDecimals = (int)this.numILevel.Value;
            param.ILevel.SupplementaryUnit = GetUnit(cmbILevel);
            param.POffnd.MeasureDecimals = (int)this.numOffnd.Value;
            param.Phase.MeasureDecimals = (int)this.numPhase.Value;
        }
        /// <summary>
        /// Unit値設定
        /// </summary>
        void SetUnit(ComboBox cmbUnit, double value)
        {
            // Zero selects index 0, the none item added first in InitResource.
            if (value == 0)
            {
                cmbUnit.SelectedIndex = 0;
                return;
            }

            // The double is truncated to an int key, so 3.0 selects the kilo text; a value with no
            // key falls back to index 0.
            if (UnitValues.ContainsKey((int)value))
                cmbUnit.SelectedItem = UnitValues[(int)value];
            else
                cmbUnit.SelectedIndex = 0;
        }

        /// <summary>
        /// Unit値取得
        /// </summary>
        double GetUnit(ComboBox cmbUnit)
        {
            // Matches the displayed text against the dictionary values; the none item, like an
            // empty selection, ends with a result of 0.
            string unit = cmbUnit.Text;
            foreach (var kvp in UnitValues)
            {
                if (kvp.Value == unit)
                    return kvp.Key;
            }

            return 0;
        }
        #endregion

        #region その他
        /// <summary>
        /// その他のパラメータを画面にセット
        /// </summary>
        void SetOther(PW336XBarVectListOther other)
        {
            this.chkGraphZeroFix.Checked = other.GraphZeroFix;
            this.chkGraphCursorSeparately.Checked = other.GraphCursorSeparately;
            this.chkGraphCursorLineDisplay.Checked = other.GraphCursorLineDisplay;
            this.chkGraphSideSame.Checked = other.GraphSideSame;

            // 文字サイズ
            SetSelectedRadioValue(this.grpTextSize1, other.TextHarmonicsSize);
            SetSelectedRadioValue(this.grpTextSize2, other.TextVectorSize);
            SetSelectedRadioValue(this.grpTextSize3, other.TextHarmonicsListSize);

            // Value is assigned while the designer's 0 to 10000 range still applies; the Minimum
            // and Maximum set below then clamp it, so a stored width of 2500 on a 1920-pixel-wide
            // primary screen shows as 1920.
            this.numDisplayWidth.Value = other.GraphSize.Width;
            this.numDisplayHeight.Value = other.GraphSize.Height;

            // フォームサイズによって最小設定を変える
            this.numDisplayWidth.Minimum = this.waveForm.MinimumSize.Width;
            this.numDisplayWidth.Maximum = Screen.PrimaryScreen.Bounds.Width;
            this.numDisplayHeight.Minimum = this.waveForm.MinimumSize.Height;
            this.numDisplayHeight.Maximum = Screen.PrimaryScreen.Bounds.Height;
        }
        /// <summary>
        /// その他情報を画面から取得
        /// </summary>
        void GetOther(PW336XBarVectListOther other)
        {
            // Copies the four check boxes, the three size codes and the display size into the
            // BarVectListOther field.
            this.BarVectListOther.GraphZeroFix = this.chkGraphZeroFix.Checked;
            this.BarVectListOther.GraphCursorSeparately = this.chkGraphCursorSeparately.Checked;
            this.BarVectListOther.GraphCursorLineDisplay = this.chkGraphCursorLineDisplay.Checked;
            this.BarVectListOther.GraphSideSame = this.chkGraphSideSame.Checked;

            // 文字サイズ
            this.BarVectListOther.TextHarmonicsSize = GetSelectedRadioValue(this.grpTextSize1);
            this.BarVectListOther.TextVectorSize = GetSelectedRadioValue(this.grpTextSize2);
            this.BarVectListOther.TextHarmonicsListSize = GetSelectedRadioValue(this.grpTextSize3);

            // Built from the clamped field values, so the size always lies within the bounds set
            // in SetOther.
            this.BarVectListOther.GraphSize = new Size((int)this.numDisplayWidth.Value, (int)this.numDisplayHeight.Value);
        }

        /// <summary>
        /// GroupBox内のラジオボタン・選択設定
        /// </summary>
        void SetSelectedRadioValue(GroupBox gbox, int value)
        {
            // Walks the group's child controls and skips anything that is not a radio button;
            // checking one radio makes WinForms uncheck the others in the same group box. If no
            // Tag matches, the current selection is left as it is.
            foreach (var con in gbox.Controls)
            {
                var radio = con as RadioButton;
                if (radio == null)
                    continue;
                // Requires InitResource to have stored an int Tag on every radio in the group.
                if ((int)radio.Tag == value)
                {
                    radio.Checked = true;
                    return;
                }
            }
        }

        /// <summary>
        /// GroupBox内のラジオボタン・選択取得
        /// </summary>
        int GetSelectedRadioValue(GroupBox gbox)
        {
            foreach (var con in gbox.Controls)
            {
                var radio = con as RadioButton;
                if (radio == null)
                    continue;
                if (radio.Checked)
                {
                    return (int)radio.Tag;
                }
            }

            // With no radio checked, the standard size code 2 is returned.
            return 2;   // 標準
        }
        #endregion

        /// <summary>
        /// 初期化
        /// </summary>
        private void BtnInit_Click(object sender, EventArgs e)
        {
            // Asks for confirmation naming the current tab; any literal backslash-n pairs in the
            // resource text become real line breaks.
            var result = MsgBox.Info(MessageBoxButtons.OKCancel, string.Format(Resources.TS_MSG_INFO_INIT_PARAMS, this.tabControl.SelectedTab.Text).Replace("\\n", "\n"));

            if (result != DialogResult.OK)
                return;

            // Tab indexes follow the designer order: 5 other, 4 common, 3 vector, and 0 to 2 the
            // bar panels handled in the else branch. Only the controls change; the caller's
            // objects stay untouched until OK or Apply.
            if (this.tabControl.SelectedIndex == 5)
            {
                PW336XBarVectListOther other = new PW336XBarVectListOther();
                // A fresh object's size is overridden with 1008 by 729 before loading; SetOther
                // then clamps it to the screen and waveform-form bounds.
                other.GraphSize = new Size(1008, 729);
                SetOther(other);
            }
            else if (this.tabControl.SelectedIndex == 4)
            {
                SetCommon(new PW336XBarVectListCommon());
            }
            else if (this.tabControl.SelectedIndex == 3)
            {
                SetVectorParam(new PW336XVectorParam());
            }
            else
            {
                // Indexes 0, 1 and 2 map straight to the upper, middle and lower panels.
                BarGraphPanels[this.tabControl.SelectedIndex].SetParameter(new PW336XBarGraphParam());
            }
        }

        /// <summary>
        /// When Auto is checked, the five decimal and unit groups are disabled; unchecking
        /// re-enables them. GetCommon still reads their values either way.
        /// </summary>
        private void chkAuto_CheckedChanged(object sender, EventArgs e)
        {
            this.grpPLevel.Enabled = !this.chkAuto.Checked;
            this.grpULevel.Enabled = !this.chkAuto.Checked;
            this.grpILevel.Enabled = !this.chkAuto.Checked;
            this.groupBox2.Enabled = !this.chkAuto.Checked;
            this.groupBox3.Enabled = !this.chkAuto.Checked;
        }
    }
}
