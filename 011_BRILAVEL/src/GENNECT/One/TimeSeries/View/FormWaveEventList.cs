/*
 * Shows a floating, read-only grid of per-channel cursor readings for an event waveform. It also
 * lets the user change the text size, choose columns, toggle digit grouping, copy the list or the
 * window to the clipboard, and request an A/B cursor swap. SetParameter must be called before the
 * form loads, and SetWaveEventLists sets the number of grid rows. The grid runs in virtual mode,
 * so every cell's text is produced on demand by dgvEvent_CellValueNeeded from WaveEventLists: row
 * 0 holds cursor positions and later rows hold channel readings. The flags set by DisplayCursor,
 * the shared WaveEventListParam and the execListCopy flag all feed that callback, and closing by
 * the user only hides the form.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.IO;
using System.Text;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// イベント波形のカーソル値一覧を表示するフォーム
    /// </summary>
    public class FormWaveEventList : Form
    {
        #region [Event]

        /// <summary>
        /// グラフへの操作通知
        /// </summary>
        public event EventHandler<WaveGraphControl.GraphEventArgs> GraphEvent;

        #endregion [Event]

        #region [Fields]

        /// <summary>
        /// 一覧表示パラメータ
        /// </summary>
        private WaveEventListParam WaveEventListParam;

        /// <summary>
        /// 一覧表示データ
        /// </summary>
        private List<WaveEventList> WaveEventLists;

        /// <summary>
        /// カーソル表示有無
        /// </summary>
        private bool displayCursorN;

        /// <summary>
        /// A-Bカーソル表示有無
        /// </summary>
        private bool displayCursorAB;

        /// <summary>
        /// リストコピー実行中
        /// </summary>
        private bool execListCopy;

        /// <summary>
        /// 列の初期幅
        /// </summary>
        private List<int> defWidth = new List<int>();

        /// <summary>
        /// 既定の文字サイズ
        /// </summary>
        private float defaultFontSize = 9f;

        /// <summary>
        /// Owns cntMenu, which is created with this container, so Dispose releases the context menu
        /// through it.
        /// </summary>
        private IContainer components;
        private DataGridView dgvEvent;
        private ContextMenuStrip cntMenu;
        private ToolStripMenuItem toolMenuAutoAdjust;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem toolMenuDisplayItems;
        private ToolStripMenuItem toolMenuDisplaySeparate;
        private ToolStripSeparator toolStripSeparator2;
        private ToolStripMenuItem toolMenuDisplayCopy;
        private ToolStripMenuItem toolMenuListCopy;
        private ToolStripMenuItem toolMenuTextSize;
        private ToolStripSeparator toolStripSeparator3;
        private ToolStripMenuItem toolMenuTextSizeSmall;
        private ToolStripMenuItem toolMenuTextSizeMedium;
        private ToolStripMenuItem toolMenuTextSizeLarge;
        private ToolStripSeparator toolStripSeparator4;
        private ToolStripMenuItem toolMenuCursorABSwap;
        private ToolStripMenuItem toolMenuAutoAdjustDisplay;
        /// <summary>
        /// Each column's Name (GraphLine, Channel, Unit, ValueN and so on) is matched as a string
        /// in Load, dgvEvent_CellValueNeeded and UpdateItems, where it is also the key looked up in
        /// DisplayItems; renaming a column blanks or hides it.
        /// </summary>
        private DataGridViewTextBoxColumn GraphLine;
        private DataGridViewTextBoxColumn Channel;
        private DataGridViewTextBoxColumn Unit;
        private DataGridViewTextBoxColumn ValueN;
        private DataGridViewTextBoxColumn ValueA;
        private DataGridViewTextBoxColumn ValueB;
        private DataGridViewTextBoxColumn ValueRangeAB;
        private DataGridViewTextBoxColumn ValueMax;
        private DataGridViewTextBoxColumn ValueMaxPos;
        private DataGridViewTextBoxColumn ValueMin;
        private DataGridViewTextBoxColumn ValueMinPos;
        private DataGridViewTextBoxColumn ValuePtoP;

        #endregion [Fields]

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public FormWaveEventList()
        {
            InitializeComponent();
        }

        /// <summary>
        /// 表示パラメータを設定する
        /// </summary>
        /// <param name="waveEventListParam">表示パラメータ</param>
        public void SetParameter(WaveEventListParam waveEventListParam)
        {
            // Must be set before the form loads, because FormWaveEventList_Load reads TextSize,
            // DigitSeparator and DisplayItems from it with no null check. The object is kept by
            // reference, so menu changes to TextSize and DigitSeparator are written into the
            // caller's instance.
            WaveEventListParam = waveEventListParam;
        }

        /// <summary>
        /// 一覧表示データを設定する
        /// </summary>
        /// <param name="waveEventLists">一覧表示データ</param>
        public void SetWaveEventLists(List<WaveEventList> waveEventLists)
        {
            // In virtual mode the grid holds only a row count, which must equal
            // WaveEventLists.Count because the paint and value callbacks index the list by row.
            // Until this runs the count stays 0, so those callbacks never touch a null list.
            WaveEventLists = waveEventLists;
            dgvEvent.RowCount = WaveEventLists.Count;
        }

        /// <summary>
        /// 一覧を再描画する
        /// </summary>
        public void UpdateEventList()
        {
            // Invalidating makes the virtual grid ask for visible cell values again, so changed
            // readings in the same list objects appear without resetting the rows.
            dgvEvent.Invalidate(true);
        }

        /// <summary>
        /// カーソルの表示有無を設定する
        /// </summary>
        /// <param name="cursorN">カーソル表示有無</param>
        /// <param name="cursorAB">A-Bカーソル表示有無</param>
        public void DisplayCursor(bool cursorN, bool cursorAB)
        {
            // Both flags decide which value columns dgvEvent_CellValueNeeded fills; a false flag
            // leaves those cells blank rather than hiding the columns.
            displayCursorN = cursorN;
            displayCursorAB = cursorAB;
            dgvEvent.Invalidate();
        }

        private void FormWaveEventList_Load(object sender, EventArgs e)
        {
            // Replaces the designer's fixed texts with resource strings; the GraphLine header
            // stays empty, which also makes the first header field of a list copy empty.
            this.Text = Resources.TS_TXT_WAVE_CURSORVALUE_TITLE;
            Channel.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_ITEMNAME;
            Unit.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_UNIT;
            ValueN.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_CURSOR_VALUE;
            ValueA.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_A_CURSOR_VALUE;
            ValueB.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_B_CURSOR_VALUE;
            ValueRangeAB.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_AB_CURSOR_DIFF_VALUE;
            ValueMax.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_MAX_VALUE;
            ValueMaxPos.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_MAX_POS;
            ValueMin.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_MIN_VALUE;
            ValueMinPos.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_MIN_POS;
            ValuePtoP.HeaderText = Resources.TS_TXT_WAVE_CURSORVAL_DATA_RANGE;
            toolMenuTextSize.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE;
            toolMenuTextSizeSmall.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_SMALL;
            toolMenuTextSizeMedium.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_MEDIUM;
            toolMenuTextSizeLarge.Text = Resources.TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_LARGE;
            toolMenuAutoAdjust.Text = Resources.TS_TXT_WAVE_CURSORVAL_MENU_AUTO_ADJUST;
            toolMenuAutoAdjustDisplay.Text = Resources.TS_TXT_WAVE_CURSORVAL_MENU_AUTO_ADJUST_DISP;
            toolMenuDisplayItems.Text = Resources.TS_TXT_WAVE_CURSORVAL_MENU_DISP_ITEM;
            toolMenuDisplaySeparate.Text = Resources.TS_TXT_WAVE_CURSORVAL_MENU_SEPARATE;
            toolMenuDisplayCopy.Text = Resources.TS_TXT_WAVE_CURSORVAL_MENU_SCREEN_COPY;
            toolMenuListCopy.Text = Resources.TS_TXT_WAVE_CURSORVAL_MENU_LIST_COPY;
            toolMenuCursorABSwap.Text = Resources.TS_TXT_WAVE_CURSORVAL_MENU_SWAP_AB_CURSOR;

            // Runs before any font change, so defWidth records the unscaled width of each column
            // at the same index as dgvEvent.Columns.
            for (int columnIndex = 0; columnIndex < dgvEvent.Columns.Count; columnIndex++)
            {
                DataGridViewColumn column = dgvEvent.Columns[columnIndex];
                column.SortMode = DataGridViewColumnSortMode.NotSortable;
                column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                defWidth.Add(column.Width);

                // 単位・チャンネル以外は右寄せ
                if (column.Name != "Unit" && column.Name != "Channel")
                {
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                }
            }

            toolMenuTextSizeSmall.Click += ToolMenuTextSize_Click;
            toolMenuTextSizeMedium.Click += ToolMenuTextSize_Click;
            toolMenuTextSizeLarge.Click += ToolMenuTextSize_Click;

            // Applies the stored size by calling the handler directly with the matching item,
            // which needs defWidth filled above. A TextSize outside 0 to 2 checks no item and
            // leaves the grid font and widths as designed.
            switch (WaveEventListParam.TextSize)
            {
                case 0:
                    ToolMenuTextSize_Click(toolMenuTextSizeSmall, null);
                    break;
                case 1:
                    ToolMenuTextSize_Click(toolMenuTextSizeMedium, null);
                    break;
                case 2:
                    ToolMenuTextSize_Click(toolMenuTextSizeLarge, null);
                    break;
            }

            // Set before the Click handler is attached; the item has no CheckOnClick, so its check
            // mark follows DigitSeparator alone.
            toolMenuDisplaySeparate.Checked = WaveEventListParam.DigitSeparator;

            toolMenuAutoAdjust.Click += ToolMenuAutoAdjust_Click;
            toolMenuDisplayItems.Click += ToolMenuDisplayItems_Click;
            toolMenuDisplaySeparate.Click += ToolMenuDisplaySeparate_Click;
            toolMenuDisplayCopy.Click += ToolMenuDisplayCopy_Click;
            toolMenuListCopy.Click += ToolMenuListCopy_Click;
            toolMenuCursorABSwap.Click += ToolMenuCursorABSwap_Click;
            toolMenuAutoAdjustDisplay.Click += ToolMenuAutoAdjustDisplay_Click;

            UpdateItems();
        }

        /// <summary>
        /// A-Bカーソル入替
        /// </summary>
        private void ToolMenuCursorABSwap_Click(object sender, EventArgs e)
        {
            // The request is carried only by the "SwapAB" key, with a null value; the form changes
            // no cursor itself, and with no subscriber nothing happens.
            var parameters = new Dictionary<string, object>();
            parameters["SwapAB"] = null;
            GraphEvent?.Invoke(this, new WaveGraphControl.GraphEventArgs(parameters));
        }

        /// <summary>
        /// リストをクリップボードへコピーする
        /// </summary>
        private void ToolMenuListCopy_Click(object sender, EventArgs e)
        {
            // Builds comma-separated text from the visible columns only: the header line comes
            // first, then one line per grid row in column order.
            string separator = ",";
            bool isFirst = true;

            // While this flag is set, dgvEvent_CellValueNeeded formats with F and F0 instead of N
            // and N0, so values carry no group separators that could clash with the comma
            // separator. The finally block clears the flag even if writing or the clipboard call
            // throws.
            execListCopy = true;
            try
            {
                using (var stream = new MemoryStream())
                using (var writer = new StreamWriter(stream))
                {
                    // ヘッダ行
                    for (int columnIndex = 0; columnIndex < dgvEvent.Columns.Count; columnIndex++)
                    {
                        if (dgvEvent.Columns[columnIndex].Visible)
                        {
                            if (!isFirst)
                            {
                                writer.Write(separator);
                            }
                            writer.Write(dgvEvent.Columns[columnIndex].HeaderText);
                            isFirst = false;
                        }
                    }
                    writer.WriteLine();

                    // データ行
                    for (int rowIndex = 0; rowIndex < dgvEvent.RowCount; rowIndex++)
                    {
                        isFirst = true;
                        for (int columnIndex = 0; columnIndex < dgvEvent.Columns.Count; columnIndex++)
                        {
                            if (dgvEvent.Columns[columnIndex].Visible)
                            {
                                if (!isFirst)
                                {
                                    writer.Write(separator);
                                }
                                // Reading Value on a virtual-mode cell raises CellValueNeeded, so
                                // each copied value is produced fresh with the copy formatting. A
                                // cell left without a value writes nothing and gives an empty
                                // field, as GraphLine does on data rows.
                                writer.Write(dgvEvent[columnIndex, rowIndex].Value);
                                isFirst = false;
                            }
                        }
                        writer.WriteLine();
                    }

                    // Flushing the writer pushes its buffered text into the stream before ToArray
                    // takes the bytes. These are decoded as UTF-8, which matches the writer's
                    // default encoding.
                    writer.Flush();
                    stream.Flush();
                    stream.Position = 0L;
                    Clipboard.SetText(Encoding.UTF8.GetString(stream.ToArray()));
                }
            }
            finally
            {
                execListCopy = false;
            }
        }

        /// <summary>
        /// 画面をクリップボードへコピーする
        /// </summary>
        private void ToolMenuDisplayCopy_Click(object sender, EventArgs e)
        {
            // Uses the outer form size, so the image includes the caption and borders as well as
            // the grid; the bitmap is disposed once it is on the clipboard.
            Size formSize = Size;
            using (var bitmap = new Bitmap(formSize.Width, formSize.Height))
            {
                this.DrawToBitmap(bitmap, new Rectangle(0, 0, formSize.Width, formSize.Height));
                Clipboard.SetImage(bitmap);
            }
        }

        /// <summary>
        /// 桁区切り記号の表示切替
        /// </summary>
        private void ToolMenuDisplaySeparate_Click(object sender, EventArgs e)
        {
            // Flips the shared setting, mirrors it in the check mark and repaints, so each visible
            // cell is formatted again with N or F.
            WaveEventListParam.DigitSeparator = !WaveEventListParam.DigitSeparator;
            toolMenuDisplaySeparate.Checked = WaveEventListParam.DigitSeparator;
            dgvEvent.Invalidate();
        }

        /// <summary>
        /// 表示項目の設定
        /// </summary>
        private void ToolMenuDisplayItems_Click(object sender, EventArgs e)
        {
            // The dialog is given WaveEventListParam.DisplayItems. Column visibilities are read
            // again from that dictionary only on OK, and any other result leaves the columns
            // untouched.
            using (var form = new FormWaveEventListItems(WaveEventListParam.DisplayItems))
            {
                if (form.ShowDialog() == DialogResult.OK)
                {
                    UpdateItems();
                }
            }
        }

        /// <summary>
        /// 文字の大きさの切替
        /// </summary>
        private void ToolMenuTextSize_Click(object sender, EventArgs e)
        {
            // The array order gives the index stored in TextSize (0 small, 1 medium, 2 large), the
            // same values the Load switch reads back. Checked is set for all three items, which
            // overrides the toggle CheckOnClick already made, so clicking the current size keeps
            // it checked and exactly one item ends up checked.
            ToolStripMenuItem[] menuItems = { toolMenuTextSizeSmall, toolMenuTextSizeMedium, toolMenuTextSizeLarge };
            for (int index = 0; index < menuItems.Length; index++)
            {
                if (sender == menuItems[index])
                {
                    menuItems[index].Checked = true;
                    WaveEventListParam.TextSize = index;
                }
                else
                {
                    menuItems[index].Checked = false;
                }
            }

            // GetFontSize reads the check marks just set, so this must follow the loop; the new
            // font then drives the width scaling.
            dgvEvent.Font = new Font(this.Font.FontFamily, GetFontSize());
            AdjustColumnWidth();
        }

        /// <summary>
        /// 文字の大きさに合わせて列幅を調整する
        /// </summary>
        private void AdjustColumnWidth()
        {
            // Scales from the widths saved at load rather than the current ones, so repeated size
            // changes do not compound. Example: Large gives 17 / 9 ≈ 1.889, so an 80 px column
            // becomes Math.Round(151.1) = 151; Medium gives 13 / 9, which turns 80 into 116.
            float ratio = dgvEvent.Font.Size / defaultFontSize;
            // Starts at 1, so the GraphLine column keeps its current width.
            for (int columnIndex = 1; columnIndex < dgvEvent.Columns.Count; columnIndex++)
            {
                dgvEvent.Columns[columnIndex].Width = (int)Math.Round((double)(defWidth[columnIndex] * ratio));
            }
        }

        /// <summary>
        /// 自動調整
        /// </summary>
        private void ToolMenuAutoAdjust_Click(object sender, EventArgs e)
        {
            // Resets the GraphLine column to its designer width of 50, because AdjustColumnWidth
            // skips column 0. It then rescales the other columns, fits row heights to their
            // contents and sizes the window to the grid.
            dgvEvent.Columns[0].Width = 50;
            AdjustColumnWidth();
            dgvEvent.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells);
            GridResize();
        }

        /// <summary>
        /// 自動調整(画面のみ)
        /// </summary>
        private void ToolMenuAutoAdjustDisplay_Click(object sender, EventArgs e)
        {
            GridResize();
        }

        /// <summary>
        /// 一覧の大きさに合わせて画面サイズを調整する
        /// </summary>
        private void GridResize()
        {
            // Adds the border width and caption height to the grid's preferred size and subtracts
            // the scroll bar sizes. For example, a preferred size of 700 × 300 with a border of 1,
            // a scroll bar of 17 and a caption of 23 gives a form of 684 × 306.
            Size preferredSize = dgvEvent.PreferredSize;
            int width = SystemInformation.BorderSize.Width + preferredSize.Width - SystemInformation.VerticalScrollBarWidth;
            int height = SystemInformation.CaptionHeight + preferredSize.Height - SystemInformation.HorizontalScrollBarHeight;
            Size = new Size(width, height);
        }

        /// <summary>
        /// 選択中の文字サイズを取得する
        /// </summary>
        /// <returns>文字サイズ</returns>
        private float GetFontSize()
        {
            // Small, or no checked item, keeps 9; Medium adds 4 for 13 and Large adds 8 for 17.
            float fontSize = defaultFontSize;
            if (toolMenuTextSizeMedium.Checked)
            {
                fontSize += 4f;
            }
            else if (toolMenuTextSizeLarge.Checked)
            {
                fontSize += 8f;
            }
            return fontSize;
        }

        /// <summary>
        /// Only the GraphLine cells of channel rows are drawn by hand. Other cells either get
        /// default painting here or fall through with Handled false, so the grid paints them
        /// itself.
        /// </summary>
        private void dgvEvent_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (e.ColumnIndex < 0 || e.RowIndex < 0)
            {
                e.Paint(e.CellBounds, e.PaintParts);
                return;
            }

            // Row 0 holds the cursor positions and has no graph line to draw.
            if (e.RowIndex == 0)
            {
                e.Paint(e.CellBounds, e.PaintParts);
                return;
            }

            // A negative LineType marks a row without a line; that row's cells also stay blank in
            // dgvEvent_CellValueNeeded.
            if (WaveEventLists[e.RowIndex].LineType < 0)
            {
                e.Paint(e.CellBounds, e.PaintParts);
                return;
            }

            if (e.ColumnIndex == 0)
            {
                // グラフ線の描画
                WaveEventList waveEventList = WaveEventLists[e.RowIndex];
                Rectangle bounds = e.CellBounds;
                // Paints the background and border first so the line is drawn on top of them.
                e.Paint(bounds, e.PaintParts);

                // The line runs horizontally through the cell's vertical centre and ends one pixel
                // inside the right edge.
                int centerY = bounds.Y + bounds.Height / 2;
                var points = new Point[2];
                points[0] = new Point(0, centerY);
                points[1] = new Point(bounds.Right - 1, centerY);

                using (var pen = new Pen(waveEventList.LineColor))
                using (var brush = new SolidBrush(waveEventList.MarkColor))
                {
                    // LineType is zero or more at this point and is cast straight to DashStyle,
                    // where 0 is Solid. The pen, Drawmark, the mark brush, MarkSize and the two
                    // end points are then handed to DrawingAssist.DrawMarkLine.
                    pen.DashStyle = (DashStyle)waveEventList.LineType;
                    pen.Width = (float)waveEventList.LineWidth;
                    DrawingAssist.DrawMarkLine(e.Graphics, pen, waveEventList.Drawmark, brush, waveEventList.MarkSize, points);
                }

                // Stops the grid from painting the cell again over the custom line.
                e.Handled = true;
            }
        }

        /// <summary>
        /// Supplies the text for each cell on demand, since the grid stores none; a cell that no
        /// case covers keeps a null value and shows blank.
        /// </summary>
        private void dgvEvent_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0)
            {
                return;
            }

            // Columns are told apart by Name, not index, so reordering the columns does not change
            // which value lands where.
            string columnName = dgvEvent.Columns[e.ColumnIndex].Name;

            // Row 0 shows cursor positions as whole numbers: F0 rounds 12345.6 to 12346, and N0
            // gives 12,346 under a culture that groups digits with commas. On this row only the
            // GraphLine, ValueN, ValueA, ValueB and ValueRangeAB columns get a value.
            if (e.RowIndex == 0)
            {
                // 位置の行
                string positionFormat = (WaveEventListParam.DigitSeparator && !execListCopy) ? "N0" : "F0";
                WaveEventList position = WaveEventLists[e.RowIndex];

                switch (columnName)
                {
                    case "GraphLine":
                        e.Value = "No";
                        break;
                    case "ValueN":
                        if (displayCursorN)
                        {
                            e.Value = position.CursorN.ToString(positionFormat);
                        }
                        break;
                    case "ValueA":
                        if (displayCursorAB)
                        {
                            e.Value = position.CursorA.ToString(positionFormat);
                        }
                        break;
                    case "ValueB":
                        if (displayCursorAB)
                        {
                            e.Value = position.CursorB.ToString(positionFormat);
                        }
                        break;
                    case "ValueRangeAB":
                        if (displayCursorAB)
                        {
                            double range = position.Ragne;
                            e.Value = range.ToString(positionFormat);
                        }
                        break;
                }
                return;
            }

            // Rows with a negative LineType stay blank in every column.
            if (WaveEventLists[e.RowIndex].LineType < 0)
            {
                return;
            }

            WaveEventList waveEventList = WaveEventLists[e.RowIndex];
            // The chosen letter is passed to Axis.GetValueText for each reading. N, with group
            // separators, is used only when DigitSeparator is on and no list copy is running.
            string valueFormat = (WaveEventListParam.DigitSeparator && !execListCopy) ? "N" : "F";

            switch (columnName)
            {
                case "Channel":
                    e.Value = waveEventList.ChannelName;
                    break;
                case "Unit":
                    // The unit text is SubUnit followed by Unit, both taken from the channel's
                    // axis.
                    e.Value = waveEventList.Axis.SubUnit + waveEventList.Axis.Unit;
                    break;
                case "ValueN":
                    if (displayCursorN)
                    {
                        e.Value = waveEventList.Axis.GetValueText(waveEventList.CursorN, valueFormat);
                    }
                    break;
                case "ValueA":
                    if (displayCursorAB)
                    {
                        e.Value = waveEventList.Axis.GetValueText(waveEventList.CursorA, valueFormat);
                    }
                    break;
                case "ValueB":
                    if (displayCursorAB)
                    {
                        e.Value = waveEventList.Axis.GetValueText(waveEventList.CursorB, valueFormat);
                    }
                    break;
                case "ValueRangeAB":
                    if (displayCursorAB)
                    {
                        e.Value = waveEventList.Axis.GetValueText(waveEventList.Ragne, valueFormat);
                    }
                    break;
                case "ValueMax":
                    // Max, Min, their positions and the peak-to-peak value appear only while the
                    // A-B cursors are shown, like the A and B values.
                    if (displayCursorAB)
                    {
                        e.Value = waveEventList.Axis.GetValueText(waveEventList.Max, valueFormat);
                    }
                    break;
                case "ValueMaxPos":
                    if (displayCursorAB)
                    {
                        // Positions are formatted with the invariant culture, so they never get
                        // group separators, even when DigitSeparator is on.
                        e.Value = waveEventList.MaxPos.ToString(CultureInfo.InvariantCulture);
                    }
                    break;
                case "ValueMin":
                    if (displayCursorAB)
                    {
                        e.Value = waveEventList.Axis.GetValueText(waveEventList.Min, valueFormat);
                    }
                    break;
                case "ValueMinPos":
                    if (displayCursorAB)
                    {
                        e.Value = waveEventList.MinPos.ToString(CultureInfo.InvariantCulture);
                    }
                    break;
                case "ValuePtoP":
                    if (displayCursorAB)
                    {
                        // Peak-to-peak is computed here as Max minus Min and formatted like the
                        // other readings.
                        e.Value = waveEventList.Axis.GetValueText(waveEventList.Max - waveEventList.Min, valueFormat);
                    }
                    break;
            }
        }

        /// <summary>
        /// 表示項目に合わせて列の表示を切り替える
        /// </summary>
        private void UpdateItems()
        {
            // A column is visible exactly when its Name is a key in DisplayItems; the values
            // stored under those keys are not read.
            for (int columnIndex = 0; columnIndex < dgvEvent.Columns.Count; columnIndex++)
            {
                DataGridViewColumn column = dgvEvent.Columns[columnIndex];
                if (WaveEventListParam.DisplayItems.ContainsKey(column.Name))
                {
                    column.Visible = true;
                }
                else
                {
                    column.Visible = false;
                }
            }
        }

        /// <summary>
        /// A close by the user hides the form and cancels the close, so the form, its settings and
        /// its data stay alive for the next show. Other close reasons, such as the owner or the
        /// application closing, let it close normally.
        /// </summary>
        private void FormWaveEventList_FormClosing(object sender, FormClosingEventArgs e)
        {
            // ユーザー操作では閉じずに非表示にする
            if (e.CloseReason == CloseReason.UserClosing)
            {
                Form owner = Owner;
                this.Hide();
                if (owner != null)
                {
                    owner.Activate();
                }
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Releases components, which include the context menu, before the base form disposes its
        /// controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the designer layout. VirtualMode with CellValueNeeded means the grid takes all
        /// its text from that callback. ReadOnly and the disabled add and delete keep the row count
        /// as SetWaveEventLists set it, and the texts set here are replaced by resource strings at
        /// load.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            DataGridViewCellStyle valueAStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle valueBStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle valueRangeABStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle valueMaxStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle valueMinStyle = new DataGridViewCellStyle();
            this.dgvEvent = new DataGridView();
            this.cntMenu = new ContextMenuStrip(this.components);
            this.toolMenuTextSize = new ToolStripMenuItem();
            this.toolMenuTextSizeSmall = new ToolStripMenuItem();
            this.toolMenuTextSizeMedium = new ToolStripMenuItem();
            this.toolMenuTextSizeLarge = new ToolStripMenuItem();
            this.toolStripSeparator3 = new ToolStripSeparator();
            this.toolMenuAutoAdjust = new ToolStripMenuItem();
            this.toolMenuAutoAdjustDisplay = new ToolStripMenuItem();
            this.toolStripSeparator1 = new ToolStripSeparator();
            this.toolMenuDisplayItems = new ToolStripMenuItem();
            this.toolMenuDisplaySeparate = new ToolStripMenuItem();
            this.toolStripSeparator2 = new ToolStripSeparator();
            this.toolMenuDisplayCopy = new ToolStripMenuItem();
            this.toolMenuListCopy = new ToolStripMenuItem();
            this.toolStripSeparator4 = new ToolStripSeparator();
            this.toolMenuCursorABSwap = new ToolStripMenuItem();
            this.GraphLine = new DataGridViewTextBoxColumn();
            this.Channel = new DataGridViewTextBoxColumn();
            this.Unit = new DataGridViewTextBoxColumn();
            this.ValueN = new DataGridViewTextBoxColumn();
            this.ValueA = new DataGridViewTextBoxColumn();
            this.ValueB = new DataGridViewTextBoxColumn();
            this.ValueRangeAB = new DataGridViewTextBoxColumn();
            this.ValueMax = new DataGridViewTextBoxColumn();
            this.ValueMaxPos = new DataGridViewTextBoxColumn();
            this.ValueMin = new DataGridViewTextBoxColumn();
            this.ValueMinPos = new DataGridViewTextBoxColumn();
            this.ValuePtoP = new DataGridViewTextBoxColumn();
            ((ISupportInitialize)this.dgvEvent).BeginInit();
            this.cntMenu.SuspendLayout();
            this.SuspendLayout();
            //
            // dgvEvent
            //
            this.dgvEvent.AllowUserToAddRows = false;
            this.dgvEvent.AllowUserToDeleteRows = false;
            this.dgvEvent.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvEvent.Columns.AddRange(new DataGridViewColumn[] {
                this.GraphLine,
                this.Channel,
                this.Unit,
                this.ValueN,
                this.ValueA,
                this.ValueB,
                this.ValueRangeAB,
                this.ValueMax,
                this.ValueMaxPos,
                this.ValueMin,
                this.ValueMinPos,
                this.ValuePtoP});
            this.dgvEvent.ContextMenuStrip = this.cntMenu;
            this.dgvEvent.Dock = DockStyle.Fill;
            this.dgvEvent.Location = new Point(0, 0);
            this.dgvEvent.Name = "dgvEvent";
            this.dgvEvent.ReadOnly = true;
            this.dgvEvent.RowHeadersVisible = false;
            this.dgvEvent.RowTemplate.Height = 21;
            this.dgvEvent.Size = new Size(518, 249);
            this.dgvEvent.TabIndex = 0;
            this.dgvEvent.VirtualMode = true;
            this.dgvEvent.CellPainting += new DataGridViewCellPaintingEventHandler(this.dgvEvent_CellPainting);
            this.dgvEvent.CellValueNeeded += new DataGridViewCellValueEventHandler(this.dgvEvent_CellValueNeeded);
            //
            // cntMenu
            //
            this.cntMenu.Items.AddRange(new ToolStripItem[] {
                this.toolMenuTextSize,
                this.toolStripSeparator3,
                this.toolMenuAutoAdjust,
                this.toolMenuAutoAdjustDisplay,
                this.toolStripSeparator1,
                this.toolMenuDisplayItems,
                this.toolMenuDisplaySeparate,
                this.toolStripSeparator2,
                this.toolMenuDisplayCopy,
                this.toolMenuListCopy,
                this.toolStripSeparator4,
                this.toolMenuCursorABSwap});
            this.cntMenu.Name = "cntMenu";
            this.cntMenu.Size = new Size(176, 204);
            //
            // toolMenuTextSize
            //
            this.toolMenuTextSize.DropDownItems.AddRange(new ToolStripItem[] {
                this.toolMenuTextSizeSmall,
                this.toolMenuTextSizeMedium,
                this.toolMenuTextSizeLarge});
            this.toolMenuTextSize.Name = "toolMenuTextSize";
            this.toolMenuTextSize.Size = new Size(175, 22);
            this.toolMenuTextSize.Text = "文字の大きさ";
            //
            // toolMenuTextSizeSmall
            //
            this.toolMenuTextSizeSmall.CheckOnClick = true;
            this.toolMenuTextSizeSmall.Name = "toolMenuTextSizeSmall";
            this.toolMenuTextSizeSmall.Size = new Size(86, 22);
            this.toolMenuTextSizeSmall.Text = "小";
            //
            // toolMenuTextSizeMedium
            //
            this.toolMenuTextSizeMedium.CheckOnClick = true;
            this.toolMenuTextSizeMedium.Name = "toolMenuTextSizeMedium";
            this.toolMenuTextSizeMedium.Size = new Size(86, 22);
            this.toolMenuTextSizeMedium.Text = "中";
            //
            // toolMenuTextSizeLarge
            //
            this.toolMenuTextSizeLarge.CheckOnClick = true;
            this.toolMenuTextSizeLarge.Name = "toolMenuTextSizeLarge";
            this.toolMenuTextSizeLarge.Size = new Size(86, 22);
            this.toolMenuTextSizeLarge.Text = "大";
            //
            // toolStripSeparator3
            //
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new Size(172, 6);
            //
            // toolMenuAutoAdjust
            //
            this.toolMenuAutoAdjust.Name = "toolMenuAutoAdjust";
            this.toolMenuAutoAdjust.Size = new Size(175, 22);
            this.toolMenuAutoAdjust.Text = "自動調整";
            //
            // toolMenuAutoAdjustDisplay
            //
            this.toolMenuAutoAdjustDisplay.Name = "toolMenuAutoAdjustDisplay";
            this.toolMenuAutoAdjustDisplay.Size = new Size(175, 22);
            this.toolMenuAutoAdjustDisplay.Text = "自動調整(画面のみ)";
            //
            // toolStripSeparator1
            //
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new Size(172, 6);
            //
            // toolMenuDisplayItems
            //
            this.toolMenuDisplayItems.Name = "toolMenuDisplayItems";
            this.toolMenuDisplayItems.Size = new Size(175, 22);
            this.toolMenuDisplayItems.Text = "表示項目...";
            //
            // toolMenuDisplaySeparate
            //
            this.toolMenuDisplaySeparate.Name = "toolMenuDisplaySeparate";
            this.toolMenuDisplaySeparate.Size = new Size(175, 22);
            this.toolMenuDisplaySeparate.Text = "桁区切り記号を表示";
            //
            // toolStripSeparator2
            //
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new Size(172, 6);
            //
            // toolMenuDisplayCopy
            //
            this.toolMenuDisplayCopy.Name = "toolMenuDisplayCopy";
            this.toolMenuDisplayCopy.Size = new Size(175, 22);
            this.toolMenuDisplayCopy.Text = "画面コピー";
            //
            // toolMenuListCopy
            //
            this.toolMenuListCopy.Name = "toolMenuListCopy";
            this.toolMenuListCopy.Size = new Size(175, 22);
            this.toolMenuListCopy.Text = "リストコピー";
            //
            // toolStripSeparator4
            //
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            this.toolStripSeparator4.Size = new Size(172, 6);
            //
            // toolMenuCursorABSwap
            //
            this.toolMenuCursorABSwap.Name = "toolMenuCursorABSwap";
            this.toolMenuCursorABSwap.Size = new Size(175, 22);
            this.toolMenuCursorABSwap.Text = "A-Bカーソル入替";
            //
            // GraphLine
            //
            this.GraphLine.HeaderText = "";
            this.GraphLine.Name = "GraphLine";
            this.GraphLine.ReadOnly = true;
            this.GraphLine.Resizable = DataGridViewTriState.True;
            this.GraphLine.Width = 50;
            //
            // Channel
            //
            this.Channel.HeaderText = "CH";
            this.Channel.Name = "Channel";
            this.Channel.ReadOnly = true;
            this.Channel.Width = 50;
            //
            // Unit
            //
            this.Unit.HeaderText = "単位";
            this.Unit.Name = "Unit";
            this.Unit.ReadOnly = true;
            this.Unit.Width = 60;
            //
            // ValueN
            //
            this.ValueN.HeaderText = "カーソル値";
            this.ValueN.Name = "ValueN";
            this.ValueN.ReadOnly = true;
            this.ValueN.SortMode = DataGridViewColumnSortMode.NotSortable;
            this.ValueN.Width = 80;
            //
            // ValueA
            //
            valueAStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.ValueA.DefaultCellStyle = valueAStyle;
            this.ValueA.HeaderText = "カーソルA値";
            this.ValueA.Name = "ValueA";
            this.ValueA.ReadOnly = true;
            this.ValueA.SortMode = DataGridViewColumnSortMode.NotSortable;
            this.ValueA.Width = 80;
            //
            // ValueB
            //
            valueBStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.ValueB.DefaultCellStyle = valueBStyle;
            this.ValueB.HeaderText = "カーソルB値";
            this.ValueB.Name = "ValueB";
            this.ValueB.ReadOnly = true;
            this.ValueB.SortMode = DataGridViewColumnSortMode.NotSortable;
            this.ValueB.Width = 80;
            //
            // ValueRangeAB
            //
            valueRangeABStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.ValueRangeAB.DefaultCellStyle = valueRangeABStyle;
            this.ValueRangeAB.HeaderText = "(B-A)値";
            this.ValueRangeAB.Name = "ValueRangeAB";
            this.ValueRangeAB.ReadOnly = true;
            this.ValueRangeAB.SortMode = DataGridViewColumnSortMode.NotSortable;
            this.ValueRangeAB.Width = 80;
            //
            // ValueMax
            //
            valueMaxStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.ValueMax.DefaultCellStyle = valueMaxStyle;
            this.ValueMax.HeaderText = "最大値";
            this.ValueMax.Name = "ValueMax";
            this.ValueMax.ReadOnly = true;
            this.ValueMax.SortMode = DataGridViewColumnSortMode.NotSortable;
            this.ValueMax.Width = 80;
            //
            // ValueMaxPos
            //
            this.ValueMaxPos.HeaderText = "最大値発生位置";
            this.ValueMaxPos.Name = "ValueMaxPos";
            this.ValueMaxPos.ReadOnly = true;
            this.ValueMaxPos.SortMode = DataGridViewColumnSortMode.NotSortable;
            this.ValueMaxPos.Width = 80;
            //
            // ValueMin
            //
            valueMinStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.ValueMin.DefaultCellStyle = valueMinStyle;
            this.ValueMin.HeaderText = "最小値";
            this.ValueMin.Name = "ValueMin";
            this.ValueMin.ReadOnly = true;
            this.ValueMin.SortMode = DataGridViewColumnSortMode.NotSortable;
            this.ValueMin.Width = 80;
            //
            // ValueMinPos
            //
            this.ValueMinPos.HeaderText = "最小値発生位置";
            this.ValueMinPos.Name = "ValueMinPos";
            this.ValueMinPos.ReadOnly = true;
            this.ValueMinPos.SortMode = DataGridViewColumnSortMode.NotSortable;
            this.ValueMinPos.Width = 80;
            //
            // ValuePtoP
            //
            this.ValuePtoP.HeaderText = "(最大値-最小値)";
            this.ValuePtoP.Name = "ValuePtoP";
            this.ValuePtoP.ReadOnly = true;
            this.ValuePtoP.SortMode = DataGridViewColumnSortMode.NotSortable;
            this.ValuePtoP.Width = 80;
            //
            // FormWaveEventList
            //
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(518, 249);
            this.Controls.Add(this.dgvEvent);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new Size(16, 39);
            this.Name = "FormWaveEventList";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "イベント波形 A-B";
            this.FormClosing += new FormClosingEventHandler(this.FormWaveEventList_FormClosing);
            this.Load += new EventHandler(this.FormWaveEventList_Load);
            ((ISupportInitialize)this.dgvEvent).EndInit();
            this.cntMenu.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
