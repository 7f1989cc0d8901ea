/*
 * Edits one measuring module's settings in a dialog: a comment box for the module, a tab listing
 * its channels' names and a tab listing their alarm flags and Lo/Hi limits. Each grid row has an
 * index-matched user control (CHSet or PcAlarm) stacked under the grid. Clicking a row shows only
 * that row's control, and typing in it is pushed into the grid cells and, for names, into
 * m_MeasMemberSettings. Leaving a tab checks and saves that tab's controls, then rebuilds the
 * other tab's grid from m_MeasMemberSettings with the same row selected. Unless the result is
 * Cancel or the form is read-only, closing re-reads the module's settings, fills them from the
 * grid cells by channel name and writes them back with SetSettings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using System.Windows.Forms;
using Brilavel.SmartSite.Lib;
using static Brilavel.SmartSite.MainObject.ModuleMeasMember;
using BRILAVEL.GENNECT.One.Common;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XHelper;

namespace MonitoringLibrary.XViews
{
    public partial class DetailSettingFrm : Form
    {

        #region 変数宣言
        /// <summary>
        /// Module key, shown in the title. It must contain '#', because InitDispSetting cuts it at
        /// the last '#' and Substring(0, -1) would throw. It also picks this module's channel list
        /// out of m_ChInfoList through ClassHelper.ContainsModelSerial.
        /// </summary>
        string m_key = "";
        /// <summary>
        /// Channel info per key, as given to the constructor. FormClosing and SaveCHSetting rename
        /// the ChannelInfo entries that ContainsModelSerial returns for m_key.
        /// </summary>
        Dictionary<string, List<ChannelInfo>> m_ChInfoList = new Dictionary<string, List<ChannelInfo>>();
        /// <summary>
        /// Upper limit for the filter width, passed to every alarm control's LoadSetting.
        /// </summary>
        public const int ALARM_FILTER_MAX = 36000;

        /// <summary>
        /// Returns the dictionary instance given to the constructor, so a caller can read the
        /// channel names after the dialog closes.
        /// </summary>
        public Dictionary<string, List<ChannelInfo>> ChannelInfoList
        {
            get
            {
                return m_ChInfoList;
            }
        }

        /// <summary>
        /// Module whose settings are read in the constructor and written back in FormClosing.
        /// </summary>
        public Brilavel.SmartSite.MainObject.ClassMeasModule MeasModule
        {
            get
            {
                return m_MeasModule;
            }
        }



        Brilavel.SmartSite.MainObject.ClassMeasModule m_MeasModule;
        Brilavel.SmartSite.MainObject.Module230x.ClassLowPower m_LowPower;
        Brilavel.SmartSite.MainObject.H2300.ClassRecord m_Record;
        /// <summary>
        /// Per-channel settings that both grids, CHSet and PcAlarm all index by row. Names and
        /// alarm values edited in the dialog are kept here, and every grid rebuild reads from it.
        /// </summary>
        Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting[] m_MeasMemberSettings;


        /// <summary>
        /// One name-editing control per channel, stacked below dgvChNameSettings. Its Tag holds its
        /// index.
        /// </summary>
        ControlCHSetting[] CHSet;
        /// <summary>
        /// One alarm-editing control per channel, stacked below dgvAlarmSettings. Its Tag holds its
        /// index.
        /// </summary>
        ControlAlarmSetting2[] PcAlarm;

        /// <summary>
        /// When true, the next RowValidating of that grid resets the flag and returns without
        /// checking. It is set just before a row's control is focused or checked, so the validation
        /// raised by that focus change is skipped once.
        /// </summary>
        bool validating_ChnameSettings = false;
        bool validating_AlarmSettings = false;
        /// <summary>
        /// Set when the comment box failed its check. While it is true, TabSet_Deselecting refuses
        /// every tab change.
        /// </summary>
        bool validatingCancel_txtModelComment = false;
        /// <summary>
        /// View-only mode. It makes the grids and comment box read-only, stops the checkbox click
        /// from toggling, is passed to each control and makes FormClosing write nothing.
        /// </summary>
        bool m_Readonly;

        string modelName = string.Empty;
        string serialname = string.Empty;

        #endregion

        #region イベント処理 & 画面処理

        /// <summary>
        /// Builds only the controls; key, module and settings keep their default values.
        /// </summary>
        public DetailSettingFrm()
        {
            InitializeComponent();
        }
        /// <summary>
        /// _Readony opens the dialog for viewing only. A non-null _MeasMemberSetting replaces the
        /// module's own per-channel settings as the array that is shown and edited.
        /// </summary>
        public DetailSettingFrm(string _key, Dictionary<string, List<ChannelInfo>> _ChannelInfoList, Brilavel.SmartSite.MainObject.ClassMeasModule mm, bool _Readony = false, Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting[] _MeasMemberSetting = null)
        {
            m_Readonly = _Readony;
            InitializeComponent();
            m_key = _key;
            m_ChInfoList = _ChannelInfoList;
            m_MeasModule = mm;
            // Fills m_Record, m_LowPower and m_MeasMemberSettings from the module through ref
            // parameters.
            m_MeasModule.GetSettings(ref m_Record, ref m_LowPower, ref m_MeasMemberSettings);
            if (_MeasMemberSetting != null)
            {
                m_MeasMemberSettings = _MeasMemberSetting;
            }
        }
        private void DetailSettingFrm_Load(object sender, EventArgs e)
        {
            InitDispSetting();
        }

        /// <summary>
        /// Saving happens here rather than in btnOK_Click, so the values are written just before
        /// the form closes and a failed check can stop the close by setting e.Cancel.
        /// </summary>
        private void DetailSettingFrm_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (this.dgvChNameSettings == null)
            {
                return;
            }

            if (this.dgvChNameSettings.RowCount < 0)
            {
                return;
            }

            if (this.dgvAlarmSettings == null)
            {
                return;
            }

            if (this.dgvAlarmSettings.RowCount < 0)
            {
                return;
            }

            // A Cancel result closes the form without writing anything.
            if (((DetailSettingFrm)sender).DialogResult == DialogResult.Cancel)
            {
                return;
            }

            if (m_Readonly)
            {
                return;
            }

            // If a channel or alarm check fails, the close is cancelled and CheckCommonSetting has
            // already brought the failing tab to the front.
            if (!CheckCommonSetting())
            {
                e.Cancel = true;
                return;
            }

            // 設定読み取り
            Brilavel.SmartSite.MainObject.H2300.ClassRecord leRecordSetting = new Brilavel.SmartSite.MainObject.H2300.ClassRecord();
            Brilavel.SmartSite.MainObject.Module230x.ClassLowPower leLowPower = new Brilavel.SmartSite.MainObject.Module230x.ClassLowPower();
            Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting[] leMeasMemberSetting = null;
            // Fresh setting objects are read from the module and filled from the grid cells below.
            // m_MeasMemberSettings itself is not written back, so a value reaches the module only
            // if it is shown in a grid.
            this.MeasModule.GetSettings(ref leRecordSetting, ref leLowPower, ref leMeasMemberSetting);

            // モデル備考の情報を保存
            leLowPower.Comment = this.textModelComment.Text;

            //モデル配下の入力チャンネルの情報を保存
            List<ChannelInfo> channelInfos = ClassHelper.ContainsModelSerial(m_ChInfoList, m_key);
            // Rows are matched by their chId cell text. A ChannelInfo with that Id gets the name,
            // and a member setting with that Name gets it as its comment. A row with no match on
            // either side is skipped for that side.
            for (int i = 0; i < dgvChNameSettings.RowCount; i++)
            {
                string idNameStr = dgvChNameSettings["chId", i].Value as string ?? string.Empty;
                ChannelInfo c = channelInfos.FirstOrDefault(info => info.Id == idNameStr);
                if (c != null)
                {
                    c.Name = dgvChNameSettings["chName", i].Value as string ?? string.Empty;
                }

                Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting mi =
                    leMeasMemberSetting.FirstOrDefault(item => item.Name == idNameStr);
                if (mi != null)
                {
                    mi.Comment = dgvChNameSettings["chName", i].Value as string ?? string.Empty;
                }

            }

            //アラーム設定の情報を保存
            for (int i = 0; i < this.dgvAlarmSettings.RowCount; i++)
            {
                // Alarm rows are also matched to member settings by name, so grid order does not
                // matter for these fields. FilterWidth, however, is still read from PcAlarm at the
                // row index.
                string idNameStr = this.dgvAlarmSettings["chId", i].Value as string ?? string.Empty;

                Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting mi = leMeasMemberSetting.FirstOrDefault(item => item.Name == idNameStr);
                if (mi != null)
                {
                    // The Enable cell holds a bool, set in InitializedgvAlarmSettings or flipped
                    // in AlarmSetting_checkChenged.
                    mi.Alarm.Enabled = (bool)this.dgvAlarmSettings["Enable", i].Value;

                    // Lo and Hi are parsed back from the grid text with the same ToExpIndex(0)
                    // that ToAlarmString used when the cells were filled, so the text shown is
                    // what gets stored.
                    mi.Alarm.HiValue = Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting.ToAlarmHiValue(this.dgvAlarmSettings["AlarmHiValue", i].Value.ToString(), Brilavel.SmartSite.Lib.ModuleValue.ToExpIndex(0));

                    mi.Alarm.LoValue = Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting.ToAlarmLoValue(this.dgvAlarmSettings["AlarmLoValue", i].Value.ToString(), Brilavel.SmartSite.Lib.ModuleValue.ToExpIndex(0));
                    mi.Alarm.FilterWidth = PcAlarm[i].FilterWidth;
                }
                
            }

            // 設定書き込み
            this.MeasModule.SetSettings(leRecordSetting, leLowPower, leMeasMemberSetting, this.MeasModule.ModuleID);
        }

        #endregion

        #region 接続チャンネル名称設定関連の処理
        // Row選択時の処理
        private void dgvChNameSettings_CellClick(object sender, DataGridViewCellEventArgs e) {
            // 選択行に対応するCH名称設定の設定エリアを表示する。
            SetdgvChNameSetting_UserControlVisible(sender, e);
        }

        // Row選択(DBClick)時の処理
        private void dgvChNameSettings_CellDoubleClick(object sender, DataGridViewCellEventArgs e) {
            SetdgvChNameSetting_UserControlVisible(sender, e);
        }

        // セル検証時の処理
        private void dgvChNameSettings_RowValidating(object sender, DataGridViewCellCancelEventArgs e)
        {
            // セル検証 & 行検証時に dataGridView の ruwValidating から２回よばれるので、２回目は処理しない。
            if (validating_ChnameSettings)
            {
                // Uses up the one-time skip set in SetdgvChnameSetting_UserControlVisible.
                validating_ChnameSettings = false;
                return;
            }

            // Walks from sender to its TabPage and then to the TabControl. Checks run only while
            // the channel tab is shown, so a row left because of a tab change is not checked here.
            var parentTW =((TabControl)((TabPage)((DataGridView)sender).Parent).Parent);
            if (parentTW.SelectedTab != TabCH)
            {
                return;
            }

            for (int i = 0; i < CHSet.Length; i++)
            {
                // Tag equals the control's index, so this picks CHSet[e.RowIndex].
                if ((int)CHSet[i].Tag == e.RowIndex)
                {
                    // セル検証 & 行検証時に dataGridView の ruwValidating から２回よばれるので、２回目は処理しない。=>true
                    // Validation処理中は処理しない。=> フラグ false
                    validating_ChnameSettings = true;

                    // The flag stays true while CheckSetting runs, so any RowValidating raised
                    // during the check returns at once. On failure, e.Cancel keeps the user on the
                    // current row.
                    if(!CHSet[i].CheckSetting())
                    {
                        validating_ChnameSettings = false;
                        e.Cancel = true;
                        return;
                    }
                }
            }
            validating_ChnameSettings = false;
        }
        #endregion

        #region アラーム設定関連の処理
        // Row選択時の処理
        private void dgvAlarmSettings_CellClick(object sender, DataGridViewCellEventArgs e) {
            AlarmSetting_checkChenged(sender, e);
        }

        // Row選択(DBClick)時の処理
        private void dgvAlarmSettings_CellDoubleClick(object sender, DataGridViewCellEventArgs e) {
            AlarmSetting_checkChenged(sender, e);
        }

        // CheckBox状態変更時の処理
        private void dgvAlarmSettings_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            DataGridView dgv = (DataGridView)sender;
            if (dgv.IsCurrentRowDirty)
            {
                // Commits the pending cell edit at once, so a changed cell value is applied
                // without waiting for the user to leave the cell.
                dgv.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
        }

        // アラーム設定時処理（Event処理から呼び出し）
        private void AlarmSetting_checkChenged(object sender, DataGridViewCellEventArgs e) {

            // Header clicks have a negative index and are ignored. A click in column 0 flips the
            // Enable checkbox in code, because the column is read-only and the grid does not flip
            // it. The new state is copied into m_MeasMemberSettings at the same row index. For
            // example, turning on row 2 makes settings[2].Alarm.Enabled true, which lets that
            // row's alarm control be shown. A click in any other column only changes which control
            // is shown.
            if (e.ColumnIndex < 0 || e.RowIndex < 0)
            {
                return;
            }

            // アラーム CheckBox状態変更
            if (e.ColumnIndex == 0 && m_Readonly==false)
            {
                // CheckBox表示状態反映
                dgvAlarmSettings["Enable", e.RowIndex].Value = !((bool)dgvAlarmSettings["Enable", e.RowIndex].Value);

                // 設定値に反映
                m_MeasMemberSettings[e.RowIndex].Alarm.Enabled = (bool)(dgvAlarmSettings["Enable", e.RowIndex].Value);

                // 表示の状態を反映
                this.dgvAlarmSettings.EndEdit();
            }
            // 選択行に対応するアラーム設定の設定エリアを表示する。
            SetdgvAlarmSetting_UserControlVisible(sender, e);
        }

        // セル検証時の処理
        private void dgvAlarmSettings_RowValidating(object sender, DataGridViewCellCancelEventArgs e) {

            // セル検証 & 行検証時に dataGridView の ruwValidating から２回よばれるので、２回目は処理しない。
            if (validating_AlarmSettings)
            {
                // Uses up the one-time skip set in SetdgvAlarmSetting_UserControlVisible or below.
                validating_AlarmSettings = false;
                return;
            }

            // Checks run only while the alarm tab is shown.
            var parentTW = ((TabControl)((TabPage)((DataGridView)sender).Parent).Parent);
            if (parentTW.SelectedTab != TabPcAlarm)
            {
                return;
            }

            // Besides checking the row being left, this loop clears Alarm.Enabled for every
            // enabled channel whose checkbox is off, so the settings follow the grid.
            for (int i = 0; i < PcAlarm.Length; i++)
            {
                if (m_MeasMemberSettings[i].Enabled)
                {
                    if (!(bool)dgvAlarmSettings["Enable", i].Value)
                    {
                        m_MeasMemberSettings[i].Alarm.Enabled = false;
                        continue;
                    }

                    // CheckBox = checked で UserControl が表示されている
                    if (m_MeasMemberSettings[i].Alarm.Enabled
                        && !(m_MeasMemberSettings[i].IsLogic) && ((int)PcAlarm[i].Tag == e.RowIndex))
                    { 
                        // セル検証 & 行検証時に dataGridView の ruwValidating から２回よばれるので、２回目は処理しない=>true;
                        // Validation処理中は処理しない。=> フラグ false
                        validating_AlarmSettings = true;

                        // Only the control of the row being left is checked, and only for a
                        // non-logic channel with its alarm on; logic channels have Lo and Hi
                        // hidden. The flag suppresses re-entrant validation during the check, and
                        // a failure keeps the user on the row.
                        if (!PcAlarm[i].CheckSetting(true))
                        { 
                            validating_AlarmSettings = false;
                            e.Cancel = true;
                            return;
                        }
                    }
                }
            }
            validating_AlarmSettings = false;
        }
        
        #endregion

        #region ダイアログ上部のコメント入力欄の処理
        // ダイアログ上部のコメントエリアで Enter (cr) が押下された時の処理
        private void textModelComment_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter moves focus to the next control in tab order.
            if (e.KeyCode == Keys.Return)
            {
                SelectNextControl((Control)sender, true, true, true, true);
            }
        }

        // ダイアログ上部のコメントエリアで 入力値変更時の処理
        private void textModelComment_Validating(object sender, CancelEventArgs e)
        {
            // The flag is cleared first and set only on failure, so it reflects the latest check
            // of the comment box. TabSet_Deselecting reads it.
            validatingCancel_txtModelComment = false;
            if (!CheckSetting())
            {
                e.Cancel = true;
                validatingCancel_txtModelComment = true;
                return;
            }
        }

        // 入力値チェック（ダイアログ上部コメント）
        public bool CheckSetting()
        {
            // The rule for valid comment text lives in ModuleString.CheckCommentString. On
            // failure, the text is selected and focused so it can be corrected.
            if (!ModuleString.CheckCommentString(textModelComment, true))
            {
                _FocusTextBox(textModelComment);
                return false;
            }
            return true;
        }
        #endregion

        #region ボタン（OK,Cancel）押下時の処理等
        // Cancelボタン押下時の処理
        private void btnCancel_Click(object sender, EventArgs e) { 
            this.Close();
        }

        // OKボタン押下時の処理
        private void btnOK_Click(object sender, EventArgs e) {
            // The button's DialogResult is OK, so closing here runs FormClosing, which checks and
            // saves.
            this.Close();
        }
        #endregion

        #region タブ関連処理
        /// <summary>
        /// Runs after TabSet_Deselecting has rebuilt the newly shown grid. It re-clicks that grid's
        /// selected row so the matching control becomes visible.
        /// </summary>
        private void tabSet_SelectedIndexChanged(object sender, EventArgs e) {
            // 再描画停止
            this.SuspendLayout();

            // Row 0 is used when no row is selected.
            int selectedRowIndex = 0;
            TabControl tab = (TabControl)sender;
            if (tab.SelectedTab == TabCH)
            {
                if (dgvChNameSettings != null && dgvChNameSettings.SelectedRows.Count > 0)
                    selectedRowIndex = dgvChNameSettings.SelectedRows[0].Index;

                // Column 1 is passed on purpose, because a column-0 click on the alarm grid would
                // flip the Enable checkbox in AlarmSetting_checkChenged.
                DataGridViewCellEventArgs ea = new DataGridViewCellEventArgs(1, selectedRowIndex);
                dgvChNameSettings_CellClick(sender, ea);
            }
            if (tab.SelectedTab == TabPcAlarm)
            {
                if (dgvAlarmSettings != null && dgvAlarmSettings.SelectedRows.Count > 0)
                    selectedRowIndex = dgvAlarmSettings.SelectedRows[0].Index;
                
                DataGridViewCellEventArgs ea = new DataGridViewCellEventArgs(1, selectedRowIndex);
                // Skips the click when the alarm grid has no row at that index, e.g. RowCount 0
                // with index 0, since the row lookups would fail.
                if (selectedRowIndex < dgvAlarmSettings.RowCount)
                    dgvAlarmSettings_CellClick(sender, ea);
            }
            this.ResumeLayout(false);
        }
        #endregion

        #region 初期表示処理など
        // データグリッドビュー初期表示
        void InitDispSetting()
        {
            // The title is the key cut before its last '#', followed by the full key in brackets;
            // e.g. 'A#B#3' gives 'A#B(A#B#3)'.
            this.Text = $"{m_key.Substring(0, m_key.LastIndexOf('#'))}({m_key})";

            label1.Text = m_key.Substring(0, m_key.LastIndexOf('#'));
            textModelComment.Text = m_MeasModule.ModuleComment;

            // Grids are filled before the controls are made. Both follow the order of
            // m_MeasMemberSettings, so row i matches CHSet[i] and PcAlarm[i].
            InitializedgvChNameSettings(0);
            InitializedgvAlarmSettings(0);

            LoadCHSetting();
            LoadPcAlarmSetting();

            DataGridViewCellEventArgs e = new DataGridViewCellEventArgs(0, 0);
            // Shows the first channel's control at start. This needs CHSet, so it must come after
            // LoadCHSetting.
            dgvChNameSettings_CellClick(TabCH, e);

            // OK takes Cancel's place and Cancel is hidden. With the control box off, OK is the
            // only visible way to close, and closing goes through FormClosing with an OK result.
            btnOK.Top = btnCancel.Top;
            btnOK.Left = btnCancel.Left;
            btnCancel.Visible = false;

            dgvAlarmSettings.ReadOnly = m_Readonly;
            dgvChNameSettings.ReadOnly = m_Readonly;

            textModelComment.ReadOnly = m_Readonly;
        }

        ////タブ選択解除時の処理
        private void TabSet_Deselecting(object sender, TabControlCancelEventArgs e)
        {
            // 入力値チェックエラーが発生した場合はキャンセル
            if (validatingCancel_txtModelComment)
            {
                // A failed comment check blocks leaving any tab until the text is valid.
                e.Cancel = true;
                return;
            }

            // Leaving the channel tab: check every name control, store the names into CHSet and
            // the channel info list, then rebuild the alarm grid on the same row so its chName
            // column shows the new names.
            if (e.TabPage == TabCH)
            {
                // 入力値チェックエラーが発生した場合はキャンセル
                if (!CheckCHSetting())
                {
                    e.Cancel = true;
                    return;
                }
                this.SaveCHSetting();
                int selectedRowIndex = 0;
                if (dgvChNameSettings.SelectedRows.Count > 0)
                    selectedRowIndex = dgvChNameSettings.SelectedRows[0].Index;

                // Rows are cleared first because InitializedgvAlarmSettings only appends rows.
                this.dgvAlarmSettings.Rows.Clear();
                this.InitializedgvAlarmSettings(selectedRowIndex);
            }
            // Leaving the alarm tab: check the alarm controls, store their values into
            // m_MeasMemberSettings, then rebuild the channel grid on the same row.
            if (e.TabPage == TabPcAlarm)
            {
                // 入力値チェックエラーが発生した場合はキャンセル
                if (!CheckPcAlarmSetting())
                {
                    e.Cancel = true;
                    return;
                }
                int selectedRowIndex = 0;
                if (dgvAlarmSettings.SelectedRows.Count > 0)
                    selectedRowIndex = dgvAlarmSettings.SelectedRows[0].Index;

                // The channel grid is cleared before refilling for the same reason; names were
                // already copied into m_MeasMemberSettings as they were typed.
                this.dgvChNameSettings.Rows.Clear();
                this.SavePcAlarmSetting();
                this.InitializedgvChNameSettings(selectedRowIndex);
            }
        }

        // TabSet_Leave
        private void TabSet_Leave(object sender, EventArgs e)
        {
            Console.WriteLine();
        }

        // 「接続チャンネル名称設定」タブを初期化
        private void InitializedgvChNameSettings(int SelectRowIndex)
        {
            // Both columns are read-only. Names are edited in the CHSet control below the grid and
            // copied back into the chName cell.
            dgvChNameSettings.ColumnCount = 2;

            dgvChNameSettings.Columns[0].Name = "chId";
            dgvChNameSettings.Columns[0].HeaderText = global::MonitoringLibrary.Properties.Resources.Txt_MeasItem;
            dgvChNameSettings.Columns[0].Width = 100;
            dgvChNameSettings.Columns[0].MinimumWidth = 100;
            dgvChNameSettings.Columns[0].ReadOnly = true;

            dgvChNameSettings.Columns[1].Name = "chName";
            dgvChNameSettings.Columns[1].HeaderText = global::MonitoringLibrary.Properties.Resources.Txt_CHComment;
            dgvChNameSettings.Columns[1].Width = 300;
            dgvChNameSettings.Columns[1].MinimumWidth = 300;
            dgvChNameSettings.Columns[1].ReadOnly = true;


            dgvChNameSettings.SelectionMode = DataGridViewSelectionMode.FullRowSelect;

            // With no settings, the grid keeps its columns but has no rows, and no row is
            // selected.
            if (m_MeasMemberSettings == null)
            {
                return;
            }

            if (m_MeasMemberSettings.Length == 0)
            {
                return;
            }

            // 行数分のデータを設定
            for (int i = 0; i < m_MeasMemberSettings.Length; i++)
            {
                this.dgvChNameSettings.Rows.Add(new object[] { m_MeasMemberSettings[i].Name, m_MeasMemberSettings[i].Comment });
            }

            // 初期表示時に特定の行が選択状態となるように制御する
            if (dgvChNameSettings.SelectedRows.Count > 0)
                dgvChNameSettings.SelectedRows[0].Selected = false;
            // SelectRowIndex must be below the row count. Callers pass 0 or a row index from the
            // other grid, which has the same number of rows.
            dgvChNameSettings.Rows[SelectRowIndex].Selected = true;
        }

        // 「アラーム設定」タブを初期化
        private void InitializedgvAlarmSettings(int SelectRowIndex)
        {
            // Six text columns are made first, then column 0 is swapped for a checkbox column. On
            // a rebuild, the previous checkbox column is removed and a fresh one inserted, so the
            // count stays at six.
            dgvAlarmSettings.ColumnCount = 6;

            //  for check box
            DataGridViewCheckBoxColumn colCheckBoxColumn = new DataGridViewCheckBoxColumn();
            colCheckBoxColumn.Name = "Enable";
            colCheckBoxColumn.HeaderText = "";
            colCheckBoxColumn.Width = 50;
            colCheckBoxColumn.MinimumWidth = 50;
            // for checkbox: a click flips it once, in AlarmSetting_checkChenged, not in the cell too
            colCheckBoxColumn.ReadOnly = true;

            dgvAlarmSettings.Columns.RemoveAt(0);
            dgvAlarmSettings.Columns.Insert(0, colCheckBoxColumn);

            dgvAlarmSettings.Columns[1].Name = "chId";
            dgvAlarmSettings.Columns[1].HeaderText = global::MonitoringLibrary.Properties.Resources.Txt_MeasItem;
            dgvAlarmSettings.Columns[1].Width = 80;
            dgvAlarmSettings.Columns[1].MinimumWidth = 80;
            dgvAlarmSettings.Columns[1].ReadOnly = true;

            dgvAlarmSettings.Columns[2].Name = "chName";
            dgvAlarmSettings.Columns[2].HeaderText = global::MonitoringLibrary.Properties.Resources.Txt_CHComment;
            dgvAlarmSettings.Columns[2].Width = 300;
            dgvAlarmSettings.Columns[2].MinimumWidth = 300;
            dgvAlarmSettings.Columns[2].ReadOnly = true;

            dgvAlarmSettings.Columns[3].Name = "AlarmLoValue";
            dgvAlarmSettings.Columns[3].HeaderText = global::MonitoringLibrary.Properties.Resources.Txt_Lo;
            dgvAlarmSettings.Columns[3].Width = 75;
            dgvAlarmSettings.Columns[3].MinimumWidth = 75;
            dgvAlarmSettings.Columns[3].ReadOnly = true;

            dgvAlarmSettings.Columns[4].Name = "AlarmHiValue";
            dgvAlarmSettings.Columns[4].HeaderText = global::MonitoringLibrary.Properties.Resources.Txt_Hi;
            dgvAlarmSettings.Columns[4].Width = 75;
            dgvAlarmSettings.Columns[4].MinimumWidth = 75;
            dgvAlarmSettings.Columns[4].ReadOnly = true;

            // The unit column is filled but kept hidden.
            dgvAlarmSettings.Columns[5].Name = "AlarmUnit";
            dgvAlarmSettings.Columns[5].HeaderText = global::MonitoringLibrary.Properties.Resources.Txt_DispUnit;
            dgvAlarmSettings.Columns[5].ReadOnly = true;
            dgvAlarmSettings.Columns[5].Visible = false;

            dgvAlarmSettings.SelectionMode = DataGridViewSelectionMode.FullRowSelect;

            if (m_MeasMemberSettings == null)
            {
                return;
            }

            if (m_MeasMemberSettings.Length == 0)
            {
                return;
            }

            // 行数分のデータを設定
            for (int i = 0; i < m_MeasMemberSettings.Length; i++)
            {
                // Cells follow column order: Enable, chId, chName, Lo, Hi, unit. Lo and Hi are
                // shown as text made by ToAlarmString.
                this.dgvAlarmSettings.Rows.Add(new object[] {   m_MeasMemberSettings[i].Alarm.Enabled,
                                                                m_MeasMemberSettings[i].Name, 
                                                                m_MeasMemberSettings[i].Comment, 
                                                                ClassMeasMemberSetting.ToAlarmString(m_MeasMemberSettings[i].Alarm.LoValue, ModuleValue.ToExpIndex(0)), 
                                                                ClassMeasMemberSetting.ToAlarmString(m_MeasMemberSettings[i].Alarm.HiValue, ModuleValue.ToExpIndex(0)), 
                                                                m_MeasMemberSettings[i].Disp.DefUnitWithoutExp });
                // Each row also follows read-only mode.
                this.dgvAlarmSettings.Rows[i].ReadOnly = m_Readonly;
            }

            // 初期表示時に特定の行が選択状態となるように制御する
            if (dgvAlarmSettings.SelectedRows.Count > 0)
                dgvAlarmSettings.SelectedRows[0].Selected = false;
            dgvAlarmSettings.Rows[SelectRowIndex].Selected = true;
        }

        // 共通の入力値チェック
        private bool CheckCommonSetting()
        {
            // Channel names are checked before alarms, and the first failing tab is brought to the
            // front.
            if (!CheckCHSetting())
            {
                TabSet.SelectedTab = TabCH;
                return false;
            }

            if (!CheckPcAlarmSetting())
            {
                TabSet.SelectedTab = TabPcAlarm;
                return false;
            }

            return true;
        }

        public void FocusTextBox()
        {
            _FocusTextBox(textModelComment);
        }
        private void _FocusTextBox(TextBox Text)
        {
            // Selects the whole text, then focuses the box.
            Text.SelectionStart = 0;
            Text.SelectionLength = Text.Text.Length;
            Text.Focus();
        }
        #endregion

        #region 「接続チャンネル名称設定」タブの宣言処理
        // 'CH名称設定' タブを占有する自作の UserControl の存在しているコンテナ。

        // CH名称設定Tabページが有する入力欄用UserControlを初期化
        private void LoadCHSetting()
        {
            // Controls from an earlier call are disposed before a new set is made.
            if (CHSet != null)
            {
                for (int i = 0; i < CHSet.Length; i++)
                {
                    CHSet[i].Dispose();
                }
            }
            CHSet = new ControlCHSetting[m_MeasMemberSettings.Length];

            for (int i = 0; i < m_MeasMemberSettings.Length; i++)
            {
                // 入力欄用UI(ControlCHSettingクラスのインスタンス)を生成し、CH名称設定画面に設定
                CHSet[i] = new ControlCHSetting(m_MeasMemberSettings[i],m_Readonly);
                // Each control is added to the tab page hidden; only the selected row's control is
                // shown.
                TabCH.Controls.Add(CHSet[i]);
                CHSet[i].Visible = false;

                // dgvChNameSettings の下に 横幅 CH名名称設定Tab端からの余白を取って 
                // Control出来る限り横幅いっぱい広げて 縦は 80 
                CHSet[i].Location = new System.Drawing.Point(7, this.dgvChNameSettings.Top + this.dgvChNameSettings.Height + 6);
                // All controls share one place: x 7, 6 pixels below the grid's bottom edge, 555 by
                // 80.
                CHSet[i].Size = new System.Drawing.Size(555, 80);

                // コントロール定義にて使えるものにイベント駆動させた処理を登録。
                // "+=" 演算子を使って変数にデリゲートを割り当てないと処理が紐付かな いので注意。
                CHSet[i].CHTextChanged += new ControlCHSetting.CHTextChangedEventhandler(CHSetting_TextChanged);
                // Typing updates the grid and settings through CHSetting_TextChanged, and Enter
                // moves focus on.
                CHSet[i].CHTextKeyDown += new ControlCHSetting.CHTextKeyDownEventhandler(CHSetting_TextEnterKeyDown);

                // The index in Tag lets the handlers and RowValidating find the control's row.
                CHSet[i].Tag = i;
            }
        }
        #endregion

        #region 「接続チャンネル名称設定」タブの入力値変更時の処理

        /// <summary>
        /// CH名称設定_入力値チェック
        /// </summary>
        /// <returns></returns>
        private bool CheckCHSetting()
        {
            // Stops at the first control whose check fails.
            for (int i = 0; i < CHSet.Length; i++)
            {
                if (!CHSet[i].CheckSetting())
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// 接続チャンネル名称設定_入力値保存
        /// </summary>
        private void SaveCHSetting()
        {
            for (int i = 0; i < CHSet.Length; i++)
            {
                CHSet[i].SaveSetting();
                // The channel info list is taken by position i, so its order must match
                // m_MeasMemberSettings.
                ClassHelper.ContainsModelSerial(m_ChInfoList, m_key)[i].Name = CHSet[i].Comment;
            }
        }

        /// <summary>
        /// CH名称設定_入力値変更時処理
        /// </summary>
        /// <param name="sender"></param>
        private void CHSetting_TextChanged(ControlCHSetting sender)
        {
            for (int i = 0; i < CHSet.Length; i++)
            {
                // Tag is typed object, so == compares references. The boxed index in sender's Tag
                // matches CHSet[i] only when it is the same control.
                if (sender.Tag == CHSet[i].Tag)
                {
                    DispCHSettingInputText(i);
                    return;
                }
            }
        }

        /// <summary>
        /// CH名称設定_Enterキー押下時処理
        /// </summary>
        /// <param name="sender"></param>
        private void CHSetting_TextEnterKeyDown(ControlCHSetting sender)
        {
            SelectNextControl(sender, true, true, true, true);
        }
        #endregion 

        /// <summary>
        /// CH名称の入力値を表と設定値に反映
        /// </summary>
        private void DispCHSettingInputText(int RowIndex) {
            // Keeps the cell and the settings in step while the user types. The settings comment
            // is what the alarm grid shows after a rebuild.
            dgvChNameSettings["chName", RowIndex].Value = CHSet[RowIndex].Comment;
            m_MeasMemberSettings[RowIndex].Comment = CHSet[RowIndex].Comment;
        }

        /// <summary>
        /// 「接続チャンネル名称設定」選択行に対応する設定エリアを表示
        /// </summary>
        private void SetdgvChNameSetting_UserControlVisible(object sender, DataGridViewCellEventArgs e) {
            if (e.RowIndex < 0)
            {
                return;
            }
            SetdgvChnameSetting_UserControlVisible(e.RowIndex);
        }
        private void SetdgvChnameSetting_UserControlVisible(int RowIndex)
        {

            // Before LoadCHSetting has run there are no controls, so there is nothing to show.
            if (m_MeasMemberSettings.Length < 0 || CHSet == null)
            {
                return;
            }

            for (int i = 0; i < CHSet.Length; i++)
            {
                CHSet[i].Visible = false;
            }

            // Every control is hidden first, so an out-of-range row leaves none visible.
            if (RowIndex < 0 || RowIndex >= CHSet.Length)
            {
                return;
            }

            CHSet[RowIndex].Visible = true;

            // セル検証 & 行検証時に dataGridView の ruwValidating から２回よばれるので、２回目は処理しない=>true;
            // Validation処理中は処理しない。=> フラグ false
            validating_ChnameSettings = true;
            // The skip flag was set just before focusing, because moving focus out of the grid
            // raises its RowValidating, which is then skipped once.
            CHSet[RowIndex].FocusTextBox();           
        }

        /// <summary>
        /// 「アラーム設定」タブが有する設定エリアのUserControl を初期化
        /// </summary>
        private void LoadPcAlarmSetting() {
            if (PcAlarm != null)
            {
                for (int i = 0; i < PcAlarm.Length; i++)
                {
                    PcAlarm[i].Dispose();
                }
            }
            // One alarm control per member setting, built the same way as CHSet.
            PcAlarm = new ControlAlarmSetting2[m_MeasMemberSettings.Length];

            for (int i = 0; i < m_MeasMemberSettings.Length; i++)
            {
                // ControlAlarmSetting2 생성 후 'DetailSettingFrm'에 배치 준비
                PcAlarm[i] = new ControlAlarmSetting2(m_Readonly);
                this.TabPcAlarm.Controls.Add(PcAlarm[i]);
                PcAlarm[i].Visible = false;

                // dgvAlarmSettings 아래에 폭 CH 명칭 설정 Tab에서 떨어진 여백을 두고
                // Control은 가능한 한 넓게 펼치고 세로는 80픽셀
                PcAlarm[i].Location = new System.Drawing.Point(7, this.dgvAlarmSettings.Top + this.dgvAlarmSettings.Height + 6);
                // Same shared place and size as the name controls, below the alarm grid.
                PcAlarm[i].Size = new System.Drawing.Size(555, 80);
                
                // Loads the channel's comment, Lo, Hi, unit, exponent index 0, filter width, a
                // true flag and ALARM_FILTER_MAX as the filter limit into the control.
                PcAlarm[i].LoadSetting( m_MeasMemberSettings[i].Comment, 
                                        m_MeasMemberSettings[i].Alarm.LoValue, 
                                        m_MeasMemberSettings[i].Alarm.HiValue, 
                                        m_MeasMemberSettings[i].Disp.DefUnitWithoutExp, 
                                        ModuleValue.ToExpIndex(0), 
                                        m_MeasMemberSettings[i].Alarm.FilterWidth, 
                                        true, 
                                        ALARM_FILTER_MAX);

                // 논리형 채널의 경우 HI, LOW 비표시로 처리
                PcAlarm[i].HiLoVisible = !(m_MeasMemberSettings[i].IsLogic);

                // 컨트롤 정의에서 사용 가능한 것에 이벤트 구동 처리를 등록.
                PcAlarm[i].AlarmTextChanged += new ControlAlarmSetting2.AlarmTextChangedEventhandler(PCAlarm_TextChanged);
                // Logic channels get Lo and Hi hidden. A text change updates the grid, and Enter
                // moves focus on.
                PcAlarm[i].AlarmTextKeyDown += new ControlAlarmSetting2.AlarmTextKeyDownEventhandler(PCAlarm_TextEnterKeyDown);

                // The index in Tag maps the control back to its row.
                PcAlarm[i].Tag = i;
            }
        }

        // 入力値チェック
        private bool CheckPcAlarmSetting()
        {
            for (int i = 0; i < PcAlarm.Length; i++)
            {
                if (m_MeasMemberSettings[i].Enabled)
                {
                    // Only channels that are enabled, have the alarm on and are not logic are
                    // checked. CheckSetting gets false while the alarm grid has focus and true
                    // otherwise.
                    if (m_MeasMemberSettings[i].Alarm.Enabled && !(m_MeasMemberSettings[i].IsLogic))
                    {
                        // CheckBoxとUserControlを連動させて動作の確認
                        if (m_MeasMemberSettings[i].Alarm.Enabled)
                        {
                            // アラーム設定に対する校正
                            if (!PcAlarm[i].CheckSetting(!dgvAlarmSettings.Focused))
                            {
                                return false;
                            }
                        }
                    }
                }
            }

            return true;
        }

        // 入力値保存
        private void SavePcAlarmSetting()
        {
            for (int i = 0; i < PcAlarm.Length; i++)
            {
                // A disabled channel always ends with its alarm off.
                if (!m_MeasMemberSettings[i].Enabled)
                {
                    m_MeasMemberSettings[i].Alarm.Enabled = false;
                }

                if (m_MeasMemberSettings[i].Alarm.Enabled)
                {
                    if (m_MeasMemberSettings[i].IsLogic)
                    {
                        // A logic channel gets fixed limits, Lo float.MinValue and Hi 0.5,
                        // whatever its control holds.
                        m_MeasMemberSettings[i].Alarm.LoValue = float.MinValue;
                        m_MeasMemberSettings[i].Alarm.HiValue = 0.5f;
                    }
                    else
                    {
                        // Other channels take the control's values, and the control's text is
                        // rewritten from them in ToAlarmString form, so both show the stored
                        // number.
                        m_MeasMemberSettings[i].Alarm.LoValue = PcAlarm[i].LoValue;
                        m_MeasMemberSettings[i].Alarm.HiValue = PcAlarm[i].HiValue;
                        PcAlarm[i].LoText = ClassMeasMemberSetting.ToAlarmString(m_MeasMemberSettings[i].Alarm.LoValue, ModuleValue.ToExpIndex(0));
                        PcAlarm[i].HiText = ClassMeasMemberSetting.ToAlarmString(m_MeasMemberSettings[i].Alarm.HiValue, ModuleValue.ToExpIndex(0));
                    }
                }

                // The filter width is stored for every channel, even when its alarm is off.
                m_MeasMemberSettings[i].Alarm.FilterWidth = PcAlarm[i].FilterWidth;
            }
        }
        #region イベント処理 & 画面処理
        private void PCAlarm_TextChanged(ControlAlarmSetting2 sender)
        {
            for (int i = 0; i < PcAlarm.Length; i++)
            {
                // Same reference comparison of Tag as in CHSetting_TextChanged.
                if (sender.Tag == PcAlarm[i].Tag)
                {
                    DispPcAlarmInputText(i);
                    return;
                }
            }
        }

        /// <summary>
        /// アラーム設定のEnterキー押下時の処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="_txtBox"></param>
        private void PCAlarm_TextEnterKeyDown(ControlAlarmSetting2 sender, TextBox _txtBox)
        {
            // AL-Lo
            if (_txtBox.Name == "TextAlLow") {
                // Enter in the Lo box moves to the next control inside the alarm control.
                sender.SelectNextControl(_txtBox,true, true, true, true);
            }
            // AL+Hi
            if (_txtBox.Name == "TextAlHi")
            {
                // Enter in the Hi box leaves the alarm control for the next control on the form.
                this.SelectNextControl(sender, true, true, true, true);
            }
        }


        /// <summary>
        /// アラーム設定UI 入力値を表に反映
        /// </summary>
        /// <param name="RowIndex"></param>
        private void DispPcAlarmInputText( int RowIndex )
        {
            // Only the Lo and Hi cells follow typing; m_MeasMemberSettings gets the values when
            // SavePcAlarmSetting runs.
            dgvAlarmSettings["AlarmLoValue", RowIndex].Value = PcAlarm[RowIndex].LoText;
            dgvAlarmSettings["AlarmHiValue", RowIndex].Value = PcAlarm[RowIndex].HiText;
        }

        /// <summary>
        /// 「アラーム設定」選択行に対応する設定エリアを表示
        /// </summary>
        private void SetdgvAlarmSetting_UserControlVisible(object sender, DataGridViewCellEventArgs e) {
            if (e.RowIndex < 0)
            {
                return;
            }
            SetdgvAlarmSetting_UserControlVisible(e.RowIndex);
        }

        private void SetdgvAlarmSetting_UserControlVisible(int RowIndex) {

            if (m_MeasMemberSettings.Length < 0)
            {
                return;
            }

            // 'アラーム設定'タブを占有できるパネルコントロールを消して戻る。
            for (int i = 0; i < CHSet.Length; i++)
            {
                // The loop uses CHSet.Length, which equals PcAlarm.Length because both are sized
                // from m_MeasMemberSettings.
                PcAlarm[i].Visible = false;
            }

            // A channel with its alarm off shows no control; e.g. unticking a row leaves the area
            // below the grid empty when that row is clicked.
            if (m_MeasMemberSettings[RowIndex].Alarm.Enabled)
            {
                // The name comes from the channel grid, which still holds its rows while this tab
                // is shown. A blank name leaves the control's comment unchanged.
                if (!string.IsNullOrWhiteSpace((string)dgvChNameSettings["chName", RowIndex].Value))
                {
                    PcAlarm[RowIndex].SetCHComment = (string)dgvChNameSettings["chName", RowIndex].Value;
                }

                // 設定エリアを表示
                PcAlarm[RowIndex].Visible = true;

                // セル検証 & 行検証時にdataGridViewのrowValidatingから2回よばれるので、2回目 は処理しない=>true;
                // Validation処理中は処理しない。=> フラグ false
                validating_AlarmSettings = true;
                // The skip flag was set just before focusing, for the same reason as on the
                // channel tab.
                PcAlarm[RowIndex].FocusTextBox();
            }
        }
        #endregion
    }
}
