/*
 * Shows, for each channel selected in one wave, the values at the A and B cursors, their
 * difference B−A and the unit, in a virtual-mode grid, and can export that table. SetWaveNo picks
 * the wave. SelectChannel then builds the row list, and UpdateWindow refreshes the column headers
 * with the cursor times. The grid pulls each cell's text on demand through
 * DgvList_CellValueNeeded, which reads channel data and cursor positions from the WaveViewerModel
 * singleton. Dump renders the headers and every row as Shift-JIS CSV text, and the clipboard and
 * file buttons both use it. When any selected channel uses an area plot type, each channel takes
 * two rows, one for the maximum and one for the minimum.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Utilities;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;
using static BRILAVEL.GENNECT.One.Common.Utilities.TimeSeriesFormatter;
using BRILAVEL.GENNECT.One.TimeSeries.Common.EventArg;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
	/// <summary>
	/// A user control that lists A/B cursor values. Its state is the wave number, the channel
	/// metadata of the focused channel, the list of row-to-channel positions and the MaxMin flag,
	/// all set by SetWaveNo and SelectChannel.
	/// </summary>
	public class ListABcursorValuesPanel : UserControl
	{


        #region Fields

        /// <summary>
        /// チャンネルメタデータ
        /// </summary>
        private ChannelMetaData metaData;

        /// <summary>一覧に表示しているチャンネルのProjectデータ上でのIndex</summary>
        private List<int> ChIndexList { get; set; } = new List<int>();
        
		/// <summary>画面のWave番号</summary>
		private int waveNo;

        /// <summary>MaxMinモード時にtrue</summary>
        private bool isMaxMin;

        private System.ComponentModel.IContainer components;
        /// <summary>
        /// An extended grid that provides IsUserVerticalScrolling and the UserScrollComplete event,
        /// which the large-list scroll guard relies on.
        /// </summary>
        private ExtensionGridView dgvList;
        private DataGridViewTextBoxColumn Chan;
        private DataGridViewTextBoxColumn Acsr;
        private DataGridViewTextBoxColumn Bcsr;
        private DataGridViewTextBoxColumn BAcsr;
        private DataGridViewTextBoxColumn Unit;
        private ToolTip toolTip;
        private Label lblChannelName;
        private Button btnCopyABcursorClipboard;
        private TableLayoutPanel tableLayoutPanel1;
        private Button btnOutputABcursorCSV;
        /// <summary>
        /// The cursor combo box and its label are created by the designer but hidden in the
        /// constructor.
        /// </summary>
        private ComboBox cbxCsr;
        private Label labelCsr;
        #endregion

        #region Constructors

        /// <summary>
        /// インスタンスを初期化します。
        /// </summary>
        public ListABcursorValuesPanel()
        {

            // InitializeDataGridView must run after InitializeComponent, because it touches
            // dgvList, which only exists once the designer code has created it.
            InitializeComponent();
            InitializeDataGridView();

            //CSR選択を非表示
            cbxCsr.Visible = false;
            labelCsr.Visible = false;

            //各列の最小幅を設定
            dgvList.Columns[0].MinimumWidth = 70;
            dgvList.Columns[1].MinimumWidth = 70;
            dgvList.Columns[2].MinimumWidth = 70;
            dgvList.Columns[3].MinimumWidth = 70;
            dgvList.Columns[4].MinimumWidth = 70;

        }

		#endregion

		#region Method

        /// <summary>
        /// Switching waves clears metaData, so SelectCursorPos ignores updates until SelectChannel
        /// is called again for the new wave.
        /// </summary>
        public void SetWaveNo(int wave_no)
        {
            waveNo = wave_no;
            metaData = null;
        }

        /// <summary>
        /// チャンネルを選択します。
        /// </summary>
        public void SelectChannel(string id, bool moveLastRow = false)
        {
            // Looks up the channel by id in the repository. If no channel matches, the else branch
            // empties and disables the grid.
            ChannelTimeSeriesExperiment channel = WaveViewerModel.GetInstance().ChannelRepositorys.Channels
            .Find(delegate (ChannelTimeSeriesExperiment a) { return a.Meta._Id == id; });
            if (channel != null)
            {
                dgvList.Enabled = true;
                metaData = channel.Meta;
                // Walks the wave's channel dictionary in enumeration order. ChIndexList records
                // the enumeration position of each Selected entry, so row r (or r/2 in MaxMin
                // mode) maps to ChIndexList[r] as an index into ChannelRepositorys.Channels. For
                // example, if entries 0, 2 and 3 are selected, ChIndexList is [0,2,3].
                var ch_dic = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary;
                int show_no_count = 0;
                int show_no_index = 0;
                ChIndexList.Clear();
                int count = 0;
                isMaxMin = false;// MaxMinFlgを初期化する
                foreach (KeyValuePair<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> obj in ch_dic)
                {
                    if (obj.Value.Selected)
                    {
                        string id_each_ch = obj.Value.MetaInfo.ChannelID;
                        // Any one selected channel drawn as LINE_AREA, STEP_AREA_LOG or
                        // STEP_AREA_ANA puts the whole list into MaxMin mode, and every channel
                        // then takes two rows.
                        string axisXPlotTypeForMaxMin = WaveViewerModel.GetInstance().GetAxisXValue_PlotType(waveNo, id_each_ch); //選択中のWaveの表示型を調べる
                        if (axisXPlotTypeForMaxMin == "LINE_AREA" || axisXPlotTypeForMaxMin == "STEP_AREA_LOG" || axisXPlotTypeForMaxMin == "STEP_AREA_ANA")
                        {
                            isMaxMin = true; // option項目が1つでもあれば、MaxMinFlgをtrueにする
                        }
                        // show_no_index is the row of the requested channel among the selected
                        // ones. If id is not selected, it stays 0.
                        if (id == id_each_ch)
                        {
                            show_no_index = show_no_count;
                        }
                        ChIndexList.Add(count); // Projectデータ上でのIndexを記録
                        show_no_count++; // 選択済みチャンネルのCount
                    }
                    count++;
                }

                if(isMaxMin)
                {
                    // With three selected channels and the focused one second, the MaxMin case
                    // gives RowCount 6 and selects row 2, the max row of that channel.
                    show_no_count *= 2; // MaxMin時はチャンネルの数が倍になる
                    show_no_index *= 2; 
                }
                dgvList.RowCount = show_no_count;

                // 選択中のWaveのチャンネル名を表示する
                lblChannelName.Text = WaveViewerModel.GetInstance().GetChannelName(waveNo, id);

                //最後の行（一番下）に移動するか否か
                if (!moveLastRow)
                {
                    // Invalidation is skipped when moveLastRow is true.
                    dgvList.Invalidate();
                }

                // FirstDisplayedScrollingRowIndex is -1 when no row is displayed, for example when
                // RowCount is 0, so the row selection is only attempted when the grid shows rows.
                if (dgvList.FirstDisplayedScrollingRowIndex >= 0)
                {
                    dgvList.Rows[show_no_index].Selected = true;
                }
            }
            else
            {
                lblChannelName.Text = string.Empty;
                metaData = null;
                dgvList.RowCount = 0;
                dgvList.Enabled = false;
                dgvList.Invalidate();
            }
        }

        /// <summary>
        /// カーソル位置の選択時に画面を更新します。
        /// </summary>
        public void SelectCursorPos(double pos, CursorMode cursorMode)
        {

            // The pos and cursorMode arguments are not used. UpdateWindow reads the cursor
            // positions back from the model.
            if (metaData == null)
            {
                return;
            }
            UpdateWindow();
        }

        /// <summary>
        /// 画面を更新します。
        /// </summary>
        public void UpdateWindow()
        {
            // Headers are rewritten first, then Invalidate makes the grid re-request every visible
            // cell through CellValueNeeded.
            ListABcursorTime();
            dgvList.Invalidate();
        }

        private static void EnableDoubleBuffering(Control control)
        {
            // DoubleBuffered is a protected property of Control, so it is set through reflection
            // with the NonPublic and SetProperty flags to reduce flicker while redrawing.
            control.GetType().InvokeMember("DoubleBuffered", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.SetProperty, null, control, new object[] { true });
        }

        private void InitializeDataGridView()
        {
            ListABcursorValuesPanel.EnableDoubleBuffering(this.dgvList);
            // Pairs with the detach in DgvList_CellValueNeeded. The scroll-complete handler
            // reattaches value loading after a long scroll.
            this.dgvList.UserScrollComplete += DgvList_UserScrollComplete; // マウスによる垂直方向のスクロール終了時のイベントにメソッドを紐づける
        }

        #endregion

        #region Events

        private void ListABcursorValuesPanel_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// A,B,B-A列のヘッダにカーソル時刻を表示
        /// </summary>
        private void ListABcursorTime()
        {
            // Builds the header texts. Columns 1–3 get the cursor label plus, on a second line, a
            // formatted time when the A/B cursor is displayed. Dump later replaces that line break
            // with a space.
            WaveViewerModel model = WaveViewerModel.GetInstance();

            //Wave番号から、ABcursorの表示/非表示状態を取得
            bool abcursor_disp_flg = model.LayoutMeta.Wave[waveNo].DisplaySet.Cursor.ABCursor.Display;

            double interval_time = model.MinInterval;
            AxisMode modeX = model.GetAbsoluteX(waveNo);
            double cursorA = model.GetCursorValue(waveNo, CursorMode.Cursor1, modeX, string.Empty);
            double cursorB = model.GetCursorValue(waveNo, CursorMode.Cursor2, modeX, string.Empty);
            //Chan名
            string buf = string.Empty;
            string resultA = string.Empty;
            string resultB = string.Empty;
            buf = string.Empty;
            buf += "Ch";
            dgvList.Columns[0].HeaderText = buf;
            ///A
            buf = string.Empty;
            buf += "A";
            if (abcursor_disp_flg)
            {
                // In PositionTime mode a cursor value of exactly 0.0 shows only the label without
                // a time. In other axis modes the time is always appended while the cursors are
                // displayed.
                if (modeX != AxisMode.PositionTime || cursorA != 0.0)
                {
                    resultA = model.GetTimeValue(waveNo, cursorA, interval_time, true);                    
                    buf += Environment.NewLine;
                    buf += resultA;
                }
            }
            dgvList.Columns[1].HeaderText = buf;
            buf = string.Empty;

            ///B
            buf = string.Empty;
            buf += "B";
            if (abcursor_disp_flg)
            {
                if (modeX != AxisMode.PositionTime || cursorB != 0.0)
                { 
                    resultB = model.GetTimeValue(waveNo, cursorB, interval_time, true);
                    buf += Environment.NewLine;
                    buf += resultB;
                }
            }
            dgvList.Columns[2].HeaderText = buf;
            buf = string.Empty;
            
            /// B-A
            buf = string.Empty;
            buf += "B-A";
            if (abcursor_disp_flg)
            {
                // The difference time is shown in PositionTime mode only when both cursors are
                // non-zero. For example, A = 0.0 and B = 2.5 leave the header as plain "B-A".
                if (modeX != AxisMode.PositionTime || (cursorA != 0.0 && cursorB != 0.0))
                {
                        resultB = model.GetTimeValue_Sajikan(waveNo, cursorA, cursorB, interval_time);
                        buf += Environment.NewLine;
                        buf += resultB;
                }
            }
            dgvList.Columns[3].HeaderText = buf;
            buf = string.Empty;
            //チャンネル名_Unit
            buf = string.Empty;
            buf += "Unit";
            dgvList.Columns[4].HeaderText = buf;
        }

        /// <summary>
        /// セルの表示値が必要になった時の処理
        /// </summary>
        private void DgvList_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            // Index -1 means a header cell, and header texts come from ListABcursorTime, not from
            // this handler.
            if (e.ColumnIndex == -1 || e.RowIndex == -1)
                return;

            if (metaData == null)
                return;

            // 垂直方向のスクロールバー移動による再描画かつ行数が多すぎるときは、ここで再描画を打ち切る（スクロールバータイマーのクリックやColumnScrollによる場合は正常に実施させるためのガード）
            if (dgvList.IsUserVerticalScrolling && dgvList.RowCount > 1000000)
            {
                dgvList.CellValueNeeded -= DgvList_CellValueNeeded;
                return;
            }

            WaveViewerModel model = WaveViewerModel.GetInstance();
            
            //Wave番号から、ABcursorの表示/非表示状態を取得
            bool abcursor_disp_flg = model.LayoutMeta.Wave[waveNo].DisplaySet.Cursor.ABCursor.Display;
            // With the A/B cursor hidden, every cell, including the channel name and unit, is left
            // empty.
            if (!abcursor_disp_flg)
            {
                return;
            }

            int rowIndex = 0;
            rowIndex = e.RowIndex;// 1行目から順に取得

            List<ChannelTimeSeriesExperiment> channels = model.ChannelRepositorys.Channels; // 各チャンネルの情報
            int count = 0;
            int show_no = 0;
            // In MaxMin mode two rows share one channel. For example, row 5 becomes count 2, and
            // ChIndexList[2] gives the repository index of the channel.
            if (isMaxMin)
            {
                count = e.RowIndex / 2; // 2行で1チャンネルの為比較用にカウント
            }
            else
            {
                count = e.RowIndex; // 行数のカウント
            }
            show_no = ChIndexList[count];

            ChannelTimeSeriesExperiment channel = channels[0];//初期宣言用
            channel = channels[show_no];

            bool draw = true;
            // Indexing the dictionary by the channel id throws if the wave has no entry for that
            // channel. Its MetaInfo supplies the name, unit and number formatting.
            LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject tmp_metaInfo = model.LayoutMeta.Wave[waveNo].ChannelData.ChannelDictionary[channel.Meta._Id].MetaInfo;
            string idEachCh = tmp_metaInfo.ChannelID;
            ChannelMetaData metaData_each_ch_ = model.ChannelRepositorys.Channels.Find(delegate (ChannelTimeSeriesExperiment a) { return a.Meta._Id == idEachCh; }).Meta;
            AxisMode modeX = model.GetAbsoluteX(waveNo);
            // Cursor positions are fetched again for every cell, so each cell reflects the model's
            // current cursors even between UpdateWindow calls.
            double cursorA = model.GetCursorValue(waveNo, CursorMode.Cursor1, modeX, string.Empty);
            double cursorB = model.GetCursorValue(waveNo, CursorMode.Cursor2, modeX, string.Empty);
            bool isContainNaN = true;
            double value = double.NaN;
            string axisXPlotTypeForMaxMin = model.GetAxisXValue_PlotType(waveNo, channel.Meta._Id); //Waveの表示型を調べる
            // Column order matches the designer: 0 Ch, 1 A, 2 B, 3 B-A, 4 Unit. Any other index
            // leaves the cell unset.
            switch (e.ColumnIndex)
            {
                case 0://チャンネル名
                    if (axisXPlotTypeForMaxMin == "LINE_AREA" || axisXPlotTypeForMaxMin == "STEP_AREA_LOG" || axisXPlotTypeForMaxMin == "STEP_AREA_ANA")
                    {
                        // Both branches give the same result: in MaxMin mode odd rows get no name,
                        // so a channel's name appears only on its first (max) row.
                        if (isMaxMin && e.RowIndex % 2 == 1) // 2行に1回は表示処理をスルー
                        {
                            draw = false; //行数が奇数ならfalse
                        }
                    }
                    else
                    {
                        if (isMaxMin && e.RowIndex % 2 == 1) // 2行に1回は表示処理をスルー
                        {
                            draw = false; //行数が奇数ならfalse
                        }
                    }

                    if (draw)
                    {
                        e.Value = tmp_metaInfo.ChannelName;
                    }

                    break;

                case 1://A列
                    if (axisXPlotTypeForMaxMin == "LINE_AREA" || axisXPlotTypeForMaxMin == "STEP_AREA_LOG" || axisXPlotTypeForMaxMin == "STEP_AREA_ANA")
                    {
                        // For an area-type channel, even rows ask GetAxisXValue_MaxMin for index 0
                        // (the max) and odd rows for index 1 (the min) at cursor A.
                        if (e.RowIndex % 2 == 0) // 偶数なら実行
                        {
                            value = model.GetAxisXValue_MaxMin(waveNo, channel.Meta._Id, cursorA, out isContainNaN, 0); //MAX値の取得
                        }
                        else // 奇数なら実行
                        {
                            value = model.GetAxisXValue_MaxMin(waveNo, channel.Meta._Id, cursorA, out isContainNaN, 1); // MIN値の取得
                        }
                    }
                    else
                    {
                        // A channel that is not area-type has a single value. In MaxMin mode the
                        // value is still computed on odd rows but not shown there, which leaves
                        // the second row blank.
                        value = model.GetAxisXValue(waveNo, channel.Meta._Id, cursorA, out isContainNaN);
                        if (isMaxMin && e.RowIndex % 2 == 1) // 2行に1回は表示処理をスルー
                        {
                            draw = false; //行数が奇数ならfalse
                        }
                    }

                    // A NaN result leaves the cell empty whatever draw says.
                    if (!double.IsNaN(value))
                    {
                        if (draw)
                        {
                            // The invariant "G" text is the lookup key into SpecialPlotValues. A
                            // match replaces the number with the stored symbol. Otherwise
                            // GetValueText formats it with the channel's display settings.
                            string resultValue = value.ToString("G", CultureInfo.InvariantCulture);

                            // 特殊記号表示
                            if (metaData_each_ch_.SpecialPlotValues.ContainsKey(resultValue))
                            {
                                resultValue = metaData_each_ch_.SpecialPlotValues[resultValue];
                            }
                            else
                            {
                                resultValue = this.GetValueText(waveNo, channel.Meta._Id, value);
                            }

                            // The value is wrapped in square brackets when the out flag from the
                            // lookup is false, for example "[1.25]", and DgvList_CellFormatting
                            // then colors it red.
                            if (!isContainNaN)
                            {
                                resultValue = string.Format("[{0}]", resultValue); //抜け値が含まれていた場合は、[]で囲む
                            }
                            e.Value = resultValue;
                        }
                    }
                    break;

                case 2://B列
                    if (axisXPlotTypeForMaxMin == "LINE_AREA" || axisXPlotTypeForMaxMin == "STEP_AREA_LOG" || axisXPlotTypeForMaxMin == "STEP_AREA_ANA")
                    {
                        if (e.RowIndex % 2 == 0) // 偶数なら実行
                        {
                            value = model.GetAxisXValue_MaxMin(waveNo, channel.Meta._Id, cursorB, out isContainNaN, 0); // MAX値の取得
                        }
                        else
                        {
                            value = model.GetAxisXValue_MaxMin(waveNo, channel.Meta._Id, cursorB, out isContainNaN, 1); // MIN値の取得
                        }
                    }
                    else
                    {
                        value = model.GetAxisXValue(waveNo, channel.Meta._Id, cursorB, out isContainNaN);
                        if (isMaxMin && e.RowIndex % 2 == 1) // 2行に1回は表示処理をスルー
                        {
                            draw = false; //行数が奇数ならfalse
                        }
                    }

                    if (!double.IsNaN(value))
                    {
                        if (draw)
                        {
                            string resultValue = value.ToString("G", CultureInfo.InvariantCulture);

                            // 特殊記号表示
                            if (metaData_each_ch_.SpecialPlotValues.ContainsKey(resultValue))
                            {

                                resultValue = metaData_each_ch_.SpecialPlotValues[resultValue];
                            }
                            else
                            {
                                resultValue = this.GetValueText(waveNo, channel.Meta._Id, value);
                            }

                            if (!isContainNaN)
                            {
                                resultValue = string.Format("[{0}]", resultValue); //抜け値が含まれていた場合は、[]で囲む
                            }
                            e.Value = resultValue;
                        }
                    }
                    break;

                case 3://B-A列
                    if (axisXPlotTypeForMaxMin == "LINE_AREA" || axisXPlotTypeForMaxMin == "STEP_AREA_LOG" || axisXPlotTypeForMaxMin == "STEP_AREA_ANA")
                    {
                        if (e.RowIndex % 2 == 0) // 偶数なら実行
                        {
                            // The difference is B minus A of the same kind, max minus max on even
                            // rows and min minus min on odd rows. isContainNaN ends up holding the
                            // flag from the second call, the cursor A lookup.
                            value = model.GetAxisXValue_MaxMin(waveNo, channel.Meta._Id, cursorB, out isContainNaN, 0) -
                                    model.GetAxisXValue_MaxMin(waveNo, channel.Meta._Id, cursorA, out isContainNaN, 0);
                        }
                        else // 奇数なら実行
                        {
                            value = model.GetAxisXValue_MaxMin(waveNo, channel.Meta._Id, cursorB, out isContainNaN, 1) -
                                    model.GetAxisXValue_MaxMin(waveNo, channel.Meta._Id, cursorA, out isContainNaN, 1);
                        }
                    }
                    else
                    {
                        // For other plot types the difference is taken from the single values. As
                        // in column A, the odd row of a MaxMin pair stays blank.
                        value = model.GetAxisXValue(waveNo, channel.Meta._Id, cursorB, out isContainNaN) -
                                model.GetAxisXValue(waveNo, channel.Meta._Id, cursorA, out isContainNaN);
                        
                        if (isMaxMin && e.RowIndex % 2 == 1) // 2行に1回は表示処理をスルー
                        {
                            draw = false; //行数が奇数ならfalse
                        }
                    }

                    if (!double.IsNaN(value))
                    {
                        if (draw)
                        {
                            string resultValue = value.ToString("G", CultureInfo.InvariantCulture);

                            // 特殊記号表示
                            if (metaData_each_ch_.SpecialPlotValues.ContainsKey(resultValue))
                            {

                                resultValue = metaData_each_ch_.SpecialPlotValues[resultValue];
                            }
                            else
                            {
                                resultValue = this.GetValueText(waveNo, channel.Meta._Id, value);
                            }

                            if (!isContainNaN)
                            {
                                resultValue = string.Format("[{0}]", resultValue); //抜け値が含まれていた場合は、[]で囲む
                            }
                            e.Value = resultValue;
                        }
                    }
                    break;

                case 4://Unit列
                    // Area-type channels show the unit on both the max and the min row. Other
                    // channels in MaxMin mode show it only on the even row.
                    if (axisXPlotTypeForMaxMin == "LINE_AREA" || axisXPlotTypeForMaxMin == "STEP_AREA_LOG" || axisXPlotTypeForMaxMin == "STEP_AREA_ANA")
                    {
                    }
                    else
                    {
                        if (isMaxMin && e.RowIndex % 2 == 1) // 2行に1回は表示処理をスルー
                        {
                            draw = false; //行数が奇数ならfalse
                        }
                    }
                    if (draw)
                    {
                        // The unit text is the auxiliary prefix followed by the unit, so AuxUnit
                        // "k" with Unit "V" gives "kV".
                        e.Value = tmp_metaInfo.AuxUnit + tmp_metaInfo.Unit;
                    }
                    break;

                default:
                    return;
            }
        }

        /// <summary>
        /// マウスによるスクロール完了時に発生するイベント
        /// </summary>
        private void DgvList_UserScrollComplete(object sender, StringEventArgs e)
        {
            // スクロール完了時にセルの値が必要になった時の処理を再度紐づける（垂直方向のスクロールバー移動中かつ行数が多すぎるときは処理を打ち切られているため、通常の状態に戻す処理）
            if (dgvList.RowCount > 1000000)
            {
                // Detaching before attaching keeps exactly one subscription, whether or not the
                // scroll guard had detached the handler. Invalidate then reloads the visible
                // cells.
                dgvList.CellValueNeeded -= DgvList_CellValueNeeded;
                dgvList.CellValueNeeded += DgvList_CellValueNeeded;
                dgvList.Invalidate();
            }
        }

        /// <summary>
        /// 指定のチャンネルの数値から表示文字列を取得する
        /// </summary>
        /// <param name="wave_no"></param>
        /// <param name="id"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        private string GetValueText(int wave_no, string id, double value)
        {
            string resultValue;
            // Formats with the wave's per-channel settings: DisplayType 0 uses the "G" format with
            // Resolution digits, and any other type uses "E" with DecimalPlaceNumber decimals.
            // AuxUnit is appended inside the format braces, and the string goes to
            // TimeSeriesFormatter.Default.
            LayoutMeta.WaveObject.ChannelDataObject.ChannelObject targetObj = WaveViewerModel.GetInstance().LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary[id];
            bool flag = false;
            double tempValue = Math.Abs(value);
            // Without an auxiliary unit, magnitudes of 1E+10 or more switch to the exponent branch
            // even for DisplayType 0. For example, -2.5E10 with an empty AuxUnit builds "{0:E…}".
            if (targetObj.MetaInfo.AuxUnit == string.Empty && tempValue >= 1E+10) // SIプレフィックスがない場合
            {
                flag = true;
            }

            //Type:GeneralのFormatを作る
            //Type:Generalの場合 + 値が大きすぎない場合、指数表示ではない。しっかり桁数を取って表示
            if (targetObj.MetaInfo.DisplayType == 0 && !flag)
            {
                //{0:G5dB 列}
                string strTemp = "{0:" + string.Format("{0}{1}{2}", "G", targetObj.MetaInfo.Resolution, targetObj.MetaInfo.AuxUnit) + "}";
                // With Resolution 5 and an empty AuxUnit, strTemp is "{0:G5}".
                resultValue = string.Format(TimeSeriesFormatter.Default, strTemp, value);
            }
            //Type:Exponent または値が大きすぎる場合、指数表示にする。
            else
            {
                //{0:E3dB 列}
                string strTemp = "{0:" + string.Format("{0}{1}{2}", "E", targetObj.MetaInfo.DecimalPlaceNumber, targetObj.MetaInfo.AuxUnit) + "}";
                resultValue = string.Format(TimeSeriesFormatter.Default, strTemp, value);
            }
            return resultValue;
        }

        /// <summary>
        /// Cell_A,B,B-Aが数値でない場合、Red
        /// </summary>
        private void DgvList_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            // Only the A, B and B-A columns are checked. Any text that double.TryParse (current
            // culture) rejects turns red, such as bracketed values, special symbols or text
            // carrying a unit prefix.
            if (e.ColumnIndex == 1 || e.ColumnIndex == 2 || e.ColumnIndex == 3)
            {
                double val;
                if ((e.RowIndex >= 0) && e.Value != null)
                {
                    if (!double.TryParse((string)e.Value, out val))
                    {
                        e.CellStyle.ForeColor = Color.Red;
                    }
                }
            }

        }
        private void BtnCopyABcursorClipboard_Click(object sender, EventArgs e)
        {
            // Dump encodes the table as code page 932 bytes, and they are decoded with the same
            // code page so the clipboard receives the same text.
            MemoryStream ms = Dump();

            byte[] buffer = ms.ToArray();

            string abcursorStr = Encoding.GetEncoding(932).GetString(buffer); // Shift-JIS
            Clipboard.SetText(abcursorStr);
        }
        private void BtnOutputABcursorCSV_Click(object sender, EventArgs e)
        {
            //ファイルを開く
            using (SaveFileDialog dialog = new SaveFileDialog())
            {
                // The dialog starts with no file name and an empty initial directory, asks before
                // overwriting, and RestoreDirectory puts the process's working directory back
                // after it closes.
                dialog.FileName = string.Empty;
                dialog.InitialDirectory = string.Empty;
                dialog.Filter = "CSV File(*.csv)|*.csv";
                dialog.FilterIndex = 0;
                dialog.Title = "CSV Output";
                dialog.RestoreDirectory = true;
                dialog.OverwritePrompt = true;
                dialog.CheckPathExists = true;

                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    // The CSV text is built only after the user confirms a file. It is decoded
                    // from the 932 bytes and written again in 932, replacing any existing file
                    // (append is false).
                    MemoryStream ms = Dump();

                    using (StreamWriter sw =
                        new StreamWriter(dialog.FileName, false, System.Text.Encoding.GetEncoding(932))) // Shift-JIS
                    {
                        sw.Write(Encoding.GetEncoding(932).GetString(ms.ToArray())); // Shift-JIS
                        sw.Close();
                    }
                }
            }
        }
        /// <summary>
        /// Builds the export as Shift-JIS bytes in a memory stream. The stream is returned
        /// positioned at its end, which callers handle by using ToArray.
        /// </summary>
        private MemoryStream Dump()
        {
            MemoryStream ms = new MemoryStream();
            StreamWriter sw = new StreamWriter(ms, System.Text.Encoding.GetEncoding(932)); // SHIFT_JIS

            LayoutMeta.WaveObject wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo];

            try
            {
                // ヘッダ部
                sw.WriteLine("#Type,=,\"ABcursor\"");

                // The creation time uses an invariant "yyyy-MM-dd HH:mm:ss" pattern, so the header
                // line does not depend on the user's culture.
                sw.WriteLine("#Creation DateTime,=,\"{0}\"",
                    DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture));

                sw.WriteLine("#Title,=,\"{0}\"", wave.DisplaySet.General.Title.Title);

                sw.Write(CommonUtility.CrLfStr);


                #region ABcursor

                // Header cells are separated by commas with no trailing comma after the last
                // column. Line breaks in the cursor headers become spaces, so each header stays on
                // one CSV line.
                for (int i = 0; i < dgvList.ColumnCount; i++)
                {
                    string buf = dgvList.Columns[i].HeaderText;
                    // 改行を空白に置換する
                    buf = buf.Replace("\r\n", " ");

                    if (i != (dgvList.ColumnCount - 1))
                    {
                        sw.Write("{0},", buf);
                    }
                    else
                    {
                        sw.Write("{0}", buf);
                    }
                }

                sw.Write(CommonUtility.CrLfStr);

                for (int i = 0; i < dgvList.RowCount; i++)
                {
                    for (int j = 0; j < dgvList.ColumnCount; j++)
                    {
                        // In virtual mode, reading Cell.Value raises CellValueNeeded, so every
                        // row, including rows never scrolled into view, is filled through
                        // DgvList_CellValueNeeded. Empty cells write nothing between the commas.
                        string buf = (string)dgvList.Rows[i].Cells[j].Value;
                        if (j != (dgvList.ColumnCount - 1))
                        {
                            sw.Write("{0},", buf);
                        }
                        else
                        {
                            sw.Write("{0}", buf);
                        }
                    }

                    sw.Write(CommonUtility.CrLfStr);
                }

                sw.Write(CommonUtility.CrLfStr);

                // Flush pushes the buffered writer into the memory stream. Without it, ms.ToArray
                // would miss the tail of the text.
                sw.Flush();
            }

            #endregion

            catch
            {
                // NOP
            }

            return ms;
        }

        #endregion

        #region Designer

        /// <summary>
        /// components holds the tooltip and the grid, which are created with it as their container,
        /// so disposing it releases them along with the control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The designer fixes the column order Chan, Acsr, Bcsr, BAcsr and Unit, which the column
        /// indexes used elsewhere rely on. VirtualMode makes the grid ask CellValueNeeded for every
        /// value instead of storing cells.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(ListABcursorValuesPanel));
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            this.toolTip = new ToolTip(this.components);
            this.lblChannelName = new Label();
            this.dgvList = new ExtensionGridView(this.components);
            this.Chan = new DataGridViewTextBoxColumn();
            this.Acsr = new DataGridViewTextBoxColumn();
            this.Bcsr = new DataGridViewTextBoxColumn();
            this.BAcsr = new DataGridViewTextBoxColumn();
            this.Unit = new DataGridViewTextBoxColumn();
            this.btnCopyABcursorClipboard = new Button();
            this.tableLayoutPanel1 = new TableLayoutPanel();
            this.btnOutputABcursorCSV = new Button();
            this.cbxCsr = new ComboBox();
            this.labelCsr = new Label();
            ((ISupportInitialize)(this.dgvList)).BeginInit();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblChannelName
            // 
            resources.ApplyResources(this.lblChannelName, "lblChannelName");
            this.lblChannelName.AutoEllipsis = true;
            this.lblChannelName.Name = "lblChannelName";
            // 
            // dgvList
            // 
            this.dgvList.AllowUserToAddRows = false;
            this.dgvList.AllowUserToDeleteRows = false;
            this.dgvList.AllowUserToResizeRows = false;
            resources.ApplyResources(this.dgvList, "dgvList");
            this.dgvList.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvList.Columns.AddRange(new DataGridViewColumn[] {
            this.Chan,
            this.Acsr,
            this.Bcsr,
            this.BAcsr,
            this.Unit});
            dataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = SystemColors.Window;
            dataGridViewCellStyle1.Font = new Font("Segoe UI", 9F);
            dataGridViewCellStyle1.ForeColor = SystemColors.ControlText;
            dataGridViewCellStyle1.SelectionBackColor = Color.FromArgb(205, 213, 235);
            dataGridViewCellStyle1.SelectionForeColor = Color.Black;
            dataGridViewCellStyle1.WrapMode = DataGridViewTriState.False;
            this.dgvList.DefaultCellStyle = dataGridViewCellStyle1;
            this.dgvList.MultiSelect = false;
            this.dgvList.Name = "dgvList";
            this.dgvList.ReadOnly = true;
            this.dgvList.RowTemplate.Height = 21;
            this.dgvList.VirtualMode = true;
            this.dgvList.CellFormatting += new DataGridViewCellFormattingEventHandler(this.DgvList_CellFormatting);
            this.dgvList.CellValueNeeded += new DataGridViewCellValueEventHandler(this.DgvList_CellValueNeeded);
            // 
            // Chan
            // 
            resources.ApplyResources(this.Chan, "Chan");
            this.Chan.Name = "Chan";
            this.Chan.ReadOnly = true;
            this.Chan.SortMode = DataGridViewColumnSortMode.NotSortable;
            // 
            // Acsr
            // 
            this.Acsr.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.Acsr, "Acsr");
            this.Acsr.Name = "Acsr";
            this.Acsr.ReadOnly = true;
            this.Acsr.SortMode = DataGridViewColumnSortMode.NotSortable;
            // 
            // Bcsr
            // 
            this.Bcsr.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.Bcsr, "Bcsr");
            this.Bcsr.Name = "Bcsr";
            this.Bcsr.ReadOnly = true;
            this.Bcsr.SortMode = DataGridViewColumnSortMode.NotSortable;
            // 
            // BAcsr
            // 
            this.BAcsr.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.BAcsr, "BAcsr");
            this.BAcsr.Name = "BAcsr";
            this.BAcsr.ReadOnly = true;
            this.BAcsr.SortMode = DataGridViewColumnSortMode.NotSortable;
            // 
            // Unit
            // 
            this.Unit.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.Unit, "Unit");
            this.Unit.Name = "Unit";
            this.Unit.ReadOnly = true;
            this.Unit.SortMode = DataGridViewColumnSortMode.NotSortable;
            // 
            // btnCopyABcursorClipboard
            // 
            resources.ApplyResources(this.btnCopyABcursorClipboard, "btnCopyABcursorClipboard");
            this.btnCopyABcursorClipboard.Name = "btnCopyABcursorClipboard";
            this.btnCopyABcursorClipboard.UseVisualStyleBackColor = true;
            this.btnCopyABcursorClipboard.Click += new EventHandler(this.BtnCopyABcursorClipboard_Click);
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.btnCopyABcursorClipboard, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.btnOutputABcursorCSV, 1, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // btnOutputABcursorCSV
            // 
            resources.ApplyResources(this.btnOutputABcursorCSV, "btnOutputABcursorCSV");
            this.btnOutputABcursorCSV.Name = "btnOutputABcursorCSV";
            this.btnOutputABcursorCSV.UseVisualStyleBackColor = true;
            this.btnOutputABcursorCSV.Click += new EventHandler(this.BtnOutputABcursorCSV_Click);
            // 
            // cbxCsr
            // 
            resources.ApplyResources(this.cbxCsr, "cbxCsr");
            this.cbxCsr.FormattingEnabled = true;
            this.cbxCsr.Items.AddRange(new object[] {
            resources.GetString("cbxCsr.Items"),
            resources.GetString("cbxCsr.Items1")});
            this.cbxCsr.Name = "cbxCsr";
            // 
            // labelCsr
            // 
            resources.ApplyResources(this.labelCsr, "labelCsr");
            this.labelCsr.Name = "labelCsr";
            // 
            // ListABcursorValuesPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.labelCsr);
            this.Controls.Add(this.cbxCsr);
            this.Controls.Add(this.tableLayoutPanel1);
            this.Controls.Add(this.lblChannelName);
            this.Controls.Add(this.dgvList);
            this.Name = "ListABcursorValuesPanel";
            this.Load += new EventHandler(this.ListABcursorValuesPanel_Load);
            ((ISupportInitialize)(this.dgvList)).EndInit();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

    }
}
