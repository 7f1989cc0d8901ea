/*
 * Shows a read-only, two-grid view of calculation channels. The upper grid lists each channel's
 * name, formula, unit and alarm limits, and the lower grid lists the channels used by whichever
 * upper row is selected. The list-taking constructor copies the given channels into CalcChannels
 * and wraps it and CalcUsedChannels in BindingSources. It then builds the grid columns against
 * those sources, hooks the events and sizes the top row. Selecting an upper row refills the shared
 * CalcUsedChannels list in place and refreshes its binding, and cell formatting blanks alarm
 * values whose magnitude equals 3.4e+38.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    public partial class CalcFormulaViewOnlyPanel : System.Windows.Forms.UserControl
    {
        #region Fields

        /// <summary>
        /// 演算チャンネルリスト。
        /// </summary>
        public List<ChannelCalcInfo> CalcChannels { get; private set; } = new List<ChannelCalcInfo>();

        /// <summary>
        /// 使用チャンネルリスト。
        /// </summary>
        public List<ChannelCalcUsedInfo> CalcUsedChannels { get; private set; } = new List<ChannelCalcUsedInfo>();

        /// <summary>
        /// (演算)データバインディング構成要素。
        /// </summary>
        public BindingSource CalcChannelsBindingSource { get; private set; }

        /// <summary>
        /// (定義式用CH)データバインディング構成要素。
        /// </summary>
        public BindingSource CalcUsedChannelsBindingSource { get; private set; }
        #endregion

        #region Properties

        /// <summary>
        /// モード「単」。
        /// CHがないもしくは一つ時はTrue。
        /// </summary>
        public bool IsModeSingle { get; private set; }

        /// <summary>
        /// 定義式用CHに警報値に設定されているCHがあり、「アラーム値」列を表示する必要がある場合はTrue.
        /// 演算CHに警報値に設定されているCHがあれば、Trueが設定されます。
        /// </summary>
        public bool IsAlarmColumnRequired { get; private set; }
        
        #endregion

        #region Method

        /// <summary>
        /// Builds only the designer layout: no data, columns or event handlers are set up, so both
        /// grids stay empty.
        /// </summary>
        public CalcFormulaViewOnlyPanel()
        {
            InitializeComponent();
        }

        /// <summary>
        /// 演算定義内容確認用コンストラクタ。
        /// </summary>
        /// <param name="calcChannels">引数は演算CH一覧（ChannelCalcInfo:Alias,Name,Formulaが設定されている前提）</param>
        public CalcFormulaViewOnlyPanel(List<ChannelCalcInfo> calcChannels)
        {
            // The steps run in a fixed order. InitializeData must come first because
            // InitializeControl binds the grids to the BindingSources it creates and reads
            // IsAlarmColumnRequired to hide the alarm columns. SubscribeEvent then sizes the top
            // row from the filled CalcChannels.
            InitializeComponent();

            if (this.DesignMode)
            {
                return;
            }

            this.InitializeData(calcChannels);
            this.InitializeControl();
            this.SubscribeEvent();
        }

        /// <summary>
        /// ダブルバッファリング
        /// </summary>
        /// <param name="control"></param>
        private static void EnableDoubleBuffering(Control control)
        {
            // DataGridView exposes DoubleBuffered only as a non-public member, so it is set
            // through reflection with SetProperty on the control's runtime type.
            control.GetType().InvokeMember(
                "DoubleBuffered",
                BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.SetProperty,
                null, control, new object[] { true });
        }

        /// <summary>
        /// 初期化(データ)。
        /// </summary>
        /// <param name="calcChannels">表示する演算CHを格納したリスト。</param>
        private void InitializeData(List<ChannelCalcInfo> calcChannels)
        {
            // A null list, an empty list and a one-item list all count as single mode; two or more
            // items set it false.
            if (calcChannels == null || calcChannels.Count <= 1)
            {
                this.IsModeSingle = true;
            }
            else
            {
                this.IsModeSingle = false;
            }

            //パラメータは上位から渡された場合はbindingListを経由しないので直接追加する。
            this.CalcChannels.Clear();
            // The list object itself is kept and only its contents are replaced, so the
            // BindingSource created below wraps the same instance that the other members fill. A
            // null argument leaves it empty.
            if (calcChannels != null)
            {
                // Copies the caller's item references into the panel's own list, so adding or
                // removing items in the caller's list later does not change which rows the grid
                // shows.
                this.CalcChannels.AddRange(calcChannels);
            }

            //パラメータ追加完了後に判定
            this.IsAlarmColumnRequired = this.IsAlarmColumnsRequired();

            // bindigList初期化
            this.CalcChannelsBindingSource = new BindingSource(this.CalcChannels, string.Empty);
            // The used-channel source starts over the empty list; DgvCalcChannels_SelectionChanged
            // fills it when an upper row is selected.
            this.CalcUsedChannelsBindingSource = new BindingSource(this.CalcUsedChannels, string.Empty);
        }

        /// <summary>
        /// 初期化(コントロール)。
        /// </summary>
        private void InitializeControl()
        {
            //(演算)
            this.InitializeCalcChannelsDataGridView();

            //(定義式用CH)
            this.InitializeUsedChannelsDataGridView();

            if (!this.DesignMode)
            {
                //フォントサイズセット
                GuiUtility.UpdateGuiUnitFont(this.dgvCalcChannels, this.dgvUsedChannels);
            }
        }

        /// <summary>
        /// イベント処理結び付け。
        /// </summary>
        private void SubscribeEvent()
        {
            // The Load handler rebinds the upper grid once the control loads, after the columns
            // added in InitializeCalcChannelsDataGridView are in place.
            this.Load += this.CalcFormulaViewOnlyPanel_Load;

            //一覧クリック(選択行変更)
            this.dgvCalcChannels.SelectionChanged += this.DgvCalcChannels_SelectionChanged;

            //チャンネル管理：フォーマットが設定されていないセルへの対応。
            this.dgvCalcChannels.CellFormatting += this.DgvCalcChannels_CellFormatting;

            // 親タブのサイズチューニング
            this.UpdateTopFrameHeight();
        }

        /// <summary>
        /// チャンネルリストビュー初期化。
        /// </summary>
        private void InitializeCalcChannelsDataGridView()
        {
            //***********************************************
            // データグリッドビュー基本設定 ここから
            //***********************************************

            // ダブルバッファリングにより再描画時のちらつきを抑止(フリッカーを抑制する）
            EnableDoubleBuffering(this.dgvCalcChannels);

            //自動生成オフ
            this.dgvCalcChannels.AutoGenerateColumns = false;

            //編集許可フラグ
            this.dgvCalcChannels.ReadOnly = true;

            //行追加許可
            this.dgvCalcChannels.AllowUserToAddRows = false;

            //行削除許可
            this.dgvCalcChannels.AllowUserToDeleteRows = false;

            //行サイズ変更許可
            this.dgvCalcChannels.AllowUserToResizeRows = false;

            //列移動許可
            this.dgvCalcChannels.AllowUserToOrderColumns = false;

            //複数選択カラムの選択可
            this.dgvCalcChannels.MultiSelect = false;

            //セル選択のタイプ
            this.dgvCalcChannels.SelectionMode = DataGridViewSelectionMode.FullRowSelect;

            //ヘッダー改行許可
            this.dgvCalcChannels.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False;

            //色帯設定
            this.dgvCalcChannels.BackgroundColor = System.Drawing.Color.White;
            // Selected rows get a pale blue background with normal text colour.
            // InitializeUsedChannelsDataGridView copies this grid's default cell colours, which is
            // why InitializeControl runs this method first.
            this.dgvCalcChannels.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(205, 213, 235);
            this.dgvCalcChannels.DefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.ControlText;

            //***********************************************
            // グリッドビューに表示するバインディングリストを設定
            //***********************************************
            this.dgvCalcChannels.RowHeadersVisible = true;
            // Binding before the columns exist works because AutoGenerateColumns is off; each
            // column below maps to a ChannelCalcInfo property through DataPropertyName.
            this.dgvCalcChannels.DataSource = this.CalcChannelsBindingSource;

            //***********************************************
            // カラムを設定
            //***********************************************
            var colName = new DataGridViewTextBoxColumn();
            colName.Name = "CalcName";
            colName.DataPropertyName = "Name";
            colName.HeaderText = Resources.Txt_GeneralName;
            colName.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            // Name and unit keep fixed widths (150 and 50), while the formula column uses Fill to
            // take whatever width remains.
            colName.Width = 150;
            colName.ReadOnly = true;

            var colCalcFormula = new DataGridViewTextBoxColumn();
            colCalcFormula.Name = "CalcFormula";
            colCalcFormula.DataPropertyName = "Formula";
            colCalcFormula.HeaderText = Resources.Txt_CalcFormula;
            colCalcFormula.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            colCalcFormula.ReadOnly = true;

            var colCalcUnit = new DataGridViewTextBoxColumn();
            colCalcUnit.Name = "CalcUnit";
            colCalcUnit.DataPropertyName = "CalcUnit";
            colCalcUnit.HeaderText = Resources.Txt_Unit;
            colCalcUnit.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            colCalcUnit.Width = 50;
            colCalcUnit.ReadOnly = true;

            var colAlarmLoValue = new DataGridViewTextBoxColumn();
            colAlarmLoValue.Name = "CalcAlarmLoValue";
            colAlarmLoValue.DataPropertyName = "AlarmLoValue";
            colAlarmLoValue.HeaderText = Resources.Txt_AlarmLowerValue;
            colAlarmLoValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            colAlarmLoValue.Width = 120;
            colAlarmLoValue.ReadOnly = true;
            // Both alarm columns are hidden together when no channel has either limit set. This is
            // decided once in InitializeData and is not re-evaluated if CalcChannels changes
            // later.
            if (!this.IsAlarmColumnRequired)
            {
                colAlarmLoValue.Visible = false; //演算CHに警報値が一つも設定されていない時は非表示。
            }

            var colAlarmHiValue = new DataGridViewTextBoxColumn();
            colAlarmHiValue.Name = "CalcAlarmHiValue";
            colAlarmHiValue.DataPropertyName = "AlarmHiValue";
            colAlarmHiValue.HeaderText = Resources.Txt_AlarmUpperValue;
            colAlarmHiValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            colAlarmHiValue.Width = 120;
            colAlarmHiValue.ReadOnly = true;
            if (!this.IsAlarmColumnRequired)
            {
                colAlarmHiValue.Visible = false; //演算CHに警報値が一つも設定されていない時は非表示。
            }

            //***********************************************
            // グリッドビューにカラムを追加
            //***********************************************
            this.dgvCalcChannels.Columns.Add(colName);
            this.dgvCalcChannels.Columns.Add(colCalcFormula);
            this.dgvCalcChannels.Columns.Add(colCalcUnit);
            this.dgvCalcChannels.Columns.Add(colAlarmLoValue);
            this.dgvCalcChannels.Columns.Add(colAlarmHiValue);

            // ResetBindings(false) makes the grid re-read the list values with the schema
            // unchanged, so rows are filled now that all five columns exist.
            this.CalcChannelsBindingSource.ResetBindings(false);
        }

        /// <summary>
        /// 定義式用リストビュー初期化。
        /// </summary>
        private void InitializeUsedChannelsDataGridView()
        {
            //***********************************************
            // データグリッドビュー基本設定 ここから
            //***********************************************

            // ダブルバッファリングにより再描画時のちらつきを抑止(フリッカーを抑制する）
            EnableDoubleBuffering(this.dgvUsedChannels);

            //自動生成オフ
            this.dgvUsedChannels.AutoGenerateColumns = false;

            //編集許可フラグ
            this.dgvUsedChannels.ReadOnly = true;

            //行追加許可
            this.dgvUsedChannels.AllowUserToAddRows = false;

            //行削除許可
            this.dgvUsedChannels.AllowUserToDeleteRows = false;

            //行サイズ変更許可
            this.dgvUsedChannels.AllowUserToResizeRows = false;

            //列移動許可
            this.dgvUsedChannels.AllowUserToOrderColumns = false;

            //複数選択カラムの選択可
            this.dgvUsedChannels.MultiSelect = false;

            //セル選択のタイプ
            this.dgvUsedChannels.SelectionMode = DataGridViewSelectionMode.FullRowSelect;

            //行ヘッダ	非表示
            this.dgvUsedChannels.RowHeadersVisible = false;

            //選択時セルの色	背景色	メインの一覧に合わせる。
            //選択時セルの色	文字	メインの一覧に合わせる。
            this.dgvUsedChannels.DefaultCellStyle.SelectionBackColor = this.dgvCalcChannels.DefaultCellStyle.BackColor;
            // Setting the selection colours to the upper grid's normal cell colours makes selected
            // rows look unselected, so only the upper grid shows a highlight.
            this.dgvUsedChannels.DefaultCellStyle.SelectionForeColor = this.dgvCalcChannels.DefaultCellStyle.ForeColor;

            //***********************************************
            // グリッドビューに表示するバインディングリストを設定
            //***********************************************
            this.dgvUsedChannels.DataSource = this.CalcUsedChannelsBindingSource;

            //***********************************************
            // カラムを設定
            //***********************************************
            var colAlias = new DataGridViewTextBoxColumn();
            colAlias.Name = "UsedAlias";
            colAlias.DataPropertyName = "Alias";
            // The alias column has no header text, and its cells use ControlLight both normally
            // and when selected, so it reads like a row-label column.
            colAlias.HeaderText = string.Empty;
            colAlias.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            colAlias.Width = 50;
            colAlias.ReadOnly = true;

            //列ヘッダー
            colAlias.DefaultCellStyle.BackColor = System.Drawing.SystemColors.ControlLight;
            colAlias.DefaultCellStyle.SelectionBackColor = System.Drawing.SystemColors.ControlLight;
            colAlias.DefaultCellStyle.SelectionForeColor = colAlias.DefaultCellStyle.ForeColor;

            // The model, serial and name columns bind to the Model, Serial and Name properties of
            // the ChannelCalcUsedInfo items; the name column fills the leftover width.
            var colModel = new DataGridViewTextBoxColumn();
            colModel.Name = "UsedModel";
            colModel.DataPropertyName = "Model";
            colModel.HeaderText = Resources.Txt_Model;
            colModel.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            colModel.Width = 120;
            colModel.ReadOnly = true;

            var colSerial = new DataGridViewTextBoxColumn();
            colSerial.Name = "UsedSerial";
            colSerial.DataPropertyName = "Serial";
            colSerial.HeaderText = Resources.Txt_Serial;
            colSerial.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            colSerial.Width = 120;
            colSerial.ReadOnly = true;

            var colName = new DataGridViewTextBoxColumn();
            colName.Name = "UsedName";
            colName.DataPropertyName = "Name";
            colName.HeaderText = Resources.Txt_ChannelDisplayName;
            colName.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            colName.ReadOnly = true;

            //***********************************************
            // グリッドビューにカラムを追加
            //***********************************************
            this.dgvUsedChannels.Columns.Add(colAlias);
            this.dgvUsedChannels.Columns.Add(colModel);
            this.dgvUsedChannels.Columns.Add(colSerial);
            this.dgvUsedChannels.Columns.Add(colName);
        }

        /// <summary>
        /// 現在のCH一覧に警報値が一つでも適用されているCHがあった場合はTrueを返します。
        /// 定義式に使用されている計測CHのみでなく、演算CH一覧内に設定されているセルの値も含まれます。
        /// </summary>
        /// <returns></returns>
        private bool IsAlarmColumnsRequired()
        {
            //CH一覧内に一つも警報値が設定されていない場合はfalseを返す。
            bool isValid = false;

            //パラメータCH一覧(演算CH一覧)
            if (this.CalcChannels == null || this.CalcChannels.Count == 0)
            {
                // With no channels there is nothing to show, so the alarm columns stay hidden.
                return isValid;
            }

            // Scans every channel without stopping at the first hit; any channel whose low or high
            // limit differs in magnitude from 3.4e+38 makes the result true. For example, limits
            // of -3.4e+38 and 3.4e+38 on every channel give false, but one channel with a high
            // limit of 80.0 gives true.
            foreach (ChannelCalcInfo info in this.CalcChannels)
            {
                double low = info.AlarmLoValue;
                double high = info.AlarmHiValue;

                // Math.Abs lets a single comparison treat both +3.4e+38 and -3.4e+38 as the
                // no-limit marker.
                bool isLowNoConfigured = CommonUtility.IsEquals(Math.Abs(low), 3.4e+38, true);
                bool isHighNoConfigured = CommonUtility.IsEquals(Math.Abs(high), 3.4e+38, true);

                if (!isLowNoConfigured)
                {
                    isValid = true;
                }

                if (!isHighNoConfigured)
                {
                    isValid = true;
                }
            }
            return isValid;
        }

        /// <summary>
        /// 演算CHのグリッドビューの高さに合わせて上段のサイズを調整します。
        /// 前提:  コントロールのdock設定が完了しており、Widthが確定している事。
        /// </summary>
        private void UpdateTopFrameHeight()
        {
            // With no channels, the absolute 150-pixel row height from the designer is left as it
            // is.
            if (this.CalcChannels == null ||
                this.CalcChannels.Count == 0)
            {
                return;
            }

            // 表示対象行数(最大16行)
            int visibleRowCount = Math.Min(this.CalcChannels.Count, 16);

            int totalHeight = this.dgvCalcChannels.ColumnHeadersHeight;
            int rowHeight = this.dgvCalcChannels.RowTemplate.Height;

            // Adds rowHeight once per visible row, which equals visibleRowCount * rowHeight; every
            // row is assumed to share the template height.
            for (int i = 0; i < visibleRowCount; i++)
            {
                totalHeight += rowHeight;
            }

            totalHeight += this.dgvCalcChannels.Margin.Top + this.dgvCalcChannels.Margin.Bottom;
            totalHeight += this.tlpFrame.Padding.Top + this.tlpFrame.Padding.Bottom;
            totalHeight += 10; // 微調整

            // For 20 channels with the designer's 21-pixel row template, visibleRowCount is 16, so
            // the height is ColumnHeadersHeight + 336 + grid margins + frame padding + 10.
            // RowStyles[0] is the Absolute row, so this value is used directly in pixels.
            this.tlpFrame.RowStyles[0].Height = totalHeight;
        }

        /// <summary>
        /// 画面ロードイベント。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CalcFormulaViewOnlyPanel_Load(object sender, System.EventArgs e)
        {
            // Rebinding on Load refreshes the upper grid from CalcChannels once the control has
            // loaded.
            this.CalcChannelsBindingSource.ResetBindings(false);
        }

        /// <summary>
        /// データグリッドビュー。選択行変更イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvCalcChannels_SelectionChanged(object sender, EventArgs e)
        {
            // Each guard returns early and leaves the lower grid showing its previous contents,
            // for example when the selection is cleared or the row is not bound to a
            // ChannelCalcInfo.
            var dgv = sender as System.Windows.Forms.DataGridView;
            if (dgv == null)
            {
                return;
            }
            if (dgv.SelectedRows == null || dgv.SelectedRows.Count == 0)
            {
                return;
            }

            var selectedRow = dgv.SelectedRows[0];
            if (selectedRow == null)
            {
                return;
            }

            var selectedCalcChannel = selectedRow.DataBoundItem as ChannelCalcInfo;
            if (selectedCalcChannel == null)
            {
                return;
            }
            // The shared list is cleared and refilled in place rather than replaced, because
            // CalcUsedChannelsBindingSource wraps this exact instance; ResetBindings then redraws
            // the lower grid from it.
            this.CalcUsedChannels.Clear();
            this.CalcUsedChannels.AddRange(selectedCalcChannel.CalcUsedChannels);
            this.CalcUsedChannelsBindingSource.ResetBindings(false);
        }

        /// <summary>
        /// データグリッドビュー(演算CH)フォーマット設定イベント。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvCalcChannels_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            int rowIndex = e.RowIndex;
            int columnIndex = e.ColumnIndex;

            // Header cells arrive with an index of -1 and are left to default formatting.
            if (rowIndex < 0 || columnIndex < 0)
            {
                return;
            }

            var grabbed = sender as System.Windows.Forms.DataGridView;
            if (grabbed == null || grabbed.Columns.Count <= columnIndex)
            {
                return;
            }

            //フォーマット設定対象の列(アラーム上下値)
            if (grabbed.Columns[columnIndex].DataPropertyName == "AlarmLoValue" ||
                grabbed.Columns[columnIndex].DataPropertyName == "AlarmHiValue")
            {
                // Columns are matched by DataPropertyName rather than by name or position, and the
                // value is cast straight to double, so both bound alarm properties must be
                // doubles. A magnitude of 3.4e+38 becomes an empty cell, with FormattingApplied
                // stopping further formatting; any other value, such as 12.5, gets the grid's
                // default formatting.
                var edited = (double)e.Value;
                if (CommonUtility.IsEquals(Math.Abs(edited), 3.4e+38, true) == true)
                {
                    e.Value = string.Empty;
                    e.FormattingApplied = true;
                }
            }
        }

        #endregion
    }
}
