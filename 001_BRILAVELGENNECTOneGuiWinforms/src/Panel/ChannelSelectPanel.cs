/*
 * Builds the report-channel picker: it adds AVG, MAX and MIN checkbox columns to the base channel
 * grids and turns the checked channels into report entries. The base constructor runs first and
 * builds one grid per instrument key. This class then hooks row painting and loads the demand
 * items, which are the channel IDs per key whose first matching data-kind entry has an AggrKind of
 * 3 or more, read from a MeasureItem settings folder. Demand rows are drawn with their three
 * statistic checkboxes covered and forced to true. GetReportChannelsFromControl always reports
 * demand rows with all three statistics, so dicDemandItem is the state that links painting and
 * extraction.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using static BRILAVEL.GENNECT.Communication.AutoGenerateReport;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView;
using System.IO;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    public class ChannelSelectPanel : ChannelSelectPanelBase
    {
        /// <summary>
        /// CALC#999999999を含むオリジナルのチャンネル
        /// </summary>
        public Dictionary<string, List<ChannelInfo>> originalChannels;
        /// <summary>
        /// Read only by PickUpDemandItems: 1 selects the MeasureItem folder one level above the
        /// executable's directory, and any other value selects the one beside it.
        /// </summary>
        public int fnCaller;

        private IContainer components;

        /// <summary>
        /// 需要画面の対象項目
        /// </summary>
        protected Dictionary<string, List<string>> dicDemandItem = new Dictionary<string, List<string>>();

        /// <summary>
        /// The base constructor calls the overridden MakeDataGridView before this body runs.
        /// originalChannels and fnCaller must be set before PickUpDemandItems, which reads both,
        /// and SubscribeDataGridViewEvent relies on dgvs already filled by the base.
        /// </summary>
        public ChannelSelectPanel(Dictionary<string, List<ChannelInfo>> channels, int caller)
            : base(channels)
        {
            InitializeComponent();
            originalChannels = channels;
            fnCaller = caller;

            SubscribeDataGridViewEvent();
            PickUpDemandItems();
        }
        
        public ChannelSelectPanel()
          : base()
        {

        }

        #region 実装

        /// <summary>
        /// Called once per instrument key during the base constructor. The three new columns follow
        /// the base's IsChecked (index 0) and Name (index 1), so they land at indices 2, 3 and 4.
        /// </summary>
        protected override System.Windows.Forms.DataGridView MakeDataGridView(string instrument)
        {
            System.Windows.Forms.DataGridView dgv = base.MakeDataGridView(instrument);

            dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgv.MultiSelect = true;
            dgv.ColumnHeadersVisible = true;
            dgv.BackgroundColor = System.Drawing.Color.White;
            // Column 1 is the base Name column; making it read-only leaves only the checkboxes
            // editable.
            dgv.Columns[1].ReadOnly = true;
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;

            DataGridViewCheckBoxColumn cAvg = new DataGridViewCheckBoxColumn();
            cAvg.Name = "IsReportAvg";
            cAvg.DataPropertyName = "IsReportAvg";
            cAvg.TrueValue = true;
            cAvg.FalseValue = false;
            cAvg.Width = 50;
            cAvg.HeaderText = "AVG";

            DataGridViewCheckBoxColumn cMax = new DataGridViewCheckBoxColumn();
            cMax.Name = "IsReportMax";
            cMax.DataPropertyName = "IsReportMax";
            cMax.TrueValue = true;
            cMax.FalseValue = false;
            cMax.Width = 50;
            cMax.HeaderText = "MAX";

            DataGridViewCheckBoxColumn cMin = new DataGridViewCheckBoxColumn();
            cMin.Name = "IsReportMin";
            cMin.DataPropertyName = "IsReportMin";
            cMin.TrueValue = true;
            cMin.FalseValue = false;
            cMin.Width = 50;
            cMin.HeaderText = "MIN";

            dgv.Columns.Add(cAvg);
            dgv.Columns.Add(cMax);
            dgv.Columns.Add(cMin);
            // Every column must be NotSortable before ColumnHeaderSelect is set below.
            // WinForms throws InvalidOperationException if any column is still sortable, so keep
            // these lines ahead of it.
            dgv.Columns[0].SortMode = DataGridViewColumnSortMode.NotSortable;
            dgv.Columns[1].SortMode = DataGridViewColumnSortMode.NotSortable;
            dgv.Columns[2].SortMode = DataGridViewColumnSortMode.NotSortable;
            dgv.Columns[3].SortMode = DataGridViewColumnSortMode.NotSortable;
            dgv.Columns[4].SortMode = DataGridViewColumnSortMode.NotSortable;
            // Replaces the FullRowSelect set above; only this last value takes effect.
            dgv.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect;
            this.infoPanel.MakeChannelTree();

            return dgv;
        }

        /// <summary>
        /// 自動帳票で出力するチャンネルを、画面から抽出します。
        /// </summary>
        /// <returns></returns>
        public List<ReportChannelInfo> GetReportChannelsFromControl()
        {
            var ret = new List<ReportChannelInfo>();
            foreach (var outerItem in modelChannels)
            {
                foreach (ChannelInfo chInfo in modelChannels[outerItem.Key]) 
                {
                    if (chInfo.IsChecked == true)
                    {
                        // 需要項目は画面描画の有無に関わらず AVG/MAX/MIN を固定で出力
                        List<string> demandIds;
                        if (dicDemandItem.TryGetValue(outerItem.Key, out demandIds) &&
                            demandIds.Any(d => IsKeyMatch(d, chInfo.Id)))
                        {
                            // Writes into the shared model object, so these flags remain set after
                            // the call returns.
                            chInfo.IsReportAvg = true;
                            chInfo.IsReportMax = true;
                            chInfo.IsReportMin = true;
                        }
                        ReportChannelInfo reChInfo = new ReportChannelInfo();
                        reChInfo.Model = chInfo.Model;
                        reChInfo.Serial = chInfo.Serial;
                        reChInfo.IdName = chInfo.Id;
                        reChInfo.DisplayChannelItemType = GetReportDisplayChType(chInfo);

                        // 何も選択がない場合に、チェックをはずす
                        if(reChInfo.DisplayChannelItemType == ReportDisplayChannelItemType.None)
                        {
                            // The grids are bound to this same object, so they show it unchecked
                            // once they refresh, and the selected count drops by one.
                            chInfo.IsChecked = false;
                            continue;
                        }
                        ret.Add(reChInfo);
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// チャンネル表示形式の取得
        /// </summary>
        private ReportDisplayChannelItemType GetReportDisplayChType(ChannelInfo channel)
        {
            ReportDisplayChannelItemType ret = ReportDisplayChannelItemType.None;
            if (channel.IsReportAvg)
            {
                ret = ret | ReportDisplayChannelItemType.Avg;
            }
            if (channel.IsReportMax)
            {
                ret = ret | ReportDisplayChannelItemType.Max;
            }
            if (channel.IsReportMin)
            {
                ret = ret | ReportDisplayChannelItemType.Min;
            }
            return ret;
        }

        #endregion

        #region イベント

        /// <summary>
        /// Attaches Dgv_RowPrePaint to every grid the base created; the base never calls this, so
        /// the constructor above does.
        /// </summary>
        protected override void SubscribeDataGridViewEvent()
        {
            foreach (System.Windows.Forms.DataGridView dgv in this.dgvs)
            {
                dgv.RowPrePaint +=
                    new DataGridViewRowPrePaintEventHandler(
                        Dgv_RowPrePaint);
            }
        }

        private void Dgv_SelectionChanged(object sender, EventArgs e)
        {
            System.Windows.Forms.DataGridView dgv = sender as System.Windows.Forms.DataGridView;
            if(dgv == null || 
               dgv.SelectedRows == null || 
               dgv.SelectedRows.Count <= 0 || 
               dgv.SelectedRows[0] == null)
            {
                return;
            }
            ChannelInfo chInfo =  dgv.SelectedRows[0].DataBoundItem as ChannelInfo;
        }

        /// <summary>
        /// dgv.Tag holds the instrument key set by the base MakeDataGridView, and only that key's
        /// entry in dicDemandItem is searched.
        /// </summary>
        private void Dgv_RowPrePaint(object sender, DataGridViewRowPrePaintEventArgs e)
        {
            System.Windows.Forms.DataGridView dgv = sender as System.Windows.Forms.DataGridView;
            if (dgv == null  ||
               e.RowIndex < 0)
            {
                return;
            }

            string gKey = dgv.Tag.ToString();
            foreach (var itmDemandItem in this.dicDemandItem)
            {
                string inKey = itmDemandItem.Key;
                List<string> lstTgtInst = itmDemandItem.Value;
                
                if(!gKey.Equals(inKey))
                {
                    continue;
                }

                // Cells[1] is the base Name column; its text is tested against each stored ID with
                // IsKeyMatch.
                string chId = (string)dgv.Rows[e.RowIndex].Cells[1].Value;
                foreach(var tgtCh in lstTgtInst)
                {
                    if (!IsKeyMatch(tgtCh, chId))
                    {
                        continue;
                    }

                    // Paints the whole row normally first, then covers the three statistic cells
                    // on top.
                    e.PaintCells(e.ClipBounds, e.PaintParts);
                    DataGridViewCheckBoxCell chkAvg = dgv.Rows[e.RowIndex].Cells["IsReportAvg"] as DataGridViewCheckBoxCell;
                    DataGridViewCheckBoxCell chkMax = dgv.Rows[e.RowIndex].Cells["IsReportMax"] as DataGridViewCheckBoxCell;
                    DataGridViewCheckBoxCell chkMin = dgv.Rows[e.RowIndex].Cells["IsReportMin"] as DataGridViewCheckBoxCell;

                    Rectangle boundsAvg = dgv.GetCellDisplayRectangle(chkAvg.ColumnIndex,chkAvg.RowIndex, false);
                    Rectangle boundsMax = dgv.GetCellDisplayRectangle(chkMax.ColumnIndex, chkMax.RowIndex, false);
                    Rectangle boundsMin = dgv.GetCellDisplayRectangle(chkMin.ColumnIndex, chkMin.RowIndex, false);

                    // Setting read-only and true on every paint keeps a demand row's statistics
                    // fixed at all three.
                    chkAvg.ReadOnly = true;
                    chkAvg.Value = true;
                    chkMax.ReadOnly = true;
                    chkMax.Value = true;
                    chkMin.ReadOnly = true;
                    chkMin.Value = true;
                    // The fill follows the selection state so the covered cells match the row's
                    // current background.
                    Color color;
                    if ((e.State & DataGridViewElementStates.Selected) == DataGridViewElementStates.Selected)
                    {
                        color = dgv.DefaultCellStyle.SelectionBackColor;
                    }
                    else
                    {
                        color = dgv.DefaultCellStyle.BackColor;
                    }
                    System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(color);

                    // Insets 2 pixels on each side: a 50x22 cell at (100,40) is covered by a 46x18
                    // rectangle at (102,42), which hides the checkbox glyph but leaves the grid
                    // lines.
                    e.Graphics.FillRectangle(brush,new Rectangle(boundsAvg.X + 2, boundsAvg.Y + 2, boundsAvg.Width - 4, boundsAvg.Height - 4));
                    e.Graphics.FillRectangle(brush, new Rectangle(boundsMax.X + 2, boundsMax.Y + 2, boundsMax.Width - 4, boundsMax.Height - 4));
                    e.Graphics.FillRectangle(brush, new Rectangle(boundsMin.X + 2, boundsMin.Y + 2, boundsMin.Width - 4, boundsMin.Height - 4));

                    // Marking the event handled with no remaining parts stops the grid from
                    // painting the row again over the covered cells.
                    e.PaintParts = DataGridViewPaintParts.None;
                    e.Handled = true;

                    // One matching ID is enough; the remaining IDs are not tried.
                    break;
                }
            }
        }

        /// <summary>
        /// Treats key as a regular expression after escaping only '+', and matches anywhere in
        /// text. "CH+1" matches both "CH+10" and "XCH+1", and any other regex characters in key
        /// keep their regex meaning.
        /// </summary>
        private bool IsKeyMatch(string key, string text)
        { 
            string newKey = key.Replace("+", @"\+");
            return Regex.IsMatch(text, newKey);
        }

        /// <summary>
        /// Shows the wait cursor during the scan. For each instrument key it loads the data-kind
        /// settings, and for each channel it stops at the first setting entry whose IdName pattern
        /// matches the channel ID.
        /// </summary>
        private void PickUpDemandItems()
        {
            var oldCursor = Cursor.Current;
            Cursor.Current = Cursors.WaitCursor;

            CommonReportMeasureItems commonMeasureItems = null;

            if (fnCaller == 1)
            {
                // With caller 1 the folder is <exe dir>\..\MeasureItem; in the else branch,
                // combining with "" adds nothing and gives <exe dir>\MeasureItem.
                var settingFolderName = Path.Combine( 
                    Path.GetDirectoryName(Application.ExecutablePath), "..", "MeasureItem");
                commonMeasureItems = new CommonReportMeasureItems(settingFolderName);
            }
            else
            {
                var settingFolderName = Path.Combine(
                    Path.GetDirectoryName(Application.ExecutablePath), "", "MeasureItem");
                commonMeasureItems = new CommonReportMeasureItems(settingFolderName);
            }

            foreach (var outerItem in originalChannels)
            {
                bool hasDemand = false;
                string gKey = outerItem.Key;
                List<ChannelInfo> chInfos = outerItem.Value;

                GennectOneCommonAppDatakindSetting kindSetting = commonMeasureItems.GetDataKindSetting(gKey);
                // A key whose setting has no entries gets no demand list at all.
                if (kindSetting.DataInfo.Count > 0)
                {
                    List<string> lstTarget = new List<string>();

                    foreach (ChannelInfo chInfo in chInfos)
                    {
                        foreach (GennectOneCommonAppDatakindSetting.DataKindInfo inItm in kindSetting.DataInfo)
                        {
                            if (IsKeyMatch(inItm.IdName, chInfo.Id))
                            {
                                // （すでに検索済のグループで、需要ではないとわかったら終了）
                                if ((int)inItm.AggrKind < 3)
                                {
                                    break;
                                }

                                if (!hasDemand)
                                {
                                    hasDemand = true;
                                }
                                // Only channels whose first matching entry has AggrKind 3 or more
                                // are listed.
                                lstTarget.Add(chInfo.Id);
                                break;
                            }
                        }
                    }
                    // Example: channels A, B and C where only B qualifies are stored as [B], and a
                    // key with no qualifying channel is never added.
                    if (hasDemand)
                    {
                        dicDemandItem.Add(gKey, lstTarget);
                    }
                }
            }
            // Restores the cursor saved at the start.
            Cursor.Current = oldCursor;
        }

        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        }
    }
}
