/*
 * Runs a modal dialog for editing the Y axis of one channel in one wave: axis name, unit, unit
 * prefix, auto or fixed scale, and the lower and upper limits. The constructor reads the current
 * values from the WaveViewerModel singleton and keeps a copy of each as it was at open. It fills
 * the controls and only then attaches the handlers, so setting the initial values does not trigger
 * them. While the dialog is open, the limit text boxes are written in the selected prefix;
 * changing the prefix rescales their text through the base unit. On OK the input is checked, the
 * base-unit values are written back to the layout meta and the channel repository, and
 * ChannelEvent is raised.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.Gui.Winforms;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using System.Globalization;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class FormChannelAxisY : Form
    {
        /// <summary>
        /// 接頭辞取得辞書
        /// </summary>
        static Dictionary<string, string> UNIT_PREFIX_VALUE_DISP_DICT = new Dictionary<string, string>
            {
                { "T", "T" },
                { "G", "G" },
                { "M", "M" },
                { "k", "k" },
                { "", Properties.Resources.TS_TXT_COMMON_NONE },
                { "m", "m" },
                { "u", "u" },
                { "n", "n" },
                { "p", "p" },
                { "f", "f" },
            };

        /// <summary>
        /// 接頭辞が付く単位に変更する際の倍率取得辞書
        /// </summary>
        static Dictionary<string, double> UNIT_PREFIX_VALUE_WITOUT_TO_WITH_DICT = new Dictionary<string, double>
            {
                // ※倍率は10^-3 とかマイナス乗数で設定する。
                { "T", Math.Pow(10, -12) },
                { "G", Math.Pow(10, -9) },
                { "M", Math.Pow(10, -6) },
                { "k", Math.Pow(10, -3) },
                { "", Math.Pow(10, 0) },
                { "m", Math.Pow(10, 3) },
                { "u", Math.Pow(10, 6) },
                { "n", Math.Pow(10, 9) },
                { "p", Math.Pow(10, 12) },
                { "f", Math.Pow(10, 15) },
            };

        /// <summary>
        /// 接頭辞が付く単位から接頭辞なしへ変換する際の倍率取得辞書
        /// </summary>
        static Dictionary<string, double> UNIT_PREFIX_VALUE_WITH_TO_WITHOUT_DICT = new Dictionary<string, double>
            {
                { "T", Math.Pow(10, 12) },
                { "G", Math.Pow(10, 9) },
                { "M", Math.Pow(10, 6) },
                { "k", Math.Pow(10, 3) },
                { "", Math.Pow(10, 0) },
                { "m", Math.Pow(10, -3) },
                { "u", Math.Pow(10, -6) },
                { "n", Math.Pow(10, -9) },
                { "p", Math.Pow(10, -12) },
                { "f", Math.Pow(10, -15) },
            };

        /// <summary>コンボアイテム</summary>
        internal class ComboItem
        {
            /// <summary>
            /// Pairs a prefix key with its display text; the combo box binds Value as its
            /// ValueMember, so SelectedValue returns the key string.
            /// </summary>
            public ComboItem(string value, string display)
            {
                this.Value = value;
                this.Display = display;
            }

            public string Value { get; set; }
            public string Display { get; set; }
        }

        /// <summary>
        /// Raised by a successful OK with mode UPDATE_CH_YAXIS, carrying the channel id and an
        /// isLowerUpperChanged flag.
        /// </summary>
        public event ChannelEventHandler ChannelEvent;

        /// <summary>
        /// True only if the constructor found the whole channel path in the model; when it stays
        /// false, the controls were neither filled nor wired.
        /// </summary>
        public bool IsInit { get; set; }
        /// <summary>
        /// The *Old fields hold the state at open and are never reassigned later. Conversions
        /// compare against them to restore the exact original limits.
        /// </summary>
        private string channelId = string.Empty;
        private string channelName = string.Empty;
        private string axisName = string.Empty;
        private string unit = string.Empty;
        private string unitOld = string.Empty;
        private string unitPrefix = string.Empty;
        private string unitPrefixOld = string.Empty;
        private bool isAutoScale = true;
        private bool isAutoScaleOld = true;
        /// <summary>
        /// lower and upper are in the unit without prefix; the MaxValue and MinValue defaults act
        /// as "not set" markers.
        /// </summary>
        private double lower = double.MaxValue;
        private double lowerOld = double.MaxValue;
        private double lowerMeta = double.MaxValue;
        private double lowerMetaOld = double.MaxValue;
        private double upper = double.MinValue;
        private double upperOld = double.MinValue;
        private double upperMeta = double.MinValue;
        private double upperMetaOld = double.MinValue;
        private int resolution = -3;
        private int decimalPlaceNumber = 4;

        /// <summary>
        /// Key into both LayoutMeta.Wave and WaveViewerPlotModels for this dialog.
        /// </summary>
        private int waveNo;
        private int displayType;
        /// <summary>
        /// Data source of cbxUnitPrefix, rebuilt from UNIT_PREFIX_VALUE_DISP_DICT each time
        /// InitializeControl runs.
        /// </summary>
        private List<ComboItem> unitPrefixComboList = new List<ComboItem>();


        /// <summary>
        /// 無効化されたコントロールに説明を表示するツールチップ
        /// </summary>
        BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip.CustomToolTipShownOnDisabled toolTipShownOnDisabled1 = new BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip.CustomToolTipShownOnDisabled();
        /// <summary>
        /// One tooltip instance per control that InitializeControlEnability may disable.
        /// </summary>
        BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip.CustomToolTipShownOnDisabled toolTipShownOnDisabled2 = new BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip.CustomToolTipShownOnDisabled();
        BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip.CustomToolTipShownOnDisabled toolTipShownOnDisabled3 = new BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip.CustomToolTipShownOnDisabled();


        /// <summary>
        /// InitializeComponent runs first so the controls exist even if the model check below ends
        /// construction early.
        /// </summary>
        public FormChannelAxisY(int waveNo, string id)
        {
            InitializeComponent();

            this.waveNo = waveNo;
            this.channelId = id;

            #region 引数チェック

            // If any link from the model down to the channel's MetaInfo is missing, construction
            // stops here. The controls keep their designer state, no handler is attached, and
            // btnOK keeps its designer DialogResult of OK.
            if (WaveViewerModel.GetInstance() == null ||
                WaveViewerModel.GetInstance().LayoutMeta == null ||
                WaveViewerModel.GetInstance().LayoutMeta.Wave == null ||
                !WaveViewerModel.GetInstance().LayoutMeta.Wave.ContainsKey(waveNo) ||
                WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].DisplayArea == null ||
                WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].ChannelData == null ||
                WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary == null ||
                !WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary.ContainsKey(id) ||
                WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary[id].MetaInfo == null)
            {
                return;
            }

            #endregion

            #region データ取得

            Dictionary<string, double[]> displayY = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].DisplayArea.AxisY;
            LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject meta = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary[id].MetaInfo;

            // axisData may be null. In that case the limits below fall back to the meta values.
            AxisDataY axisData = WaveViewerModel.GetInstance().WaveViewerPlotModels[waveNo].AxisDataManagerY.GetAxisDataByChannelId(id);

            channelName = meta.ChannelName;
            axisName = meta.AixsName;
            unit = meta.Unit;
            unitOld = meta.Unit;
            unitPrefix = meta.AuxUnit;
            unitPrefixOld = meta.AuxUnit;
            isAutoScale = meta.IsAxisAutoScale;
            isAutoScaleOld = meta.IsAxisAutoScale;
            // Prefers the visible range of the display area, for example {-1, 1} gives lower -1.
            // If that range is unusable, the axis data's overall range is used, and failing that
            // the meta limit.
            lower = IsAvailableDisplayY(displayY, id) ? displayY[id][0] : ((axisData != null) ? axisData.LowerAll : meta.Lower);
            upper = IsAvailableDisplayY(displayY, id) ? displayY[id][1] : ((axisData != null) ? axisData.UpperAll : meta.Upper);
            lowerOld = lower;
            upperOld = upper;
            lowerMeta = meta.Lower;
            upperMeta = meta.Upper;
            lowerMetaOld = meta.Lower;
            upperMetaOld = meta.Upper;
            displayType = meta.DisplayType;
            resolution = meta.Resolution;
            decimalPlaceNumber = meta.DecimalPlaceNumber;


            #endregion

            // Set before control setup, so IsInit is true only on the path where all data was
            // read.
            IsInit = true;

            #region コントロール初期化

            // Must precede SubscribeEvent. Otherwise setting SelectedValue and Checked during
            // setup would run the prefix and scale handlers against half-filled controls.
            InitializeControl();

            #endregion

            SubscribeEvent();
        }

        /// <summary>
        /// Raises only when there is at least one subscriber.
        /// </summary>
        protected virtual void OnChannelEvent(ChannelEventArgs args)
        {
            if (ChannelEvent != null)
            {
                ChannelEvent(this, args);
            }
        }

        private void InitializeControl()
        {
            // チャンネルの設定
            tbxName.Text = axisName;

            // 単位接頭辞
            unitPrefixComboList.Clear();
            // 値の大きいもの（k系統%）からリストに格納して表示順 大⇒小 になるように
            foreach (string prefix in UNIT_PREFIX_VALUE_DISP_DICT.Keys.ToList())
            {
                // Each prefix key becomes one combo item; the empty key shows the "none" resource
                // text.
                this.unitPrefixComboList.Add(new ComboItem(prefix, UNIT_PREFIX_VALUE_DISP_DICT[prefix]));
            }
            this.cbxUnitPrefix.Items.Clear();
            this.cbxUnitPrefix.DataSource = this.unitPrefixComboList;
            this.cbxUnitPrefix.ValueMember = nameof(ComboItem.Value);
            this.cbxUnitPrefix.DisplayMember = nameof(ComboItem.Display);
            // A stored prefix that is not in the table is shown as no prefix. The unitPrefix field
            // is then set to no prefix as well, since the limit texts are written in it.
            if (unitPrefixComboList.Exists(it => it.Value == unitPrefix))
            {
                // The limit texts below are written in this prefix, matching unitPrefix.
                this.cbxUnitPrefix.SelectedValue = unitPrefix;
            }
            else
            {
                this.cbxUnitPrefix.SelectedValue = string.Empty;
                unitPrefix = string.Empty;
            }

            this.tbxUnit.Text = unit;

            // 自動スケール
            this.rbtnAutoScale.Tag = true;
            this.rbtnFixedScale.Tag = false;
            if (isAutoScale)
            {
                this.rbtnAutoScale.Checked = true;
                // Limit controls are enabled only for a fixed scale, hence the negation.
                UpdateControlVisibilityByChangeAutoScale(!isAutoScale);
            }
            else
            {
                this.rbtnFixedScale.Checked = true;
                UpdateControlVisibilityByChangeAutoScale(!isAutoScale);
            }

            // 単位表示の初期化
            string unitDisp = string.Format("{0}{1}", (this.cbxUnitPrefix.SelectedValue as string) ?? string.Empty, tbxUnit.Text);
            // The unit labels show prefix followed by unit; with "k" and "Hz" they read "kHz".
            lblLowerUnit.Text = unitDisp;
            lblUpperUnit.Text = unitDisp;

            // テキストボックスに表示させる値（接頭辞・単位 反映）
            tbxLower.Text = GetValueTextSimple(lower, cbxUnitPrefix.SelectedValue as string);
            tbxUpper.Text = GetValueTextSimple(upper, cbxUnitPrefix.SelectedValue as string);

            // 「LoggingSetting」モード中は一部のコントロールを無効にする
            InitializeControlEnability();

            #region "Ｕ+3080(μ:ミュー）や U+2125（オーム）対応フォントを使用"

            // Skipped in the designer, so the font change happens only at run time.
            if (!this.DesignMode)
            {
                GuiUtility.UpdateGuiUnitFont(this.tbxUnit, this.lblLowerUnit, this.lblUpperUnit);
            }

            #endregion
        }

        /// <summary>
        /// イベント購読
        /// </summary>
        private void SubscribeEvent()
        {
            // Load appends the channel name to the title once channelName has been read.
            this.Load += FormChannelAxisY_Load;

            this.tbxUnit.TextChanged += TbxUnit_TextChanged;
            this.rbtnAutoScale.CheckedChanged += RbtnScale_CheckedChanged;
            this.rbtnFixedScale.CheckedChanged += RbtnScale_CheckedChanged;
            this.cbxUnitPrefix.SelectedIndexChanged += CbxUnitPrefix_SelectedIndexChanged;
            // Mono closes a modal form as soon as a button hands it its DialogResult, before the
            // Click handler runs; so OK closes the dialog from BtnOK_Click once the entries pass.
            this.btnOK.DialogResult = DialogResult.None;
            // With DialogResult set to None, the dialog stays open until BtnOK_Click sets a result
            // itself.
            this.btnOK.Click += BtnOK_Click;
        }

        /// <summary>
        /// Appends the channel name to the resource title, giving "&lt;title&gt; &lt;channel
        /// name&gt;".
        /// </summary>
        private void FormChannelAxisY_Load(object sender, EventArgs e)
        {
            this.Text = string.Format("{0} {1}", this.Text, this.channelName);
        }

        /// <summary>
        /// オートスケールの状態によってコントロールの表示を切り替える
        /// </summary>
        private void UpdateControlVisibilityByChangeAutoScale(bool isEnabled)
        {
            // Enables or disables the limit labels and text boxes as one group; the argument is
            // true for a fixed scale.
            this.lblUpper.Enabled = isEnabled;
            this.tbxUpper.Enabled = isEnabled;
            this.lblUpperUnit.Enabled = isEnabled;
            this.lblLower.Enabled = isEnabled;
            this.tbxLower.Enabled = isEnabled;
            this.lblLowerUnit.Enabled = isEnabled;
        }

        /// <summary>
        /// Keeps both unit labels in step with the unit text, keeping the selected prefix in front.
        /// </summary>
        private void TbxUnit_TextChanged(object sender, EventArgs e)
        {
            string unitDisp = string.Format("{0}{1}", (this.cbxUnitPrefix.SelectedValue as string) ?? string.Empty, tbxUnit.Text);
            lblUpperUnit.Text = unitDisp;
            lblLowerUnit.Text = unitDisp;
        }

        private void CbxUnitPrefix_SelectedIndexChanged(object sender, EventArgs e)
        {
            // テキストボックスに表示させる値（接頭辞・単位）
            string unitPfx = (this.cbxUnitPrefix.SelectedValue as string) ?? string.Empty;
            // The previous prefix is captured before unitPrefix is overwritten. It names the
            // prefix the limit texts are currently written in, which the conversion below needs.
            string unitPfxPrev = unitPrefix.ToString();
            unitPrefix = unitPfx;
            string unitDisp = string.Format("{0}{1}", unitPrefix, tbxUnit.Text);
            lblUpperUnit.Text = unitDisp;
            lblLowerUnit.Text = unitDisp;

            // 変更前の接頭辞による値 と 変更後の接頭辞による値 のテキスト変更（丸め込み）
            ConvertLowerUpperValue(unitPfx, unitPfxPrev);
        }

        /// <summary>
        /// Both radio buttons share this handler. It fires once for the button being unchecked and
        /// once for the one being checked, and each call sets the same state.
        /// </summary>
        private void RbtnScale_CheckedChanged(object sender, EventArgs e)
        {
            if (this.rbtnAutoScale.Checked)
            {
                UpdateControlVisibilityByChangeAutoScale(false);
            }
            if (this.rbtnFixedScale.Checked)
            {
                UpdateControlVisibilityByChangeAutoScale(true);
            }
        }

        /// <summary>
        /// Closes the dialog only by setting DialogResult itself. Any return that leaves the result
        /// at None keeps the dialog open.
        /// </summary>
        private void BtnOK_Click(object sender, EventArgs e)
        {
            string axisNameWk = this.tbxName.Text;
            string unitPrefixWk = (this.cbxUnitPrefix.SelectedValue as string) ?? string.Empty;
            string unitWk = this.tbxUnit.Text;
            // Any state other than fixed is taken as auto scale.
            bool isAutoScaleWk = this.rbtnFixedScale.Checked ? false : true;
            string lowerStr = this.tbxLower.Text;
            string upperStr = this.tbxUpper.Text;
            // Stay at these markers when auto scale skips parsing; the markers keep the limits
            // from being stored.
            double lowerWithoutPrefix = double.MaxValue;
            double upperWithoutPrefix = double.MinValue;

            // 上下限値取得 ＆ S.エラー処理
            if (!isAutoScaleWk) // 固定スケールの場合のみ数値入力チェック
            {
                // 数値が入力されたかをチェック
                if (string.IsNullOrWhiteSpace(lowerStr) ||
                    string.IsNullOrWhiteSpace(upperStr) ||
                    !GetLowerUpperValueWithoutPrefix(unitPrefixWk, out lowerWithoutPrefix, out upperWithoutPrefix))
                {
                    // Covers empty text and text that does not parse as a number in the invariant
                    // culture.
                    MsgBox.Info(MessageBoxButtons.OK, Properties.Resources.TS_MSG_INFO_ENTER_NUMERIC, new object[0]);

                    // The dialog's result stays None, which keeps it open so the user can
                    // correct the input.
                    DialogResult = DialogResult.None;
                    return;
                }

                // 下限値と上限値の大小関係をチェック
                if (lowerWithoutPrefix >= upperWithoutPrefix)
                {
                    // Equal limits are rejected too; for example 1 and 1 fail here.
                    MsgBox.Info(MessageBoxButtons.OK, Properties.Resources.TS_MSG_INFO_INVALID_LOWER_UPPER_ORDER, new object[0]);

                    DialogResult = DialogResult.None;
                    return;
                }

                // 上限値下限値の最低値をチェック
                if (upperWithoutPrefix < lowerWithoutPrefix + 1e-18)
                {
                    // Reached only when lower is below upper but the gap is under 1e-18. For
                    // example, lower 0 and upper 5e-19 gives 5e-19 < 1e-18.
                    MsgBox.Info(MessageBoxButtons.OK, string.Format(Properties.Resources.TS_MSG_INFO_UPPER_LOWER_TOO_CLOSE, 1e-18), new object[0]);

                    DialogResult = DialogResult.None;
                    return;
                }
            }

            // The model is checked again because the dialog can sit open while the model changes.
            var modeI = WaveViewerModel.GetInstance();
            if (modeI == null || modeI.LayoutMeta == null || 
                modeI.LayoutMeta.Wave == null ||
                !modeI.LayoutMeta.Wave.ContainsKey(waveNo) || 
                modeI.LayoutMeta.Wave[waveNo].ChannelData == null || 
                modeI.LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary == null || 
                !modeI.LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary.ContainsKey(channelId) || 
                modeI.LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary[channelId].MetaInfo == null || 
                modeI.ChannelRepositorys == null || modeI.ChannelRepositorys.Channels == null)
            {
                // On this silent return the dialog closes with OK without updating anything and
                // without raising ChannelEvent.
                DialogResult = DialogResult.OK;
                return;
            }

            LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject metaInfo =
                modeI.LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary[channelId].MetaInfo;
            // The repository channel is matched by its meta id. If none matches, only the layout
            // meta is updated.
            ChannelTimeSeriesExperiment ch = modeI.ChannelRepositorys.Channels.FirstOrDefault(c => c.Meta._Id == channelId);

            bool isLowerUpperChanged = false;

            if (metaInfo != null)
            {
                // unitWk, unitPrefixWk もセットする
                metaInfo.AixsName = axisNameWk;
                metaInfo.Unit = unitWk;
                metaInfo.AuxUnit = unitPrefixWk;
                metaInfo.IsAxisAutoScale = isAutoScaleWk;
                // New limits are stored only for a fixed scale. In auto scale the stored Lower and
                // Upper are left as they were, except for the restore below.
                if (!isAutoScaleWk &&
                    !upperWithoutPrefix.Equals(double.MinValue) &&
                    !lowerWithoutPrefix.Equals(double.MaxValue))
                {
                    metaInfo.Lower = lowerWithoutPrefix;
                    metaInfo.Upper = upperWithoutPrefix;

                    // 下限値、上限値のいずれかが変更されたか
                    if (!IsEqual(lowerWithoutPrefix, this.lowerOld) ||
                        !IsEqual(upperWithoutPrefix, this.upperOld))
                    {

                        // Tells subscribers that the limits really moved, beyond the 1e-18
                        // tolerance.
                        isLowerUpperChanged = true;
                        
                    }
                }
            }

            // The unit, prefix and scale mode are written to the repository channel as well.
            if (ch != null && ch.Meta != null && ch.Meta._Value != null)
            {
                ch.Meta._Value._IsAxisAutoScale = isAutoScaleWk;
                ch.Meta._Value._Unit = unitWk;
                ch.Meta._Value._UnitPrefix = unitPrefixWk;

                if (metaInfo != null)
                {
                    // Only when switching from fixed, as it was at open, to auto scale: the layout
                    // limits are reset from the repository channel's limits.
                    if (isAutoScaleWk && !isAutoScaleOld)
                    {
                        metaInfo.Lower = ch.Meta._Value._Lower;
                        metaInfo.Upper = ch.Meta._Value._Upper;
                    }
                }
            }

            // Raised only after all updates above, so subscribers see the new meta values.
            OnChannelEvent(new ChannelEventArgs
            {
                ID = this.channelId,
                Mode = ChannelEventArgs.PROCESS_MODE.UPDATE_CH_YAXIS,
                Tag = new Dictionary<string, bool>
                        {
                            { "isLowerUpperChanged", isLowerUpperChanged }
                        }
            });
            // Setting the result closes the modal dialog with OK.
            DialogResult = DialogResult.OK;
        }

        #region 部品メソッド

        /// <summary>
        /// The range must exist, hold at least two values, and have [0] &lt;= [1]. An equal pair
        /// counts as usable.
        /// </summary>
        private bool IsAvailableDisplayY(Dictionary<string, double[]> displayY, string id)
        {
            if (displayY == null ||
                !displayY.ContainsKey(id) ||
                displayY[id] == null ||
                displayY[id].Length < 2 ||
                displayY[id][0] > displayY[id][1])
            {
                return false;
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// 入力欄に表示するだけの単純な単位変換
        /// </summary>
        /// <param name="value"></param>
        /// <param name="prefix"></param>
        /// <returns></returns>
        private string GetValueTextSimple(double value, string prefix)
        {
            // An empty prefix has factor 1, so skipping it gives the same result. The lookup
            // throws for a key that is not in the table.
            if (prefix != string.Empty)
            {
                value *= UNIT_PREFIX_VALUE_WITOUT_TO_WITH_DICT[prefix];
            }

            // Invariant culture, so the decimal point is always "." and matches the invariant
            // parsing elsewhere.
            return value.ToString(@"G", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// 変更前の接頭辞による値 と 変更後の接頭辞による値 のテキスト変更（丸め込み）
        /// </summary>
        /// <param name="prefix"></param>
        /// <param name="prefixPrev"></param>
        private void ConvertLowerUpperValue(string prefix, string prefixPrev)
        {
            // Rescales the limit texts from prefixPrev to prefix through the base unit. For
            // example, "500" in "m" is 0.5 in base, which becomes "0.0005" in "k".
            double lower;
            double upper;

            // テキストボックスの内容が上下限入力値として適切でなければ ≒ 入力中の値
            if (!Double.TryParse(this.tbxLower.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out lower) ||
                !Double.TryParse(this.tbxUpper.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out upper))
            {
                // 無処理
                return;
            }

            // 接頭辞に変更がなければ 無処理
            if (prefix == prefixPrev)
            {
                // 無処理
                return;
            }

            // いったん 変更前の単位の 小数点付き 文字列 にセットされた値（単位接頭辞なし！）（e.g. "500m"=>0.5）
            double lowerWithoutPrefix = GetValueWithoutPrefix(lower, prefixPrev);
            // Multiplying by powers of ten is not exact in binary, so the base values may differ
            // from the originals in the last bits.
            double upperWithoutPrefix = GetValueWithoutPrefix(upper, prefixPrev);

            // チャンネルの単位を変更する前の 上下限値(Wave画面に適用されている値)
            if (prefix == this.unitPrefixOld)
            {
                // Wave画面で元々入力された値が表示されているか
                // isEqual 内の基準値 1e-18 は変更しないこと
                if (IsEqual(lowerWithoutPrefix, this.lowerOld, 1e-18) &&
                    IsEqual(upperWithoutPrefix, this.upperOld, 1e-18))
                {
                    // Wave画面で適用されていた値をテキストに表示
                    this.tbxLower.Text = GetValueTextSimple(this.lowerOld, prefix);
                    // Returning to the prefix of the open state with the original values gives the
                    // original text exactly. For example, "0.0005" in "k" back to "m" shows
                    // lowerOld as "500" again.
                    this.tbxUpper.Text = GetValueTextSimple(this.upperOld, prefix);
                }
                else
                {
                    // 接頭辞を付けた上下限値の丸め込みを行っているため、入力された値と必ずしも一致しない
                    // ここに到ることがあり得ると考え、単純変換の方を使う
                    this.tbxLower.Text = GetValueTextSimple(lowerWithoutPrefix, prefix);
                    // Values the user edited are converted directly.
                    this.tbxUpper.Text = GetValueTextSimple(upperWithoutPrefix, prefix);
                }
            }
            else
            {
                // 「元入力された値」と「接頭辞を付けた上下限値の丸め込みを行った値」は一致しない
                this.tbxLower.Text = GetValueTextSimple(lowerWithoutPrefix, prefix);
                // For any prefix other than the one at open, the conversion is always direct.
                this.tbxUpper.Text = GetValueTextSimple(upperWithoutPrefix, prefix);
            }

            // If either text does not parse, the texts are not rescaled, yet unitPrefix has
            // already changed. The typed numbers are then read in the new prefix.
            return;
        }

        /// <summary>
        /// 上下限入力値を取得する ※接頭辞外して返す
        /// </summary>
        /// <param name="prefix"></param>
        /// <param name="lower"></param>
        /// <param name="upper"></param>
        /// <returns></returns>
        private bool GetLowerUpperValueWithoutPrefix(string prefix, 
                out double lower, out double upper)
        {
            // TryParse overwrites these. If the lower text fails, lower becomes 0 and upper keeps
            // MinValue through short-circuit evaluation.
            lower = double.MaxValue;
            upper = double.MinValue;

            // テキストボックスの内容が上下限入力値として適切でなければ ≒ 入力中の値
            if (!Double.TryParse(this.tbxLower.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out lower) ||
                !Double.TryParse(this.tbxUpper.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out upper))
            {
                // Returning false makes BtnOK_Click show the "enter a number" message.
                return false;
            }

            // チャンネルの単位を変更する前の 上下限値(Wave画面に適用されている値)
            if (prefix == this.unitPrefixOld)
            {
                // ダイアログで元々入力された値が表示されているか
                // isEqual 内の基準値 1e-18 は変更しないこと
                if (IsEqual(GetValueWithoutPrefix(lower, prefix), this.lowerOld, 1e-18) &&
                    IsEqual(GetValueWithoutPrefix(upper, prefix), this.upperOld, 1e-18))
                {
                    // 「元入力された値」と「接頭辞を付けた上下限値の丸め込みを行った値」が一致する場合は 変更前の単位の上下限値（そのまま用）
                    lower = this.lowerOld;
                    // If the values shown are still the originals, the exact stored values are
                    // returned. This avoids storing a rounding-shifted copy. The absolute 1e-18
                    // tolerance is far below the spacing of doubles near 1 (about 2.2e-16), so for
                    // such values only an exact match counts.
                    upper = this.upperOld;
                }
                else
                {
                    // The values were edited, so they are converted from the prefix as typed.
                    lower = GetValueWithoutPrefix(lower, prefix);
                    upper = GetValueWithoutPrefix(upper, prefix);
                }

                return true;
            }
            else
            {
                // 変更後の単位の上下限値
                lower = GetValueWithoutPrefix(lower, prefix);
                // With a prefix other than the one at open, no comparison with the originals is
                // made.
                upper = GetValueWithoutPrefix(upper, prefix);

                return true;
            }
        }

        /// <summary>
        /// ※接頭辞外す 
        /// </summary>
        /// <param name="valueWithPrefix"></param>
        /// <param name="prefix"></param>
        private double GetValueWithoutPrefix(double valueWithPrefix, string prefix)
        {
            // Converts a prefixed value to the base unit; for example 500 with "m" gives 500 *
            // 1e-3 = 0.5.
            if (prefix == string.Empty)
            {
                return valueWithPrefix;
            }
            else
            {
                return valueWithPrefix * UNIT_PREFIX_VALUE_WITH_TO_WITHOUT_DICT[prefix];
            }
        }

        private bool IsEqual(double d1, double d2, double delta = 1e-18)
        {
            // The comparison is strict and uses the magnitude of delta, so a negative delta
            // behaves like its positive value.
            if (Math.Abs(d1 - d2) < Math.Abs(delta))
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        private void InitializeControlEnability()
        {
            // Configure 以外 はコントロールを無効化しない
            if (BRILAVEL.GENNECT.One.TimeSeries.Model.CommandArg.GetInstance().CommandMode !=
                BRILAVEL.GENNECT.One.TimeSeries.Model.CommandMode.Configure)
            {
                // In every other command mode all controls stay enabled.
                return;
            }

            #region 単位表示関係

            // The custom tooltip is attached because a disabled control shows no standard tooltip.
            this.lblUnit.Enabled = false;
            this.tbxUnit.Enabled = false;

            // 無効化されているコントロールに対する説明の表示を行う設定
            this.toolTipShownOnDisabled1.SetToolTip(this.tbxUnit, Properties.Resources.TS_DESC_TOOLTIP_LOGGING_DISABLED_CONTROL);

            // The prefix is locked together with the unit, so the limit texts cannot be rescaled
            // in this mode.
            this.lblUnitPrefix.Enabled = false;
            this.cbxUnitPrefix.Enabled = false;

            // 無効化されているコントロールに対する説明の表示を行う設定
            this.toolTipShownOnDisabled2.SetToolTip(this.cbxUnitPrefix, Properties.Resources.TS_DESC_TOOLTIP_LOGGING_DISABLED_CONTROL);

            #endregion

            #region 上限値下限値

            BRILAVEL.GENNECT.One.TimeSeries.Model.WaveViewerModel modeWaveViewerMdl = BRILAVEL.GENNECT.One.TimeSeries.Model.WaveViewerModel.GetInstance();

            // Uses the model's CurrentWaveNo, not this dialog's waveNo, to look up the plot model.
            int newWaveNo = modeWaveViewerMdl.CurrentWaveNo;
            if (modeWaveViewerMdl.WaveViewerPlotModels == null ||
                !modeWaveViewerMdl.WaveViewerPlotModels.ContainsKey(newWaveNo) ||
                modeWaveViewerMdl.WaveViewerPlotModels[newWaveNo] == null)
            {
                return;
            }

            // 自動更新（実波形のPush受信時の自動スクロール）中：グルーピング GroupBox を無効化
            if (modeWaveViewerMdl.WaveViewerPlotModels[newWaveNo].IsLoggingAutoUpdate)
            {
                // Disabling the group box disables both scale radio buttons and all limit inputs
                // at once.
                gbxLimit.Enabled = false;

                // ツールチップ表示
                this.toolTipShownOnDisabled3.SetToolTip(this.gbxLimit, Properties.Resources.TS_DESC_TOOLTIP_LOGGING_AUTOUPDATE_DISABLED_CONTROL);
            }

            #endregion
        }
        #endregion
    }
}
