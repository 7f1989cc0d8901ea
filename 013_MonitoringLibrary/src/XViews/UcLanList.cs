/*
 * Shows the LAN interfaces from the map editor's repository as grid rows where the user types an
 * address, picks an instrument port and checks rows. The constructor builds two binding sources,
 * one for the rows and one for the port combo, then builds the columns and subscribes the
 * handlers. Editing an address or port, double-clicking the status icon, or choosing the
 * check-connection menu item each lead to the same flow: look up the row's LanInterface by its
 * hidden Uuid, stop if monitoring is running, show a progress indicator and lock the controls,
 * then run the main controller's connection-check command with a callback that restores them.
 * Repository updates arrive through LanRepositoryUpdated and are marshalled onto the view's thread
 * before the grid is refreshed.
 */
using MonitoringLibrary.XController;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Utilities;
using PluginContract.Helper;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XHelper;
using MonitoringLibrary.XComponents;
using MonitoringLibrary.Properties;
using BRILAVEL.GENNECT.Communication;

namespace MonitoringLibrary.XViews
{
    [Docking(DockingBehavior.Ask)]
    public partial class UcLanList : UserControl
    {
        private object mLock = new object();

        /// <summary>
        /// Both controllers come from the constructor; the map editor controller owns the LAN
        /// repository, the progress indicator and the monitor state, while the main controller runs
        /// the commands and owns the selected channels.
        /// </summary>
        MainViewController mController = null;
        MapEditorBaseController mMapEditorController = null;

        /// <summary>
        /// Decides which columns are visible, whether checking a row unchecks the others (Modbus
        /// RTU only), and whether a repository update also pushes product info (Modbus TCP only).
        /// </summary>
        private FunctionalityType mFunctionType;

        /// <summary>
        /// Rows come from the map editor's LanRepository; the combo source lists the instrument
        /// ports from the model's repository and is reset whenever a manual port is added or
        /// removed.
        /// </summary>
        BindingSource mLanBindingSource;
        BindingSource mLanInstrumentPortComboSource;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public UcLanList(MainViewController controller, MapEditorBaseController mapEditorController, FunctionalityType functionType)
        {
            // Must run first because the later steps use dgvLan, cms and the menu items it
            // creates.
            InitializeComponent();

            mController = controller;
            mMapEditorController = mapEditorController;
            mFunctionType = functionType;

            // An empty DataMember binds the repository list itself; both sources must exist before
            // InitializeDgv, which assigns them as the grid and combo-column data sources.
            mLanBindingSource = new BindingSource(mMapEditorController.RepositoryView.LanRepository, string.Empty);
            mLanInstrumentPortComboSource = new BindingSource(controller.Model.RepositoryInterface.LanInstrumentPortRepository, string.Empty);

            InitializeDgv(mFunctionType);
            InitializeContextMenu(mFunctionType);

            // Handlers are attached last so none of them fire while the columns are still being
            // built.
            SubscribeEvent();
        }

        /// <summary>
        /// Updates the dgv.
        /// </summary>
        public void UpdateDgv()
        {
            // Passing false tells the grid the item shape is unchanged, so it only re-reads the
            // rows; the resulting Reset notification also runs MLanBindingSource_ListChanged,
            // which re-applies the ReadOnly state of each row.
            mLanBindingSource.ResetBindings(false);
        }

        #region Events

        /// <summary>
        /// Binds the events.
        /// </summary>
        private void SubscribeEvent()
        {

            // 各コントロールにイベントを登録
            this.Load += UcLanList_Load;
            // Two CellFormatting handlers are attached; the shared icon formatter is subscribed
            // first, so it runs before DgvLan_CellFormatting for every cell.
            this.dgvLan.CellFormatting += MonitoringHelper.FormatIconCell;

            // This event can be raised from outside the UI thread, which is why its handler goes
            // through View.Invoke.
            mMapEditorController.LanRepositoryUpdated += MMapEditorController_LanRepositoryUpdated;

            cms.Opening += Cms_Opening;
            tsmiDelete.Click += TsmiDelete_Click;
            tsmiCheckConnection.Click += TsmiCheckConnection_Click;
            tsmiStopAllFileTransfer.Click += TsmiStopAllFileTransfer_Click;
            tsmiStartAllFileTransfer.Click += TsmiStartAllFileTransfer_Click;

            // The menu belongs to the grid, so it only opens over the grid; Cms_Opening enables
            // its items from the current selection.
            dgvLan.ContextMenuStrip = cms;
            dgvLan.CellBeginEdit += DgvLan_CellBeginEdit;
            dgvLan.CellValidating += DgvLan_CellValidating;
            dgvLan.CellValueChanged += DgvLan_CellValueChanged;
            // This handler commits combo and checkbox edits as soon as they change, so
            // CellValueChanged fires at once instead of when the user leaves the cell.
            dgvLan.CurrentCellDirtyStateChanged += DgvLan_CurrentCellDirtyStateChanged;
            // Mono's grid never raises CurrentCellDirtyStateChanged (its IsCurrentCellDirty stays
            // false), so there a choice in a combo cell reaches the handler from the combo itself.
            if (Type.GetType("Mono.Runtime") != null)
            {
                // The grid reuses one editing ComboBox across cells, so the handler is removed
                // before it is added again; without that, each new edit would add another
                // subscription and one choice would run the handler several times.
                dgvLan.EditingControlShowing += (s, e) => { if (e.Control is ComboBox combo) { combo.SelectionChangeCommitted -= DgvLan_ComboChoiceCommitted; combo.SelectionChangeCommitted += DgvLan_ComboChoiceCommitted; } };
            }
            // The remaining handlers carry the per-column rules; several of them find columns by
            // their Name strings set in InitializeDgv, so renaming a column breaks them silently.
            dgvLan.CellMouseEnter += DgvLan_CellMouseEnter;
            dgvLan.CellFormatting += DgvLan_CellFormatting;
            dgvLan.CellDoubleClick += DgvLan_CellDoubleClick;
            dgvLan.DataError += DgvLan_DataError;
            dgvLan.DataBindingComplete += DgvLan_DataBindingComplete;
            dgvLan.CellContentClick += DgvLan_CellContentClick;
            dgvLan.CellClick += DgvLan_CellClick;
        }


        #region GENNECT API連携処理

        /// <summary>
        /// データーグリッドビュー初期化   
        /// </summary>
        /// <param name="type"></param>
        private void InitializeDgv(FunctionalityType type)
        {
            // Columns are cleared and auto-generation turned off, so the grid shows only the
            // columns defined below and not one per repository property.
            dgvLan.Columns.Clear();
            dgvLan.AutoGenerateColumns = false;
            dgvLan.AutoSize = true;
            dgvLan.AllowUserToAddRows = false;
            dgvLan.AllowUserToDeleteRows = false;
            dgvLan.AllowUserToResizeRows = false;
            // In Fill mode every column without its own AutoSizeMode shares the free width by
            // FillWeight: IpAddress 150, InstrumentPort 100, InstrumentIdLan 180, Link 200 and
            // DetailSettings 100, so with the link shown IpAddress gets about 150/730, near 21%,
            // of the width left after the fixed columns, never below its MinimumWidth.
            dgvLan.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            dgvLan.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;
            dgvLan.BackgroundColor = SystemColors.Control;
            dgvLan.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal;
            dgvLan.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            dgvLan.MultiSelect = false;
            dgvLan.RowHeadersVisible = false;
            dgvLan.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvLan.DefaultCellStyle.SelectionBackColor = Color.FromArgb(0xCD, 0xD5, 0xEB);
            dgvLan.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText;

            dgvLan.DataSource = mLanBindingSource;
            // Each list change re-applies the per-row ReadOnly locks, because cell ReadOnly values
            // are lost when the grid rebuilds its rows.
            mLanBindingSource.ListChanged += MLanBindingSource_ListChanged;

            // The checkbox column is hidden for the Analyze type and visible for every other type.
            DataGridViewCheckBoxColumn colIsChecked = new DataGridViewCheckBoxColumn
            {
                Name = "IsChecked",
                HeaderText = "     ",
                Resizable = DataGridViewTriState.False,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells,
                Width = 30,
                MinimumWidth = 30,
                DataPropertyName = "IsChecked",
                Visible = (type.Equals(FunctionalityType.Analyze)) ? false : true
            };

            // The hidden columns (Icon, Port, Instrument, Serial, Ready, ReadyState, Uuid and the
            // two Is... flags) carry row data that handlers read by column name, for example Uuid
            // to find the LanInterface and Instrument plus Serial to build a channel key.
            DataGridViewTagtextColumn colIcon = new DataGridViewTagtextColumn
            {
                Name = "Icon",
                DataPropertyName = "Icon",
                Visible = false
            };

            DataGridViewImageColumn colIconObj = new DataGridViewImageColumn()
            {
                Name = "IconObj",
                HeaderText = "",
                ReadOnly = true,
                Resizable = DataGridViewTriState.False,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 50,
                MinimumWidth = 50,
                ImageLayout = DataGridViewImageCellLayout.Zoom,
                DefaultCellStyle =
                {
                    NullValue = null,
                    Alignment = DataGridViewContentAlignment.MiddleCenter
                },
                DataPropertyName = "IconObj",
                Visible = true

            };

            BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn colIpAddress = new BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn()
            {
                Name = "IpAddress",
                HeaderText = Properties.Resources.Txt_Instrument_IpAddress,
                Resizable = DataGridViewTriState.True,
                SortMode = DataGridViewColumnSortMode.NotSortable,
                FillWeight = 150,
                Width = 100,
                MinimumWidth = 100,
                WatermarkText = Properties.Resources.Txt_Instrument_Watermark_IpAddress,
                DataPropertyName = "Ip",
                Visible = true
            };

            DataGridViewTextBoxColumn colPort = new DataGridViewTextBoxColumn
            {
                Name = "Port",
                HeaderText = "",
                DataPropertyName = "Port",
                Visible = false
            };

            // The combo edits the row's InstrumentPort and shows InstrumentPortDisplay while
            // storing InstrumentPortValue; a stored value of "Manual" opens the manual-port dialog
            // in DgvLan_CurrentCellDirtyStateChanged.
            DataGridViewComboBoxColumn colInstrumentPort = new DataGridViewComboBoxColumn
            {
                Name = "InstrumentPort",
                HeaderText = Properties.Resources.Txt_Instrument_Instrument,
                DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton,
                MaxDropDownItems = 30,
                Width = 80,
                MinimumWidth = 80,
                DataSource = mLanInstrumentPortComboSource,
                DisplayMember = "InstrumentPortDisplay",
                ValueMember = "InstrumentPortValue",
                DataPropertyName = "InstrumentPort",
                FlatStyle = FlatStyle.Flat,
                Visible = true
            };

            DataGridViewTextBoxColumn colInstrument = new DataGridViewTextBoxColumn
            {
                Name = "Instrument",
                HeaderText = "",
                DataPropertyName = "Instrument",
                Visible = false
            };

            DataGridViewTextBoxColumn colSerial = new DataGridViewTextBoxColumn
            {
                Name = "Serial",
                HeaderText = "",
                DataPropertyName = "Serial",
                Visible = false
            };

            BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn colInstrumentIdLan = new BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView.DataGridViewCustomWatermarkTextBoxColumn()
            {
                Name = "InstrumentIdLan",
                HeaderText = "",
                WatermarkText = Properties.Resources.Txt_DeviceSelection_SelectInstrument,
                SortMode = DataGridViewColumnSortMode.NotSortable,
                ReadOnly = true,
                FillWeight = 180,
                Width = 160,
                MinimumWidth = 160,
                DataPropertyName = "InstrumentId",
                Visible = true
            };

            // The link column has no DataPropertyName, so its cells take no value from the
            // binding; it is visible only for the Analyze and Logger types.
            DataGridViewLinkColumn colLinkLan = new DataGridViewLinkColumn
            {
                Name = "Link",
                HeaderText = "",
                FillWeight = 200,
                MinimumWidth = 80,
                TrackVisitedState = true,
                Visible = (type == FunctionalityType.Analyze || type == FunctionalityType.Logger) ? true : false
            };

            DataGridViewCheckBoxColumn colReady = new DataGridViewCheckBoxColumn
            {
                Name = "Ready",
                HeaderText = "",
                DataPropertyName = "Ready",
                Visible = false
            };

            DataGridViewTextBoxColumn colReadyState = new DataGridViewTextBoxColumn
            {
                Name = "ReadyState",
                HeaderText = "",
                DataPropertyName = "ReadyState",
                Visible = false
            };

            // Shows the row's ready-state image; its tooltip is set in DgvLan_CellFormatting from
            // the hidden ReadyState text, and a double-click on it starts a connection check.
            DataGridViewImageColumn colReadyObj = new DataGridViewImageColumn
            {
                Name = "ReadyObj",
                HeaderText = "",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                MinimumWidth = 30,
                Width = 30,
                ImageLayout = DataGridViewImageCellLayout.Zoom,
                DefaultCellStyle =
                    {
                        NullValue = null,
                        Alignment = DataGridViewContentAlignment.MiddleCenter
                    },
                CellTemplate =
                    {
                        Style =
                        {
                            Padding = new Padding(2, 2, 2, 2)
                        }
                    },
                DataPropertyName = "ReadyObj",
                Visible = true
            };

            // With UseColumnTextForButtonValue every button shows the column's Text, whatever the
            // row's value; a click is handled in DgvLan_CellClick by the column name
            // DetailSettings.
            DataGridViewButtonColumn colDetailSettings = new DataGridViewButtonColumn
            {
                Name = "DetailSettings",
                HeaderText = "",
                MinimumWidth = 60,
                Width = 60,

                DefaultCellStyle =
                {
                    Alignment = DataGridViewContentAlignment.MiddleCenter
                },
                CellTemplate =
                {
                    Style =
                        {
                            Padding = new Padding(2,2,2,2)
                        }
                },
                DataPropertyName = "MeasDetailSettingsBtn",
                Text = Properties.Resources.Txt_DetailSettings,
                UseColumnTextForButtonValue = true,
                Visible = true
            };

            DataGridViewTextBoxColumn colUuid = new DataGridViewTextBoxColumn
            {
                Name = "Uuid",
                MinimumWidth = 2,
                Width = 2,
                Resizable = DataGridViewTriState.False,
                HeaderText = "",
                DataPropertyName = "Uuid",
                Visible = false
            };

            DataGridViewTextBoxColumn colIsFtpFileSupported = new DataGridViewTextBoxColumn
            {
                Name = "IsFtpFileSupported",
                MinimumWidth = 2,
                Width = 2,
                Resizable = DataGridViewTriState.False,
                HeaderText = "",
                DataPropertyName = "IsFtpFileSupported",
                Visible = false
            };

            DataGridViewTextBoxColumn colIsRemoteControlSupported = new DataGridViewTextBoxColumn
            {
                Name = "IsRemoteControlSupported",
                MinimumWidth = 2,
                Width = 2,
                Resizable = DataGridViewTriState.False,
                HeaderText = "",
                DataPropertyName = "IsRemoteControlSupported",
                Visible = false
            };

            // The order of these Add calls is the display order: checkbox, status image, icon,
            // address, port, instrument id, link, detail button, with the hidden columns in
            // between.
            dgvLan.Columns.Add(colIsChecked);
            dgvLan.Columns.Add(colReady);
            dgvLan.Columns.Add(colReadyState);
            dgvLan.Columns.Add(colReadyObj);
            dgvLan.Columns.Add(colIcon);
            dgvLan.Columns.Add(colIconObj);
            dgvLan.Columns.Add(colIpAddress);
            dgvLan.Columns.Add(colPort);
            dgvLan.Columns.Add(colInstrumentPort);
            dgvLan.Columns.Add(colInstrument);
            dgvLan.Columns.Add(colSerial);
            dgvLan.Columns.Add(colInstrumentIdLan);
            dgvLan.Columns.Add(colLinkLan);
            // Set once the column is in the grid: Mono's setters reach the grid.
            colLinkLan.LinkBehavior = LinkBehavior.HoverUnderline;
            colLinkLan.Text = Properties.Resources.Txt_Lan_LoggerJavaSetting;
            // False makes each link cell show its own value rather than the column Text;
            // DgvLan_CellContentClick ignores links whose value is blank.
            colLinkLan.UseColumnTextForLinkValue = false;
            dgvLan.Columns.Add(colDetailSettings);
            dgvLan.Columns.Add(colUuid);
            dgvLan.Columns.Add(colIsFtpFileSupported);
            dgvLan.Columns.Add(colIsRemoteControlSupported);
        }

        /// <summary>
        /// コンテキストメニュー初期化
        /// </summary>
        /// <param name="type"></param>
        private void InitializeContextMenu(FunctionalityType type)
        {
            // The divider and both file-transfer items are hidden whatever the type, so only
            // Delete and Check connection appear in the menu.
            tsmiDivider1.Visible = false;
            tsmiStartAllFileTransfer.Visible = false;
            tsmiStopAllFileTransfer.Visible = false;
        }

        /// <summary>
        /// 手動入力ボタン有効無効確認
        /// </summary>
        /// <returns></returns>
        private bool IsUpdateButtonEnabled()
        {
            // 押下条件は以下の通りとする(従来と同様
            // ①USB機器の探索中でないこと
            // ②手動入力の追加項目がある(ポートが「Manual」でIPアドレスに空行がある)場合は非アクティブ、それ以外の場合はアクティブ
            return mMapEditorController.IsUpdateButtonEnabled(EInstInterface.LAN);
        }
        #endregion // GENNETT API連携処理
        #endregion // Events

        #region UI Events
        /// <summary>
        /// Uc the LAN list load.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void UcLanList_Load(object sender, EventArgs e)
        {
            // An image column shows a placeholder image for null cells by default; setting
            // NullValue to null leaves rows without an image blank.
            foreach (DataGridViewColumn column in dgvLan.Columns)
            {
                if (column is DataGridViewImageColumn)
                {
                    (column as DataGridViewImageColumn).DefaultCellStyle.NullValue = null;
                }
            }
        }

        /// <summary>
        /// Runs only under Mono, where a committed combo choice comes from the editing ComboBox
        /// instead of from the grid's dirty-state event.
        /// </summary>
        private void DgvLan_ComboChoiceCommitted(object sender, EventArgs e)
        {
            // The edit ends first: Mono's editor would otherwise write its own text over the
            // value the handler gives the cell.
            dgvLan.EndEdit();
            // The ComboBox is passed on as the sender, which the handler maps back to dgvLan and
            // treats as a dirty change.
            DgvLan_CurrentCellDirtyStateChanged(sender, e);
        }

        private void DgvLan_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            // The sender is either the grid itself or, on the Mono path, the editing ComboBox,
            // which stands for dgvLan; any other sender ends the handler.
            DataGridView dgv = sender as DataGridView ?? (sender is ComboBox ? dgvLan : null);
            if (dgv == null) return;

            DataGridViewCell cell = dgv.CurrentCell;
            if (cell == null) return;

            DataGridViewColumn column = cell.OwningColumn;
            if (column == null) return;

            if (column.Name == "InstrumentPort")
            {
                // On the Mono path IsCurrentCellDirty stays false, so a ComboBox sender alone is
                // enough to commit.
                if (dgv.IsCurrentCellDirty || sender is ComboBox)
                {
                    // Committing pushes the chosen port into the cell and bound item, which raises
                    // CellValueChanged and so starts the connection check for a real port.
                    dgv.CommitEdit(DataGridViewDataErrorContexts.Commit);

                    DataGridViewComboBoxCell combo = cell as DataGridViewComboBoxCell;
                    // The value is read after the commit, so it is the port the user just chose.
                    if (combo == null || combo.Value == null) return;

                    // "Manual" is a marker value, not a port: choosing it opens the manual-port
                    // dialog, and DgvLan_CellValueChanged never checks the connection for it.
                    if (string.Equals("Manual", combo.Value.ToString()))
                    {
                        // 手動入力ポートをラインメニューに追加
                        // ① 手動入力フォームから文字列を受取り、
                        // ② データリポジトリに保存する。
                        // ※保存に成功した場合はtrue、失敗した場合はfalse
                        ManualPortFrm form = new ManualPortFrm();
                        form.StartPosition = FormStartPosition.CenterParent;   //フォームの開始位置を親フォームの中央に設定
                        // The dialog can also ask to delete all manual ports; that request is
                        // handled by ManualPortForm_OnDeleteAllManualPort while the dialog is
                        // open.
                        form.OnDeleteAllManualPort += ManualPortForm_OnDeleteAllManualPort;
                        // The cell changes only when the dialog returns OK and the map editor
                        // controller accepts the port; on cancel or a refused port the cell keeps
                        // "Manual".
                        if (form.ShowDialog(mController.View) == DialogResult.OK && mMapEditorController.AddManualPort(form.Port))
                        {
                            // The combo items are refreshed before the value is set, so the new
                            // port is already in the combo's list when the cell takes it as its
                            // value.
                            mLanInstrumentPortComboSource.ResetBindings(false);
                            combo.Value = form.Port;
                        }

                    }
                }
            }
            else if (column.Name == "IsFtpFile")
            {
                if (dgv.IsCurrentCellDirty)
                {
                    dgv.CancelEdit();
                }
            }
            else if (column.Name == "IsChecked")
            {
                if (dgv.IsCurrentCellDirty)
                {
                    // Committing the checkbox at once raises CellValueChanged on the click itself,
                    // which the Modbus RTU single-check rule needs.
                    dgv.CommitEdit(DataGridViewDataErrorContexts.Commit);
                }
            }
        }

        /// <summary>
        /// Handles two cases: a changed address or port starts a connection check for that row, and
        /// a newly checked box unchecks every other row for Modbus RTU.
        /// </summary>
        private void DgvLan_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            DataGridView dgv = sender as DataGridView;
            if (dgv == null || e.RowIndex < 0 || e.ColumnIndex < 0) return;

            if (dgv.Columns[e.ColumnIndex].Name == "IpAddress" || dgv.Columns[e.ColumnIndex].Name == "InstrumentPort")
            {
                DataGridViewCell uuidCell = dgv["Uuid", e.RowIndex];
                _ = dgv["InstrumentPort", e.RowIndex];

                if (uuidCell == null || uuidCell.Value == null) return;

                string uuid = uuidCell.Value.ToString();

                // The hidden Uuid is the key into the repository; if no LanInterface matches it,
                // nothing is sent.
                if (!mMapEditorController.RepositoryView.GetLan(uuid, out LanInterface lan)) return;

                // lanが空、またはInstrumentPortがnullもしくは空の場合はRTModeの確認、ProductRequestメッセージは実行しない
                if (lan.IsEmpty || string.IsNullOrEmpty(lan.InstrumentPort)) return;
                // InstrumentPortが手動入力の場合は通信を行わない
                if (lan.InstrumentPort == "Manual") return;

                // No check is started while monitoring runs; the user gets a message instead,
                // shown over the map editor's view or, if that is null, over this control.
                if (this?.mMapEditorController?.IsMonitorRunning() == true)
                {
                    MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Info_StopLoggingOnProcess, this?.mMapEditorController?.GetView() ?? this);
                    return;
                }

                // インジケータ表示 ｽﾋﾟﾅｰ
                mMapEditorController.ShowProgressIndicator(Properties.Resources.Msg_Info_Searching_Instruments);
                // 操作不可
                mMapEditorController.UpdateControlEnability(false);
                // The command may report completion from another thread, so the callback goes
                // through View.Invoke to close the indicator and unlock the controls on the UI
                // thread; the object it receives is ignored.
                Action<object> onStatusUpdated = (object o) =>
                {
                    mController?.View?.Invoke(new MethodInvoker(() =>
                    {
                        // インジケータ非表示
                        mMapEditorController.CloseProgressIndicator();
                        // 操作再開
                        mMapEditorController.UpdateControlEnability(true);
                    }));
                };

                // The command gets the map editor controller, a one-element uuid list and the
                // functionality type; the same dictionary is built by the double-click and menu
                // handlers.
                mController.Execute(mController.CommandStartCheckLanConnection, new Dictionary<string, object>
                {
                    { "parentController", mMapEditorController},
                    { "uuids", new List<string>(){ uuid } },
                    { "functionType", mFunctionType } // ライン、LAN
                }, onStatusUpdated);
            }
            else if (dgv.Columns[e.ColumnIndex].Name == "IsChecked")
            {
                // Only Modbus RTU enforces a single checked row; for other types any number of
                // rows may be checked.
                if (mFunctionType != FunctionalityType.ModbusRtu) return; // Modbus RTU端末のみ有効
                DataGridViewCheckBoxCell cell = dgv[e.ColumnIndex, e.RowIndex] as DataGridViewCheckBoxCell;

                bool val;
                if (cell == null || cell.Value == null || !bool.TryParse(cell.Value.ToString(), out val)) return;

                // Only a change to true acts; unchecking a row leaves the others as they are.
                if (val == true)
                {
                    // 値がtrueに変更された場合、それ以外のラインの値をfalseにする
                    foreach (DataGridViewRow row in dgv.Rows)
                    {
                        if (row.Index == e.RowIndex) continue;
                        // Writing false into each other row raises CellValueChanged again for that
                        // row, which reads false and returns, so the loop does not recurse:
                        // checking row 2 of 4 leaves rows 0, 1 and 3 false and only row 2 true.
                        row.Cells[e.ColumnIndex].Value = !val;
                    }
                }
            }
        }

        /// <summary>
        /// Moves the current cell to the cell under the mouse unless a cell is being edited.
        /// </summary>
        private void DgvLan_CellMouseEnter(object sender, DataGridViewCellEventArgs e)
        {
            DataGridView dgv = sender as DataGridView;
            if (dgv == null) return;

            if (e.ColumnIndex < 0 || e.RowIndex < 0 || e.ColumnIndex >= dgv.Columns.Count || e.RowIndex >= dgv.Rows.Count) return;

            if (!dgv.IsCurrentCellInEditMode)
            {
                // With full-row selection, making this cell current also selects its row, so the
                // context menu and its handlers, which read SelectedRows[0], act on the row last
                // hovered.
                dgv.CurrentCell = dgv[e.ColumnIndex, e.RowIndex];
            }
        }

        /// <summary>
        /// Checks a changed address: an invalid hostname or address, or one already used by another
        /// non-manual TCP row, shows a message and drops the typed text.
        /// </summary>
        private void DgvLan_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            DataGridView dgv = sender as DataGridView;

            // Only changed cells are checked, so leaving an unchanged address does not reach the
            // duplicate check, which would otherwise find the row's own address. (Mono's grid
            // clears the dirty flag before it validates, so the typed text is compared.)
            if (dgv == null || e.RowIndex < 0 || e.ColumnIndex < 0 || e.RowIndex == dgv.NewRowIndex
                || string.Equals(e.FormattedValue?.ToString() ?? string.Empty, dgv[e.ColumnIndex, e.RowIndex].Value?.ToString() ?? string.Empty)) return;

            // Only the address column is validated; other columns pass unchecked.
            if (dgv.Columns[e.ColumnIndex].Name == "IpAddress")
            {
                // 空の場合は処理を中断
                if (string.IsNullOrWhiteSpace(e.FormattedValue.ToString())) return;

                // IPアドレスのバリデーション
                int hostNameType = GennectOneUtility.GetHostNameType(e.FormattedValue.ToString());
                // GetHostNameType returns a number where any value of zero or less means
                // rejection; -2 gets the hostname message and every other non-positive value gets
                // the address message.
                if (hostNameType <= 0)
                {
                    if (hostNameType == -2)
                    {
                        // hostnameがバリデーションNGの時
                        MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Info_Invalid_Hostname, this);
                        // CancelEdit throws away the typed text and restores the stored address;
                        // e.Cancel is not set, so focus is still allowed to leave the cell.
                        dgv.CancelEdit();
                        return;
                    }

                    // クラスチェック等バリデーションNGの時
                    MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Info_Invalid_IP, this);
                    dgv.CancelEdit();
                    return;
                }
                else if (mMapEditorController.RepositoryView.LanRepository.Where(lan => !lan.IsManualTcp).Select(lan => lan.Ip).ToList().Contains(e.FormattedValue.ToString()))
                {
                    // 重複チェック
                    MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Info_IPAddressOverlap, this);
                    // Reached only for a valid address that matches the Ip of a repository entry
                    // whose IsManualTcp is false; manual TCP entries are left out of the duplicate
                    // check.
                    dgv.CancelEdit();
                    return;
                }
            }
        }

        /// <summary>
        /// Sets the tooltip of the ready-state image from the hidden ReadyState text of the same
        /// row.
        /// </summary>
        private void DgvLan_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            DataGridView dgv = sender as DataGridView;
            if (dgv == null || e.RowIndex < 0 || e.ColumnIndex < 0) return;

            if (dgv.Columns[e.ColumnIndex].Name == "ReadyObj")
            {
                // 準備状況
                if (!dgv.Columns.Contains("ReadyState")) return;

                DataGridViewImageCell cell = dgv[e.ColumnIndex, e.RowIndex] as DataGridViewImageCell;
                DataGridViewTextBoxCell readyStateCell = dgv["ReadyState", e.RowIndex] as DataGridViewTextBoxCell;

                ELanReadyState state;
                if (cell == null || readyStateCell == null) return;
                // A null ReadyState counts as NONE, which clears the tooltip; text that does not
                // parse as an ELanReadyState leaves the tooltip unchanged.
                if (!Enum.TryParse(readyStateCell.Value == null ? "NONE" : readyStateCell.Value.ToString(), out state)) return;

                switch (state)
                {
                    case ELanReadyState.Connected:
                        cell.ToolTipText = Properties.Resources.Txt_LanState_Connected;
                        break;
                    case ELanReadyState.Discovered:
                        cell.ToolTipText = Properties.Resources.Txt_LanState_Discovered;
                        break;
                    case ELanReadyState.Disconnected:
                        cell.ToolTipText = Properties.Resources.Txt_LanState_Disconnected;
                        break;
                    case ELanReadyState.NONE:
                        cell.ToolTipText = string.Empty;
                        break;
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Refuses to start some edits: the checkbox cannot be toggled on a row whose LanInterface
        /// is empty or not Ready.
        /// </summary>
        private void DgvLan_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            DataGridView dgv = sender as DataGridView;
            if (dgv == null || e.RowIndex < 0 || e.ColumnIndex < 0) return;

            if (dgv.Columns[e.ColumnIndex].Name == "IsChecked")
            {
                DataGridViewCell uuidCell = dgv["Uuid", e.RowIndex];
                if (uuidCell == null) return;

                string uuid = uuidCell.Value.ToString();

                if (!mMapEditorController.RepositoryView.GetLan(uuid, out LanInterface lan)) return;

                // Ready is read through the IInstInterface view of the LanInterface; cancelling
                // here stops the checkbox from changing, so no CellValueChanged follows.
                if (lan.IsEmpty || !((IInstInterface)lan).Ready)
                {
                    e.Cancel = true;
                }
            }

            if (dgv.Columns[e.ColumnIndex].Name == "IsFtpFile")
            {
                DataGridViewCell uuidCell = dgv["Uuid", e.RowIndex];
                if (uuidCell == null) return;

                string uuid = uuidCell.Value.ToString();

                if (!mMapEditorController.RepositoryView.GetLan(uuid, out LanInterface lan)) return;

                if (!lan.IsFtpFileSupported)
                {
                    e.Cancel = true;
                }
            }
        }

        /// <summary>
        /// 入力項目をダブルクリックした時の処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DgvLan_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Double-clicking the ready-state image re-runs the connection check for that row,
            // using the same flow as an edited address.
            DataGridView dgv = sender as DataGridView;
            if (dgv == null || e.RowIndex < 0 || e.ColumnIndex < 0) return;

            if (dgv.Columns[e.ColumnIndex].Name == "ReadyObj")
            {
                DataGridViewTextBoxCell cell = dgv["Uuid", e.RowIndex] as DataGridViewTextBoxCell;
                if (cell == null || cell.Value == null) return;

                try
                {
                    // Monitoring blocks the check here as in DgvLan_CellValueChanged; any
                    // exception in this flow is shown to the user as an error message.
                    if (this?.mMapEditorController?.IsMonitorRunning() == true)
                    {
                        MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Info_StopLoggingOnProcess, this?.mMapEditorController?.GetView() ?? this);
                        return;
                    }

                    // インジケータ表示 ｽﾋﾟﾅｰ
                    mMapEditorController.ShowProgressIndicator(Properties.Resources.Msg_Info_Searching_Instruments);
                    // 操作不可
                    mMapEditorController.UpdateControlEnability(false);
                    Action<object> onStatusUpdated = (object o) =>
                    {
                        mController?.View?.Invoke(new MethodInvoker(() =>
                        {
                            // インジケータ非表示
                            mMapEditorController.CloseProgressIndicator();
                            // 操作再開
                            mMapEditorController.UpdateControlEnability(true);
                        }));
                    };

                    string uuid = cell.Value.ToString();
                    mController.Execute(mController.CommandStartCheckLanConnection, new Dictionary<string, object>
                    {
                        { "parentController", mMapEditorController},
                        { "uuids", new List<string>(){ uuid } },
                        { "functionType", mFunctionType } // ライン、LAN
                    }, onStatusUpdated);
                }
                catch (Exception ex)
                {
                    MessageHelper.ShowMsgErrorEx(ex.Message, this);
                }
            }
        }

        /// <summary>
        /// The detail-settings button opens the measurement settings for the row's instrument and,
        /// after the dialog closes, writes its channels and settings back.
        /// </summary>
        private void DgvLan_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            DataGridView dgv = sender as DataGridView;
            if (dgv == null || e.RowIndex < 0 || e.ColumnIndex < 0) return;

            if (dgv.Columns[e.ColumnIndex].Name == "DetailSettings")
            {
                // SelectedChannels is keyed by "instrument#serial"; a row with Instrument "A" and
                // Serial "123" uses the key "A#123".
                Dictionary<string, List<ChannelInfo>> selectedChannels = mController.RTMainController.SelectedChannels;

                DataGridViewTextBoxCell instCell = dgv["Instrument", e.RowIndex] as DataGridViewTextBoxCell;
                DataGridViewTextBoxCell serialCell = dgv["Serial", e.RowIndex] as DataGridViewTextBoxCell;

                if (instCell == null || serialCell == null) return;
                if (instCell.Value == null || serialCell.Value == null) return;

                Dictionary<string, List<ChannelInfo>> targetChannels = new Dictionary<string, List<ChannelInfo>>();

                // A row whose instrument has no selected channels opens no dialog.
                if (!selectedChannels.ContainsModelSerialChanels($"{instCell.Value}#{serialCell.Value}", out targetChannels)) return;

                // The instrument and serial are turned into the communication and module ids that
                // find the measurement module; with no module found the dialog is not opened.
                mController.RTMainController.GENNECTXSSU_Combine.GetComModID((string)instCell.Value, (string)serialCell.Value, out int commId, out int modId);
                var instrument = SSUSetting.SystemManager.GetMeasModule(commId, modId);
                if (instrument == null) return;

                DetailSettingFrm newFrm = new DetailSettingFrm($"{instCell.Value}#{serialCell.Value}", targetChannels, instrument, false, null);
                newFrm.StartPosition = FormStartPosition.CenterParent;   //フォームの開始位置を親フォームの中央に設定
                // The dialog is modal, so the lines below run only after it closes; they run
                // whatever result it returns.
                newFrm.ShowDialog(this);

                Brilavel.SmartSite.MainObject.H2300.ClassRecord eventMeas = new Brilavel.SmartSite.MainObject.H2300.ClassRecord();
                Brilavel.SmartSite.MainObject.Module230x.ClassLowPower power = new Brilavel.SmartSite.MainObject.Module230x.ClassLowPower();
                Brilavel.SmartSite.MainObject.ModuleMeasMember.ClassMeasMemberSetting[] instrumentSetting = null;
                // The settings are read from the dialog's own module and then written to the
                // system module found by the same ids.
                newFrm.MeasModule.GetSettings(ref eventMeas, ref power, ref instrumentSetting);

                string key = $"{instCell.Value}#{serialCell.Value}";
                // The dialog's channel list for the key replaces the entry in SelectedChannels.
                mController.RTMainController.SelectedChannels[key] = newFrm.ChannelInfoList[key];
                SSUSetting.SystemManager.GetMeasModule(commId, modId).SetSettings(eventMeas, power, instrumentSetting, modId);

                // Only a MapEditorFunctionController is marked as edited; other controller types
                // are not told of the change.
                if (this?.mMapEditorController is MapEditorFunctionController mapEditorFunctionController)
                {
                    mapEditorFunctionController.IsEdited = true;
                }
            }
        }

        /// <summary>
        /// Handling DataError stops the grid from showing its default error dialog; the row,
        /// column, context and message are written to the console.
        /// </summary>
        private void DgvLan_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            Console.WriteLine($"Row:{e.RowIndex}, Column:{e.ColumnIndex}, Context:{e.Context.ToString()}, Message:{(e.Exception == null ? string.Empty : e.Exception.Message)}");
        }

        private void DgvLan_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
        }

        /// <summary>
        /// A click on link text opens the URL held in the cell's Tag, not its displayed text.
        /// </summary>
        private void DgvLan_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            DataGridView dgv = sender as DataGridView;
            if (dgv == null || e.ColumnIndex < 0 || e.RowIndex < 0) return;

            DataGridViewCell cell = dgv[e.ColumnIndex, e.RowIndex];
            if (cell == null) return;

            if (cell is DataGridViewLinkCell)
            {
                DataGridViewLinkCell link = cell as DataGridViewLinkCell;
                if (link.Value == null || string.IsNullOrWhiteSpace(link.Value.ToString())) return;

                // A link with blank text or a Tag that is not a non-blank string opens nothing.
                var url = link.Tag as string;
                if (string.IsNullOrWhiteSpace(url)) return;

                // The URL is handed to the system to open with its default handler.
                System.Diagnostics.Process.Start(url);
            }
        }

        /// <summary>
        /// Locks the address, port and instrument-port cells of every Ready row and unlocks them
        /// for rows that are not ready.
        /// </summary>
        private void MLanBindingSource_ListChanged(object sender, ListChangedEventArgs e)
        {
            int count = dgvLan.Rows.Count;
            for (int rowIndex = 0; rowIndex < count; rowIndex++)
            {
                DataGridViewCell readyCell = dgvLan["Ready", rowIndex];
                DataGridViewCell ipCell = dgvLan["IpAddress", rowIndex];
                DataGridViewCell portCell = dgvLan["Port", rowIndex];
                DataGridViewCell instrumentCell = dgvLan["InstrumentPort", rowIndex];
                // The loop stops at the first row missing one of these cells or with a null Ready
                // value, so rows after it keep their earlier ReadOnly state.
                if (readyCell == null || ipCell == null || portCell == null || instrumentCell == null || readyCell.Value == null) break;

                // The Ready value is parsed from its text, so it must read "True" or "False".
                if (bool.Parse(readyCell.Value.ToString()))
                {
                    ipCell.ReadOnly = true;
                    portCell.ReadOnly = true;
                    instrumentCell.ReadOnly = true;
                }
                else
                {
                    ipCell.ReadOnly = false;
                    portCell.ReadOnly = false;
                    instrumentCell.ReadOnly = false;
                }
            }
        }

        /// <summary>
        /// Raised from the manual-port dialog; it removes the manual ports the repository no longer
        /// uses.
        /// </summary>
        private void ManualPortForm_OnDeleteAllManualPort(object sender, EventArgs e)
        {
            // 手動入力ポート 一括削除処理（データリポジトリから不要となった手動入力ポートを削除
            mMapEditorController.ClearAllUnusedManualPort();
            // The combo source is reset so the dropdowns stop listing the removed ports.
            mLanInstrumentPortComboSource.ResetBindings(false);
            MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Info_ManualInput_DeleteCompleted, this);
        }

        #region context menu
        /// <summary>
        /// コンテキストメニュー表示時の処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Cms_Opening(object sender, CancelEventArgs e)
        {
            // Enables the Delete and Check connection items from the first selected row.
            int selectedRowsCount = dgvLan.SelectedRows.Count;

            bool b = IsUpdateButtonEnabled();

            try
            {

                // With no selection, or a selected row with a negative index, both items are
                // disabled.
                if (selectedRowsCount == 0)
                {
                    // 選択されていない
                    tsmiDelete.Enabled = false;
                    tsmiCheckConnection.Enabled = false;
                    return;
                }

                int index = dgvLan.SelectedRows[0].Index;
                if (index < 0)
                {
                    // 選択されていない
                    tsmiDelete.Enabled = false;
                    tsmiCheckConnection.Enabled = false;
                    return;
                }

                // The row's hidden Uuid finds its LanInterface; with no match both items are
                // disabled.
                string uuid = dgvLan["Uuid", index].Value.ToString();
                if (mMapEditorController.RepositoryView.GetLan(uuid, out LanInterface lan))
                {
                    // A filled row can always be deleted, but an empty one only while the
                    // repository holds more than one empty row: with two empty rows Delete is
                    // enabled, with one it is disabled, so one empty row always remains.
                    tsmiDelete.Enabled = !lan.IsEmpty || mMapEditorController.RepositoryView.CountListLanEmpty() > 1;
                    tsmiCheckConnection.Enabled = !lan.IsEmpty;
                }
                else
                {
                    tsmiDelete.Enabled = false;
                    tsmiCheckConnection.Enabled = false;
                }
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Runs the connection check for the first selected row, using the same indicator, lock and
        /// callback flow as an edited address.
        /// </summary>
        private void TsmiCheckConnection_Click(object sender, EventArgs e)
        {
            try
            {
                if (dgvLan.SelectedRows.Count == 0) return;
                int index = dgvLan.SelectedRows[0].Index;

                if (index < 0) return;
                // Monitoring blocks the check, as in the other check paths.
                if (this?.mMapEditorController?.IsMonitorRunning() == true)
                {
                    MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Info_StopLoggingOnProcess, this?.mMapEditorController?.GetView() ?? this);
                    return;
                }

                // The check is started without looking up the LanInterface, so it runs even for an
                // empty row.
                string uuid = dgvLan["Uuid", index].Value.ToString();                            // 選択されたラインのモニタ設定を返し状態を確認

                // インジケータ表示 ｽﾋﾟﾅｰ
                mMapEditorController.ShowProgressIndicator(Properties.Resources.Msg_Info_Searching_Instruments);
                // 操作不可
                mMapEditorController.UpdateControlEnability(false);
                Action<object> onStatusUpdated = (object o) =>
                {
                    mController?.View?.Invoke(new MethodInvoker(() =>
                    {
                        // インジケータ非表示
                        mMapEditorController.CloseProgressIndicator();
                        // 操作再開
                        mMapEditorController.UpdateControlEnability(true);
                    }));
                };

                mController.Execute(mController.CommandStartCheckLanConnection, new Dictionary<string, object>
                {
                    { "parentController", mMapEditorController},
                    { "uuids", new List<string>(){ uuid } },
                    { "functionType", mFunctionType } // ライン、LAN
                }, onStatusUpdated);

            }
            catch (Exception ex)
            {
                // エラー処理
                MessageHelper.ShowMsgErrorEx(ex.Message, this);
            }
        }

        /// <summary>
        /// Deletes the first selected row through the manual-LAN delete command, after telling the
        /// user if nothing is selected.
        /// </summary>
        private void TsmiDelete_Click(object sender, EventArgs e)
        {
            try
            {
                if (dgvLan.SelectedRows.Count == 0)
                {
                    MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Info_DataNotSelected, this);
                    return;
                }

                int index = dgvLan.SelectedRows[0].Index;
                if (index < 0)
                {
                    MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Info_DataNotSelected, this);
                    return;
                }

                string uuid = dgvLan["Uuid", index].Value.ToString();                           // 選択されたラインのモニタ設定を返し状態を確認
                // The command runs only when the Uuid matches a LanInterface; it gets no
                // completion callback.
                if (mMapEditorController.RepositoryView.GetLan(uuid, out LanInterface lan))
                {
                    mController.CommandDeleteManualLan.Execute(new Dictionary<string, object>
                    {
                        { "parentController", mMapEditorController},
                        { "uuids", new List<string>(){ uuid } },
                    }, null);
                }
            }
            catch (Exception ex)
            {
                MessageHelper.ShowMsgErrorEx(ex.Message, this);
            }
        }

        private void TsmiStartAllFileTransfer_Click(object sender, EventArgs e)
        {
        }

        private void TsmiStopAllFileTransfer_Click(object sender, EventArgs e)
        {
        }

        #endregion
        #endregion

        /// <summary>
        /// Refreshes the grid after a repository update and then calls the scan's completion
        /// callback, if any.
        /// </summary>
        private void MMapEditorController_LanRepositoryUpdated(object sender, XAccess.LanRepositoryUpdatedEventArgs e)
        {
            // thread safe
            mController?.View?.Invoke(new MethodInvoker(() =>
            {
                // A null argument only refreshes the grid, with no product update and no
                // completion callback.
                if (e == null)
                {
                    UpdateDgv();
                }
                else
                {
                    if (e.Next.HasFlag(NextAction.None))
                    {
                        // For Modbus TCP the product info is rebuilt from the repository and the
                        // selected channels re-applied before the grid refresh, so the refreshed
                        // rows and channels agree.
                        if (mFunctionType == FunctionalityType.ModbusTcp)
                        {
                            // Modbus TCP は GennectRTMode API を利用しない
                            mController.RTMainController.UpdateProduct(mController.Model.RepositoryInterface.GetLanProductInfo(false));
                            mController.RTMainController.UpdateSelectedChannels(mController.RTMainController.SelectedChannels);
                        }
                        UpdateDgv();
                        // The completion callback runs after UpdateDgv, so it sees the refreshed
                        // grid; it receives null.
                        if (e.LanScanCompletedEventArg != null && e.LanScanCompletedEventArg.Completion != null)
                        {
                            e.LanScanCompletedEventArg.Completion?.Invoke(null);
                        }
                    }
                    else
                    {
                        if (mFunctionType == FunctionalityType.ModbusTcp)
                        {
                            // Modbus TCP は GennectRTMode API を利用しない
                            mController.RTMainController.UpdateProduct(mController.Model.RepositoryInterface.GetLanProductInfo(false));
                            mController.RTMainController.UpdateSelectedChannels(mController.RTMainController.SelectedChannels);
                        }
                        UpdateDgv();
                        if (e.LanScanCompletedEventArg != null && e.LanScanCompletedEventArg.Completion != null)
                        {
                            e.LanScanCompletedEventArg.Completion?.Invoke(null);
                        }
                    }
                }
            }));
        }

        /// <summary>
        /// LAN logger FTP接続設定イベント処理
        /// </summary>
        /// <param name="products"></param>
        /// <param name="success"></param>
        public void FtpSettingOnCompleted(ProductList products, bool success)
        {
            if (success == false)
            {
                foreach (ProductBase product in products.Products)
                {
                }
            }
        }

        /// <summary>
        /// LAN logger FTP切断設定イベント処理
        /// </summary>
        /// <param name="products"></param>
        public void FtpSettingOffCompleted(ProductList products)
        {
            foreach (ProductBase product in products.Products)
            {
            }
        }

    }
}
