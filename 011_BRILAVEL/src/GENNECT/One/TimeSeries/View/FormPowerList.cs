/*
 * Shows harmonic values for one channel in a virtual-mode grid and exports them to CSV. The load
 * handler builds a ladder of fonts, sets every combo to its first entry, attaches handlers, builds
 * the grid columns and calls UpdateList. UpdateList copies the content type, item and channel from
 * the controls into fields and fills the order-0 labels. The grid then asks
 * DgvListValue_CellValueNeeded for each visible cell, which maps the cell's row and column to an
 * order and queries the PowerDegreeManager at the model's cursor position. mInterHarmonics (0 or
 * 1) doubles the columns and adds a half-order value after each order; it can only be switched on
 * when the manager reports IEC mode.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using WeifenLuo.WinFormsUI.Docking;
using BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 電力リストフォーム
    /// </summary>
    public class FormPowerList : DockContent, ICommand
    {
        /// <summary>
        /// Channel type text, copied from cmbListItem on every UpdateList and written into
        /// mChannelInfo.ChannelType; the initial value holds only until the first update.
        /// </summary>
        string mUIPMode = "U";
        /// <summary>
        /// Channel and content type chosen by the last UpdateList; the grid callback and the CSV
        /// export read these fields rather than the controls, so both reflect the state at that
        /// update.
        /// </summary>
        PowerDegreeManager.ChannelInfo mChannelInfo;
        PowerDegreeManager.ContentType mContentType;

        MainViewController mController;

        /// <summary>
        /// One font per size from the load handler's list, in ascending size order, all in the
        /// grid's default family and style; DgvListAlignment relies on that order when it picks the
        /// largest font that fits.
        /// </summary>
        Font[] mFontLists;

        /// <summary>
        /// Always 0 or 1 and used as a multiplier: the column count becomes w + w *
        /// mInterHarmonics, and cell column indexes are divided by mInterHarmonics + 1.
        /// </summary>
        int mInterHarmonics = 0;

        /// <summary>
        /// Unit of the current content from the last UpdateList, reused in the CSV header.
        /// </summary>
        string mUnit = string.Empty;

        private System.ComponentModel.IContainer components = null;
        private Label lblZero;
        private DataGridView dgvListValue;
        private ComboBox cmbListItem;
        private Label label4;
        private ComboBox cmbListDegreeSet;
        private Label label7;
        private ComboBox cmbListDisplayCount;
        private Label label6;
        private Button btnCH;
        private Label label2;
        private GroupBox groupBox1;
        private ComboBox cmbContent;
        private Label label1;
        private Button btnCSVOutput;
        private Button btnInterHarmonics;
        private Label lblInterHarmonics;
        private Label lblZeroH;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="controller"></param>
        public FormPowerList(MainViewController controller)
        {
            // Only stores the controller; combo selections, fonts and event handlers are set up in
            // the load handler.
            mController = controller;
            InitializeComponent();
        }

        /// <summary>
        /// コマンド実行
        /// </summary>
        /// <param name="parameter"></param>
        /// <param name="completion"></param>
        public void Execute(Dictionary<string, object> parameter, Action<object> completion)
        {
            // Only the presence of the key matters; its value and the completion callback are not
            // used here.
            if (parameter.ContainsKey("Update"))
            {
                UpdateList(true);
            }
        }

        /// <summary>
        /// リストアップデート
        /// </summary>
        /// <param name="reset"></param>
        public void UpdateList(bool reset)
        {
            // The combo index selects the content type by position: 0 is Level, 1 is RateOfContent
            // and 2 is PhaseAngle.
            mContentType = (new[] { PowerDegreeManager.ContentType.Level,
                PowerDegreeManager.ContentType.RateOfContent,
                PowerDegreeManager.ContentType.PhaseAngle })[cmbContent.SelectedIndex];
            int displayCount = int.Parse(cmbListDisplayCount.Text);

            mUIPMode = cmbListItem.Text;
            // The channel is looked up from the button's caption, and the item type is then
            // stamped onto it before the manager resolves the channel.
            mChannelInfo = mController.Model.PowerDegreeManager.GetChannelInfo(btnCH.Text);
            mChannelInfo.ChannelType = mUIPMode;
            mController.Model.PowerDegreeManager.GetChannel(mChannelInfo);

            // Order 0 is shown in a label rather than in the grid, because the grid's order
            // numbering starts at 1.
            var value = mController.Model.PowerDegreeManager.GetUIPContentValue(mContentType, mChannelInfo, 0, mController.Model.CursorPoint);
            lblZero.Text = "0 : " + value.TextValue;

            if (mInterHarmonics == 1)
            {
                var valueIEC = mController.Model.PowerDegreeManager.GetUIPContentIECValue(mContentType, mChannelInfo, 0, mController.Model.CursorPoint);
                // The half order above 0 is fetched with index 0, the same index convention the
                // grid uses for its n.5 cells.
                lblZeroH.Text = "0.5 : " + valueIEC.TextValue;
            }

            mUnit = mController.Model.PowerDegreeManager.GetUIPUnit(mContentType, mChannelInfo);
            if (!string.IsNullOrEmpty(mUnit))
            {
                // The unit is appended only when it is non-empty, so an empty unit adds no empty
                // brackets.
                lblZero.Text += " [" + mUnit + "]";
                if (mInterHarmonics == 1)
                {
                    lblZeroH.Text += " [" + mUnit + "]";
                }
            }

            // Places the half-order label 2 pixels to the right of the order-0 label, whose width
            // changes with its text.
            lblZeroH.Location = new Point(lblZero.Location.X + lblZero.Width + 2, lblZeroH.Location.Y);

            if (reset)
            {
                // In virtual mode the grid stores no values; invalidating it makes it repaint and
                // call CellValueNeeded again with the new channel, content and cursor.
                dgvListValue.Invalidate();
            }
        }

        /// <summary>
        /// 電力リストフォーム読込処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormPowerList_Load(object sender, EventArgs e)
        {
            // Point sizes for the font ladder, smallest first; DgvListAlignment stops at the first
            // size that is too wide for a cell.
            float[] sizeList = new float[] { 6, 7, 8, 10.5f, 12, 14, 16, 20, 24, 28, 32, 36, 42, 48 };
            AutoScrollMinSize = new Size(410, 400);
            AutoScroll = true;

            // size list
            mFontLists = new Font[sizeList.Length];
            // The grid's designer font provides the family and style, so the entries differ only
            // in size.
            var baseFont = dgvListValue.DefaultCellStyle.Font;
            for (var i = 0; i < sizeList.Length; ++i)
            {
                mFontLists[i] = new Font(baseFont.FontFamily, sizeList[i], baseFont.Style);
            }

            // combobox
            cmbListItem.SelectedIndex = 0;
            // These initial selections are made before any SelectedIndexChanged handler is
            // attached, so they trigger no list updates.
            cmbListDegreeSet.SelectedIndex = 0;
            cmbListDisplayCount.SelectedIndex = 0;
            cmbContent.SelectedIndex = 0;

            // event
            btnCH.Click += BtnCH_Click;
            mContentType = PowerDegreeManager.ContentType.Level;
            cmbListItem.SelectedIndexChanged += CmbList_SelectedIndexChanged;
            cmbListDisplayCount.SelectedIndexChanged += CmbListDisplayCount_SelectedIndexChanged;
            cmbListDegreeSet.SelectedIndexChanged += CmbList_SelectedIndexChanged;
            cmbContent.SelectedIndexChanged += CmbList_SelectedIndexChanged;
            // Grid cells are filled on demand through this handler, because the grid is in virtual
            // mode.
            dgvListValue.CellValueNeeded += DgvListValue_CellValueNeeded;
            btnCSVOutput.Click += BtnCSVOutput_Click;

            // リスト初期化
            CmbListDisplayCount_SelectedIndexChanged(null, null);

            // The direct call to the count handler just above has already built the columns and
            // rows, so this first update has a grid to invalidate.
            UpdateList(true);

            // Resize is hooked only after the first layout, so during loading the alignment is
            // done by UpdateDisplayCount itself.
            dgvListValue.Resize += DgvListValue_Resize;

            // The interharmonics control is shown and wired only in IEC mode; otherwise
            // mInterHarmonics stays 0 for the life of the form.
            if (mController.Model.PowerDegreeManager.IsIEC)
            {
                lblInterHarmonics.Visible = true;
                btnInterHarmonics.Visible = true;
                btnInterHarmonics.Click += BtnInterHarmonics_Click;
            }
        }

        /// <summary>
        /// 表示項目数変更処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmbListDisplayCount_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateDisplayCount();
        }

        /// <summary>
        /// 表示項目数更新
        /// </summary>
        private void UpdateDisplayCount()
        {
            // Each listed count yields 500 cells: 50 gives 50 columns by 10 rows, 100 gives 25 by
            // 20, and 200 or 500 give 20 by 25; any other count leaves both at 0.
            int displayCount = int.Parse(cmbListDisplayCount.Text);
            int w = 0;  // 項目の横数
            int h = 0;  // 項目の縦数
            switch (displayCount)
            {
                case 50:
                    w = 50;
                    h = 10;
                    break;
                case 100:
                    w = 25;
                    h = 20;
                    break;
                case 200:
                case 500:
                    w = 20;
                    h = 25;
                    break;
            }

            // With interharmonics on, each order column gets a partner column, so 25 columns
            // become 50.
            w += w * mInterHarmonics;

            // Columns are rebuilt from scratch each time, and DgvListAlignment then sets their
            // widths.
            dgvListValue.Columns.Clear();
            for (int i = 0; i < w; ++i)
            {
                var dataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
                dataGridViewTextBoxColumn.Name = string.Format("Col{0}", i + 1);
                dataGridViewTextBoxColumn.Width = 100;
                dgvListValue.Columns.Add(dataGridViewTextBoxColumn);
            }

            // The row count sets how many orders each column holds, because CellValueNeeded
            // numbers orders down a column first.
            dgvListValue.RowCount = h;

            DgvListAlignment();
        }


        /// <summary>
        /// リストサイズ変更処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvListValue_Resize(object sender, EventArgs e)
        {
            // Resize can fire while the form is being torn down, so layout is skipped once the
            // form is disposed.
            if (!this.IsDisposed)
            {
                DgvListAlignment();
            }
        }

        /// <summary>
        /// リスト位置調整
        /// </summary>
        private void DgvListAlignment()
        {
            if (cmbListDisplayCount.SelectedItem == null)
            {
                return;
            }

            // The number of visible columns depends only on the selected count: up to 100 gives 5
            // columns across and larger counts give 8; the remaining columns are reached by
            // horizontal scrolling.
            int counts = int.Parse(cmbListDisplayCount.SelectedItem as string);
            int columnNumber = 0;

            if (counts <= 100)
            {
                columnNumber = 5;
            }
            else
            {
                columnNumber = 8;
            }


            var dgvSize = dgvListValue.Size;
            // Reserves room for the horizontal scroll bar plus 2 pixels, so the rows fill the
            // visible area above it.
            dgvSize.Height -= SystemInformation.HorizontalScrollBarHeight + 2;

            int w = dgvSize.Width / columnNumber;
            // Rows share the remaining height evenly; for example, 301 pixels over 10 rows gives
            // 30 each with 1 pixel left over.
            int h = dgvSize.Height / dgvListValue.RowCount;

            for (int i = 0; i < dgvListValue.Columns.Count; ++i)
            {
                dgvListValue.Columns[i].Width = w;
            }

            for (int i = 0; i < dgvListValue.Rows.Count; ++i)
            {
                dgvListValue.Rows[i].Height = h;
            }

            // Spreads part of the leftover height one pixel per row from the top: a remainder of 7
            // with h 30 gives t = 6, so rows 0 to 5 become 31 pixels high.
            if (h > 0 && dgvSize.Height % h != 0)
            {
                int t = dgvSize.Height % h - 1;

                for (int i = 0; i < t; ++i)
                {
                    dgvListValue.Rows[i].Height += 1;
                }
            }

            // The smallest font is the fallback if no larger one fits.
            dgvListValue.DefaultCellStyle.Font = mFontLists[0];

            if (w > 0 && h > 0)
            {
                var cell = dgvListValue.Rows[0].Cells[0];

                // A temporary bitmap the size of one cell provides a Graphics object to measure
                // text with.
                using (var bmp = new Bitmap(w, h))
                using (var g = Graphics.FromImage(bmp))
                {
                    for (int i = 0; i < mFontLists.Length; ++i)
                    {
                        // A 12-character sample is measured with each font from smallest to
                        // largest, and the last font that fits both ways is kept.
                        var size = g.MeasureString("0123456789AB", mFontLists[i]);
                        if (size.Width > w)
                        {
                            // A font that is too wide ends the search and keeps the previous font.
                            break;
                        }

                        if (size.Height > h)
                        {
                            // A font that is too tall returns at once; the previous font also
                            // stays, because the assignment below has not run.
                            return;
                        }

                        dgvListValue.DefaultCellStyle.Font = mFontLists[i];
                    }
                }
            }
        }


        /// <summary>
        /// CHセット
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnCH_Click(object sender, EventArgs e)
        {
            // The dialog receives the channel button itself; on OK, UpdateList re-reads the
            // button's caption to pick the channel.
            using (var dialog = new FormPowerSelectCH(mController, btnCH, true))
            {
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    UpdateList(true);
                }
            }
        }

        /// <summary>
        /// リストボックス処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmbList_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 2 of the item or content combo turns interharmonics off and disables the
            // button; the button is touched only in IEC mode, where it is visible.
            if (cmbListItem.SelectedIndex == 2 || cmbContent.SelectedIndex == 2)
            {
                if (mInterHarmonics == 1)
                {
                    mInterHarmonics = 0;
                    btnInterHarmonics.Text = Resources.TS_TXT_SWITCH_OFF;
                    lblZeroH.Visible = false;
                }

                if (mController.Model.PowerDegreeManager.IsIEC)
                {
                    btnInterHarmonics.Enabled = false;
                }
            }
            else if (mController.Model.PowerDegreeManager.IsIEC)
            {
                btnInterHarmonics.Enabled = true;
            }

            // A change in any of the three combos re-reads all selections and repaints the grid.
            UpdateList(true);
        }

        /// <summary>
        /// リスト表示データ取得
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvListValue_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            // インデックスチェック
            if (e.RowIndex < 0 || e.ColumnIndex < 0)
            {
                // Header cells report negative indexes and are skipped.
                return;
            }

            int degree = 0;

            // 現在 リストのセルに列方向に次数を割り当てている。その時の次数算出
            int setNo = e.ColumnIndex / (mInterHarmonics + 1);          // インターハーモニクス表示を反映した、ハーモニクス表示上の列番号
            // Orders run down each column, then on to the next column: with 20 rows and
            // interharmonics on, column 3 is set 1, so row 4 is order 20 * 1 + 4 + 1 = 25, and it
            // is shown as 25.5 because the column is odd.
            degree = dgvListValue.RowCount * setNo + e.RowIndex + 1;    // ハーモニクス表示を反映した表示次数

            // 次数の表示設定で奇数次または偶数次に絞っている場合
            if (cmbListDegreeSet.SelectedIndex != 0)
            {
                // 奇数次のみ表示の場合
                if (cmbListDegreeSet.SelectedIndex == 1)
                {
                    // 偶数次の場合は、値の表示をしない
                    if (degree % 2 == 0)
                    {
                        // A filtered-out order leaves an empty cell in place, so the grid layout
                        // is the same for every filter.
                        e.Value = string.Empty;
                        return;
                    }
                }
                // 偶数次のみ表示の場合
                else if (cmbListDegreeSet.SelectedIndex == 2)
                {
                    // 奇数次の場合は、値の表示をしない
                    if (degree % 2 != 0)
                    {
                        e.Value = string.Empty;
                        return;
                    }
                }
            }

            // Each odd column is the interharmonic partner of the even column before it and shows
            // order n.5 using index n.
            if (mInterHarmonics == 1 && e.ColumnIndex % 2 != 0)
            {

                // Cells past the manager's maximum order stay blank, which covers the unused tail
                // of the 500 cells.
                if (degree <= mController.Model.PowerDegreeManager.DegreeMaxCount)
                {
                    double iecDegree = degree + 0.5;
                    var value = mController.Model.PowerDegreeManager.GetUIPContentIECValue(mContentType, mChannelInfo, degree, mController.Model.CursorPoint);
                    // N1 formats the order with one decimal, for example 25.5, using the current
                    // culture's separators.
                    e.Value = iecDegree.ToString("N1") + " : " + value.TextValue;
                }
                else
                {
                    e.Value = string.Empty;
                }
            }
            else
            {
                if (degree <= mController.Model.PowerDegreeManager.DegreeMaxCount)
                {
                    var value = mController.Model.PowerDegreeManager.GetUIPContentValue(mContentType, mChannelInfo, degree, mController.Model.CursorPoint);
                    e.Value = string.Format("{0} : {1}", degree, value.TextValue);
                }
                else
                {
                    e.Value = string.Empty;
                }
            }
        }

        /// <summary>
        /// CSV出力ボタン処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnCSVOutput_Click(object sender, EventArgs e)
        {
            using (var sfd = new SaveFileDialog())
            {
                sfd.FileName = string.Empty;
                sfd.InitialDirectory = string.Empty;
                sfd.Filter = "CSV File(*.csv)|*.csv";
                sfd.FilterIndex = 0;
                sfd.Title = btnCSVOutput.Text;
                sfd.RestoreDirectory = true;
                sfd.OverwritePrompt = true;
                sfd.CheckPathExists = true;

                if (sfd.ShowDialog() == DialogResult.OK)
                {
                    try
                    {
                        // Passing false overwrites any existing file; the writer is closed before
                        // the folder is opened.
                        using (StreamWriter sw = new StreamWriter(sfd.FileName, false, System.Text.Encoding.GetEncoding("UTF-8")))
                        {
                            OutputCSV(sw);
                        }

                        // Explorerで開く
                        FileFolderUtility.OpenFolderAndSelectFileOrFolder(sfd.FileName);
                    }
                    catch (Exception ex)
                    {
                        // Failures while writing the file or opening the folder are shown as a
                        // warning with the exception message instead of propagating.
                        MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_EXCEPTION, ex.Message);
                    }
                }
            }
        }

        /// <summary>
        /// CSV出力
        /// </summary>
        /// <param name="streamWriter"></param>
        private void OutputCSV(StreamWriter streamWriter)
        {
            // Header lines use a key,=,"value" layout; the creation time is local time.
            streamWriter.WriteLine("#Creation DateTime,=,\"" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\"");
            streamWriter.WriteLine("#CH,=,\"" + btnCH.Text + "\"");
            streamWriter.WriteLine("#Item,=,\"" + cmbListItem.Text + "\"");
            streamWriter.WriteLine("#Content,=,\"" + cmbContent.Text + "\"");
            streamWriter.WriteLine("#Line,=,\"" + cmbListDisplayCount.Text + "\"");
            streamWriter.WriteLine("#Harm Orders,=,\"" + cmbListDegreeSet.Text + "\"");
            streamWriter.WriteLine("#Unit,=,\"" + mUnit + "\"");
            streamWriter.WriteLine("");

            streamWriter.WriteLine("Order,Value");
            // Exports every order from 0 to DegreeMaxCount inclusive, independent of the grid's
            // 500-cell layout.
            for (int i = 0; i <= mController.Model.PowerDegreeManager.DegreeMaxCount; ++i)
            {
                // Applies the same odd/even filter as the grid: index 1 skips even orders and
                // index 2 skips odd orders, but i = 0 is always written.
                if (i != 0 &&
                    (cmbListDegreeSet.SelectedIndex != 0 &&
                    (cmbListDegreeSet.SelectedIndex == 1 && i % 2 == 0 ||
                    cmbListDegreeSet.SelectedIndex == 2 && i % 2 != 0)))
                {
                    continue;
                }

                var value = mController.Model.PowerDegreeManager.GetUIPContentValue(mContentType, mChannelInfo, i, mController.Model.CursorPoint);

                streamWriter.WriteLine(string.Format("{0},{1}", i, value.TextValue));

                // Each interharmonic line follows its order, including 0.5 after order 0.
                if (mInterHarmonics == 1)
                {
                    double iecDegree = i + 0.5;
                    var iecValue = mController.Model.PowerDegreeManager.GetUIPContentIECValue(mContentType, mChannelInfo, i, mController.Model.CursorPoint);
                    streamWriter.WriteLine(iecDegree.ToString("N1") + "," + iecValue.TextValue);
                }
            }
        }

        /// <summary>
        /// インターハーモニクス次数表示切替 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnInterHarmonics_Click(object sender, EventArgs e)
        {
            // Matches the combo guard, so the mode cannot be switched on while index 2 is selected
            // in the item or content combo.
            if (cmbListItem.SelectedIndex == 2 || cmbContent.SelectedIndex == 2)
            {
                return;
            }

            // Toggles between 0 and 1.
            mInterHarmonics = (mInterHarmonics + 1) % 2;

            if (mInterHarmonics == 1)
            {
                btnInterHarmonics.Text = Resources.TS_TXT_SWITCH_ON;
                lblZeroH.Visible = true;
            }
            else
            {
                btnInterHarmonics.Text = Resources.TS_TXT_SWITCH_OFF;
                lblZeroH.Visible = false;
            }

            // Columns are rebuilt first because their count depends on mInterHarmonics; UpdateList
            // then refreshes the labels and repaints the grid.
            UpdateDisplayCount();
            UpdateList(true);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPowerList));
            this.lblZero = new System.Windows.Forms.Label();
            this.dgvListValue = new System.Windows.Forms.DataGridView();
            this.cmbListItem = new System.Windows.Forms.ComboBox();
            this.label4 = new System.Windows.Forms.Label();
            this.cmbListDegreeSet = new System.Windows.Forms.ComboBox();
            this.label7 = new System.Windows.Forms.Label();
            this.cmbListDisplayCount = new System.Windows.Forms.ComboBox();
            this.label6 = new System.Windows.Forms.Label();
            this.btnCH = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.btnInterHarmonics = new System.Windows.Forms.Button();
            this.lblInterHarmonics = new System.Windows.Forms.Label();
            this.btnCSVOutput = new System.Windows.Forms.Button();
            this.cmbContent = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.lblZeroH = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.dgvListValue)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblZero
            // 
            resources.ApplyResources(this.lblZero, "lblZero");
            this.lblZero.Name = "lblZero";
            // 
            // dgvListValue
            // 
            this.dgvListValue.AllowUserToAddRows = false;
            this.dgvListValue.AllowUserToDeleteRows = false;
            this.dgvListValue.AllowUserToResizeColumns = false;
            this.dgvListValue.AllowUserToResizeRows = false;
            resources.ApplyResources(this.dgvListValue, "dgvListValue");
            this.dgvListValue.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvListValue.ColumnHeadersVisible = false;
            this.dgvListValue.Name = "dgvListValue";
            this.dgvListValue.ReadOnly = true;
            this.dgvListValue.RowHeadersVisible = false;
            this.dgvListValue.RowTemplate.Height = 21;
            this.dgvListValue.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.dgvListValue.VirtualMode = true;
            // 
            // cmbListItem
            // 
            resources.ApplyResources(this.cmbListItem, "cmbListItem");
            this.cmbListItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbListItem.FormattingEnabled = true;
            this.cmbListItem.Items.AddRange(new object[] {
            resources.GetString("cmbListItem.Items"),
            resources.GetString("cmbListItem.Items1"),
            resources.GetString("cmbListItem.Items2")});
            this.cmbListItem.Name = "cmbListItem";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // cmbListDegreeSet
            // 
            resources.ApplyResources(this.cmbListDegreeSet, "cmbListDegreeSet");
            this.cmbListDegreeSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbListDegreeSet.FormattingEnabled = true;
            this.cmbListDegreeSet.Items.AddRange(new object[] {
            resources.GetString("cmbListDegreeSet.Items"),
            resources.GetString("cmbListDegreeSet.Items1"),
            resources.GetString("cmbListDegreeSet.Items2")});
            this.cmbListDegreeSet.Name = "cmbListDegreeSet";
            // 
            // label7
            // 
            resources.ApplyResources(this.label7, "label7");
            this.label7.Name = "label7";
            // 
            // cmbListDisplayCount
            // 
            resources.ApplyResources(this.cmbListDisplayCount, "cmbListDisplayCount");
            this.cmbListDisplayCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbListDisplayCount.FormattingEnabled = true;
            this.cmbListDisplayCount.Items.AddRange(new object[] {
            resources.GetString("cmbListDisplayCount.Items"),
            resources.GetString("cmbListDisplayCount.Items1"),
            resources.GetString("cmbListDisplayCount.Items2")});
            this.cmbListDisplayCount.Name = "cmbListDisplayCount";
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // btnCH
            // 
            resources.ApplyResources(this.btnCH, "btnCH");
            this.btnCH.Name = "btnCH";
            this.btnCH.UseVisualStyleBackColor = true;
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.btnInterHarmonics);
            this.groupBox1.Controls.Add(this.lblInterHarmonics);
            this.groupBox1.Controls.Add(this.btnCSVOutput);
            this.groupBox1.Controls.Add(this.cmbContent);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.cmbListItem);
            this.groupBox1.Controls.Add(this.btnCH);
            this.groupBox1.Controls.Add(this.label6);
            this.groupBox1.Controls.Add(this.cmbListDisplayCount);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.label7);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.cmbListDegreeSet);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // btnInterHarmonics
            // 
            resources.ApplyResources(this.btnInterHarmonics, "btnInterHarmonics");
            this.btnInterHarmonics.Name = "btnInterHarmonics";
            this.btnInterHarmonics.UseVisualStyleBackColor = true;
            // 
            // lblInterHarmonics
            // 
            resources.ApplyResources(this.lblInterHarmonics, "lblInterHarmonics");
            this.lblInterHarmonics.Name = "lblInterHarmonics";
            // 
            // btnCSVOutput
            // 
            resources.ApplyResources(this.btnCSVOutput, "btnCSVOutput");
            this.btnCSVOutput.Name = "btnCSVOutput";
            this.btnCSVOutput.UseVisualStyleBackColor = true;
            // 
            // cmbContent
            // 
            resources.ApplyResources(this.cmbContent, "cmbContent");
            this.cmbContent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbContent.FormattingEnabled = true;
            this.cmbContent.Items.AddRange(new object[] {
            resources.GetString("cmbContent.Items"),
            resources.GetString("cmbContent.Items1"),
            resources.GetString("cmbContent.Items2")});
            this.cmbContent.Name = "cmbContent";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // lblZeroH
            // 
            resources.ApplyResources(this.lblZeroH, "lblZeroH");
            this.lblZeroH.Name = "lblZeroH";
            // 
            // FormPowerList
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lblZeroH);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.lblZero);
            this.Controls.Add(this.dgvListValue);
            this.HideOnClose = true;
            this.Name = "FormPowerList";
            this.Load += new System.EventHandler(this.FormPowerList_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgvListValue)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
