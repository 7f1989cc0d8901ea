/*
 * Runs a modal dialog for one channel in which the user edits the unit text, the unit prefix, the
 * display mode, and either the resolution or the decimal places, with a live preview, next to a
 * read-only grid of the channel's metadata. The constructor copies the starting values from a
 * MetaInfoObject into the controls and keeps raw copies of them as the "old" values. Load fills
 * the grid and only then attaches the change handlers, so the initial property sets never refresh
 * the preview. Each handler stores the new value in its backing field and calls UpdatePreview.
 * Only BtnOK_Click writes into ChannelMeta._Value, and it sets IsNeedInitY when a written value
 * differs from its old copy.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Gui.Winforms;
using BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip;
using BRILAVEL.GENNECT.One.TimeSeries.Import;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta.WaveObject.ChannelDataObject.ChannelObject;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class FormChannelSet : Form
    {
        #region [Control Name] [Layout]
        /// <summary>
        /// 一覧カラム名１
        /// </summary>
        private readonly string colName1 = "colItem";

        /// <summary>
        /// 一覧カラム名２
        /// </summary>
        private readonly string colName2 = "colValue";
        #endregion

        /// <summary>
        /// チャンネルメタ情報
        /// </summary>
        public ChannelMetaData ChannelMeta { get; private set; }

        /// <summary>
        /// 縦軸初期化が必要かどうかを取得または設定する
        /// </summary>
        public bool IsNeedInitY { get; set; }

        /// <summary>
        /// 計測値単位
        /// </summary>
        public double UnitValue
        {
            // This is the sample number that UpdatePreview formats, and nothing else in this class
            // reads it. Setting it does not refresh the preview; the new value shows on the next
            // UpdatePreview call.
            get
            {
                return mUnitValue;
            }

            set
            {
                mUnitValue = value;
            }
        }

        /// <summary>
        /// 補助単位
        /// </summary>
        public string AuxUnit
        {
            get
            {
                // Index 0 and no selection (index -1) both count as no prefix, so the first list
                // item's text is never returned. Any other index returns the text of the shown
                // item.
                return (cbxAuxUnit.SelectedIndex <= 0) ? string.Empty : cbxAuxUnit.Text;
            }

            private set
            {
                // The item is selected by value. When no item matches, the check below falls back
                // to index 0, so an unknown prefix reads back as empty through the getter.
                cbxAuxUnit.SelectedItem = value;

                if (cbxAuxUnit.SelectedIndex < 0)
                {
                    cbxAuxUnit.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// 計測値表示デジット表示モードを取得または設定する
        /// </summary>
        public int DigitMode
        {
            get
            {
                // Maps the two radio buttons to a stored code: 0 for effective digits (G format in
                // UpdatePreview) and 1 for radIndex (E format). UpdateDigitControlEnability and
                // _DisplayType use the same codes.
                return (radEffectiveDigits.Checked == true) ? 0 : 1;
            }

            private set
            {
                // Only 0 selects effective digits. Any other value, for example 2 or -1, checks
                // radIndex, so the getter then reads back 1, not the value that was set.
                if (value == 0)
                {
                    radEffectiveDigits.Checked = true;
                }
                else
                {
                    radIndex.Checked = true;
                }
            }
        }

        /// <summary>
        /// 最小測定単位を取得または設定する
        /// </summary>
        public int Resolution
        {
            get
            {
                // Backing field for the resolution. It is updated both by this property's setter
                // and directly by NbxResolution_ValueChanged.
                return mResolution;
            }

            private set
            {
                // The clamp reads its limits from nbxResolution itself. At construction this
                // setter runs from InitializeData before InitializeControl sets -99..99, so the
                // range that applies then is the one InitializeComponent gave the control.
                int digitsMax = decimal.ToInt32(nbxResolution.Maximum);
                int digitsMin = decimal.ToInt32(nbxResolution.Minimum);

                // Out-of-range values are clamped, not rejected, because NumericUpDown.Value
                // throws outside its range. With the -99..99 range in place, 150 becomes 99 and
                // -120 becomes -99.
                if (value > digitsMax)
                {
                    value = digitsMax;
                }
                else if (value < digitsMin)
                {
                    value = digitsMin;
                }

                // The field is written before the control. After Load has attached
                // NbxResolution_ValueChanged, a changed control value raises that handler, which
                // stores the same number again and refreshes the preview.
                mResolution = value;
                nbxResolution.Value = value;
            }
        }

        /// <summary>
        /// 表示小数点桁数を取得または設定する
        /// </summary>
        public int DecimalPlaceNumber
        {
            get
            {
                // Backing field for the decimal places, updated either here or by
                // NbxDigit_ValueChanged.
                return mDecimalPointNumber;
            }

            private set
            {
                // Unlike Resolution, there is no clamping here. The value must already lie within
                // nbxDigit's range, 0 to 99, because NumericUpDown does not accept anything
                // outside it.
                mDecimalPointNumber = value;
                nbxDigit.Value = value;
            }
        }

        /// <summary>
        /// 単位を取得または設定する
        /// </summary>
        public string Unit
        {
            get
            {
                // There is no backing field: the unit is read from and written to the text box
                // directly, so it always matches what is typed.
                return tbxUnit.Text;
            }

            private set
            {
                tbxUnit.Text = value;
            }
        }

        /// <summary>
        /// 計測値単位
        /// </summary>
        private double mUnitValue = 0.1234;

        /// <summary>
        /// 編集前のデジットモード
        /// </summary>
        private int mDigitModeOld;

        /// <summary>
        /// 最小測定単位
        /// </summary>
        private int mResolution = -9;

        /// <summary>
        /// 編集前の最小測定単位
        /// </summary>
        private int mResolutionOld;

        /// <summary>
        /// 表示小数点桁数
        /// </summary>
        private int mDecimalPointNumber = 4;

        /// <summary>
        /// 編集前の表示小数点桁数
        /// </summary>
        private int mDecimalPlaceNumberOld;

        /// <summary>
        /// 編集前の補助単位
        /// </summary>
        private string mAuxUnitOld = string.Empty;

        /// <summary>
        /// 編集前の単位
        /// </summary>
        private string mUnitOld = string.Empty;

        /// <summary>
        /// データ数
        /// </summary>
        private long mDataCount;

        // 演算チャンネル情報
        private List<ChannelCalcInfo> mCalcChannels = new List<ChannelCalcInfo>();

        /// <summary>
        /// CustomToolTipShownOnDisabled
        /// </summary>
        private CustomToolTipShownOnDisabled toolTipShownOnDisabled1 = new CustomToolTipShownOnDisabled();

        /// <summary>
        /// CustomToolTipShownOnDisabled
        /// </summary>
        private CustomToolTipShownOnDisabled toolTipShownOnDisabled2 = new CustomToolTipShownOnDisabled();

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="meta"></param>
        /// <param name="metaInfoObject"></param>
        public FormChannelSet(ChannelMetaData meta, MetaInfoObject metaInfoObject)
        {
            // The controls must exist before InitializeData runs, because every property setter it
            // calls writes into a control.
            this.InitializeComponent();

            // Data comes first so that the starting values and their old copies are in place.
            // InitializeControl then uses metaInfoObject again for the unit label and the enabled
            // state of the digit controls.
            this.InitializeData(meta, metaInfoObject);
            this.InitializeControl(meta, metaInfoObject);
        }


        /// <summary>
        /// Data初期化
        /// </summary>
        /// <param name="meta"></param>
        /// <param name="metaInfoObject"></param>
        private void InitializeData(ChannelMetaData meta, MetaInfoObject metaInfoObject)
        {
            // BtnOK_Click later writes the edited settings into ChannelMeta._Value, and the caller
            // reads them back through this property after the dialog closes.
            this.ChannelMeta = meta;

            // 印字単位
            this.Unit = metaInfoObject.Unit;
            // Each old field keeps the incoming value exactly as given, before any clamping or
            // item lookup. BtnOK_Click compares the final values against these copies to decide
            // IsNeedInitY.
            mUnitOld = metaInfoObject.Unit;

            // 補助単位
            this.AuxUnit = metaInfoObject.AuxUnit;
            // The comparison on OK is against this raw string, not against the text of the item
            // the combo box ended up selecting.
            mAuxUnitOld = metaInfoObject.AuxUnit;

            // デジット数
            this.DigitMode = metaInfoObject.DisplayType;
            mDigitModeOld = metaInfoObject.DisplayType;

            // 最小測定単位
            this.Resolution = metaInfoObject.Resolution;
            // If the incoming value was clamped, the control holds the clamped number while this
            // copy keeps the original. For example, 120 shows as 99 but 120 is kept here.
            mResolutionOld = metaInfoObject.Resolution;

            // 表示桁数
            this.DecimalPlaceNumber = metaInfoObject.DecimalPlaceNumber;
            // The old copy is taken after the setter has pushed the value into nbxDigit, so it
            // must already have been within 0..99 for the setter to succeed.
            mDecimalPlaceNumberOld = metaInfoObject.DecimalPlaceNumber;

            // データ数
            mDataCount = this.ChannelMeta._Data._Count;
        }

        /// <summary>
        /// 各コントロール初期化
        /// </summary>
        private void InitializeControl(ChannelMetaData meta, MetaInfoObject metaInfoObject)
        {
            // The label beside the resolution box starts with the incoming unit. Afterwards
            // Unit_TextChanged keeps it equal to tbxUnit.
            lblResolutionUnit.Text = metaInfoObject.Unit;

            // 最小測定単位
            lblMinimumMeasurementUnit.Text = Resources.TS_TXT_COMMON_VALUES_RESOLUTION;
            // Resolution may be negative, so its range is -99..99. Decimal places below are
            // limited to 0..99.
            nbxResolution.Maximum = 99;
            nbxResolution.Minimum = -99;

            // 表示桁数
            lblDigit.Text = Resources.TS_TXT_COMMON_VALUES_DECIMAL_PLACES;
            nbxDigit.Maximum = 99;
            nbxDigit.Minimum = 0;

            // 編集可否を設定
            UpdateDigitControlEnability(metaInfoObject.DisplayType);

            // ソート可否設定
            foreach (DataGridViewColumn column in dgvDetailInfo.Columns)
            {
                // Sorting is switched off so the rows stay in the fixed order in which Load adds
                // them, including each aggregation level's group of five rows.
                column.SortMode = DataGridViewColumnSortMode.NotSortable;
            }

            // 演算チャンネルの場合は数式確認表示
            if (IsCalcChannel(meta, out mCalcChannels))
            {
                // The formula button is shown only for calculated channels. The IsCalcChannel call
                // above also fills mCalcChannels, which the button later passes to the formula
                // dialog.
                btnCheckFormula.Visible = true;
            }
            else
            {
                btnCheckFormula.Visible = false;
            }

            // The font update is skipped while the form is hosted in the designer.
            if (!this.DesignMode)
            {
                GuiUtility.UpdateGuiUnitFont(new Control[] { tbxUnit, lblResolutionUnit, tbxPreView, dgvDetailInfo });
            }
        }

        /// <summary>
        /// プレビュー値を更新する
        /// </summary>
        private void UpdatePreview()
        {
            string tmp;

            // プレビュー値
            if (radEffectiveDigits.Checked == true)
            {
                // The prefix is placed inside the format specifier so that
                // TimeSeriesFormatter.Default receives it. With Resolution 3 and no prefix the
                // string is "{0:G3}"; with a prefix P it is "{0:G3P}".
                var format = "{0:" + string.Format("{0}{1}{2}", "G", this.Resolution, this.AuxUnit) + "}";
                tmp = string.Format(TimeSeriesFormatter.Default, format, mUnitValue);
            }
            else
            {
                // In the other mode, DecimalPlaceNumber takes the place of Resolution and E
                // replaces G; for example, 4 places and no prefix give "{0:E4}". How the number is
                // then rendered is decided by TimeSeriesFormatter.Default.
                var format = "{0:" + string.Format("{0}{1}{2}", "E", this.DecimalPlaceNumber, this.AuxUnit) + "}";
                tmp = string.Format(TimeSeriesFormatter.Default, format, mUnitValue);
            }

            // A space, the prefix and the current unit text are appended after the number. With
            // unit "V" and no prefix, the preview ends in " V".
            tbxPreView.Text = tmp + " " + this.AuxUnit + tbxUnit.Text;
        }

        /// <summary>
        /// FormChannelSet_Loadイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormChannelSet_Load(object sender, System.EventArgs e)
        {
            // Rows.Add(1) appends one empty row and returns its index, and the variable holds the
            // row at that index. Every entry below repeats this add-then-fill pattern.
            var rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            // Builds "{0:E5}" once. The limit, statistic and scaling rows below all format their
            // numbers with it.
            var format5StrEW = "{0:" + string.Format("{0}{1}{2}", "E", 5, string.Empty) + "}";

            // チャンネルID
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_CHANNEL_ID;
            // Cells are addressed by column name, so colName1 and colName2 must keep matching the
            // designer's colItem and colValue.
            rowIndex.Cells[colName2].Value = ChannelMeta._Data._Id;

            // 表示名
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_DISPLAY_NAME;
            rowIndex.Cells[colName2].Value = ChannelMeta._Name;

            // 表示カラー
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_DISPLAY_COLOR;
            // ToArgb includes the alpha byte, and X6 only sets a minimum width. An opaque colour
            // therefore gives eight hex digits: opaque red, 0xFFFF0000, becomes "#FFFF0000".
            rowIndex.Cells[colName2].Value =
                string.Concat("#", ChannelMeta._Color._ColorValue.ToArgb().ToString("X6", CultureInfo.InvariantCulture));

            // 製品型名
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_INSTRUMENT_MODEL;
            rowIndex.Cells[colName2].Value = ChannelMeta._Instrument._Model;

            // 製番
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_INSTRUMENT_SERIAL;
            rowIndex.Cells[colName2].Value = ChannelMeta._Instrument._Serial;

            // 表示名
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_INSTRUMENT_DISPLAY_NAME;
            rowIndex.Cells[colName2].Value = ChannelMeta._Instrument._Name;

            // 開始時(yyyy-MM-dd HH:mm:ss.fff)
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_MEASUREMENT_START_TIME;
            // _Start is read as DateTime ticks and formatted with the invariant culture, so the
            // text does not depend on the user's locale.
            rowIndex.Cells[colName2].Value = new DateTime(ChannelMeta._Time._Start).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);

            // 終了時(yyyy-MM-dd HH:mm:ss.fff)
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_MEASUREMENT_END_TIME;
            // EXTERNAL is checked before OPTIONAL, so a category containing both is treated as
            // EXTERNAL. The interval type and interval rows below use the same order. In both
            // cases no stop time is shown.
            if (ChannelMeta._Time._Interval._Category != null && ChannelMeta._Time._Interval._Category.Contains("EXTERNAL"))
            {
                rowIndex.Cells[colName2].Value = "---";
            }
            else if (ChannelMeta._Time._Interval._Category != null && ChannelMeta._Time._Interval._Category.Contains("OPTIONAL"))
            {
                rowIndex.Cells[colName2].Value = "---";
            }
            else
            {
                rowIndex.Cells[colName2].Value = new DateTime(ChannelMeta._Time._Stop).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
            }

            // 周期可否
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_INTERVAL_IS_FIXED;
            // Boolean rows show the text "True" or "False".
            rowIndex.Cells[colName2].Value = ChannelMeta._Time._Interval._IsFixed.ToString(CultureInfo.InvariantCulture);

            // 周期種類
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_INTERVAL_TYPE;
            if (ChannelMeta._Time._Interval._Category != null && ChannelMeta._Time._Interval._Category.Contains("EXTERNAL"))
            {
                // For these two categories the interval type row shows the category keyword
                // instead of _Type.
                rowIndex.Cells[colName2].Value = "EXTERNAL";
            }
            else if (ChannelMeta._Time._Interval._Category != null && ChannelMeta._Time._Interval._Category.Contains("OPTIONAL"))
            {
                rowIndex.Cells[colName2].Value = "OPTIONAL";
            }
            else
            {
                rowIndex.Cells[colName2].Value = ChannelMeta._Time._Interval._Type;
            }

            // 周期(秒)
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_INTERVAL_SECOND;

            // F12 fixes twelve decimals and the trailing zeros are then trimmed. For example,
            // 0.001 gives "0.001000000000" and then "0.001"; 1 gives "1.000000000000" and then
            // "1.".
            string strInterval = ChannelMeta._Time._Interval._Interval.ToString("F12", CultureInfo.InvariantCulture).TrimEnd('0');

            // The text here always has at least two characters. F12 puts a digit before the point,
            // and trimming zeros stops at the point, so 0 becomes "0.".
            string lastCharacter = strInterval.Substring(strInterval.Length - 1, 1);
            string lastSecondCharacter = strInterval.Substring(strInterval.Length - 2, 1);

            // Pads to at least two decimals: "1." becomes "1.00" and "0.5" becomes "0.50", while
            // "0.001" is left as it is.
            if (lastCharacter == ".")
            {
                strInterval += "00";
            }
            else if (lastSecondCharacter == ".")
            {
                strInterval += "0";
            }

            // The interval text is built for every category but shown only when the category is
            // neither EXTERNAL nor OPTIONAL.
            if (ChannelMeta._Time._Interval._Category != null && ChannelMeta._Time._Interval._Category.Contains("EXTERNAL"))
            {
                string none = "---";
                rowIndex.Cells[colName2].Value = none;
            }
            else if (ChannelMeta._Time._Interval._Category != null && ChannelMeta._Time._Interval._Category.Contains("OPTIONAL"))
            {
                // 区切りがある場合は区切り以降を表示する
                string none = "---";
                // For OPTIONAL, everything after the first comma in _Type is shown, so "a,b,c"
                // shows "b,c". Without a comma, "---" stays.
                if (ChannelMeta._Time._Interval._Type.Contains(","))
                {
                    none = ChannelMeta._Time._Interval._Type.Substring(ChannelMeta._Time._Interval._Type.IndexOf(",") + 1);
                }
                rowIndex.Cells[colName2].Value = none;
            }
            else
            {
                rowIndex.Cells[colName2].Value = strInterval;
            }

            // トリガ有無
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_TRIGGER_IS_START;
            rowIndex.Cells[colName2].Value = ChannelMeta._Time._Trigger._IsStart.ToString(CultureInfo.InvariantCulture);

            // トリガ有無
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_TRIGGER_IS_STOP;
            rowIndex.Cells[colName2].Value = ChannelMeta._Time._Trigger._IsStop.ToString(CultureInfo.InvariantCulture);

            // トリガ開始
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_TRIGGER_START;
            rowIndex.Cells[colName2].Value = ChannelMeta._Time._Trigger._Start.ToString(CultureInfo.InvariantCulture);

            // トリガ終了
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_TRIGGER_STOP;
            rowIndex.Cells[colName2].Value = ChannelMeta._Time._Trigger._Stop.ToString(CultureInfo.InvariantCulture);

            // 単位
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_VALUES_UNIT;
            rowIndex.Cells[colName2].Value = ChannelMeta._Value._Unit;

            // 単位補助
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_VALUES_UNIT_PREFIX;
            rowIndex.Cells[colName2].Value = ChannelMeta._Value._UnitPrefix;

            // 計測上限値
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_VALUES_UPPER;
            // After E5 formatting, any "E+00" in the text is removed and a leading plus sign is
            // trimmed. The rest of the text is whatever TimeSeriesFormatter.Default produced.
            rowIndex.Cells[colName2].Value = string.Format(TimeSeriesFormatter.Default, format5StrEW, ChannelMeta._Value._Upper).Replace("E+00", string.Empty).TrimStart('+');

            // 計測下限値
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_VALUES_LOWER;
            rowIndex.Cells[colName2].Value = string.Format(TimeSeriesFormatter.Default, format5StrEW, ChannelMeta._Value._Lower).Replace("E+00", string.Empty).TrimStart('+');

            // 分解能
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_VALUES_RESOLUTION;
            // Resolution is shown with plain invariant ToString, not in the E5 form used for the
            // neighbouring numeric rows.
            rowIndex.Cells[colName2].Value = ChannelMeta._Value._Resolution.ToString(CultureInfo.InvariantCulture);

            // 統計情報（最大値小計インデックス）
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_STATISTIC_MAX_INDEX;
            rowIndex.Cells[colName2].Value = ChannelMeta._Value._Statistic._MaxIndex.ToString(CultureInfo.InvariantCulture);

            // 統計情報（最大値小計値）
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_STATISTIC_MAX;

            // 通信データ特別値
            if (ImportConstant.TypeSpecialValueStrDict[ImportConstant.TypeDouble].ContainsKey(ChannelMeta._Value._Statistic._Max.ToString("G", CultureInfo.InvariantCulture)))
            {
                rowIndex.Cells[colName2].Value = $@"{ImportConstant.TypeSpecialValueStrDict[ImportConstant.TypeDouble][ChannelMeta._Value._Statistic._Max.ToString("G", CultureInfo.InvariantCulture)]}";
            }
            else if (ChannelMeta._Data._ValueType == "DOUBLE" && ChannelMeta._Value._Statistic._Max == double.MinValue)
            {
                // For DOUBLE data, a maximum still at double.MinValue is shown as NONE. The
                // minimum below does the same with double.MaxValue.
                rowIndex.Cells[colName2].Value = "NONE";
            }
            else
            {
                rowIndex.Cells[colName2].Value = string.Format(TimeSeriesFormatter.Default, format5StrEW, ChannelMeta._Value._Statistic._Max).Replace("E+00", string.Empty).TrimStart('+');
            }

            // 統計情報（最小値小計インデックス）
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_STATISTIC_MIN_INDEX;
            rowIndex.Cells[colName2].Value = ChannelMeta._Value._Statistic._MinIndex.ToString(CultureInfo.InvariantCulture);

            // 統計情報（最小値小計値）
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_STATISTIC_MIN;

            // 通信データ特別値
            if (ImportConstant.TypeSpecialValueStrDict[ImportConstant.TypeDouble].ContainsKey(ChannelMeta._Value._Statistic._Min.ToString("G", CultureInfo.InvariantCulture)))
            {
                rowIndex.Cells[colName2].Value = $@"{ImportConstant.TypeSpecialValueStrDict[ImportConstant.TypeDouble][ChannelMeta._Value._Statistic._Min.ToString("G", CultureInfo.InvariantCulture)]}";
            }
            else if (ChannelMeta._Data._ValueType == "DOUBLE" && ChannelMeta._Value._Statistic._Min == double.MaxValue)
            {
                // The same mirrored check for the minimum: only double.MaxValue with DOUBLE data
                // is shown as NONE.
                rowIndex.Cells[colName2].Value = "NONE";
            }
            else
            {
                rowIndex.Cells[colName2].Value = string.Format(TimeSeriesFormatter.Default, format5StrEW, ChannelMeta._Value._Statistic._Min).Replace("E+00", string.Empty).TrimStart('+');
            }

            // 統計情報（平均値小計値）
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_STATISTIC_AVG;

            // 通信データ特別値
            if (ImportConstant.TypeSpecialValueStrDict[ImportConstant.TypeDouble].ContainsKey(ChannelMeta._Value._Statistic._Avg.ToString("G", CultureInfo.InvariantCulture)))
            {
                rowIndex.Cells[colName2].Value = $@"{ImportConstant.TypeSpecialValueStrDict[ImportConstant.TypeDouble][ChannelMeta._Value._Statistic._Avg.ToString("G", CultureInfo.InvariantCulture)]}";
            }
            else
            {
                // The average has only the special-value lookup; there is no NONE case before it
                // falls back to E5 text.
                rowIndex.Cells[colName2].Value = string.Format(TimeSeriesFormatter.Default, format5StrEW, ChannelMeta._Value._Statistic._Avg).Replace("E+00", string.Empty).TrimStart('+');
            }

            // スケーリング有無
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_SCALING_IS_SCALING;
            rowIndex.Cells[colName2].Value = ChannelMeta._Value._Scaling._IsScaling.ToString(CultureInfo.InvariantCulture);

            // 換算係数
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_SCALING_RATE;
            rowIndex.Cells[colName2].Value = string.Format(TimeSeriesFormatter.Default, format5StrEW, ChannelMeta._Value._Scaling._Rate).Replace("E+00", string.Empty).TrimStart('+');

            // 換算オフセット
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_SCALING_OFFSET;
            rowIndex.Cells[colName2].Value = string.Format(TimeSeriesFormatter.Default, format5StrEW, ChannelMeta._Value._Scaling._Offset).Replace("E+00", string.Empty).TrimStart('+');

            // 換算後単位
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_VALUES_UNIT;
            rowIndex.Cells[colName2].Value = ChannelMeta._Value._Scaling._Unit;

            // データID
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_DATA_ID;
            rowIndex.Cells[colName2].Value = ChannelMeta._Data._Id;

            // データファイルディレクトリ
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_DATA_DIR;
            rowIndex.Cells[colName2].Value = ChannelMeta._Data._Dir;

            // データファイル名
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_DATA_POSITION;
            rowIndex.Cells[colName2].Value = ChannelMeta._Data._Position;

            // 計測データ個数
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_DATA_COUNT;
            // Count, type length and the aggregation values are stored as raw objects, and the
            // grid renders them with its own formatting.
            rowIndex.Cells[colName2].Value = ChannelMeta._Data._Count;

            // 計測データ型
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_DATA_VALUE_TYPE;
            rowIndex.Cells[colName2].Value = ChannelMeta._Data._ValueType;

            // 計測データ型サイズ
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_DATA_VALUE_LENGTH;
            rowIndex.Cells[colName2].Value = ChannelMeta._Data._ValueLength;

            // 間引き係数
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_DATA_AGGR_FACTOR;
            rowIndex.Cells[colName2].Value = ChannelMeta._Data._Aggr._Factor;

            // 間引き層数
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_DATA_AGGR_MAX_LEVEL;
            rowIndex.Cells[colName2].Value = ChannelMeta._Data._Aggr._MaxLevel;

            // 間引き層数ごとの情報(層数分ループ)
            for (int i = 0; i < ChannelMeta._Data._Aggr._MaxLevel; i++)
            {
                // 層番号
                rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
                // Each level i adds five rows whose labels come from format strings filled with i.
                // _List must therefore hold at least _MaxLevel entries; with _MaxLevel 0, no level
                // rows are added.
                rowIndex.Cells[colName1].Value = string.Format(Resources.TS_TXT_FORMAT_DATA_AGGR_LEVEL, i);
                rowIndex.Cells[colName2].Value = ChannelMeta._Data._Aggr._List[i]._Level;

                // 間引き算出量
                rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
                rowIndex.Cells[colName1].Value = string.Format(Resources.TS_TXT_FORMAT_DATA_AGGR_UNIT, i);
                rowIndex.Cells[colName2].Value = ChannelMeta._Data._Aggr._List[i]._Unit;

                // 間引きデータファイル名
                rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
                rowIndex.Cells[colName1].Value = string.Format(Resources.TS_TXT_FORMAT_DATA_AGGR_POSITION, i);
                rowIndex.Cells[colName2].Value = ChannelMeta._Data._Aggr._List[i]._Position;

                // 間引きデータ個数
                rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
                rowIndex.Cells[colName1].Value = string.Format(Resources.TS_TXT_FORMAT_DATA_AGGR_ELEMENT_COUNT, i);
                rowIndex.Cells[colName2].Value = ChannelMeta._Data._Aggr._List[i]._ElementCount;

                // 間引きデータ型サイズ
                rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
                rowIndex.Cells[colName1].Value = string.Format(Resources.TS_TXT_FORMAT_DATA_AGGR_ELEMENT_LENGTH, i);
                rowIndex.Cells[colName2].Value = ChannelMeta._Data._Aggr._List[i]._ElementLength;
            }

            // 特殊値
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_SPECIAL_VALUES;

            // 対となる文字(無限や非数など)列をリスト化
            if (ChannelMeta._Measurement != null)
            {
                // Each pair becomes "key: value" using the invariant culture, and the pairs are
                // joined with a bare comma. When _Measurement is null, the value cell stays empty.
                var list = ChannelMeta._Measurement.Select(kvp => kvp.Key.ToString(CultureInfo.InvariantCulture) + ": " + kvp.Value.ToString(CultureInfo.InvariantCulture));
                rowIndex.Cells[colName2].Value = string.Join(",", list);
            }

            // コメント
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_COMMENT;
            rowIndex.Cells[colName2].Value = ChannelMeta._Comment;

            // ファイルバージョン
            rowIndex = dgvDetailInfo.Rows[dgvDetailInfo.Rows.Add(1)];
            rowIndex.Cells[colName1].Value = Resources.TS_TXT_COMMON_FILE_VERSION;
            rowIndex.Cells[colName2].Value = ChannelMeta._FileVersion;

            // Sizing happens after all rows exist, so the name column fits the longest item name
            // and the value column the longest value (Mono scrolls a grid a whole column at a time).
            dgvDetailInfo.Columns[0].AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            dgvDetailInfo.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;

            // 印字単位
            tbxUnit.TextChanged += this.Unit_TextChanged;

            // 補助単位
            cbxAuxUnit.SelectedIndexChanged += this.AuxUnit_SelectedIndexChanged;

            // 最小測定単位
            nbxResolution.ValueChanged -= this.NbxResolution_ValueChanged;
            // Removing the handler before adding it leaves exactly one subscription on this
            // control even if Load runs more than once.
            nbxResolution.ValueChanged += this.NbxResolution_ValueChanged;

            // 表示桁数
            nbxDigit.ValueChanged -= this.NbxDigit_ValueChanged;
            nbxDigit.ValueChanged += this.NbxDigit_ValueChanged;

            // 指数表示
            radIndex.Click += this.EffectiveDigits_Click;

            // 有効桁数
            radEffectiveDigits.Click += this.EffectiveDigits_Click;

            // 演算式チェックボタン
            btnCheckFormula.Click += this.BtnCheckFormula_Click;

            // The first preview is built after every handler is attached and every starting value
            // is in place.
            this.UpdatePreview();

            // 保存コマンド事前の場合
            if (CommandArg.GetInstance().CommandMode == CommandMode.APPEND_FORWARD)
            {
                // 印字単位のみ非活性化する
                lblUnit.Enabled = false;
                // In APPEND_FORWARD mode only the unit box and its label are disabled. The tooltip
                // is set through CustomToolTipShownOnDisabled because the box is disabled.
                tbxUnit.Enabled = false;
                toolTipShownOnDisabled1.SetToolTip(tbxUnit, Resources.TS_DESC_TOOLTIP_LOGGING_DISABLED_CONTROL);
            }
        }

        /// <summary>
        /// 印字単位イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Unit_TextChanged(object sender, EventArgs e)
        {
            // Keeps the unit label beside the resolution box in step with the typed unit, then
            // refreshes the preview.
            lblResolutionUnit.Text = tbxUnit.Text;
            this.UpdatePreview();
        }

        /// <summary>
        /// 補助単位イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void AuxUnit_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.UpdatePreview();
        }

        /// <summary>
        /// 最小測定単位イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void NbxResolution_ValueChanged(object sender, System.EventArgs e)
        {
            // Writes the backing field directly. Going through Resolution would assign the control
            // again from inside its own ValueChanged handler.
            mResolution = (int)nbxResolution.Value;
            this.UpdatePreview();
        }

        /// <summary>
        /// 表示桁数変更イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void NbxDigit_ValueChanged(object sender, System.EventArgs e)
        {
            // The decimal places are also written to the field directly, for the same reason as
            // the resolution.
            mDecimalPointNumber = (int)nbxDigit.Value;
            this.UpdatePreview();
        }

        /// <summary>
        /// デジットモード(有効桁数/小数点以下桁数)クリックイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void EffectiveDigits_Click(object sender, EventArgs e)
        {
            // Both radio buttons share this handler. When Click fires, the clicked button is
            // already checked, so DigitMode reports the new mode.
            if (this.DigitMode == 0)
            {
                this.UpdateDigitControlEnability(this.DigitMode);
                // Reassigning the stored value pushes the backing field into the now enabled box,
                // and for the resolution it applies the clamp again.
                this.Resolution = mResolution;
            }
            else
            {
                this.UpdateDigitControlEnability(this.DigitMode);
                // In the other mode, the decimal places field is written back into nbxDigit the
                // same way.
                this.DecimalPlaceNumber = mDecimalPointNumber;
            }

            this.UpdatePreview();
        }

        /// <summary>
        /// ボタンOKイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnOK_Click(object sender, EventArgs e)
        {
            // With APPEND_FORWARD, no data and an empty unit, all five settings are first reloaded
            // from ChannelMeta._Value. The values written below are then the channel's current
            // ones, not the dialog's edits.
            if (CommandArg.GetInstance().CommandMode == CommandMode.APPEND_FORWARD && mDataCount == 0 && Unit == string.Empty)
            {
                this.Unit = ChannelMeta._Value._Unit;
                this.AuxUnit = ChannelMeta._Value._UnitPrefix;
                this.DigitMode = ChannelMeta._Value._DisplayType;
                this.Resolution = ChannelMeta._Value._Resolution;
                this.DecimalPlaceNumber = ChannelMeta._Value._DecimalPlaceNumber;
            }

            // Index 0 stores an empty prefix whatever its item text is; any other index stores the
            // shown text. This matches the AuxUnit getter.
            if (cbxAuxUnit.SelectedIndex == 0)
            {
                ChannelMeta._Value._UnitPrefix = string.Empty;

                if (ChannelMeta._Value._UnitPrefix != mAuxUnitOld)
                {
                    // IsNeedInitY is only ever set to true in this handler, never cleared, so any
                    // single difference is enough to leave it true.
                    IsNeedInitY = true;
                }
            }
            else
            {
                ChannelMeta._Value._UnitPrefix = this.cbxAuxUnit.Text;

                if (ChannelMeta._Value._UnitPrefix != mAuxUnitOld)
                {
                    IsNeedInitY = true;
                }
            }

            // DigitMode is always 0 or 1 here, whatever code _DisplayType held before.
            ChannelMeta._Value._DisplayType = DigitMode;

            if (ChannelMeta._Value._DisplayType != mDigitModeOld)
            {
                IsNeedInitY = true;
            }

            // In effective-digit mode, both the resolution and the decimal places are written. In
            // the other mode only the decimal places are written, so _Resolution keeps its
            // previous value.
            if (this.DigitMode == 0)
            {
                ChannelMeta._Value._Resolution = Resolution;

                if (ChannelMeta._Value._Resolution != mResolutionOld)
                {
                    IsNeedInitY = true;
                }

                ChannelMeta._Value._DecimalPlaceNumber = DecimalPlaceNumber;

                if (ChannelMeta._Value._DecimalPlaceNumber != mDecimalPlaceNumberOld)
                {
                    IsNeedInitY = true;
                }
            }
            else
            {
                ChannelMeta._Value._DecimalPlaceNumber = DecimalPlaceNumber;

                if (ChannelMeta._Value._DecimalPlaceNumber != mDecimalPlaceNumberOld)
                {
                    IsNeedInitY = true;
                }
            }

            // The unit is taken from the text box. The form closes after this handler returns
            // because btnOK carries DialogResult.OK.
            ChannelMeta._Value._Unit = tbxUnit.Text;

            if (ChannelMeta._Value._Unit != mUnitOld)
            {
                IsNeedInitY = true;
            }
        }

        /// <summary>
        /// デジットモードによって、非関連項目を非活性化
        /// </summary>
        /// <param name="digitMode"></param>
        private void UpdateDigitControlEnability(int digitMode)
        {
            // Mode 0 enables the resolution controls and disables the decimal places; every other
            // mode does the reverse. The unit label beside the resolution is hidden rather than
            // disabled.
            if (digitMode == 0)
            {
                nbxResolution.Enabled = true;
                lblMinimumMeasurementUnit.Enabled = true;
                lblResolutionPrefix.Enabled = true;
                lblResolutionUnit.Visible = true;

                nbxDigit.Enabled = false;
                lblDigit.Enabled = false;
            }
            else
            {
                nbxResolution.Enabled = false;
                lblMinimumMeasurementUnit.Enabled = false;
                lblResolutionPrefix.Enabled = false;
                lblResolutionUnit.Visible = false;

                nbxDigit.Enabled = true;
                lblDigit.Enabled = true;
            }
        }

        /// <summary>
        /// 演算式チェックボタン押下イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnCheckFormula_Click(object sender, EventArgs e)
        {
            // mCalcChannels was filled by IsCalcChannel during InitializeControl. The dialog is
            // modal and its result is not used.
            FormCalcFormulaView dialog = new FormCalcFormulaView(this.mCalcChannels);
            dialog.ShowDialog();
        }

        /// <summary>
        /// 演算チャンネルかどうか判定する
        /// </summary>
        /// <param name="meta"></param>
        /// <param name="calcChannels"></param>
        /// <returns></returns>
        private bool IsCalcChannel(ChannelMetaData meta, out List<ChannelCalcInfo> calcChannels)
        {
            bool ret = false;
            calcChannels = new List<ChannelCalcInfo>();
            // If any link in the chain is missing, or _IsCalc is false, the method returns false
            // with an empty, non-null list.
            if (meta == null || meta._Value == null || meta._Value._Calc == null || !meta._Value._Calc._IsCalc)
            {
                return ret;
            }

            ret = true;

            // Referenced channels are resolved against the shared WaveViewerModel. If the model or
            // its structure is missing, the list is empty and no used channels are found.
            List<ChannelMetaData> metas = WaveViewerModel.GetInstance()?.ChannelStructure?.ChannelMetaData ?? new List<ChannelMetaData>();
            string model = meta._Instrument?._Model ?? string.Empty;
            string serial = meta._Instrument?._Serial ?? string.Empty;
            string idNameValue = meta._IdName ?? string.Empty;
            string name = meta._Name ?? string.Empty;
            // The prefix and unit are joined with no separator, so "m" and "V" give "mV". A null
            // part counts as empty.
            string unit = string.Format("{0}{1}", meta._Value._UnitPrefix ?? string.Empty, meta._Value._Unit ?? string.Empty);
            string formula = meta._Value._Calc._Formula ?? string.Empty;
            double alarmHiValue = meta._Value._AlarmHiValue;
            double alarmLoValue = meta._Value._AlarmLoValue;
            var calcedChannels = new List<ChannelCalcUsedInfo>();

            List<ChannelMeta.Value.Calc.InterChannel> calcIntercals = meta._Value._Calc._Channels ?? new List<ChannelMeta.Value.Calc.InterChannel>();
            foreach (var intercal in calcIntercals)
            {
                string uuid = intercal._Id ?? string.Empty;
                string alias = intercal._Alias ?? string.Empty;
                // Each referenced channel is looked up by _Id, and the first match is used. Ids
                // with no match are skipped, so calcedChannels can be shorter than _Channels.
                ChannelMetaData use = metas.FirstOrDefault(c => c._Id == uuid);

                if (use != null)
                {
                    ChannelInfo channelInfo = new ChannelInfo(use._Instrument?._Model ?? string.Empty, use._Instrument?._Serial ?? string.Empty, use._IdName ?? string.Empty, use._Name ?? string.Empty, true);
                    var channel = new ChannelCalcUsedInfo(channelInfo, alias);
                    calcedChannels.Add(channel);
                }
            }

            // For a calculated channel, the output list always holds exactly one ChannelCalcInfo,
            // which carries the resolved channels, the formula and both alarm values.
            var calcChannel = new ChannelCalcInfo(model, serial, idNameValue, name, true, calcedChannels, unit, formula, alarmHiValue, alarmLoValue);
            calcChannels.Add(calcChannel);

            return ret;
        }
    }
}
