/*
 * Lets the user edit a wiring type, sync source and comment for each channel in two grids, one for
 * the "Pri_" channels and one for the "Sec_" channels, loaded from WireDataSetting when the form
 * loads and written back on OK. A wiring that spans several channels puts the following rows under
 * the head row: they become read-only and take the head row's wiring and sync source. When a
 * wiring combo box opens, it lists only the wirings that fit before the end of the 8-row block and
 * before the next multi-channel group. prevWire and selectComboBox carry state from
 * EditingControlShowing to SelectedIndexChanged, and the CellEndEdit handler detaches the
 * SelectedIndexChanged handler again. IsWireChange tells the caller whether any saved wiring name
 * differs from the one loaded.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Setting;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 配線選択フォーム
    /// </summary>
    public partial class FormSelectWire : Form
    {
        /// <summary>
        /// 配線が変化したかどうか
        /// </summary>
        public bool IsWireChange { get; private set; }
        /// <summary>
        /// メインコントローラ
        /// </summary>
        private MainViewController mController;
        /// <summary>
        /// 直前の配線
        /// </summary>
        private string prevWire;
        /// <summary>
        /// 表示中のコンボボックスへの参照
        /// </summary>
        private DataGridViewComboBoxEditingControl selectComboBox;

        //コメント入力に対する最大バイト数
        private const int TEXT_INPUT_MAX = 50;

        /// <summary>
        /// 一次側・二次側のチャンネルと配線の関係リスト
        /// </summary>
        private List<WireDataSetting.Channel2Wire>[] mChannel2Wires = new List<WireDataSetting.Channel2Wire>[2];
        /// <summary>
        /// グリッドビューのリスト
        /// </summary>
        private List<DataGridView> mGrids = new List<DataGridView>();
        /// <summary>
        /// 読み込み時の配線名リスト
        /// </summary>
        private List<string>[] mChannel2WireNames = new List<string>[2];

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="controller">メインコントローラ</param>
        public FormSelectWire(MainViewController controller)
        {
            mController = controller;

            InitializeComponent();
        }
        /// <summary>
        /// フォーム読み込み時
        /// </summary>
        /// <param name="sender">送信元</param>
        /// <param name="e">イベントパラメータ</param>
        private void FormSelectWir_Load(object sender, EventArgs e)
        {
            WireDataSetting wireData = WireDataSetting.LoadSetting();
            mGrids.Add(dgvWireP);
            mGrids.Add(dgvWireS);
            // VisualStudioのバグ対策
            colCHS.Name = "colCH";
            // Giving the secondary columns the primary names lets every lookup by colCH.Name,
            // colWiring.Name, colSyncSource.Name, colComment.Name or Columns["colWiring"] work on
            // both grids with the same handlers.
            colWiringS.Name = "colWiring";
            colSyncSourceS.Name = "colSyncSource";
            colCommentS.Name = "colComment";
            // Index 0 holds the primary channels and index 1 the secondary ones, matching the
            // order of mGrids. Each channel name must be at least four characters, or Substring
            // throws ArgumentOutOfRangeException.
            mChannel2Wires[0] = wireData.Channels2Wire.FindAll(x => x.Channel.Substring(0, 4) == "Pri_");
            mChannel2Wires[1] = wireData.Channels2Wire.FindAll(x => x.Channel.Substring(0, 4) == "Sec_");

            for (int grid = 0; grid < mGrids.Count; grid++)
            {
                InitGrid(mGrids[grid], mChannel2Wires[grid]);
                mGrids[grid].EditingControlShowing += DgvWire_EditingControlShowing;
                mGrids[grid].CellEndEdit += DgvWire_CellEndEdit;
                mGrids[grid].CellValidating += DgvWire_CellValidating;
                // Without wiring edit rights, the wiring column is locked in both grids, and
                // WireDataSetting.NopChannel is added to the combo items of the column's cell
                // template.
                if (!wireData.IsEditWire)
                {
                    mGrids[grid].Columns["colWiring"].ReadOnly = true;
                    (
                        (DataGridViewComboBoxCell)mGrids[grid].Columns["colWiring"].CellTemplate).Items.Add(WireDataSetting.NopChannel);
                }
            }
            // The Tag is passed to FormSyncSource as the side string when a sync source button is
            // clicked.
            mGrids[0].Tag = "Pri";
            mGrids[1].Tag = "Sec";

            // Removing the tab only hides the secondary grid. It stays in mGrids, so its rows are
            // still written back in BtnOK_Click.
            if (!mController.Model.PowerDegreeManager.IsSecondary)
            {
                tabControl.TabPages.Remove(tabPage2);
            }

            // Here ch indexes the side, not a channel. The loaded wire names are copied in the
            // same order as mChannel2Wires, so an index found in that list also finds the original
            // name when BtnOK_Click computes IsWireChange.
            for (int ch = 0; ch < 2; ch++)
            {
                mChannel2WireNames[ch] = new List<string>();
                for (int t = 0; t < mChannel2Wires[ch].Count; t++)
                {
                    mChannel2WireNames[ch].Add(mChannel2Wires[ch][t].WireName);
                }
            }
        }

        /// <summary>
        /// 編集終了前処理
        /// </summary>
        /// <param name="sender">送信元</param>
        /// <param name="e">イベントパラメータ</param>
        private void DgvWire_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // The editing control is reused between edits, so without this detach every new edit
            // would add one more subscription and the handler would run several times per
            // selection.
            if (selectComboBox != null)
            {
                selectComboBox.SelectedIndexChanged -= SelectComboBox_SelectedIndexChanged;
            }
        }

        /// <summary>
        /// グリッドを初期化する
        /// </summary>
        /// <param name="gridView">グリッドビュー</param>
        /// <param name="channel2Wires">チャンネルと配線の関係リスト</param>
        private void InitGrid(DataGridView gridView, List<WireDataSetting.Channel2Wire> channel2Wires)
        {
            // 行を追加する
            gridView.Rows.Add(channel2Wires.Count);

            // Rows are filled by position, so row n shows channel2Wires[n].
            for (int row = 0; row < gridView.Rows.Count; row++)
            {
                WireDataSetting.Channel2Wire channel2Wire = channel2Wires[row];

                gridView.Rows[row].Cells[colCH.Name].Value = channel2Wire.Channel;
                gridView.Rows[row].Cells[colWiring.Name].Value = channel2Wire.WireName;
                gridView.Rows[row].Cells[colSyncSource.Name].Value = channel2Wire.SyncName;
                gridView.Rows[row].Cells[colComment.Name].Value = channel2Wire.Comment;
            }

            for (int row = 0; row < gridView.Rows.Count; row++)
            {
                // A row is already read-only here only if an earlier head row locked it, so
                // follower rows are skipped and never treated as heads.
                if (gridView.Rows[row].ReadOnly)
                {
                    continue;
                }

                string wiring = gridView.Rows[row].Cells[colWiring.Name].Value.ToString();
                // The lookup runs before the NopChannel test, so NopChannel and every loaded wire
                // name must be keys of Wire2CH_Count, or the indexer throws KeyNotFoundException.
                // For example, a count of 3 gives chCount 2.
                int chCount = ConstantPower.Wire2CH_Count[wiring] - 1;

                // A NopChannel row locks itself. Any other wiring locks its chCount follower rows,
                // so a count-3 wiring at row 4 locks rows 5 and 6, and those rows must exist.
                if (wiring == WireDataSetting.NopChannel)
                {
                    EnableRow(gridView.Rows[row], false);
                }
                else
                {
                    for (int i = 0; i < chCount; i++)
                    {
                        EnableRow(gridView.Rows[row + i + 1], false);
                    }
                }
            }
        }

        /// <summary>
        /// バリデーション
        /// </summary>
        /// <param name="sender">送信元</param>
        /// <param name="e">イベントパラメータ</param>
        private void DgvWire_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            // Header cells report index -1 and are ignored.
            if (e.RowIndex < 0 || e.ColumnIndex < 0)
            {
                return;
            }

            DataGridView grid = (DataGridView)sender;

            if (grid.Columns[e.ColumnIndex].Name == colComment.Name)
            {
                string value = e.FormattedValue.ToString();
                // The limit is counted in Shift_JIS bytes, where a full-width character takes two
                // bytes. So 25 full-width characters (50 bytes) pass and 26 fail. Cancelling keeps
                // the user in the cell until the text is short enough.
                if (System.Text.Encoding.GetEncoding("shift_jis").GetBytes(value).Length > TEXT_INPUT_MAX)
                {
                    e.Cancel = true;
                    MsgBox.Warning(MessageBoxButtons.OK, Resources.TS_MSG_WARN_INPUT_TEXT_LENG);
                }
            }
        }

        /// <summary>
        /// コンボボックス表示時
        /// </summary>
        /// <param name="sender">送信元</param>
        /// <param name="e">イベントパラメータ</param>
        private void DgvWire_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            // Only the wiring column produces a combo box editing control.
            if (e.Control is DataGridViewComboBoxEditingControl)
            {
                // The reference is kept so that DgvWire_CellEndEdit can detach the handler added
                // below.
                selectComboBox = (DataGridViewComboBoxEditingControl)e.Control;

                // 直前の配線
                prevWire = selectComboBox.Text;

                // The shared editing control keeps the previous row's items, so the list is
                // rebuilt for every edit. prevWire was read first because clearing the items
                // changes the text.
                selectComboBox.Items.Clear();

                //配線の候補
                string[] wireItems = ConstantPower.WireItems;

                // 表示できる配線を制限する
                int accCh = 3;

                // 下段と最下段か判定し、配線を判断する
                if (selectComboBox.EditingControlRowIndex % 8 == 6)
                {
                    // accCh is the largest channel count the wiring may span from this row. Row
                    // positions 6 and 7 of each 8-row block leave only 2 and 1 rows before the
                    // block ends.
                    accCh = 2;
                }
                if (selectComboBox.EditingControlRowIndex % 8 == 7)
                {
                    accCh = 1;
                }

                if (accCh == 3)
                {
                    // When the current wiring spans fewer than 3 rows, the rows just below may
                    // already be heads of other groups, and the new wiring must not overrun them.
                    // prevWire must be a key here.
                    int chNum = ConstantPower.Wire2CH_Count[prevWire];
                    if (chNum != 3)
                    {
                        DataGridView grid = selectComboBox.EditingControlDataGridView;
                        int rowIndex = selectComboBox.EditingControlRowIndex;
                        string nextWire;

                        switch (chNum)
                        {
                            case 1:
                                // Suppose the current wiring spans one row. If the next row heads
                                // a multi-channel group, only single-channel wirings fit. If the
                                // next row is single but row+2 is not, at most 2 fit.
                                nextWire = grid.Rows[rowIndex + 1].Cells[colWiring.Name].Value as string;
                                if (ConstantPower.Wire2CH_Count[nextWire] != 1)
                                {
                                    accCh = 1;
                                    break;
                                }

                                nextWire = grid.Rows[rowIndex + 2].Cells[colWiring.Name].Value as string;
                                if (ConstantPower.Wire2CH_Count[nextWire] != 1)
                                {
                                    accCh = 2;
                                }
                                break;
                            case 2:
                                // A 2-channel wiring already covers row+1, so the check starts at
                                // row+2. For example, if row 0 holds a 2-channel wiring and row 2
                                // heads a 3-channel group, accCh becomes 2.
                                nextWire = grid.Rows[rowIndex + chNum].Cells[colWiring.Name].Value as string;
                                if (ConstantPower.Wire2CH_Count[nextWire] != 1)
                                {
                                    accCh = 2;
                                }
                                break;
                            default:
                                break;
                        }
                    }
                }

                foreach (string item in wireItems)
                {
                    // Wirings whose channel count is above accCh are left out of the list.
                    if (ConstantPower.Wire2CH_Count[item] <= accCh)
                    {
                        selectComboBox.Items.Add(item);
                    }
                }
                // アイテム追加後に値を戻さないと初期値が表示されない
                selectComboBox.Text = prevWire;

                // This handler is detached again in DgvWire_CellEndEdit.
                selectComboBox.SelectedIndexChanged += SelectComboBox_SelectedIndexChanged;
            }
        }

        /// <summary>
        /// コンボボックス変更時
        /// </summary>
        /// <param name="sender">送信元</param>
        /// <param name="e">イベントパラメータ</param>
        private void SelectComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            DataGridViewComboBoxEditingControl comboBox = (DataGridViewComboBoxEditingControl)sender;
            int oldChCount = 0;
            // If prevWire is not a key, no follower rows are released.
            if (ConstantPower.Wire2CH_Count.ContainsKey(prevWire))
            {
                oldChCount = ConstantPower.Wire2CH_Count[prevWire] - 1;
            }

            // チャンネルの制限を解除
            int rowIndex = comboBox.EditingControlRowIndex;
            for (int i = 0; i < oldChCount; i++)
            {
                // Each released follower gets the first key of Wire2CH_Count and becomes editable
                // again.
                comboBox.EditingControlDataGridView.Rows[i + rowIndex + 1].Cells[colWiring.Name].Value
                    = ConstantPower.Wire2CH_Count.FirstOrDefault().Key;
                EnableRow(comboBox.EditingControlDataGridView.Rows[i + rowIndex + 1], true);
            }

            // チャンネルを制限する
            // 可変配線の場合は次数に制限はない
            if (ConstantPower.Wire2CH_Count.ContainsKey(comboBox.SelectedItem.ToString()))
            {
                // The new followers copy the selected wiring and the head row's sync source and
                // are locked. For example, changing row 8 from a count-3 wiring to a count-2
                // wiring first frees rows 9 and 10, then locks row 9 again, so row 10 stays free.
                int newChCount = ConstantPower.Wire2CH_Count[comboBox.SelectedItem.ToString()] - 1;
                for (int i = 0; i < newChCount; i++)
                {
                    comboBox.EditingControlDataGridView.Rows[i + rowIndex + 1].Cells[colWiring.Name].Value
                        = comboBox.SelectedItem.ToString();
                    comboBox.EditingControlDataGridView.Rows[i + rowIndex + 1].Cells[colSyncSource.Name].Value
                        = comboBox.EditingControlDataGridView.Rows[rowIndex].Cells[colSyncSource.Name].Value;
                    EnableRow(comboBox.EditingControlDataGridView.Rows[i + rowIndex + 1], false);
                }

                // 直前の配線を更新する
                prevWire = comboBox.SelectedItem.ToString();
            }
        }

        /// <summary>
        /// セルの値が変更された時
        /// </summary>
        /// <param name="sender">送信元</param>
        /// <param name="e">イベントパラメータ</param>
        private void DgvWire_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            DataGridView gridView = (DataGridView)sender;

            // Header rows report -1.
            if (e.RowIndex < 0)
            {
                return;
            }


            // The cell value must not be null, or ToString throws.
            string wire = gridView.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString();

            // 配線コンボボックスに変化があった場合
            switch (e.ColumnIndex)
            {
                // 配線コンボボックス
                case 1:
                    // Column index 1 is the wiring column. The loop unlocks the run of read-only
                    // rows below until it reaches the first editable row, the next head, and then
                    // locks count-1 rows for the new wire.
                    for (int i = e.RowIndex + 1; i < gridView.Rows.Count; i++)
                    {
                        if (!gridView.Rows[i].ReadOnly)
                        {
                            break;
                        }
                        else
                        {
                            EnableRow(gridView.Rows[i], true);
                        }
                    }

                    if (ConstantPower.Wire2CH_Count.ContainsKey(wire))
                    {
                        int disableRow = ConstantPower.Wire2CH_Count[wire] - 1;

                        for (int i = 0; i < disableRow; i++)
                        {
                            EnableRow(gridView.Rows[i + e.RowIndex + 1], false);
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// ボタン選択時
        /// </summary>
        /// <param name="sender">送信元</param>
        /// <param name="e">イベントパラメータ</param>
        private void DgvWire_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0)
            {
                return;
            }

            DataGridView gridView = (DataGridView)sender;

            // Locked follower rows ignore clicks, so a sync source is only chosen on a head row.
            if (gridView.Rows[e.RowIndex].ReadOnly)
            {
                return;
            }

            // 同期ソース編集ボタン
            if (gridView.Columns[e.ColumnIndex].Name == colSyncSource.Name)
            {
                // The side tag and the PW4001 flag are passed to FormSyncSource. The dialog is
                // disposed when the using block ends.
                using (FormSyncSource frmSynSource = new FormSyncSource(gridView.Tag as string, IsPW4001Data()))
                {
                    if (frmSynSource.ShowDialog() == DialogResult.OK)
                    {
                        gridView.Rows[e.RowIndex].Cells[colSyncSource.Name].Value = frmSynSource.SyncText;

                        // 画面の再描画
                        gridView.InvalidateRow(e.RowIndex);

                        // 配線がマルチチャンネルだった場合は同じ同期ソースを割り当てる
                        int rowIndex = e.RowIndex;
                        // Followers share the head row's sync source. A count-3 wiring at row 0
                        // copies it into rows 1 and 2 and repaints them.
                        string wire = gridView.Rows[e.RowIndex].Cells[colWiring.Name].Value as string;

                        if (ConstantPower.Wire2CH_Count.ContainsKey(wire))
                        {
                            int chCount = ConstantPower.Wire2CH_Count[wire] - 1;

                            for (int i = 0; i < chCount; i++)
                            {
                                gridView.Rows[i + rowIndex + 1].Cells[colSyncSource.Name].Value
                                    = gridView.Rows[rowIndex].Cells[colSyncSource.Name].Value;

                                // 画面の再描画
                                gridView.InvalidateRow(i + rowIndex + 1);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 行の編集可能状態取得
        /// </summary>
        /// <param name="row">行</param>
        /// <param name="enable">編集可能かどうか</param>
        private void EnableRow(DataGridViewRow row, bool enable)
        {
            // Column 0, the CH column, is skipped and stays read-only through its column setting.
            row.ReadOnly = !enable;

            for (int col = 1; col < row.Cells.Count; col++)
            {
                DataGridViewCell cell = row.Cells[col];
                cell.ReadOnly = !enable;

                // Only text box cells get grey colours. Color.Empty restores the inherited grid
                // style.
                if (cell is DataGridViewTextBoxCell)
                {
                    if (enable)
                    {
                        cell.Style.BackColor = System.Drawing.Color.Empty;
                        cell.Style.ForeColor = System.Drawing.Color.Empty;
                    }
                    else
                    {
                        cell.Style.BackColor = System.Drawing.SystemColors.ControlLight;
                        cell.Style.ForeColor = System.Drawing.SystemColors.GrayText;
                    }
                }
            }

            // Repainting makes the new read-only colours show at once.
            row.DataGridView.InvalidateRow(row.Index);
        }

        /// <summary>
        /// OKボタン選択時
        /// </summary>
        /// <param name="sender">送信元</param>
        /// <param name="e">イベントパラメータ</param>
        private void BtnOK_Click(object sender, EventArgs e)
        {
            // The settings are matched by channel name, not by row position, so row order does not
            // matter.
            WireDataSetting wireData = WireDataSetting.LoadSetting();

            IsWireChange = false;

            for (int grid = 0; grid < mGrids.Count; grid++)
            {
                for (int row = 0; row < mGrids[grid].Rows.Count; row++)
                {
                    DataGridViewRow data = mGrids[grid].Rows[row];
                    // The CH cell and the sync source cell must hold values, or ToString throws.
                    // The comment cell may be null when nothing was entered, and it is then saved
                    // as empty.
                    string ch_name = data.Cells[colCH.Name].Value.ToString();

                    int id = wireData.Channels2Wire.FindIndex(x => x.Channel == ch_name);
                    if (id >= 0)
                    {
                        WireDataSetting.Channel2Wire channel2Wire = wireData.Channels2Wire[id];

                        channel2Wire.WireName = data.Cells[colWiring.Name].Value.ToString();
                        channel2Wire.SyncName = data.Cells[colSyncSource.Name].Value.ToString();
                        if (data.Cells[colComment.Name].Value != null)
                        {
                            channel2Wire.Comment = data.Cells[colComment.Name].Value.ToString();
                        }
                        else
                        {
                            channel2Wire.Comment = string.Empty;
                        }

                        // The check stops at the first changed wiring. The index found in
                        // mChannel2Wires also picks the original name from mChannel2WireNames,
                        // because both lists were filled in the same order.
                        if (!IsWireChange)
                        {
                            id = mChannel2Wires[grid].FindIndex(x => x.Channel == ch_name);
                            if (id >= 0)
                            {
                                IsWireChange = (mChannel2WireNames[grid][id] != channel2Wire.WireName);
                            }
                        }
                    }
                }
            }

            WireDataSetting.LoadSetting().SaveSetting();

            // Setting DialogResult closes the modal form and returns OK to the caller, who can
            // then read IsWireChange.
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// PW4000シリーズのファイルを読み込んでいるか
        /// </summary>
        /// <returns>true - PW4000シリーズ/false - PW3365</returns>
        private bool IsPW4001Data()
        {
            // Only the model name of the first channel's instrument is checked, so the channel
            // list must not be empty.
            if (((ChannelMeta)mController.Model.ChannelMetaDataDirectAllCh[0])._Instrument._Model.Contains("PW4001"))
            {
                return true;
            }

            return false;
        }
    }
}
