/*
 * Shows one channel's samples as a time and value list in a virtual-mode grid, filling cells on
 * demand from the shared WaveViewerModel instance instead of storing rows. SelectChannel loads a
 * channel's metadata and sizes the grid, SelectCursorPos scrolls to the sample under a chart
 * cursor, and DgvList_CellValueNeeded turns each visible row into a time string and a value
 * string, which DgvList_CellFormatting colours red when it does not parse as a number. Channels
 * with more than ten million samples are split into pages picked with numPage, and pageNo, pageUse
 * and pageRedraw carry that paging state between the handlers. In realtime command mode rows are
 * shown newest first, so grid rows are mirrored before data is read. Nothing is shown until
 * SelectChannel sets metaData after SetWaveNo.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Gui.Winforms;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Common.EventArg;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta.WaveObject.ChannelDataObject;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using System;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 測定値一覧表示パネル
    /// </summary>
    public partial class ListMeasuredValuesPanel : UserControl
    {
        #region 定数

        /// <summary>
        /// Rows per page: 10,000,000. A channel with more samples than this is paged, and every
        /// page then gets exactly this many grid rows, with rows past the data left blank.
        /// </summary>
        private const int RowMax_1000_Man = 10000000;

        #endregion

        #region フィールド

        /// <summary>
        /// Metadata of the channel being listed; null while no channel is selected, which makes
        /// SelectCursorPos, CellValueNeeded and CellFormatting return without doing anything.
        /// </summary>
        private ChannelMetaData metaData;
        private int waveNo;
        /// <summary>
        /// Zero-based page index; it is added as pageNo * RowMax_1000_Man to a grid row to reach
        /// the sample index. numPage shows it as pageNo + 1.
        /// </summary>
        private int pageNo = 0;
        /// <summary>
        /// Set when SelectCursorPos moves to a new page, or on any cursor move in realtime mode;
        /// the next CellValueNeeded call then invalidates the grid once and clears the flag, so
        /// rows already drawn are fetched again for the new page.
        /// </summary>
        private bool pageRedraw = false;
        /// <summary>
        /// True while the current channel holds more than RowMax_1000_Man samples; it turns on the
        /// page offset and blank rows past the data.
        /// </summary>
        private bool pageUse = false;
        /// <summary>
        /// Last unit written into the value column header, so the header is only rewritten when the
        /// unit changes.
        /// </summary>
        private string oldUnit = string.Empty;

        #endregion

        #region コンストラクタ

        /// <summary>
        /// Designer setup runs first, because the two helpers after it use dgvList.
        /// </summary>
        public ListMeasuredValuesPanel()
        {
            InitializeComponent();
            InitializeControl();
            InitializeDataGridView();
        }

        #endregion

        #region メソッド

        #region PublicMethod

        /// <summary>
        /// 波形番号取得
        /// </summary>
        /// <param name="wave_no"></param>
        public void SetWaveNo(int wave_no)
        {
            waveNo = wave_no;
            // Dropping the metadata keeps cells and cursor moves inert until SelectChannel is
            // called again for the new wave.
            metaData = null;
        }

        /// <summary>
        /// チャンネル選択
        /// </summary>
        /// <param name="id"></param>
        public void SelectChannel(string id, bool moveLastRow = false)
        {
            // A null result, meaning the id is unknown, goes to the else branch, which empties and
            // disables the list.
            var channel = WaveViewerModel.GetInstance().ChannelRepositorys.Channels.Find(a => a.Meta._Id == id);
            if (channel != null)
            {
                this.dgvList.Enabled = true;
                this.metaData = channel.Meta;

                bool isMoveLast = false;
                if (this.metaData._Data._Count > RowMax_1000_Man)
                {
                    pageUse = true;
                    labelPage.Visible = true;
                    numPage.Visible = true;
                    // Page count is rounded up. For example, 25,000,000 samples give (24,999,999 /
                    // 10,000,000) + 1 = 3 pages.
                    numPage.Maximum = ((this.metaData._Data._Count - 1) / RowMax_1000_Man) + 1;
                    if (numPage.Value > numPage.Maximum)
                    {
                        numPage.Value = 0;
                    }

                    // In realtime mode with logging auto update on, the list jumps to the last
                    // page so the newest samples stay in view.
                    if (CommandArg.GetInstance().CommandMode == CommandMode.Realtime)
                    {
                        bool isAutoUpdate = false;
                        if (WaveViewerModel.GetInstance() != null
                            && WaveViewerModel.GetInstance().WaveViewerPlotModels != null
                            && WaveViewerModel.GetInstance().WaveViewerPlotModels.ContainsKey(this.waveNo))
                        {
                            var plotModel = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.waveNo];
                            if (plotModel != null)
                            {
                                isAutoUpdate = plotModel.IsLoggingAutoUpdate;
                            }
                        }

                        if (isAutoUpdate)
                        {
                            numPage.Value = numPage.Maximum;
                        }
                    }

                    // The grid always gets a full page of rows. On the last page, rows past the
                    // data are blanked by CellValueNeeded.
                    if (numPage.Value == numPage.Maximum)
                    {
                        // isMoveLast marks the realtime last-page case, which is the only case
                        // where a moveLastRow call repaints.
                        dgvList.RowCount = RowMax_1000_Man;
                        if (CommandArg.GetInstance().CommandMode == CommandMode.Realtime)
                        {
                            isMoveLast = true;
                        }
                    }
                    else
                    {
                        dgvList.RowCount = RowMax_1000_Man;
                    }
                }
                else
                {
                    pageUse = false;
                    labelPage.Visible = false;
                    numPage.Visible = false;
                    this.dgvList.RowCount = (int)metaData._Data._Count;
                }
                this.lblChannelName.Text = WaveViewerModel.GetInstance().GetChannelName(this.waveNo, id);
                // With moveLastRow set, the grid is repainted only when the newest samples are on
                // screen; otherwise every call repaints.
                if (moveLastRow)
                {
                    if (isMoveLast)
                    {
                        this.dgvList.Invalidate();
                    }
                }
                else
                {
                    this.dgvList.Invalidate();
                }
                ChannelObject objList = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo].ChannelData.ChannelDictionary[id];
                if (objList != null)
                {
                    // The header unit is the auxiliary unit prefix joined to the channel unit.
                    SetMemeasuredValueHeader(objList.MetaInfo.AuxUnit + objList.MetaInfo.Unit);
                }
            }
            else
            {
                // No matching channel: clear the header unit, name and rows, and disable the grid
                // so it shows nothing.
                SetMemeasuredValueHeader(string.Empty);
                this.lblChannelName.Text = string.Empty;
                this.metaData = null;
                this.dgvList.RowCount = 0;
                this.dgvList.Enabled = false;
                this.dgvList.Invalidate();
            }
        }

        /// <summary>
        /// カーソル位置選択
        /// </summary>
        /// <param name="pos"></param>
        public void SelectCursorPos(double pos)
        {
            if (this.metaData == null)
            {
                return;
            }
            // The model maps the cursor position to a sample index; a negative result means no
            // sample, and the cursor is then ignored.
            long axisXIndex = WaveViewerModel.GetInstance().GetAxisXIndex(this.waveNo, this.metaData._Id, pos);

            if (axisXIndex >= 0)
            {
                if (pageUse)
                {
                    int preNo = pageNo;
                    // Splits the sample index into page and row. For example, index 23,456,789
                    // gives pageNo 2 and row 3,456,789, so numPage shows 3.
                    long wkIndex = axisXIndex % RowMax_1000_Man;
                    pageNo = (int)(axisXIndex / RowMax_1000_Man);

                    if (pageNo != preNo || CommandArg.GetInstance().CommandMode == CommandMode.Realtime)
                    {
                        pageRedraw = true;
                        numPage.Maximum = ((this.metaData._Data._Count - 1) / RowMax_1000_Man) + 1;
                        // Setting numPage.Value also raises NumPage_ValueChanged when the value
                        // actually changes, which sets pageNo and the row count again and
                        // invalidates the grid.
                        numPage.Value = pageNo + 1;
                        if (numPage.Value == numPage.Maximum)
                        {
                            dgvList.RowCount = RowMax_1000_Man;
                        }
                        else
                        {
                            dgvList.RowCount = RowMax_1000_Man;
                        }
                    }
                    else
                    {
                        pageRedraw = false;
                    }

                    // Stops when the target row is outside the grid, so Rows[] is never indexed
                    // out of range.
                    if (wkIndex >= dgvList.RowCount)
                    {
                        return;
                    }

                    long cursorRowIndex = wkIndex;
                    if (CommandArg.GetInstance().CommandMode == CommandMode.Realtime)
                    {
                        if (numPage.Value == numPage.Maximum)
                        {
                            // On the realtime last page, only the rows holding data are mirrored.
                            // With 25,000,000 samples that page holds (24,999,999 % 10,000,000) +
                            // 1 = 5,000,000 rows, so row 3,456,789 is shown at grid row 5,000,000
                            // - 3,456,789 - 1 = 1,543,210.
                            cursorRowIndex = ((metaData._Data._Count - 1) % RowMax_1000_Man + 1) - wkIndex - 1;
                        }
                        else
                        {
                            cursorRowIndex = dgvList.RowCount - wkIndex - 1;
                        }
                    }

                    // Scrolls the target row to the top of the view, then selects it; MultiSelect
                    // is off, so only this row stays selected.
                    dgvList.FirstDisplayedScrollingRowIndex = (int)cursorRowIndex;
                    dgvList.Rows[(int)cursorRowIndex].Selected = true;
                }
                else
                {
                    pageNo = 0;
                    pageRedraw = false;

                    if (axisXIndex >= dgvList.RowCount)
                    {
                        return;
                    }

                    long cursorRowIndex = axisXIndex;
                    if (CommandArg.GetInstance().CommandMode == CommandMode.Realtime)
                    {
                        // Realtime lists are newest first, so sample 0 sits in the bottom row.
                        cursorRowIndex = dgvList.RowCount - axisXIndex - 1;
                    }

                    dgvList.FirstDisplayedScrollingRowIndex = (int)cursorRowIndex;
                    dgvList.Rows[(int)cursorRowIndex].Selected = true;
                }
            }
        }

        /// <summary>
        /// Repaints the grid so virtual-mode cells are fetched again, for example after new samples
        /// arrive.
        /// </summary>
        public void UpdateWindow()
        {
            dgvList.Invalidate();
        }
        #endregion

        #region PrivateMethod

        /// <summary>
        /// ダブルバッファリング有効化
        /// </summary>
        /// <param name="control"></param>
        private static void EnableDoubleBuffering(Control control)
        {
            // DoubleBuffered is a protected property of Control, so it is set through reflection
            // to cut flicker while the grid repaints its many virtual rows.
            control.GetType().InvokeMember("DoubleBuffered", BindingFlags.Instance | BindingFlags.SetProperty | BindingFlags.NonPublic, null, control, new object[] { true });
        }

        private void InitializeControl()
        {
            // The font update is skipped in the designer, where the runtime GUI utilities do not
            // need to run.
            if (!DesignMode)
            {
                //多言語化対応
                GuiUtility.UpdateGuiUnitFont(dgvList);
            }
        }

        private void InitializeDataGridView()
        {
            EnableDoubleBuffering(this.dgvList);
            // Attaches the handler that re-subscribes cell filling once the user finishes dragging
            // the scroll bar.
            this.dgvList.UserScrollComplete += this.DgvList_UserScrollComplete;
        }

        private void ListMeasuredValues_Load(object sender, EventArgs e)
        {
            // The designer header texts are replaced with localized resources when the panel
            // loads.
            dgvList.Columns[0].HeaderText = Resources.TS_TXT_COMMON_TIME;
            dgvList.Columns[1].HeaderText = Resources.TS_TXT_COMMON_MEASURED_VALUE;
        }

        /// <summary>
        /// セルの値取得
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvList_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            // Header cells, where the row or column index is -1, carry no sample.
            if (e.ColumnIndex == -1 || e.RowIndex == -1)
            {
                return;
            }
            if (this.metaData == null)
            {
                return;
            }
            // While the user drags the scroll bar of a grid with more than one million rows, this
            // handler unsubscribes itself so cells are not computed for every row passed.
            // DgvList_UserScrollComplete subscribes it again afterwards.
            if (dgvList.IsUserVerticalScrolling && dgvList.RowCount > 1000000)
            {
                this.dgvList.CellValueNeeded -= DgvList_CellValueNeeded;
                return;
            }

            int rowIndex = 0;
            //上下反転して位置設定
            bool isOver = false;
            if (CommandArg.GetInstance().CommandMode == CommandMode.Realtime)
            {
                if (pageUse && numPage.Value == numPage.Maximum)
                {
                    // Mirrors rows in realtime mode. On the last page only the rows holding data
                    // count, so grid rows below them give a negative index, which is clamped to 0
                    // and flagged by isOver so the cell is left blank.
                    rowIndex = (int)((metaData._Data._Count - 1) % RowMax_1000_Man + 1) - e.RowIndex - 1;
                }
                else
                {
                    rowIndex = this.dgvList.RowCount - e.RowIndex - 1;
                }
                if (rowIndex < 0)
                {
                    rowIndex = 0;
                    isOver = true;
                }
            }
            else
            {
                rowIndex = e.RowIndex;
            }


            if (pageUse)
            {
                // The page offset is added only after mirroring, so mirroring works within the
                // page.
                rowIndex += pageNo * RowMax_1000_Man;
            }

            switch (e.ColumnIndex)
            {
                case 0:
                    if (pageUse)
                    {
                        // Paged rows past the last sample, or rows flagged isOver, show an empty
                        // cell.
                        if (rowIndex > metaData._Data._Count - 1 || isOver)
                        {
                            e.Value = string.Empty;
                            break;
                        }
                    }
                    e.Value = GetTimeValue(rowIndex);
                    break;
                case 1:
                    if (pageUse)
                    {
                        if (rowIndex > metaData._Data._Count - 1 || isOver)
                        {
                            e.Value = string.Empty;
                            break;
                        }
                    }
                    // Envelope plot types show the maximum and minimum of a row as "max , min".
                    // DgvList_CellFormatting splits the text at that comma.
                    if (this.metaData._PlotType == "LINE_AREA" || this.metaData._PlotType == "STEP_AREA_LOG" || this.metaData._PlotType == "STEP_AREA_ANA")
                    {
                        double max = this.metaData.GetValue_Envelope_Max(rowIndex);
                        // Special values are looked up by the invariant "G" text of the number; a
                        // mapping to "BAR" shows as "----", and any other mapping shows its own
                        // text in place of the number.
                        string key_max = max.ToString("G", CultureInfo.InvariantCulture);
                        if (this.metaData.SpecialPlotValues.ContainsKey(key_max))
                        {
                            string value = this.metaData.SpecialPlotValues[key_max];
                            e.Value = value == "BAR" ? "----" : value;
                        }
                        else
                        {
                            e.Value = GetValueText(max);
                        }
                        e.Value += " , ";
                        double min = this.metaData.GetValue_Envelope_Min(rowIndex);
                        string key_min = min.ToString("G", CultureInfo.InvariantCulture);
                        if (this.metaData.SpecialPlotValues.ContainsKey(key_min))
                        {
                            string value = this.metaData.SpecialPlotValues[key_min];
                            e.Value += value == "BAR" ? "----" : value;
                        }
                        else
                        {
                            e.Value += GetValueText(min);
                        }
                    }
                    else
                    {
                        // Other plot types show a single value, with the same special-value
                        // lookup.
                        double value = this.metaData.GetValue(rowIndex);
                        string key = value.ToString("G", CultureInfo.InvariantCulture);
                        if (this.metaData.SpecialPlotValues.ContainsKey(key))
                        {
                            string htmlValue = this.metaData.SpecialPlotValues[key];
                            e.Value = htmlValue == "BAR" ? "----" : htmlValue;
                        }
                        else
                        {
                            e.Value = GetValueText(value);
                        }
                    }
                    break;
                default:
                    break;
            }

            // Runs the one-time invalidation requested by SelectCursorPos after a page change.
            if (pageUse && pageRedraw)
            {
                dgvList.Invalidate();
                pageRedraw = false;
            }
        }

        /// <summary>
        /// スクロール完了
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvList_UserScrollComplete(object sender, StringEventArgs e)
        {
            // Only large grids had the cell handler removed while scrolling. Removing before
            // adding keeps exactly one subscription even if it was never removed, and the repaint
            // then fills the rows the scroll left empty.
            if (dgvList.RowCount > 1000000)
            {
                this.dgvList.CellValueNeeded -= DgvList_CellValueNeeded;
                this.dgvList.CellValueNeeded += DgvList_CellValueNeeded;
                this.dgvList.Invalidate();
            }
        }

        /// <summary>
        /// 時刻取得
        /// </summary>
        /// <param name="index"></param>
        /// <returns></returns>
        private string GetTimeValue(int index)
        {
            // The sample offset in DateTime ticks of 100 ns, with the interval in seconds. For
            // example, index 5 at 0.001 s gives 50,000 ticks, which is 5 ms.
            long addTimes = (long)(index * (this.metaData._Time._Interval._Interval * 10000000));
            bool isPageNoZero = WaveViewerModel.GetInstance().GetTimeRelativeZeroPos(this.waveNo) == TimeRelativeZeroPos.Begin;

            DateTime addDatetime;
            double interval;
            // Absolute axis: the start tick count plus the offset becomes a DateTime, which is
            // passed to the model as an OLE Automation date.
            if (WaveViewerModel.GetInstance().GetAbsoluteX(this.waveNo) == AxisMode.Absolute)
            {
                addDatetime = new DateTime(this.metaData._Time._Start + addTimes);
                interval = this.metaData._Time._Interval._Interval;
                return WaveViewerModel.GetInstance().GetTimeValue(this.waveNo, addDatetime.ToOADate(), interval, false);
            }
            else
            {
                interval = this.metaData._Time._Interval._Interval;
                // With a trigger start and the zero position at Begin, time is measured from the
                // trigger sample. For example, trigger 100, index 150 and interval 0.01 give (150
                // - 100) * 0.01 = 0.5.
                if (this.metaData._Time._Trigger._IsStart && isPageNoZero)
                {

                    long value = index - this.metaData._Time._Trigger._Start;
                    return WaveViewerModel.GetInstance().GetTimeValue(this.waveNo, value * this.metaData._Time._Interval._Interval, interval, false);
                }
                else
                {
                    return WaveViewerModel.GetInstance().GetTimeValue(this.waveNo, index * this.metaData._Time._Interval._Interval, interval, false);
                }
            }
        }

        /// <summary>
        /// 値文字列取得
        /// </summary>
        /// <param name="value"></param>
        private string GetValueText(double value)
        {
            bool flag = false;
            string valueText;
            var channelModel = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo].ChannelData.ChannelDictionary[metaData._Id];

            double abs = Math.Abs(value);

            // With no auxiliary unit, values of magnitude 1E+10 or more always use exponent
            // format, whatever the display type.
            if (channelModel.MetaInfo.AuxUnit == string.Empty)
            {
                if (abs >= 1E+10)
                {
                    flag = true;
                }
            }

            if (channelModel.MetaInfo.DisplayType == 0 && !flag)
            {
                string G = "G";
                // The format is built as "{0:G<Resolution><AuxUnit>}", for example "{0:G5k}" for
                // resolution 5 and unit "k", and handed to TimeSeriesFormatter.Default. The else
                // branch uses E with DecimalPlaceNumber in the same way.
                string format = "{0:" + string.Format("{0}{1}{2}", G, channelModel.MetaInfo.Resolution, channelModel.MetaInfo.AuxUnit) + "}";
                valueText = string.Format(TimeSeriesFormatter.Default, format, value);
            }
            else
            {
                string E = "E";
                string format = "{0:" + string.Format("{0}{1}{2}", E, channelModel.MetaInfo.DecimalPlaceNumber, channelModel.MetaInfo.AuxUnit) + "}";
                valueText = string.Format(TimeSeriesFormatter.Default, format, value);
            }
            return valueText;
        }

        /// <summary>
        /// 値NAN時凡例文字の色を変更
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvList_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (this.metaData == null)
            {
                return;
            }

            // Only value cells of data rows are checked; any text that does not parse as a double,
            // such as "----" or a special-value label, is drawn red.
            if (e.ColumnIndex == 1 && e.RowIndex >= 0)
            {
                if (this.metaData._PlotType == "LINE_AREA" || this.metaData._PlotType == "STEP_AREA_LOG" || this.metaData._PlotType == "STEP_AREA_ANA")
                {
                    string valueText_Max = string.Empty;
                    string valueText_Min = string.Empty;
                    if (e.Value != null)
                    {
                        string valueText = (string)e.Value;
                        int maxIndex = valueText.Length;
                        int splitIndex = valueText.IndexOf(',');
                        // The text is split at the first comma. The max part drops the space
                        // before the comma, and the min part keeps a leading space, which
                        // double.TryParse accepts by default. Without a comma both parts stay
                        // empty, fail to parse, and the cell turns red.
                        if (splitIndex > 0)
                        {
                            valueText_Max = valueText.Substring(0, splitIndex - 1);
                            valueText_Min = valueText.Substring(splitIndex + 1, maxIndex - (splitIndex + 1));
                        }
                        if (!double.TryParse(valueText_Max, out double value_max) || !double.TryParse(valueText_Min, out double value_Min))
                        {
                            e.CellStyle.ForeColor = System.Drawing.Color.Red;
                        }
                    }
                }
                else
                {
                    if (e.Value != null)
                    {
                        if (!double.TryParse((string)e.Value, out double value))
                        {
                            e.CellStyle.ForeColor = System.Drawing.Color.Red;
                        }
                    }
                }
            }
        }

        private void NumPage_ValueChanged(object sender, EventArgs e)
        {
            // In realtime mode the page count is recomputed first, because the sample count keeps
            // growing.
            if (CommandArg.GetInstance().CommandMode == CommandMode.Realtime)
            {
                if (this.metaData != null)
                {
                    numPage.Maximum = ((this.metaData._Data._Count - 1) / RowMax_1000_Man) + 1;
                }
                // Only a change made by the user through the spin box, not one set from code,
                // turns off logging auto update, so the list stays on the chosen page instead of
                // being pulled back to the newest one.
                if (this.ActiveControl == this.numPage)
                {
                    //ページ変更したらリアルタイム送信停止
                    if (WaveViewerModel.GetInstance() != null
                        && WaveViewerModel.GetInstance().WaveViewerPlotModels != null
                        && WaveViewerModel.GetInstance().WaveViewerPlotModels.ContainsKey(this.waveNo))
                    {
                        WaveViewerPlotModel plotModel = WaveViewerModel.GetInstance().WaveViewerPlotModels[this.waveNo];
                        if (plotModel != null)
                        {
                            if (plotModel.IsLoggingAutoUpdate)
                            {
                                plotModel.SetLoggingAutoUpdate(false);
                            }
                        }
                    }
                }
            }
            // numPage is one-based and pageNo is zero-based.
            pageNo = (int)numPage.Value - 1;
            if (numPage.Value == numPage.Maximum)
            {
                dgvList.RowCount = RowMax_1000_Man;
            }
            else
            {
                dgvList.RowCount = RowMax_1000_Man;
            }
            dgvList.Invalidate();
        }

        /// <summary>
        /// ヘッダーの単位を切替
        /// </summary>
        /// <param name="unit"></param>
        private void SetMemeasuredValueHeader(string unit)
        {
            // Skips the header update when the unit is unchanged. Since oldUnit starts empty, an
            // empty unit on first use leaves the header from Load as it is.
            if (unit != oldUnit)
            {
                if (string.IsNullOrEmpty(unit))
                {
                    dgvList.Columns[1].HeaderText = Resources.TS_TXT_COMMON_MEASURED_VALUE;
                }
                else
                {
                    dgvList.Columns[1].HeaderText = $"{Resources.TS_TXT_COMMON_MEASURED_VALUE} [{unit}]";
                }
                oldUnit = unit;
            }
        }

        #endregion
        #endregion

    }
}
