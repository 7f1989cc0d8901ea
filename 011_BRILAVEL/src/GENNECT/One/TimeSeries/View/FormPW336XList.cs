/*
 * Shows one measurement of the shared PW336X harmonics data as a table. Column 0 holds the
 * harmonic order, and every other column is one quantity (Psum, P, U, I), channel and measured
 * item (level, percent, phase). A controller drives the form through Execute, which sets the order
 * range, reapplies the checkbox states that the wiring allows and rebuilds the table for a new
 * data index or font. MakeCellHeaders creates the columns and merged header cells, and
 * UpdateDataValues fills mDataValues and mTHDValues with formatted strings in the same channel and
 * item order, so column c reads list c-1. The grid runs in virtual mode and gets every cell
 * through DgvList_CellValueNeeded, which maps a row to an order from the ALL/ODD/EVEN choice and
 * the THD row position. CSV export and screenshots read back what the grid shows.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Grid;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.PW336XBarVectListCommon;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.PW336XManager;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.PW336XReader;

#pragma warning disable 108

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// FormPW336XList
    /// </summary>
    public class FormPW336XList : DockContent, ICommand
    {
        /// <summary>
        /// View -> Controller
        /// </summary>
        private HarmonicsGraphController mController;

        /// <summary>
        /// THD設定
        /// </summary>
        private PW336XReader.THDMODE ThdMode;

        /// <summary>
        /// データインデックス
        /// </summary>
        public int DataIndex { get; set; }

        /// <summary>
        /// PW336Xタイプ
        /// </summary>
        private PW336XManager.PW336XType PW336XType;

        /// <summary>
        /// 表示設定による測定値表示内容を保持するデータテーブル
        /// </summary>
        private List<List<string>> mDataValues = new List<List<string>>();
        /// <summary>
        /// THD-FとTHD-Rのどちらか
        /// </summary>
        private List<string> mTHDValues = new List<string>();

        /// <summary>
        /// CSVの区切り文字
        /// </summary>
        private char CSV_SPLIT = ',';

        /// <summary>
        /// CSVのTHD-F/R行での小数点桁数
        /// </summary>
        private int DigitNum = 2;

        /// <summary>
        /// 使用中のフォント
        /// </summary>
        private Font SelectFont;

        /// <summary>
        /// 項目
        /// </summary>
        enum DegreeMode
        {
            /// <summary>
            /// All
            /// </summary>
            ALL,
            /// <summary>
            /// Odd
            /// </summary>
            ODD,
            /// <summary>
            /// Even
            /// </summary>
            EVEN
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="FormPW336XList"/> class.
        /// Construct FormPW336XList
        /// </summary>
        public FormPW336XList(HarmonicsGraphController controller)
        {
            // Stored before anything else, because Load, MakeChannel, UpdateDataValues and the
            // Refresh path all get fonts and units through mController.View.
            mController = controller;

            // InitializeComponent wires only the Load event; every other handler is attached in
            // FormPW336XList_Load after the controls have their initial values.
            InitializeComponent();
        }

        /// <summary>
        /// Execute this object.
        /// </summary>
        /// <param name="parameter">
        /// The parameter.
        ///  DataChange : (NULL,int)
        ///  DataIndex  : (int  , NULL)
        ///  Refresh    : (NULL , NULL)
        /// </param>
        /// <param name="completion">
        /// The completion.
        /// </param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // A data change reads the shared harmonics object, limits and fills the order count,
            // then reapplies channel availability. The caller must also pass a "PW336XType" entry
            // here, or the dictionary lookup below throws.
            if (parameter.ContainsKey("DataChange"))
            {
                PW336XHarmonics harmonics = PW336XManager.GetInstance().HarmonicsData;

                // ThdMode decides whether DgvList_CellValueNeeded labels the THD row THD-F or
                // THD-R.
                ThdMode = harmonics.THDMode;

                // Maximum is set before Value so the new Value is inside the range. Once Load has
                // wired ValueChanged, this assignment also runs NumDisplayNum_ValueChanged.
                numDisplayNum.Maximum = harmonics.DegreeCount;
                numDisplayNum.Value = harmonics.DegreeCount;
                // Uses the ALL formula; SelectDegree at the end of this branch corrects the count
                // for ODD or EVEN. Example: 40 orders with a THD row gives 41 rows.
                dgvList.RowCount = (int)numDisplayNum.Value + (cmbTHD.SelectedIndex == 0 ? 0 : 1);

                // Must be set before EnableItems below, which turns the power checkboxes off for
                // PW3365.
                PW336XType = (PW336XManager.PW336XType)parameter["PW336XType"];

                // Average-only data forces the first (AVG) entry and locks the combo. A combo that
                // was locked earlier is unlocked once the data has more than averages, and it
                // keeps its current selection.
                if (cmbData.Enabled)
                {
                    if (harmonics.IsAverageOnly)
                    {
                        // If this changes the selection, CmbData_SelectedIndexChanged rebuilds the
                        // value lists for AVG.
                        cmbData.SelectedIndex = 0;
                        cmbData.Enabled = false;
                    }
                }
                else
                {
                    if (!harmonics.IsAverageOnly)
                    {
                        // Re-enabling does not change the selection, so the table stays on AVG
                        // until the user picks another entry.
                        cmbData.Enabled = true;
                    }
                }

                // 配線チェックから測定チェック選択の制御
                this.EnableItems();

                // ALL,ODD,EVEN選択する
                SelectDegree();
            }

            // Headers and value lists are both rebuilt, so the column set and the cached strings
            // come from the same checkbox state and the same data index.
            if (parameter.ContainsKey("DataIndex"))
            {
                // Must be a boxed int. It selects which stored measurement the average, maximum
                // and minimum getters read and which time stamp OutputCSV writes.
                DataIndex = (int)parameter["DataIndex"];

                // セルヘッダを再作成する
                MakeCellHeaders();
                // 画面更新
                UpdateDataValues();
            }

            // Refresh picks up a changed list font size and redraws the table with the current
            // data index.
            if (parameter.ContainsKey("Refresh"))
            {

                // The font is replaced only when the configured size gives a different font, so an
                // unchanged setting keeps the current header height.
                if (!dgvList.Font.Equals(mController.View.GetFont(mController.View.BarVectListOther.TextHarmonicsListSize)))
                {
                    this.SetDataGridViewFont(mController.View.GetFont(mController.View.BarVectListOther.TextHarmonicsListSize));
                }

                // セルヘッダを再作成する
                MakeCellHeaders();
                // 画面更新
                UpdateDataValues();
            }
        }

        /// <summary>
        /// Applies one font to the cells and both header styles, then sizes the header block so
        /// that each of the ColumnHeaderRowCount rows is 1.5 font heights, truncated. Example: font
        /// height 13 with 3 header rows gives (int)19.5 = 19, times 3 = 57 pixels.
        /// </summary>
        private void SetDataGridViewFont(Font font)
        {
            dgvList.DefaultCellStyle.Font = font;
            dgvList.ColumnHeadersDefaultCellStyle.Font = font;
            dgvList.RowHeadersDefaultCellStyle.Font = font;

            //高さ調整
            dgvList.ColumnHeadersHeight = (int)(font.Height * 1.5) * this.dgvList.ColumnHeaderRowCount;
        }

        /// <summary>
        /// チャンネル選択できる
        /// </summary>
        private void EnableItems()
        {
            // Availability comes from WiringChannels: a quantity is available when any of its
            // three channels is wired, and a channel is available when any of its V, A or W
            // entries is wired.
            PW336XHarmonics harmonics = PW336XManager.GetInstance().HarmonicsData;

            bool isVEnable = Array.FindIndex(harmonics.WiringChannels, s => s == Channel.CH1_V || s == Channel.CH2_V || s == Channel.CH3_V) >= 0;
            bool isAEnable = Array.FindIndex(harmonics.WiringChannels, s => s == Channel.CH1_A || s == Channel.CH2_A || s == Channel.CH3_A) >= 0;
            bool isWEnable = Array.FindIndex(harmonics.WiringChannels, s => s == Channel.CH1_W || s == Channel.CH2_W || s == Channel.CH3_W) >= 0;
            // Psum is available only when W_SUM itself is among the wired channels.
            bool isWsumEnable = Array.FindIndex(harmonics.WiringChannels, s => s == Channel.W_SUM) >= 0;

            // 有効無効の制御を行う
            chkU.Enabled = isVEnable;
            // Checked follows Enabled, so after a data change every available item is shown and
            // every unavailable one is cleared. Each change of Checked raises Chk_CheckedChanged
            // once Load has wired it, so the table is rebuilt several times here.
            chkU.Checked = isVEnable;
            chkI.Enabled = isAEnable;
            chkI.Checked = isAEnable;

            // For PW3365 both power items stay off whatever the wiring says.
            if (PW336XType == PW336XManager.PW336XType.PW3365)
            {
                chkP.Enabled = false;
                chkP.Checked = false;
                chkPsum.Enabled = false;
                chkPsum.Checked = false;
            }
            else
            {
                chkP.Enabled = isWEnable;
                chkP.Checked = isWEnable;
                chkPsum.Enabled = isWsumEnable;
                chkPsum.Checked = isWsumEnable;
            }

            // The channel checkboxes do not look at W_SUM; Psum depends only on isWsumEnable
            // above.
            bool isCh1Enable = Array.FindIndex(harmonics.WiringChannels, s => s == Channel.CH1_V || s == Channel.CH1_A || s == Channel.CH1_W) >= 0;
            bool isCh2Enable = Array.FindIndex(harmonics.WiringChannels, s => s == Channel.CH2_V || s == Channel.CH2_A || s == Channel.CH2_W) >= 0;
            bool isCh3Enable = Array.FindIndex(harmonics.WiringChannels, s => s == Channel.CH3_V || s == Channel.CH3_A || s == Channel.CH3_W) >= 0;

            chkCH1.Enabled = isCh1Enable;
            chkCH1.Checked = isCh1Enable;

            chkCH2.Enabled = isCh2Enable;
            chkCH2.Checked = isCh2Enable;

            chkCH3.Enabled = isCh3Enable;
            chkCH3.Checked = isCh3Enable;
        }


        /// <summary>
        /// Call the FormPW336XList_Load event.
        /// </summary>
        private void FormPW336XList_Load(object sender, EventArgs e)
        {
            // 全てチェックする
            chkCH1.Checked = true;
            // Every option is checked before the CheckedChanged handlers are attached below, so
            // these assignments rebuild nothing.
            chkCH2.Checked = true;
            chkCH3.Checked = true;
            chkU.Checked = true;
            chkI.Checked = true;
            chkP.Checked = true;
            chkPsum.Checked = true;
            chkLevel.Checked = true;
            chkPercent.Checked = true;
            chkPhase.Checked = true;

            // 初期化
            numDisplayNum.Value = 1;
            // The index is cast to DegreeMode, so the combo items must stay in ALL, ODD, EVEN
            // order.
            cmbDegree.SelectedIndex = (int)DegreeMode.ALL;
            cmbTHD.SelectedIndex = 0;
            // cmbData items are not replaced later, so this selection lasts. Its index is cast to
            // DataMode in UpdateDataValues and picks the AVG/MAX/MIN label in OutputCSV.
            cmbData.SelectedIndex = 0;

            // 列ヘッダの作成
            dgvList.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;  // 中央揃え

            // 先頭行は次数ヘッダ専用です。
            dgvList.Columns.Clear();
            // Clearing removes the designer column. Column 0 becomes the order column, and
            // MakeCellHeaders deletes only the columns after it.
            dgvList.Columns.Add("Item0", string.Empty);
            dgvList.Columns[dgvList.Columns.Count - 1].SortMode = DataGridViewColumnSortMode.NotSortable;
            dgvList.Columns[dgvList.Columns.Count - 1].Width = 50;
            // The order column is 50 pixels wide and right-aligned, like the value columns
            // MakeChannel adds.
            dgvList.Columns[dgvList.Columns.Count - 1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

            // 先頭行は次数ヘッダ専用です。
            // ヘッダー設定
            dgvList.MultipleHeaderCells.Clear();
            // This merged cell spans every header row over column 0 and is entry 0 of
            // MultipleHeaderCells. MakeCellHeaders keeps entry 0 and removes the rest, and
            // OutputCSV writes its text as the first field of the top header line.
            MultipleHeaderCell mc = new MultipleHeaderCell();
            mc.Column = 0;
            mc.ColumnSpan = 1;
            mc.Row = 0;
            mc.RowSpan = dgvList.ColumnHeaderRowCount;
            mc.TextAlign = DataGridViewContentAlignment.MiddleCenter;
            mc.Text = Properties.Resources.TS_TXT_LABEL_DEGREE;
            dgvList.MultipleHeaderCells.Add(mc);

            // チェックの制御
            chkCH1.CheckedChanged += new System.EventHandler(this.Chk_CheckedChanged);
            // From here on, any change to a channel, quantity or measured-item checkbox rebuilds
            // both the headers and the values. The CellValueNeeded handler wired below is the only
            // source of cell text, because the grid is in virtual mode.
            chkCH2.CheckedChanged += new System.EventHandler(this.Chk_CheckedChanged);
            chkCH3.CheckedChanged += new System.EventHandler(this.Chk_CheckedChanged);
            chkU.CheckedChanged += new System.EventHandler(this.Chk_CheckedChanged);
            chkI.CheckedChanged += new System.EventHandler(this.Chk_CheckedChanged);
            chkP.CheckedChanged += new System.EventHandler(this.Chk_CheckedChanged);
            chkPsum.CheckedChanged += new System.EventHandler(this.Chk_CheckedChanged);
            chkLevel.CheckedChanged += new System.EventHandler(this.Chk_CheckedChanged);
            chkPercent.CheckedChanged += new System.EventHandler(this.Chk_CheckedChanged);
            chkPhase.CheckedChanged += new System.EventHandler(this.Chk_CheckedChanged);

            // セルデータ取得イベントの制御
            dgvList.CellValueNeeded += new System.Windows.Forms.DataGridViewCellValueEventHandler(this.DgvList_CellValueNeeded);

            // 項目ごとにイベント処理する

            numDisplayNum.ValueChanged += new System.EventHandler(this.NumDisplayNum_ValueChanged);
            // The display count, THD and order-mode controls only change the row count and
            // repaint. The data combo also rebuilds the value lists because it switches between
            // AVG, MAX and MIN.
            cmbTHD.SelectedIndexChanged += new System.EventHandler(this.CmbTHD_SelectedIndexChanged);
            cmbDegree.SelectedIndexChanged += new System.EventHandler(this.CmbDegree_SelectedIndexChanged);
            btnCSVOutput.Click += new System.EventHandler(this.BtnCSVOutput_Click);
            btnScreenShot.Click += new System.EventHandler(this.BtnScreenShot_Click);
            cmbData.SelectedIndexChanged += new System.EventHandler(this.CmbData_SelectedIndexChanged);

            //Tabの名称
            Text = Resources.TS_TXT_HARMLIST_TABNAME;
            //左設定パネル
            this.groupBox1.Text = Resources.TS_TXT_HARMLIST_GROUP_SETTING;
            //チャンネル
            this.groupBox2.Text = Resources.TS_TXT_HARMLIST_GROUP_CH;
            //表示項目
            this.groupBox3.Text = Resources.TS_TXT_HARMLIST_GROUP_ITEM;
            //測定値
            this.groupBox4.Text = Resources.TS_TXT_HARMLIST_GROUP_MEASVALUE;
            //% of Fnd
            this.chkPercent.Text = Resources.TS_TXT_MEASURED_VALUE_PERCENT;
            //表示数
            label2.Text = Resources.TS_TXT_HARMLIST_DISPNUM;
            //次数設定
            label5.Text = Resources.TS_TXT_HARMLIST_ORDER_SETTING;
            //THD
            label4.Text = Resources.TS_TXT_HARMLIST_THD;
            //スクショの取得
            btnScreenShot.Text = Resources.TS_TXT_HARMLIST_BTN_SCREENSHOT;
            //CSV出力
            btnCSVOutput.Text = Resources.TS_TXT_HARMLIST_BTN_CSV;
            //次数設定の選択項目
            cmbDegree.Items.Clear();
            // Localized texts replace the designer items. Clearing the items resets the selection,
            // which is why it is set again below.
            cmbDegree.Items.AddRange(
                new object[]
                { Resources.TS_TXT_HARMLIST_ORDER_SETTING_COMBO_ALL
                , Resources.TS_TXT_HARMLIST_ORDER_SETTING_COMBO_ODD
                , Resources.TS_TXT_HARMLIST_ORDER_SETTING_COMBO_EVEN});

            //THDの選択項目
            cmbTHD.Items.Clear();
            cmbTHD.Items.AddRange(
                new object[]
                {Resources.TS_TXT_HARMLIST_THD_COMBO_NONE
                ,Resources.TS_TXT_HARMLIST_THD_COMBO_UPPER
                ,Resources.TS_TXT_HARMLIST_THD_COMBO_LOWER});

            // Restores the selections lost when the items were cleared; with the handlers already
            // attached, this also runs SelectDegree.
            cmbDegree.SelectedIndex = 0;
            cmbTHD.SelectedIndex = 0;

            //デザインモードでないとき
            if (!this.DesignMode)
            {
                // Runs only at run time, when the font can be taken from the controller's View.
                this.SetDataGridViewFont(mController.View.GetFont(mController.View.BarVectListOther.TextHarmonicsListSize));
            }
        }

        /// <summary>
        /// Select the degrees.
        /// </summary>
        private void SelectDegree()
        {
            // Gives the row count for N displayed orders, plus one row when THD is shown (index 1
            // puts it on top, 2 at the bottom). ALL gives N rows, ODD gives (N+1)/2 and EVEN gives
            // N/2, both with integer division. Example: N = 5 gives 5 rows, 3 rows (orders 1, 3,
            // 5) and 2 rows (orders 2, 4).
            switch ((DegreeMode)cmbDegree.SelectedIndex)
            {
                case DegreeMode.ALL:
                    {
                        dgvList.RowCount = (int)numDisplayNum.Value + (cmbTHD.SelectedIndex == 0 ? 0 : 1);
                        break;
                    }
                case DegreeMode.ODD:
                    {
                        dgvList.RowCount = ((int)(numDisplayNum.Value + 1) / 2) + (cmbTHD.SelectedIndex == 0 ? 0 : 1);
                        break;
                    }
                case DegreeMode.EVEN:
                    {
                        dgvList.RowCount = ((int)(numDisplayNum.Value) / 2) + (cmbTHD.SelectedIndex == 0 ? 0 : 1);
                        break;
                    }
            }
        }

        /// <summary>
        /// Call the CmbDegree_SelectedIndexChanged event.
        /// </summary>
        private void CmbDegree_SelectedIndexChanged(object sender, EventArgs e)
        {
            SelectDegree();
            // Repaints at once. A changed order mode changes which order every row maps to, so all
            // visible cells must be requested again.
            dgvList.Refresh();
        }

        /// <summary>
        /// Call the CmbTHD_SelectedIndexChanged event.
        /// </summary>
        private void CmbTHD_SelectedIndexChanged(object sender, EventArgs e)
        {

            // Moving the THD row between top and bottom shifts every row's mapping by one, so the
            // whole grid is repainted.
            SelectDegree();
            dgvList.Refresh();

        }

        /// <summary>
        /// Call the CmbData_SelectedIndexChanged event.
        /// </summary>
        private void CmbData_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Values are rebuilt first, so the repaint below reads the strings for the newly
            // chosen AVG, MAX or MIN.
            UpdateDataValues();

            SelectDegree();
            dgvList.Refresh();
        }

        /// <summary>
        /// Call the NumDisplayNum_ValueChanged event.
        /// </summary>
        private void NumDisplayNum_ValueChanged(object sender, EventArgs e)
        {
            SelectDegree();
            // Invalidate only queues a repaint; rows added by the new count then ask
            // CellValueNeeded for their text.
            dgvList.Invalidate();
        }

        /// <summary>
        /// Call the Chk_CheckedChanged event.
        /// </summary>
        private void Chk_CheckedChanged(object sender, EventArgs e)
        {
            // セルヘッダを再作成する
            MakeCellHeaders();

            // Rebuilt together with the headers, so column c keeps reading mDataValues[c-1] and
            // mTHDValues[c-1].
            UpdateDataValues();

            SelectDegree();
        }

        /// <summary>
        /// Make the cell headers.
        /// </summary>
        private void MakeCellHeaders()
        {
            // Both arrays are passed to MakeChannel index-aligned with CH1..CH3 and with Level, %
            // and Phase.
            bool[] channel_no = new bool[] { chkCH1.Checked, chkCH2.Checked, chkCH3.Checked };
            bool[] measured_no = new bool[] { chkLevel.Checked, chkPercent.Checked, chkPhase.Checked };
            // When no channel is checked, the table keeps only the order column, even if Psum is
            // checked.
            bool no_channel = (!chkCH1.Checked && !chkCH2.Checked && !chkCH3.Checked);

            // 先頭行以外を削除
            for (int i_col = dgvList.Columns.Count - 1; i_col > 0; i_col--)
            {
                // Removes columns from the end down to index 1, so column 0 with the order numbers
                // remains.
                dgvList.Columns.RemoveAt(i_col);
            }
            // ヘッダー設定
            for (int i = dgvList.MultipleHeaderCells.Count - 1; i > 0; i--)
            {
                // In the same way, keeps MultipleHeaderCells[0], the order label added in Load.
                dgvList.MultipleHeaderCells.RemoveAt(i);
            }

            if (!no_channel)
            {
                // Σ表示選択
                if (chkPsum.Checked)
                {
                    if (Array.FindIndex(channel_no, s => s == true) >= 0)
                    {
                        this.MakeChannel("PS", channel_no, measured_no);
                    }
                }

                // P表示選択
                if (chkP.Checked)
                {
                    this.MakeChannel("P", channel_no, measured_no);
                }

                // U表示選択
                if (chkU.Checked)
                {
                    this.MakeChannel("U", channel_no, measured_no);
                }

                // I表示選択
                if (chkI.Checked)
                {
                    this.MakeChannel("I", channel_no, measured_no);
                }
            }
        }

        /// <summary>
        /// Determines whether the specified ch is validate channel.
        /// </summary>
        /// <returns>
        ///   <c>true</c> if the specified ch is validate channel; otherwise, <c>false</c>.
        /// </returns>
        /// <param name="ch">
        /// Ch.
        /// </param>
        private bool IsValidateChannel(Channel ch)
        {
            // True when ch is among the wiring channels of the current harmonics data; used to
            // drop channels that are checked but not wired.
            return Array.FindIndex(PW336XManager.GetInstance().HarmonicsData.WiringChannels, s => s == ch) >= 0;
        }

        /// <summary>
        /// 表示選択によるヘッダ文字を取得する
        /// </summary>
        /// <param name="name"></param>
        /// <param name="channel_no"></param>
        /// <param name="measured_no"></param>
        private void MakeChannel(string name, bool[] channel_no, bool[] measured_no)
        {
            // colCount marks where this quantity's columns begin, so the row-0 group added at the
            // end spans only the columns this call adds.
            int colCount = dgvList.Columns.Count;
            PW336XHarmonics harmonics = PW336XManager.GetInstance().HarmonicsData;

            // 初期化
            string[] measureValue = null;
            string boardHeaderText = string.Empty;
            Channel[] targetChannel = null;
            // Only the first letter picks the quantity, so "PS" and "P" share the power branch and
            // differ only in the group label. Each unit is read for CH1 and used as the level
            // header for all three channels.
            switch (name[0])
            {
                case 'I':
                    boardHeaderText = Resources.TS_TXT_LABEL_AMPERE;
                    // The unit object that GetUnit returns is not kept here; only its unit text is
                    // used.
                    mController.View.GetUnit(Channel.CH1_A, Unit.LEVEL, out string unitA);
                    measureValue = new string[] { unitA, "%", Resources.TS_TXT_LABEL_ANGLE };
                    targetChannel = new Channel[] { Channel.CH1_A, Channel.CH2_A, Channel.CH3_A };
                    break;
                case 'P':
                    {
                        mController.View.GetUnit(Channel.CH1_W, Unit.LEVEL, out string unitW);
                        measureValue = new string[] { unitW, "%", Resources.TS_TXT_LABEL_ANGLE };

                        if (name == "PS")
                        {
                            boardHeaderText = Resources.TS_TXT_LABEL_ACTIVE_POWER_SUM;
                        }
                        else
                        {
                            boardHeaderText = Resources.TS_TXT_LABEL_ACTIVE_POWER;
                        }

                        targetChannel = new Channel[] { Channel.CH1_W, Channel.CH2_W, Channel.CH3_W };
                        break;
                    }
                case 'U':
                    boardHeaderText = Resources.TS_TXT_LABEL_VOLTAGE;
                    mController.View.GetUnit(Channel.CH1_V, Unit.LEVEL, out string unitV);
                    measureValue = new string[] { unitV, "%", Resources.TS_TXT_LABEL_ANGLE };
                    targetChannel = new Channel[] { Channel.CH1_V, Channel.CH2_V, Channel.CH3_V };
                    break;
            }

            // チャンネル分繰り返す
            for (int i = 0; i < channel_no.Length; i++)
            {
                // Psum yields a single group: only the i == 0 pass runs, with no channel or wiring
                // check, matching the single W_SUM entry in UpdateDataValues.
                if (name == "PS")
                {
                    if (i != 0) { continue; }
                }
                else
                {
                    // チェックされていないチャンネルはスキップする
                    if (!channel_no[i]) { continue; }

                    // 選択されたチャンネルが配線チェック結果で有効でないのならスキップする
                    if (!IsValidateChannel(targetChannel[i])) { continue; }
                }

                // 列の初まり
                int oneCellStartIndex = dgvList.ColumnCount;

                // 測定値内容を組み立てる
                for (int vp = 0; vp < measureValue.Length; vp++)
                {
                    // 測定値が設定されていないのならスキップする
                    if (!measured_no[vp]) { continue; }

                    // Column names join the quantity, channel number and item number; for example
                    // "U12" is U, CH1, percent. The header text (the unit, "%" or the angle label)
                    // becomes the third header row.
                    int prevCnt = dgvList.Columns.Count;
                    dgvList.Columns.Add(string.Format("{0}{1}{2}", name, i + 1, vp + 1), measureValue[vp]);
                    dgvList.Columns[prevCnt].HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;  // ヘッダ中央揃え
                    dgvList.Columns[prevCnt].SortMode = DataGridViewColumnSortMode.NotSortable;
                    dgvList.Columns[prevCnt].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                }

                // 1列分の測定値列が追加されていたのならヘッダ情報にボード名称追加する
                if (oneCellStartIndex != dgvList.ColumnCount)
                {
                    // 測定値でまとめる印をつける
                    MultipleHeaderCell mc = new MultipleHeaderCell();
                    // Row-1 merged cell over this channel's item columns, labelled for example
                    // "U1", or with the Psum checkbox text. None is added when no measured item is
                    // checked.
                    mc.Column = oneCellStartIndex;
                    mc.ColumnSpan = dgvList.ColumnCount - oneCellStartIndex;
                    mc.Row = 1;
                    mc.RowSpan = 1;
                    mc.TextAlign = DataGridViewContentAlignment.MiddleCenter;
                    if (name == "PS")
                    {
                        mc.Text = chkPsum.Text;
                    }
                    else
                    {
                        mc.Text = string.Format("{0}{1}", name, i + 1);
                    }
                    dgvList.MultipleHeaderCells.Add(mc);
                }
            }

            // ボード名称追加
            if (dgvList.ColumnCount != colCount)
            {
                // Row-0 merged cell over every column this call added, labelled with the quantity
                // name. None is added when the call created no columns.
                MultipleHeaderCell mc = new MultipleHeaderCell();
                mc.Column = colCount;
                mc.ColumnSpan = dgvList.ColumnCount - colCount;
                mc.Row = 0;
                mc.RowSpan = 1;
                mc.TextAlign = DataGridViewContentAlignment.MiddleCenter;
                mc.Text = boardHeaderText;
                dgvList.MultipleHeaderCells.Add(mc);
            }
        }

        /// <summary>
        /// Update the data values.
        /// </summary>
        private void UpdateDataValues()
        {
            // 表示対象のチャンネル
            List<Channel> targetChannel = new List<Channel>();
            // Values are fetched per column in the order MakeCellHeaders creates the columns:
            // W_SUM first, then P, U and I, each over CH1 to CH3. This keeps each list at index
            // column-1.
            Unit[] targetMeasurementItem = new Unit[] { Unit.LEVEL, Unit.PERCENT, Unit.PHASE };
            PW336XHarmonics harmonics = PW336XManager.GetInstance().HarmonicsData;

            // 初期化
            mDataValues.Clear();
            // Both caches are rebuilt from scratch. mTHDValues gets one entry per column, so it is
            // indexed the same way as mDataValues.
            mTHDValues.Clear();

            // Psum
            if (chkPsum.Checked)
            {
                // W_SUM needs only some channel to be checked, not a wired one, which matches the
                // Psum test in MakeCellHeaders.
                if (chkCH1.Checked || chkCH2.Checked || chkCH3.Checked)
                {
                    targetChannel.Add(Channel.W_SUM);
                }
            }

            // P
            if (chkP.Checked)
            {
                // A channel is listed only when it is both checked and wired, the same two tests
                // MakeChannel uses for its columns.
                if (chkCH1.Checked && IsValidateChannel(Channel.CH1_W))
                {
                    targetChannel.Add(Channel.CH1_W);
                }

                if (chkCH2.Checked && IsValidateChannel(Channel.CH2_W))
                {
                    targetChannel.Add(Channel.CH2_W);
                }
                if (chkCH3.Checked && IsValidateChannel(Channel.CH3_W))
                {
                    targetChannel.Add(Channel.CH3_W);
                }
            }

            // U
            if (chkU.Checked)
            {
                if (chkCH1.Checked && IsValidateChannel(Channel.CH1_V))
                {
                    targetChannel.Add(Channel.CH1_V);
                }
                if (chkCH2.Checked && IsValidateChannel(Channel.CH2_V))
                {
                    targetChannel.Add(Channel.CH2_V);
                }
                if (chkCH3.Checked && IsValidateChannel(Channel.CH3_V))
                {
                    targetChannel.Add(Channel.CH3_V);
                }
            }

            // I
            if (chkI.Checked)
            {
                if (chkCH1.Checked && IsValidateChannel(Channel.CH1_A))
                {
                    targetChannel.Add(Channel.CH1_A);
                }
                if (chkCH2.Checked && IsValidateChannel(Channel.CH2_A))
                {
                    targetChannel.Add(Channel.CH2_A);
                }
                if (chkCH3.Checked && IsValidateChannel(Channel.CH3_A))
                {
                    targetChannel.Add(Channel.CH3_A);
                }
            }

            // Holds the Level, % and Phase checkbox states, aligned with targetMeasurementItem.
            bool[] channel_no = new bool[] { chkLevel.Checked, chkPercent.Checked, chkPhase.Checked };

            // 表示対象チャンネルごと
            for (int ch = 0; ch < targetChannel.Count; ch++)
            {
                List<float> lstDatas;
                DataMode mode = (DataMode)cmbData.SelectedIndex;
                // The three cases differ only in which getter they call: average, maximum or
                // minimum.
                switch (mode)
                {
                    case DataMode.AVG:
                        // 各測定項目のAVG値
                        for (int i = 0; i < targetMeasurementItem.Length; i++)
                        {
                            if (!channel_no[i])
                            {
                                continue;
                            }

                            List<string> stringData = new List<string>();
                            PW336XUnit unitItem;
                            string dummyUnit;

                            // The unit object for this channel and item sets the scale and the
                            // decimal places that GetTextValue applies; the unit text is not used.
                            unitItem = mController.View.GetUnit(targetChannel[ch], targetMeasurementItem[i], out dummyUnit);
                            // Each list holds one value per order; position k is shown as order
                            // k+1 by DgvList_CellValueNeeded. A value that fails IsValueValidate
                            // becomes an empty string, so its cell shows blank.
                            lstDatas = harmonics.GetAverageValues(targetChannel[ch], targetMeasurementItem[i], DataIndex);
                            for (int j = 0; j < lstDatas.Count; j++)
                            {
                                if (!PW336XManager.GetInstance().IsValueValidate(lstDatas[j]))
                                {
                                    stringData.Add(string.Empty);
                                    continue;
                                }
                                stringData.Add(this.GetTextValue(lstDatas[j], unitItem));
                            }

                            mDataValues.Add(stringData);
                            // Only the % column carries a THD value, taken from the first entry of
                            // the THD list and formatted with the % unit; Level and Phase columns
                            // get an empty THD entry. When the THD value is invalid, the empty
                            // entry is already added before continue, so there is still one entry
                            // per column.
                            if (targetMeasurementItem[i] == Unit.PERCENT)
                            {
                                // THD値
                                List<float> thdValues = harmonics.GetAverageValues(targetChannel[ch], Unit.THD, DataIndex);
                                if (!PW336XManager.GetInstance().IsValueValidate(thdValues[0]))
                                {
                                    this.mTHDValues.Add(string.Empty);
                                    continue;
                                }
                                this.mTHDValues.Add(this.GetTextValue(thdValues[0], unitItem));
                            }
                            else
                            {
                                this.mTHDValues.Add(string.Empty);
                            }
                        }
                        break;
                    // Same steps as the AVG case, reading maximum values.
                    case DataMode.MAX:
                        // 各測定項目のMAX値
                        for (int i = 0; i < targetMeasurementItem.Length; i++)
                        {
                            if (!channel_no[i])
                            {
                                continue;
                            }

                            List<string> Stringdata = new List<string>();
                            PW336XUnit unitItem;
                            string dummyUnit;

                            unitItem = mController.View.GetUnit(targetChannel[ch], targetMeasurementItem[i], out dummyUnit);
                            lstDatas = harmonics.GetMaxValues(targetChannel[ch], targetMeasurementItem[i], DataIndex);
                            for (int j = 0; j < lstDatas.Count; j++)
                            {
                                if (!PW336XManager.GetInstance().IsValueValidate(lstDatas[j]))
                                {
                                    Stringdata.Add(string.Empty);
                                    continue;
                                }
                                Stringdata.Add(this.GetTextValue(lstDatas[j], unitItem));
                            }

                            mDataValues.Add(Stringdata);
                            if (targetMeasurementItem[i] == Unit.PERCENT)
                            {
                                // THD値
                                List<float> thdValues = harmonics.GetMaxValues(targetChannel[ch], Unit.THD, DataIndex);
                                if (!PW336XManager.GetInstance().IsValueValidate(thdValues[0]))
                                {
                                    this.mTHDValues.Add(string.Empty);
                                    continue;
                                }
                                this.mTHDValues.Add(this.GetTextValue(thdValues[0], unitItem));
                            }
                            else
                            {
                                this.mTHDValues.Add(string.Empty);
                            }
                        }
                        break;
                    // Same steps as the AVG case, reading minimum values.
                    case DataMode.MIN:
                        // 各測定項目のMIN値
                        for (int i = 0; i < targetMeasurementItem.Length; i++)
                        {
                            if (!channel_no[i])
                            {
                                continue;
                            }

                            List<string> Stringdata = new List<string>();
                            PW336XUnit unitItem;
                            string dummyUnit;

                            unitItem = mController.View.GetUnit(targetChannel[ch], targetMeasurementItem[i], out dummyUnit);
                            lstDatas = harmonics.GetMinValues(targetChannel[ch], targetMeasurementItem[i], DataIndex);
                            for (int j = 0; j < lstDatas.Count; j++)
                            {
                                if (!PW336XManager.GetInstance().IsValueValidate(lstDatas[j]))
                                {
                                    Stringdata.Add(string.Empty);
                                    continue;
                                }
                                Stringdata.Add(this.GetTextValue(lstDatas[j], unitItem));
                            }

                            mDataValues.Add(Stringdata);
                            if (targetMeasurementItem[i] == Unit.PERCENT)
                            {
                                // THD値
                                List<float> thdValues = harmonics.GetMinValues(targetChannel[ch], Unit.THD, DataIndex);
                                if (!PW336XManager.GetInstance().IsValueValidate(thdValues[0]))
                                {
                                    this.mTHDValues.Add(string.Empty);
                                    continue;
                                }
                                this.mTHDValues.Add(this.GetTextValue(thdValues[0], unitItem));
                            }
                            else
                            {
                                this.mTHDValues.Add(string.Empty);
                            }
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Gets the text value.
        /// </summary>
        /// <returns>
        /// The text value.
        /// </returns>
        /// <param name='value'>
        /// Value.
        /// </param>
        /// <param name='pw336XUnit'>
        /// Pw33 x unit.
        /// </param>
        private String GetTextValue(float value, PW336XUnit pw336XUnit)
        {
            // 補正単位が設定されていれば値に掛ける
            if (pw336XUnit.SupplementaryUnit != 0)
            {
                // A nonzero SupplementaryUnit scales the value first; zero means the value is used
                // unscaled.
                value = (float)(value * pw336XUnit.SupplementaryUnit);
            }

            String retStr;
            // With no decimals the magnitude is truncated, not rounded: -2.7 gives "2" and then
            // "-2".
            if (pw336XUnit.MeasureDecimals == 0)
            {
                retStr = string.Format("{0}", (int)(Math.Abs(value)));
            }
            else
            {
                // Builds a custom format with MeasureDecimals zeros after the point, which rounds:
                // with 2 decimals, -1.236 gives "1.24".
                String format = "0." + new String('0', pw336XUnit.MeasureDecimals);
                retStr = (Math.Abs(value)).ToString(format);
            }

            // The sign is added afterwards from the scaled value, so the formatting above works
            // only on the magnitude; -1.236 with 2 decimals gives "-1.24".
            if (value < 0)
            {
                retStr = "-" + retStr;
            }

            return retStr;
        }

        /// <summary>
        /// Call the DgvList_CellValueNeeded event.
        /// </summary>
        private void DgvList_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            // Virtual-mode callback. Any exception, such as an index past the cached lists before
            // data is loaded, leaves the cell empty.
            try
            {

                // Header cells arrive with index -1 and are drawn by the grid from its header
                // cells, not from this handler.
                if (e.RowIndex < 0 || e.ColumnIndex < 0)
                {
                    return;
                }

                // 先頭列は次数専用
                if (e.ColumnIndex == 0)
                {
                    // THD-F、THD-Rの場合の処理
                    if (cmbTHD.SelectedIndex != 0)
                    {
                        // The THD row is row 0 when cmbTHD is 1 and the last row when it is 2. Its
                        // order cell reads THD-F or THD-R from ThdMode; any other mode leaves the
                        // cell without a value.
                        if ((e.RowIndex == 0 && cmbTHD.SelectedIndex == 1) || (e.RowIndex == dgvList.RowCount - 1 && cmbTHD.SelectedIndex == 2))
                        {

                            switch (ThdMode)
                            {
                                case PW336XReader.THDMODE.FND100:
                                    e.Value = "THD-F";
                                    break;
                                case PW336XReader.THDMODE.RMS100:
                                    e.Value = "THD-R";
                                    break;
                            }

                            return;
                        }

                    }

                    // Gets the order number by removing the THD row offset, making it 1-based,
                    // then spreading it by mode. Example: ODD with THD on top, row 3 gives 2, then
                    // 3, then (3-1)*2+1 = 5; EVEN with no THD, row 1 gives 1, then 2, then 4.
                    int nColTemp = (cmbTHD.SelectedIndex == 1) ? e.RowIndex - 1 : e.RowIndex;

                    nColTemp = nColTemp + 1;
                    switch ((DegreeMode)cmbDegree.SelectedIndex)
                    {
                        case DegreeMode.ODD:
                            {
                                nColTemp = (nColTemp - 1) * 2 + 1;
                                break;
                            }
                        case DegreeMode.EVEN:
                            {
                                nColTemp = (nColTemp) * 2;
                                break;
                            }
                        case DegreeMode.ALL:
                            {
                                break;
                            }
                    }

                    e.Value = nColTemp;

                    return;
                }
                else
                {
                    // THD-F、THD-Rの場合の処理
                    if (cmbTHD.SelectedIndex != 0)
                    {
                        if ((e.RowIndex == 0 && cmbTHD.SelectedIndex == 1) || (e.RowIndex == dgvList.RowCount - 1 && cmbTHD.SelectedIndex == 2))
                        {
                            // THD values are stored per column, so column c reads mTHDValues[c-1].
                            e.Value = this.mTHDValues[e.ColumnIndex - 1];

                            return;
                        }
                    }

                    // targetIdx is the 0-based position in the per-order list. ODD doubles it (row
                    // 2 gives index 4, order 5) and EVEN doubles it and adds one (row 0 gives
                    // index 1, order 2), matching the order numbers written in column 0.
                    int targetIdx = (cmbTHD.SelectedIndex == 1) ? e.RowIndex - 1 : e.RowIndex;

                    if (cmbTHD.SelectedIndex != 0)
                    {
                        if (e.RowIndex == 0 && cmbTHD.SelectedIndex == 1)
                        {
                            return;
                        }
                        else if ((e.RowIndex == dgvList.RowCount - 1) && cmbTHD.SelectedIndex == 2)
                        {
                            return;
                        }
                    }

                    switch ((DegreeMode)cmbDegree.SelectedIndex)
                    {
                        case DegreeMode.ODD:
                            {
                                targetIdx *= 2;
                                break;
                            }
                        case DegreeMode.EVEN:
                            {
                                targetIdx = (targetIdx * 2) + 1;
                                break;
                            }
                        case DegreeMode.ALL:
                            {
                                break;
                            }
                    }

                    // An empty string here comes from a value that failed validation in
                    // UpdateDataValues.
                    e.Value = this.mDataValues[e.ColumnIndex - 1][targetIdx];
                }
            }
            catch
            {
                return;
            }
        }


        /// <summary>
        /// Call the BtnCSVOutput_Click event.
        /// </summary>
        private void BtnCSVOutput_Click(object sender, EventArgs e)
        {
            // Nothing is written unless the user confirms a file. On success the saved file is
            // selected in its folder; any exception while writing becomes a warning box showing
            // its message.
            using (SaveFileDialog dialog = new SaveFileDialog())
            {

                dialog.FileName = string.Empty;
                dialog.InitialDirectory = string.Empty;
                dialog.Filter = "CSV File(*.csv)|*.csv";
                dialog.FilterIndex = 0;
                dialog.Title = btnCSVOutput.Text;
                dialog.RestoreDirectory = true;
                dialog.OverwritePrompt = true;
                dialog.CheckPathExists = true;

                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    try
                    {
                        // false truncates an existing file; the overwrite prompt has already asked
                        // the user about it.
                        using (StreamWriter streamWriter = new StreamWriter(dialog.FileName, false, System.Text.Encoding.GetEncoding("UTF-8")))
                        {
                            this.OutputCSV(streamWriter);
                        }

                        // Reached only when OutputCSV finished without throwing.
                        FileFolderUtility.OpenFolderAndSelectFileOrFolder(dialog.FileName);
                    }
                    catch (Exception exp)
                    {
                        MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, exp.Message);
                    }
                }
            }
        }

        /// <summary>
        /// Output the csv.
        /// </summary>
        private void OutputCSV(StreamWriter streamWriter)
        {
            PW336XHarmonics harmonics = PW336XManager.GetInstance().HarmonicsData;
            String[] dataMesureItems = { Properties.Resources.Report_Content_Avg, Properties.Resources.Report_Content_Max, Properties.Resources.Report_Content_Min };
            // Three lines starting with '#' give the data name, the time stamp at DataIndex and
            // the AVG/MAX/MIN label, each value in double quotes.
            streamWriter.WriteLine("#" + Properties.Resources.TS_TXT_LABEL_CSV_DATANAME + ",\"" + harmonics.DataName + "\"");
            streamWriter.WriteLine("#" + Properties.Resources.TS_TXT_LABEL_CSV_DATATIME + ",\"" + harmonics.DateTimes[DataIndex].ToString(ConstantPW336X.DateTimeFormat) + "\"");
            // cmbData's index picks the label, so these labels must stay in AVG, MAX, MIN order.
            streamWriter.WriteLine("#" + Properties.Resources.TS_TXT_LABEL_CSV_MEASURED_VALUE + ",\"" + dataMesureItems[cmbData.SelectedIndex] + "\"");
            // 2行分の列名を追加する + 次数行
            for (int r = 0; r < 3; r++)
            {
                if (r == 2)
                {
                    // 表示列名
                    for (int j = 0; j < dgvList.ColumnCount; j++)
                    {
                        if (j != 0)
                        {
                            streamWriter.Write(this.CSV_SPLIT);
                            streamWriter.Write(dgvList.Columns[j].HeaderText);
                        }
                    }
                    streamWriter.WriteLine();
                }
                else
                {
                    // Row-1 groups start at column 1, so a leading separator keeps them aligned.
                    // Row 0 needs none, because the order label cell sits in its first field.
                    if (r == 1)
                    {
                        // 次数のところについてはスキップする
                        streamWriter.Write(this.CSV_SPLIT);
                    }

                    for (int i = 0; i < dgvList.MultipleHeaderCells.Count; i++)
                    {
                        MultipleHeaderCell mhc = dgvList.MultipleHeaderCells[i];

                        if (mhc.Row != r) { continue; }

                        // 結合された列数分CSV_SPLITを追加
                        streamWriter.Write(mhc.Text);
                        // Each merged text is followed by one separator per spanned column. For
                        // example, "U1" over 3 columns is written as "U1,,," and sits above the
                        // first of its columns.
                        streamWriter.Write(new String(this.CSV_SPLIT, mhc.ColumnSpan));
                    }

                    streamWriter.WriteLine();
                }
            }

            // 次数値も含める
            for (int i = 0; i < dgvList.RowCount; i++)
            {
                // 次数についても出力
                for (int j = 0; j < dgvList.ColumnCount; j++)
                {
                    if (j != 0)
                    {
                        streamWriter.Write(this.CSV_SPLIT);
                    }

                    // Reading Value in virtual mode raises CellValueNeeded, so each line matches
                    // the screen, including THD placement and order numbers. A cell left without a
                    // value makes ToString throw, and BtnCSVOutput_Click reports that as a
                    // warning.
                    streamWriter.Write("{0}", dgvList.Rows[i].Cells[j].Value.ToString());
                }

                streamWriter.WriteLine();
            }

            streamWriter.Flush();
        }

        /// <summary>
        /// Call the BtnScreenShot_Click event.
        /// </summary>
        private void BtnScreenShot_Click(object sender, EventArgs e)
        {
            // ScreenShot is handed over as the callback; the dialog chooses the save mode and file
            // name.
            using (FormPowerScreenShot form = new FormPowerScreenShot(this.ScreenShot))
            {
                form.ShowDialog();
            }
        }

        /// <summary>
        /// 保存処理実行
        /// </summary>
        private bool ScreenShot(FormPowerScreenShot.SaveMode saveMode, String file_name)
        {
            try
            {
                switch (saveMode)
                {
                    // イメージPng保存、クリップボードコピー
                    case FormPowerScreenShot.SaveMode.PNG_FILE:
                    case FormPowerScreenShot.SaveMode.PNG_CLIPBOARD:
                        {
                            // The bitmap has the grid control's size, so only what fits inside the
                            // control is captured, not rows or columns scrolled out of view.
                            using (Bitmap bitmap = new Bitmap(dgvList.Size.Width, dgvList.Size.Height))
                            {
                                //スクロールなしのサイズで描画
                                dgvList.DrawToBitmap(bitmap,
                                    new Rectangle(
                                        0, 0, dgvList.Size.Width, dgvList.Size.Height));

                                // The PNG modes either save the bitmap as a PNG file or put it on
                                // the clipboard.
                                if (saveMode == FormPowerScreenShot.SaveMode.PNG_FILE)
                                {
                                    // ファイルに保存
                                    bitmap.Save(file_name, ImageFormat.Png);
                                }
                                else
                                {
                                    // クリップボードコピーできるようにしておく
                                    Clipboard.SetImage(bitmap);
                                }
                            }
                        }
                        break;
                    // イメージEMF保存、クリップボードコピー
                    case FormPowerScreenShot.SaveMode.EMF_FILE:
                    case FormPowerScreenShot.SaveMode.EMF_CLIPBOARD:
                        {
                            using (Bitmap bitmap = new Bitmap(dgvList.Size.Width, dgvList.Size.Height))
                            {
                                //スクロールなしのサイズで描画
                                dgvList.DrawToBitmap(bitmap,
                                    new Rectangle(
                                        0, 0, dgvList.Size.Width, dgvList.Size.Height));

                                // EMF file output goes through SaveEmf with the grid and the
                                // raster image; both clipboard modes copy the same bitmap.
                                if (saveMode == FormPowerScreenShot.SaveMode.EMF_FILE)
                                {
                                    // ファイルに変換
                                    FormPowerScreenShot.SaveEmf(dgvList, bitmap, file_name);
                                }
                                else
                                {
                                    // クリップボードコピーできるようにしておく
                                    Clipboard.SetImage(bitmap);
                                }
                            }
                        }
                        break;
                }
            }
            catch (Exception e)
            {
                // Any failure shows a warning and returns false; true is returned once the chosen
                // output has been produced.
                MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, e.Message);
                return false;
            }
            return true;
        }

        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        private void InitializeComponent()
        {
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.chkPhase = new System.Windows.Forms.CheckBox();
            this.chkPercent = new System.Windows.Forms.CheckBox();
            this.chkLevel = new System.Windows.Forms.CheckBox();
            this.cmbDegree = new System.Windows.Forms.ComboBox();
            this.label5 = new System.Windows.Forms.Label();
            this.numDisplayNum = new System.Windows.Forms.NumericUpDown();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.chkPsum = new System.Windows.Forms.CheckBox();
            this.chkP = new System.Windows.Forms.CheckBox();
            this.chkI = new System.Windows.Forms.CheckBox();
            this.chkU = new System.Windows.Forms.CheckBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.chkCH3 = new System.Windows.Forms.CheckBox();
            this.chkCH2 = new System.Windows.Forms.CheckBox();
            this.chkCH1 = new System.Windows.Forms.CheckBox();
            this.btnScreenShot = new System.Windows.Forms.Button();
            this.btnCSVOutput = new System.Windows.Forms.Button();
            this.cmbTHD = new System.Windows.Forms.ComboBox();
            this.cmbData = new System.Windows.Forms.ComboBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.dgvList = new BRILAVEL.GENNECT.One.TimeSeries.Grid.MultipleHeaderDataGridView();
            this.Column1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pnlScroll = new System.Windows.Forms.Panel();
            this.groupBox1.SuspendLayout();
            this.groupBox4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDisplayNum)).BeginInit();
            this.groupBox3.SuspendLayout();
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvList)).BeginInit();
            this.pnlScroll.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.groupBox4);
            this.groupBox1.Controls.Add(this.cmbDegree);
            this.groupBox1.Controls.Add(this.label5);
            this.groupBox1.Controls.Add(this.numDisplayNum);
            this.groupBox1.Controls.Add(this.groupBox3);
            this.groupBox1.Controls.Add(this.groupBox2);
            this.groupBox1.Controls.Add(this.btnScreenShot);
            this.groupBox1.Controls.Add(this.btnCSVOutput);
            this.groupBox1.Controls.Add(this.cmbTHD);
            this.groupBox1.Controls.Add(this.cmbData);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Location = new System.Drawing.Point(5, 3);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(176, 483);
            this.groupBox1.TabIndex = 2;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "SETTING";
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.chkPhase);
            this.groupBox4.Controls.Add(this.chkPercent);
            this.groupBox4.Controls.Add(this.chkLevel);
            this.groupBox4.Location = new System.Drawing.Point(10, 139);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(156, 81);
            this.groupBox4.TabIndex = 14;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "Measured value";
            // 
            // chkPhase
            // 
            this.chkPhase.AutoSize = true;
            this.chkPhase.Location = new System.Drawing.Point(6, 59);
            this.chkPhase.Name = "chkPhase";
            this.chkPhase.Size = new System.Drawing.Size(55, 16);
            this.chkPhase.TabIndex = 1;
            this.chkPhase.Text = "Phase";
            this.chkPhase.UseVisualStyleBackColor = true;
            // 
            // chkPercent
            // 
            this.chkPercent.AutoSize = true;
            this.chkPercent.Location = new System.Drawing.Point(6, 39);
            this.chkPercent.Name = "chkPercent";
            this.chkPercent.Size = new System.Drawing.Size(67, 16);
            this.chkPercent.TabIndex = 1;
            this.chkPercent.Text = "% of Fnd";
            this.chkPercent.UseVisualStyleBackColor = true;
            // 
            // chkLevel
            // 
            this.chkLevel.AutoSize = true;
            this.chkLevel.Location = new System.Drawing.Point(6, 18);
            this.chkLevel.Name = "chkLevel";
            this.chkLevel.Size = new System.Drawing.Size(51, 16);
            this.chkLevel.TabIndex = 0;
            this.chkLevel.Text = "Level";
            this.chkLevel.UseVisualStyleBackColor = true;
            // 
            // cmbDegree
            // 
            this.cmbDegree.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDegree.FormattingEnabled = true;
            this.cmbDegree.Items.AddRange(new object[] {
            "All orders",
            "Odd orders",
            "Even orders"});
            this.cmbDegree.Location = new System.Drawing.Point(30, 338);
            this.cmbDegree.Name = "cmbDegree";
            this.cmbDegree.Size = new System.Drawing.Size(138, 20);
            this.cmbDegree.TabIndex = 9;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label5.Location = new System.Drawing.Point(10, 321);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(78, 12);
            this.label5.TabIndex = 8;
            this.label5.Text = "Order settings";
            // 
            // numDisplayNum
            // 
            this.numDisplayNum.Location = new System.Drawing.Point(32, 292);
            this.numDisplayNum.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numDisplayNum.Name = "numDisplayNum";
            this.numDisplayNum.Size = new System.Drawing.Size(138, 19);
            this.numDisplayNum.TabIndex = 7;
            this.numDisplayNum.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.chkPsum);
            this.groupBox3.Controls.Add(this.chkP);
            this.groupBox3.Controls.Add(this.chkI);
            this.groupBox3.Controls.Add(this.chkU);
            this.groupBox3.Location = new System.Drawing.Point(10, 70);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(157, 63);
            this.groupBox3.TabIndex = 1;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Display parameters";
            // 
            // chkPsum
            // 
            this.chkPsum.AutoSize = true;
            this.chkPsum.Location = new System.Drawing.Point(6, 18);
            this.chkPsum.Name = "chkPsum";
            this.chkPsum.Size = new System.Drawing.Size(52, 16);
            this.chkPsum.TabIndex = 0;
            this.chkPsum.Text = "Psum";
            this.chkPsum.UseVisualStyleBackColor = true;
            // 
            // chkP
            // 
            this.chkP.AutoSize = true;
            this.chkP.Location = new System.Drawing.Point(72, 18);
            this.chkP.Name = "chkP";
            this.chkP.Size = new System.Drawing.Size(31, 16);
            this.chkP.TabIndex = 1;
            this.chkP.Text = "P";
            this.chkP.UseVisualStyleBackColor = true;
            // 
            // chkI
            // 
            this.chkI.AutoSize = true;
            this.chkI.Location = new System.Drawing.Point(72, 40);
            this.chkI.Name = "chkI";
            this.chkI.Size = new System.Drawing.Size(27, 16);
            this.chkI.TabIndex = 3;
            this.chkI.Text = "I";
            this.chkI.UseVisualStyleBackColor = true;
            // 
            // chkU
            // 
            this.chkU.AutoSize = true;
            this.chkU.Location = new System.Drawing.Point(6, 41);
            this.chkU.Name = "chkU";
            this.chkU.Size = new System.Drawing.Size(32, 16);
            this.chkU.TabIndex = 2;
            this.chkU.Text = "U";
            this.chkU.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.chkCH3);
            this.groupBox2.Controls.Add(this.chkCH2);
            this.groupBox2.Controls.Add(this.chkCH1);
            this.groupBox2.Location = new System.Drawing.Point(10, 18);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(157, 44);
            this.groupBox2.TabIndex = 0;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "CH selection";
            // 
            // chkCH3
            // 
            this.chkCH3.AutoSize = true;
            this.chkCH3.Location = new System.Drawing.Point(104, 18);
            this.chkCH3.Name = "chkCH3";
            this.chkCH3.Size = new System.Drawing.Size(46, 16);
            this.chkCH3.TabIndex = 2;
            this.chkCH3.Text = "CH3";
            this.chkCH3.UseVisualStyleBackColor = true;
            // 
            // chkCH2
            // 
            this.chkCH2.AutoSize = true;
            this.chkCH2.Location = new System.Drawing.Point(55, 18);
            this.chkCH2.Name = "chkCH2";
            this.chkCH2.Size = new System.Drawing.Size(46, 16);
            this.chkCH2.TabIndex = 1;
            this.chkCH2.Text = "CH2";
            this.chkCH2.UseVisualStyleBackColor = true;
            // 
            // chkCH1
            // 
            this.chkCH1.AutoSize = true;
            this.chkCH1.Location = new System.Drawing.Point(6, 18);
            this.chkCH1.Name = "chkCH1";
            this.chkCH1.Size = new System.Drawing.Size(46, 16);
            this.chkCH1.TabIndex = 0;
            this.chkCH1.Text = "CH1";
            this.chkCH1.UseVisualStyleBackColor = true;
            // 
            // btnScreenShot
            // 
            this.btnScreenShot.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnScreenShot.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnScreenShot.Location = new System.Drawing.Point(13, 418);
            this.btnScreenShot.Name = "btnScreenShot";
            this.btnScreenShot.Size = new System.Drawing.Size(153, 23);
            this.btnScreenShot.TabIndex = 12;
            this.btnScreenShot.Text = "Take Screenshot";
            this.btnScreenShot.UseVisualStyleBackColor = true;
            // 
            // btnCSVOutput
            // 
            this.btnCSVOutput.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnCSVOutput.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnCSVOutput.Location = new System.Drawing.Point(13, 448);
            this.btnCSVOutput.Name = "btnCSVOutput";
            this.btnCSVOutput.Size = new System.Drawing.Size(153, 23);
            this.btnCSVOutput.TabIndex = 13;
            this.btnCSVOutput.Text = "Export CSV";
            this.btnCSVOutput.UseVisualStyleBackColor = true;
            // 
            // cmbTHD
            // 
            this.cmbTHD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTHD.FormattingEnabled = true;
            this.cmbTHD.Items.AddRange(new object[] {
            "無し",
            "上側",
            "下側"});
            this.cmbTHD.Location = new System.Drawing.Point(29, 385);
            this.cmbTHD.Name = "cmbTHD";
            this.cmbTHD.Size = new System.Drawing.Size(138, 20);
            this.cmbTHD.TabIndex = 11;
            // 
            // cmbData
            // 
            this.cmbData.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbData.FormattingEnabled = true;
            this.cmbData.Items.AddRange(new object[] {
            "AVG",
            "MAX",
            "MIN"});
            this.cmbData.Location = new System.Drawing.Point(32, 245);
            this.cmbData.Name = "cmbData";
            this.cmbData.Size = new System.Drawing.Size(138, 20);
            this.cmbData.TabIndex = 5;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label4.Location = new System.Drawing.Point(10, 369);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(28, 12);
            this.label4.TabIndex = 10;
            this.label4.Text = "THD";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label2.Location = new System.Drawing.Point(10, 275);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(91, 12);
            this.label2.TabIndex = 6;
            this.label2.Text = "Displayed orders";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label1.Location = new System.Drawing.Point(10, 228);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(85, 12);
            this.label1.TabIndex = 4;
            this.label1.Text = "AVG/MAX/MIN";
            // 
            // dgvList
            // 
            this.dgvList.AllowUserToAddRows = false;
            this.dgvList.AllowUserToDeleteRows = false;
            this.dgvList.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvList.ColumnHeaderBorderStyle = BRILAVEL.GENNECT.One.TimeSeries.Grid.MultipleHeaderDataGridView.MultipleHeaderCellBorderStyle.SingleLine;
            this.dgvList.ColumnHeaderRowCount = 3;
            this.dgvList.ColumnHeaderRowHeight = 20;
            this.dgvList.ColumnHeadersHeight = 62;
            this.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvList.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Column1});
            this.dgvList.Location = new System.Drawing.Point(12, 12);
            this.dgvList.Name = "dgvList";
            this.dgvList.ReadOnly = true;
            this.dgvList.RowHeadersVisible = false;
            this.dgvList.RowTemplate.Height = 21;
            this.dgvList.Size = new System.Drawing.Size(175, 489);
            this.dgvList.TabIndex = 1;
            this.dgvList.VirtualMode = true;
            // 
            // Column1
            // 
            this.Column1.HeaderText = "ダミー";
            this.Column1.Name = "Column1";
            this.Column1.ReadOnly = true;
            // 
            // pnlScroll
            // 
            this.pnlScroll.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.pnlScroll.AutoScroll = true;
            this.pnlScroll.Controls.Add(this.groupBox1);
            this.pnlScroll.Location = new System.Drawing.Point(190, 12);
            this.pnlScroll.Name = "pnlScroll";
            this.pnlScroll.Size = new System.Drawing.Size(204, 489);
            this.pnlScroll.TabIndex = 3;
            // 
            // FormPW336XList
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(398, 513);
            this.Controls.Add(this.pnlScroll);
            this.Controls.Add(this.dgvList);
            this.Name = "FormPW336XList";
            this.Text = "List";
            this.Load += new System.EventHandler(this.FormPW336XList_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDisplayNum)).EndInit();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvList)).EndInit();
            this.pnlScroll.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.CheckBox chkPsum;
        private System.Windows.Forms.CheckBox chkP;
        private System.Windows.Forms.CheckBox chkI;
        private System.Windows.Forms.CheckBox chkU;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.CheckBox chkCH3;
        private System.Windows.Forms.CheckBox chkCH2;
        private System.Windows.Forms.CheckBox chkCH1;
        private System.Windows.Forms.Button btnCSVOutput;
        /// <summary>
        /// AVG/MAX/MIN choice; its index drives both UpdateDataValues and the CSV label.
        /// </summary>
        private System.Windows.Forms.ComboBox cmbData;
        private System.Windows.Forms.Label label1;
        /// <summary>
        /// Minimum is 1; Execute sets Maximum to the order count of the loaded data.
        /// </summary>
        private System.Windows.Forms.NumericUpDown numDisplayNum;
        /// <summary>
        /// 0 hides the THD row, 1 puts it first and 2 puts it last.
        /// </summary>
        private System.Windows.Forms.ComboBox cmbTHD;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cmbDegree;
        private System.Windows.Forms.Label label5;
        /// <summary>
        /// Virtual-mode grid with three header rows. Cells store no values; DgvList_CellValueNeeded
        /// supplies each one.
        /// </summary>
        private BRILAVEL.GENNECT.One.TimeSeries.Grid.MultipleHeaderDataGridView dgvList;
        /// <summary>
        /// Designer column that Load removes with Columns.Clear.
        /// </summary>
        private System.Windows.Forms.DataGridViewTextBoxColumn Column1;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.CheckBox chkPhase;
        private System.Windows.Forms.CheckBox chkPercent;
        private System.Windows.Forms.CheckBox chkLevel;
        private System.Windows.Forms.Button btnScreenShot;
        private System.Windows.Forms.Panel pnlScroll;
    }
}
#pragma warning restore 108
